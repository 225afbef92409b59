/*
 * Graph view factor-selection button clicks, numbered from one.
 */
namespace TalbeNia.Shared
{
    public enum GraphViewEventType
    {
        SelectFactorButtonClick = 1,
        SelectFactorViewCancleButtonClick = 2,
        SelectFactorViewOKButtonClick = 3
    }
}
