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
        Disablize,
        /// <summary>
        /// A state of its own that no service sets: DisplayService disables the frame menus of
        /// frames raised while Connected or in this state.
        /// </summary>
        DisConnected
    }
}
