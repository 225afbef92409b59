/*
 * Delegate for an operation taking no arguments and returning nothing.
 */
namespace TalbeNia.Shared.NASA.Threading
{
    public delegate void OperationInvoker();
}
