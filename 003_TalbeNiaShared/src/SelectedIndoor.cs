/*
 * Tracks one indoor unit, identified by its NAddress, while its cycle, installation and product
 * option codes are received and sent in two parts. Each option code is a 27-character text
 * template. SetGeneralOptionCode and SetExtendOptionCode fill its digit slots with nibbles from
 * packet bytes 5 to 9, reading the current text through GetOptionCode and writing the result back
 * through SetOptionCode. A FlagSendedPacket per option type records whether the general and
 * extended parts were sent. CheckSendedAll reports an option type complete only when both parts
 * are set and the entry signal flag is true.
 */
using System;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Shared
{
    public class SelectedIndoor
    {
        public TaskState State = TaskState.Initial;
        public bool IsIncompatible = false;

        /// <summary>
        /// Template layout: the markers 0, 1, 2 and 3 sit at indexes 0, 7, 14 and 21. The general
        /// part fills indexes 1 to 5 and 8 to 12, and the extended part fills 15 to 19 and 22 to
        /// 26. The dashes at 6, 13 and 20 are never overwritten.
        /// </summary>
        string _cycleOptionCode          = "0------1------2------3-----";
        string _installationOptionCode   = "0------1------2------3-----";
        string _productOptionCode        = "0------1------2------3-----";

        bool _isDirtyBytes = false;
        public bool IsDirtyBytes
        {
            get { return _isDirtyBytes; }
            set { _isDirtyBytes = value; }
        }

        NAddress _addr;
        public NAddress Addr
        {
            get { return _addr; }
            set { _addr = value; }
        }

        bool     _isEntrySignalSent; //EntryMsg가 한번이라도 출력이 되면 true
        public bool IsEntrySignalSent
        {
            get { return _isEntrySignalSent; }
            set { _isEntrySignalSent = value; }
        }

        /// <summary>
        /// CheckSendedAll does not read SendedComplete or FaiedProcess. Both start false in the
        /// constructor and are otherwise changed only by callers.
        /// </summary>
        bool _sendedComplete;
        public bool SendedComplete
        {
            get { return _sendedComplete; }
            set { _sendedComplete = value; }
        }

        bool _failedProcess;
        public bool FaiedProcess
        {
            get { return _failedProcess; }
            set { _failedProcess = value; }
        }

        /// <summary>
        /// One flag pair per option type, created in the constructor and reached only through the
        /// option type passed to the Set, Get and CheckSendedAll methods.
        /// </summary>
        FlagSendedPacket _cycleOption;
        FlagSendedPacket _installationOption;
        FlagSendedPacket _productOption;

        /// <summary>
        /// Only the address is supplied. The option codes keep their templates, and every sent flag
        /// starts false.
        /// </summary>
        public SelectedIndoor(NAddress addr)
        {
            _addr = addr;
            _sendedComplete = false;
            _isEntrySignalSent = false;
            _failedProcess = false;
            _cycleOption = new FlagSendedPacket(IndoorOptionType.Cycle);
            _installationOption = new FlagSendedPacket(IndoorOptionType.Installation);
            _productOption = new FlagSendedPacket(IndoorOptionType.Product);
        }

        /// <summary>
        /// The setters replace a template wholesale. A value shorter than 27 characters makes later
        /// digit writes throw IndexOutOfRangeException.
        /// </summary>
        public string CycleOptionCode
        {
            get { return _cycleOptionCode; }
            set { _cycleOptionCode = value; }
        }

        public string InstallationOptionCode
        {
            get { return _installationOptionCode; }
            set { _installationOptionCode = value; }
        }

        public string ProductOptionCode
        {
            get { return _productOptionCode; }
            set { _productOptionCode = value; }
        }

        /// <summary>
        /// Modes other than SendGeneral and SendExtend, and option types other than the three
        /// listed, are ignored without error.
        /// </summary>
        public void SetFlagSendedPacket(IndoorOptionType optionType, IndoorOptionModeType mode, bool sended)
        {
            switch (optionType)
            {
                case IndoorOptionType.Cycle:
                    switch (mode)
                    {
                        case IndoorOptionModeType.SendGeneral:
                            _cycleOption.SendedGeneral = sended;
                            break;
                        case IndoorOptionModeType.SendExtend:
                            _cycleOption.SendedExtend = sended;
                            break;
                    }
                    break;
                case IndoorOptionType.Installation:
                    switch (mode)
                    {
                        case IndoorOptionModeType.SendGeneral:
                            _installationOption.SendedGeneral = sended;
                            break;
                        case IndoorOptionModeType.SendExtend:
                            _installationOption.SendedExtend = sended;
                            break;
                    }
                    break;
                case IndoorOptionType.Product:
                    switch (mode)
                    {
                        case IndoorOptionModeType.SendGeneral:
                            _productOption.SendedGeneral = sended;
                            break;
                        case IndoorOptionModeType.SendExtend:
                            _productOption.SendedExtend = sended;
                            break;
                    }
                    break;
            }
        }

        /// <summary>
        /// Any option type or mode the switches do not cover returns false.
        /// </summary>
        public bool GetFlagSendedPacket(IndoorOptionType optionType, IndoorOptionModeType mode)
        {
            bool sended = false;

            switch (optionType)
            {
                case IndoorOptionType.Cycle:
                    switch (mode)
                    {
                        case IndoorOptionModeType.SendGeneral:
                            sended = _cycleOption.SendedGeneral;
                            break;
                        case IndoorOptionModeType.SendExtend:
                            sended = _cycleOption.SendedExtend;
                            break;
                    }
                    break;
                case IndoorOptionType.Installation:
                    switch (mode)
                    {
                        case IndoorOptionModeType.SendGeneral:
                            sended = _installationOption.SendedGeneral;
                            break;
                        case IndoorOptionModeType.SendExtend:
                            sended = _installationOption.SendedExtend;
                            break;
                    }
                    break;
                case IndoorOptionType.Product:
                    switch (mode)
                    {
                        case IndoorOptionModeType.SendGeneral:
                            sended = _productOption.SendedGeneral;
                            break;
                        case IndoorOptionModeType.SendExtend:
                            sended = _productOption.SendedExtend;
                            break;
                    }
                    break;
            }
            return sended;
        }

        /// <summary>
        /// Requires the entry signal flag as well as both parts. For example, if the general and
        /// extended parts were sent but IsEntrySignalSent is false, the result is still false.
        /// </summary>
        public bool CheckSendedAll(IndoorOptionType optionType)
        {
            switch(optionType)
            {
                case IndoorOptionType.Cycle:
                    return _isEntrySignalSent && _cycleOption.SendedExtend && _cycleOption.SendedGeneral;
                case IndoorOptionType.Installation:
                    return _isEntrySignalSent && _installationOption.SendedExtend && _installationOption.SendedGeneral;
                case IndoorOptionType.Product:
                    return _isEntrySignalSent && _productOption.SendedExtend && _productOption.SendedGeneral;
                default:
                    return false;
            }
        }

        #region Build OptionCode Segment...

        /// <summary>
        /// Replaces one character with the uppercase hex digit for value, so 10 becomes A. Value
        /// must be 0 to 15, because a two-character result cannot pass Convert.ToChar.
        /// </summary>
        private string SetOptionCodeDigits(string code, int index, int value)
        {
            char[] charCode = code.ToCharArray();
            charCode[index] = Convert.ToChar(String.Format("{0:X}", value));
            return new string(charCode);
        }

        /// <summary>
        /// Reads packet bytes 5 to 9, taking each low nibble before its high nibble. For example,
        /// bytes 0x21 0x43 0x65 0x87 0xA9 turn the initial template into
        /// 012345-16789A-2------3-----. Bytes 0 to 4 are not read, and the packet needs at least 10
        /// bytes.
        /// </summary>
        public void SetGeneralOptionCode(IndoorOptionType optionType, byte[] packet)
        {
            string code = string.Empty;

            // Starts from the stored text, so digits already written by the extended part are
            // kept.
            code = GetOptionCode(optionType);

            int digit1 = (packet[5] & 0x0F);
            int digit2 = ((packet[5] & 0xF0) >> 4);
            int digit3 = (packet[6] & 0x0F);
            int digit4 = ((packet[6] & 0xF0) >> 4);
            int digit5 = (packet[7] & 0x0F);
            code = SetOptionCodeDigits(code, 1, digit1);
            code = SetOptionCodeDigits(code, 2, digit2);
            code = SetOptionCodeDigits(code, 3, digit3);
            code = SetOptionCodeDigits(code, 4, digit4);
            code = SetOptionCodeDigits(code, 5, digit5);

            int digit6 = ((packet[7] & 0xF0) >> 4);
            int digit7 = (packet[8] & 0x0F);
            int digit8 = ((packet[8] & 0xF0) >> 4);
            int digit9 = (packet[9] & 0x0F);
            int digit10 = ((packet[9] & 0xF0) >> 4);
            // Index 6 keeps its dash and index 7 its marker, so the second five nibbles start at
            // index 8.
            code = SetOptionCodeDigits(code, 8, digit6);
            code = SetOptionCodeDigits(code, 9, digit7);
            code = SetOptionCodeDigits(code, 10, digit8);
            code = SetOptionCodeDigits(code, 11, digit9);
            code = SetOptionCodeDigits(code, 12, digit10);

            SetOptionCode(optionType, code);
        }

        /// <summary>
        /// Uses the same nibble order as SetGeneralOptionCode but writes segments 2 and 3, so the
        /// two calls can run in either order without overwriting each other's digits. The same
        /// bytes 0x21 0x43 0x65 0x87 0xA9 give 0------1------212345-36789A.
        /// </summary>
        public void SetExtendOptionCode(IndoorOptionType optionType, byte[] packet)
        {
            string code = string.Empty;

            code = GetOptionCode(optionType);

            int digit1 = (packet[5] & 0x0F);
            int digit2 = ((packet[5] & 0xF0) >> 4);
            int digit3 = (packet[6] & 0x0F);
            int digit4 = ((packet[6] & 0xF0) >> 4);
            int digit5 = (packet[7] & 0x0F);
            code = SetOptionCodeDigits(code, 15, digit1);
            code = SetOptionCodeDigits(code, 16, digit2);
            code = SetOptionCodeDigits(code, 17, digit3);
            code = SetOptionCodeDigits(code, 18, digit4);
            code = SetOptionCodeDigits(code, 19, digit5);

            int digit6 = ((packet[7] & 0xF0) >> 4);
            int digit7 = (packet[8] & 0x0F);
            int digit8 = ((packet[8] & 0xF0) >> 4);
            int digit9 = (packet[9] & 0x0F);
            int digit10 = ((packet[9] & 0xF0) >> 4);
            code = SetOptionCodeDigits(code, 22, digit6);
            code = SetOptionCodeDigits(code, 23, digit7);
            code = SetOptionCodeDigits(code, 24, digit8);
            code = SetOptionCodeDigits(code, 25, digit9);
            code = SetOptionCodeDigits(code, 26, digit10);

            SetOptionCode(optionType, code);
        }

        /// <summary>
        /// An option type outside the three returns an empty string, which makes the first
        /// SetOptionCodeDigits call throw IndexOutOfRangeException.
        /// </summary>
        private string GetOptionCode(IndoorOptionType optionType)
        {
            string code = string.Empty;
            switch (optionType)
            {
                case IndoorOptionType.Cycle:
                    code = _cycleOptionCode;
                    break;
                case IndoorOptionType.Installation:
                    code = _installationOptionCode;
                    break;
                case IndoorOptionType.Product:
                    code = _productOptionCode;
                    break;
            }
            return code;
        }

        /// <summary>
        /// An unknown option type leaves all three codes unchanged.
        /// </summary>
        private void SetOptionCode(IndoorOptionType optionType, string optionCode)
        {
            switch (optionType)
            {
                case IndoorOptionType.Cycle:
                    _cycleOptionCode = optionCode;
                    break;
                case IndoorOptionType.Installation:
                    _installationOptionCode = optionCode;
                    break;
                case IndoorOptionType.Product:
                    _productOptionCode = optionCode;
                    break;
            }
        }
        #endregion
    }
}
