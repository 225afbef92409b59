namespace TalbeNia.Service
{
    using TalbeNia.Shared.NASA;

    /// <summary>
    /// 장치 업데이트 항목 정보 클래스입니다.
    /// </summary>
    public class DeviceUpdateItemInfo
    {
        /// <summary>
        /// 주소를 나타내는 필드입니다.
        /// </summary>
        public NAddress Address;

        /// <summary>
        /// 메시지를 나타내는 필드입니다. 기본값은 빈 문자열입니다.
        /// </summary>
        public string Message = string.Empty;

        /// <summary>
        /// 상태를 나타내는 필드입니다. 기본값은 초기 상태입니다.
        /// </summary>
        public DownloadStatus Status = DownloadStatus.Initial;

        /// <summary>
        /// 다운로드 상태를 나타내는 열거형입니다.
        /// </summary>
        public enum DownloadStatus
        {
            /// <summary>
            /// 초기 상태입니다.
            /// </summary>
            Initial,

            /// <summary>
            /// 실패 상태입니다.
            /// </summary>
            Failed,

            /// <summary>
            /// 처리 중 상태입니다.
            /// </summary>
            Processing
        }
    }
}
