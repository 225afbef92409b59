/*
 * Four kinds of change: item added, removed, replaced, or all cleared.
 */
namespace TalbeNia.Shared
{
    public enum ChangeType
    {
        Added,
        Removed,
        Replaced,
        Cleared
    }
}
