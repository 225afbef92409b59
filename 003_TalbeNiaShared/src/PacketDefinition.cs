/*
 * Packet constants plus the enums for packet kinds, replay actions, feedback, task state and user
 * level. A packet is 14 bytes, with start and end mark bytes given here. Every enum below uses
 * implicit values counted from zero.
 */
namespace TalbeNia.Shared
{
    public static class PacketDefinition
    {
        public const int PACKETLENGTH = 14;
        /// <summary>
        /// Exactly half of PACKETLENGTH.
        /// </summary>
        public const int PACKETLENGTH_DUPLICATEADDR = 7;
        public const byte STARTMARK = 0x32;
        public const byte ENDMARK = 0x34;
    }

    public enum ReceivePacketType
    {
        GeneralPacket,
        ErrorHistoryPacket,
        ErrorcodeHistoryPacket,
        KeyOperationHistoryPacket,
        KeyResetHistoryPacket
    }

    public enum RecentlyUsedFileType
    {
        /// <summary>
        /// NOTDEFINE is zero, so an unset field of this type reads as NOTDEFINE.
        /// </summary>
        NOTDEFINE,
        NDVR,
        DVP
    }

    public enum ReplayActionType
    {
        PathButtonClick,
        PlayButtonClick,
        PauseButtonClick,
        StopButtonClick,
        SimulationTimeChange,
        MouseDown,
        MouseUp,
        Started
    }

    public enum SendPacketType
    {
        RegisterDevice,
        ResponseTracking,
        RequestControl,
        RequestEEPROMData,
        RequestDVMSErrorCode,
        RequestReportData,
        RequestDVMSKeyOperation,
        RequestDVMSKeyReset
    }

    public enum SpecialPacket
    {
        ErrorCodeHistory,
        KeyOperationHistory,
        KeyResetHistory
    }

    public enum SystemFeedbackContext
    {
        Failed,
        Halted,
        Cancelled,
        Finished,
        PartialFinished,
        OnProcess
    }

    public enum TaskState
    {
        /// <summary>
        /// Initial is zero, the value of an unassigned TaskState.
        /// </summary>
        Initial,
        OnReading,
        OnWriting,
        FailRetrying,
        WritingFinished,
        WritingFailed,
        DisplayOptionCode
    }

    public enum UserInfo
    {
        /// <summary>
        /// General is zero, so an unset UserInfo reads as General.
        /// </summary>
        General,
        Advanced
    }
}
