/*
 * Records whether the general part and the extended part of one option type have been sent. Both
 * flags start false and change only through the two setters.
 */
namespace TalbeNia.Shared
{
    public class FlagSendedPacket
    {
        private IndoorOptionType _optionType;
        private bool _sendedGeneral;
        private bool _sendedExtend;
        public bool SendedGeneral
        {
            get { return _sendedGeneral; }
            set { _sendedGeneral = value; }
        }

        public bool SendedExtend
        {
            get { return _sendedExtend; }
            set { _sendedExtend = value; }
        }

        public FlagSendedPacket(IndoorOptionType optionType)
        {
            _optionType = optionType;
            _sendedGeneral = false;
            _sendedExtend = false;
        }
    }
}
