/*
 * Steps of an indoor option exchange, sends and responses, from entry to completion.
 */
namespace TalbeNia.Shared
{
    public enum IndoorOptionModeType
    {
        None,
        EnterDownload,
        SendGeneral,
        SendExtend,
        SendCompleteDownload,
        ResponseGeneal,
        ResponseExtend,
        ResponseCompleteDownload
    }
}
