/*
 * Two frame operations: none, or make it visible.
 */
namespace TalbeNia.Shared.Gadget
{
    public enum FrameOperation
    {
        NoOperation,
        Visible
    }
}
