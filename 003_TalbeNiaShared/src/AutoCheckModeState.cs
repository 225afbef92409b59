/*
 * Three states for an auto-check: not completed, receiving, completed.
 */
namespace TalbeNia.Shared
{
    public enum AutoCheckModeState
    {
        NotCompleted,
        Receiving,
        Completed
    }
}
