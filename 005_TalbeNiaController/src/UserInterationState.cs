/*
 * Lists the user actions and requests the controller tells apart, such as replay, serial
 * connection, recording, option dialogs and device updates.
 */
namespace TalbeNia.Controller
{
    public enum UserInterationState
    {
        /// <summary>
        /// Later members take consecutive values from this 0, so inserting or reordering members
        /// changes the numbers of those after it.
        /// </summary>
        ReplayRequesting = 0,
        ReplayStarted,
        SerialConnectRequesting,
        SerialDisconnectRequesting,
        SerialDisconnected,
        RemoteControllerRequesting,
        OptionShowRequesting,
        AboutShowRequesting,
        RecordStopRequesting,
        RecordStartRequesting,
        SerialPortChangRequest,
        ResetView,
        ReportWizardRequesting,
        BackupDirRequesting,
        HelpOpenRequesting,
        RangeHelpOpenRequesting,
        ErrorCodeRequesting,
        RawDataViewerOpenRequesting,
        AbnormalDataBackupRequesting,
        EEPROMWriterOpenRequesting,
        IndoorOptionWriterOpenRequesting,
        RefrigerantOpenRequesting,
        AutoStartUpOpenRequesting,
        CloseApplication,
        DeviceUpdating,
        ControlLevelRequesting,
        UARTUpdateRequesting,
        EmptyRoomControlRequesting,
        ExternalControlRequesting,
        TenantAddressRequesting,
        ControlUnitChanging,
        HWTestOpenRequesting,
        ETOSettingRequest
    }
}
