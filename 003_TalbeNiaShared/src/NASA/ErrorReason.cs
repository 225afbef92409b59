/*
 * One error reason: OptionDownloadStart.
 */
namespace TalbeNia.Shared.NASA
{
    public enum ErrorReason
    { 
        OptionDownloadStart
    }
}
