namespace TalbeNia.Shared
{
    /// <summary>
    /// Link and replay states of the communication session.
    /// </summary>
    public enum CommunicationStatus
    {
        Connected,
        Disconnected,
        Disconnecting,
        OnReplay,
        ReplayPaused,
        IndoorOptionWriting,
        AbnormalInstallStatus,
        Idle,
        Started,
        Stopped,
        ReplayFinished,
        Disablize
    }
}
