/*
 * Models a three-byte device address: a class byte that may carry a small local-class offset, a
 * channel (control-layer) byte and a set-layer byte. Encode and Decode convert between the object
 * and those bytes. Key packs them into one 24-bit integer that drives Equals and GetHashCode, and
 * Parse reads dotted text before handing the bytes to Decode. GetMyAddress builds this program's
 * own address from the static MyChannel and MySetAddress, which are shared process-wide, and each
 * broadcast property returns a new instance parsed from fixed text.
 */
using System;

namespace TalbeNia.Shared.NASA
{
    public class NAddress
    {
        #region "Enum Address Class"
        private NAddress.AddressClass _class;

        public NAddress.AddressClass Class
        {
            get { return _class; }
            set { _class = value; }
        }

        public byte LocalClass
        {
            get { return _localClass; }
            set { _localClass = value; }
        }

        public bool HasLocalClass
        {
            get
            {
                // A zero local class means Encode adds no offset to the class byte.
                if (_localClass != 0)
                    return true;
                else
                    return false;
            }
        }

        public int Key
        {
            get
            {
                // Computed from the encoded bytes, so class plus local class, channel and set
                // address all take part; for example, Indoor with local class 0, channel 0x01 and
                // set 0x02 gives 0x200102.
                byte[] buffer = new byte[3];
                this.Encode(buffer, 0);

                int key = (buffer[0] << 16) + (buffer[1] << 8) + buffer[2]; // Max 2^24-1
                return key;
            }
        }
        public byte Channel
        {
            get { return _controlLayerAddress; }
            set { _controlLayerAddress = value; }
        }

        public byte SetAddress
        {
            get { return _setLayerAddress; }
            set { _setLayerAddress = value; }
        }

        /// <summary>
        /// Static and shared by every GetMyAddress call in the process, so changing MyChannel or
        /// MySetAddress alters every address built afterwards.
        /// </summary>
        static private byte _myChannelAddress = 0xFF;
        static private byte _mySetLayerAddress = 0x00;

        public static byte MyChannel
        {
            get { return _myChannelAddress; }
            set { _myChannelAddress = value; }
        }
        public static byte MySetAddress
        {
            get { return _mySetLayerAddress; }
            set { _mySetLayerAddress = value; }
        }

        public enum AddressClass
        {
            /// <summary>
            /// Decode returns this for any class byte it does not recognise, and encoding it writes
            /// 0xFF.
            /// </summary>
            Undefiend = 0xFF,
            Outdoor = 0x10,
            HTU = 0x11,
            Indoor = 0x20,
            ERV = 0x30,
            Diffuser = 0x35,
            MCU = 0x38,
            RMC = 0x40,
            WiredRemote = 0x50,
            PIM = 0x58,
            SIM = 0x59,
            Peak = 0x5A,
            PowerDivider = 0x5B,
            OnOffController = 0x60,
            WiFiKit = 0x62,
            CentralController = 0x65,
            DMS = 0x6A,
            JIGTester = 0x80,
            BroadcastSelfLayer = 0xB0,
            BroadcastControlLayer = 0xB1,
            BroadcastSetLayer = 0xB2,
            BroadcastControlAndSetLayer = 0xB3,
            BroadcastModuleLayer = 0xB4,
            BroadcastLocalLayer = 0xB8,
            BoradcastCS = BroadcastControlAndSetLayer,  // Max CS
            BoradcastCSM = (BroadcastControlLayer | BroadcastSetLayer | BroadcastModuleLayer),  // Max CS (Control,Set,Module)
            BroadcastCSML = (BroadcastControlLayer | BroadcastSetLayer | BroadcastModuleLayer | BroadcastLocalLayer),  // Max CS
            /// <summary>
            /// Implicit values follow BroadcastCSML (0xB1|0xB2|0xB4|0xB8 = 0xBF), so CascadeIndoor
            /// is 0xC0 and OIC is 0xC1; Decode maps none of 0xB7, 0xBF, 0xC0 or 0xC1 and returns
            /// Undefiend for them.
            /// </summary>
            CascadeIndoor,
            OIC,
        }
        #endregion       
        private byte[] addressBytes = new byte[3];
        private byte _localClass = 0;
        /// <summary>
        /// The class field starts at enum value 0, which no AddressClass member names, so a new
        /// NAddress encodes as 00.FF.FF until Class is set.
        /// </summary>
        private byte _controlLayerAddress = 0xFF;
        private byte _setLayerAddress = 0xFF;

        public NAddress()
        {

        }

        public void Encode(byte[] buffer, int index)
        {
            // Sub-classes travel by adding the local class to the class byte: Outdoor 0x10 with
            // local class 1 writes 0x11, which Decode reads back as Outdoor with local class 1
            // rather than as HTU.
            byte first = (byte)this._class;
            if (this.HasLocalClass)
            {
                first += _localClass;
            }
            buffer[index++] = first;
            buffer[index++] = this._controlLayerAddress;
            buffer[index++] = this._setLayerAddress;
        }

        static public NAddress Decode(byte[] packet, int startIndex)
        {
            NAddress address = new NAddress();

            // Each branch sets the class; for classes with sub-ranges it also stores the offset
            // from the base value as the local class, while single-value classes keep local class
            // 0.
            if(packet[startIndex] == (byte)AddressClass.Outdoor || packet[startIndex] == (byte)AddressClass.HTU)
            {
                address._class = AddressClass.Outdoor;
                address._localClass = (byte)(packet[startIndex] - (int)address._class);
            }
            else if (packet[startIndex] == (byte)AddressClass.Indoor)
            {
                address._class = AddressClass.Indoor;
                address._localClass = (byte)(packet[startIndex] - (int)address._class);
            }
            else if (packet[startIndex] == (byte)AddressClass.ERV)
            {
                address._class = AddressClass.ERV;
                address._localClass = (byte)(packet[startIndex] - (int)address._class);
            }
            else if (packet[startIndex] == (byte)AddressClass.Diffuser)
            {
                address._class = AddressClass.Diffuser;
                address._localClass = (byte)(packet[startIndex] - (int)address._class);
            }
            else if ((byte)AddressClass.MCU <= packet[startIndex] && packet[startIndex] <= 0x3F)
            {
                // MCU covers 0x38 through 0x3F, so 0x3A decodes as MCU with local class 2.
                address._class = AddressClass.MCU;
                address._localClass = (byte)(packet[startIndex] - (int)address._class);
            }
            else if (packet[startIndex] == (byte)AddressClass.RMC)
            {
                address._class = AddressClass.RMC;
            }
            else if ((byte)AddressClass.WiredRemote <= packet[startIndex] 
                    && packet[startIndex] <= ((byte)AddressClass.WiredRemote + 7))
            {
                // Wired remotes span 0x50 to 0x57, giving local classes 0 to 7.
                address._class = AddressClass.WiredRemote;
                address._localClass = (byte)(packet[startIndex] - (int)address._class);
            }
            else if (packet[startIndex] == (byte)AddressClass.PIM)
            {
                address._class = AddressClass.PIM;
            }
            else if (packet[startIndex] == (byte)AddressClass.SIM)
            {
                address._class = AddressClass.SIM;
            }
            else if (packet[startIndex] == (byte)AddressClass.Peak)
            {
                address._class = AddressClass.Peak;
            }
            else if (packet[startIndex] == (byte)AddressClass.PowerDivider)
            {
                address._class = AddressClass.PowerDivider;
            }
            else if (packet[startIndex] == (byte)AddressClass.OnOffController)
            {
                address._class = AddressClass.OnOffController;
            }
            else if (packet[startIndex] == (byte)AddressClass.WiFiKit)
            {
                address._class = AddressClass.WiFiKit;
            }
            else if (packet[startIndex] == (byte)AddressClass.CentralController)
            {
                address._class = AddressClass.CentralController;
            }
            else if (packet[startIndex] == (byte)AddressClass.DMS)
            {
                address._class = AddressClass.DMS;
            }
            else if (packet[startIndex] == (byte)AddressClass.JIGTester)
            {
                address._class = AddressClass.JIGTester;
            }
            else if (packet[startIndex] == (byte)AddressClass.BroadcastSelfLayer)
            {
                address._class = AddressClass.BroadcastSelfLayer;
            }
            else if (packet[startIndex] == (byte)AddressClass.BroadcastControlLayer)
            {
                address._class = AddressClass.BroadcastControlLayer;
            }
            else if (packet[startIndex] == (byte)AddressClass.BroadcastSetLayer)
            {
                address._class = AddressClass.BroadcastSetLayer;
            }
            else if (packet[startIndex] == (byte)AddressClass.BroadcastControlAndSetLayer)
            {
                address._class = AddressClass.BroadcastControlAndSetLayer;
            }
            else if (packet[startIndex] == (byte)AddressClass.BroadcastModuleLayer)
            {
                address._class = AddressClass.BroadcastModuleLayer;
            }
            else if (packet[startIndex] == (byte)AddressClass.BroadcastLocalLayer)
            {
                address._class = AddressClass.BroadcastLocalLayer;
            }
            else
            {
                // Unrecognised bytes such as 0x21 are not preserved: the class becomes Undefiend
                // and the local class stays 0, so re-encoding yields 0xFF.
                address._class = AddressClass.Undefiend;
            }

            // The channel and set bytes are copied without checks, so at least three bytes must
            // exist from startIndex or the indexing throws.
            address.Channel = packet[startIndex + 1];
            address.SetAddress = packet[startIndex + 2];

            return address;
        }

        public static NAddress GetMyAddress()
        {
            NAddress myAddress = new NAddress();
            // With the default statics this address encodes as 80.FF.00, and its Key is 0x80FF00.
            myAddress._class = AddressClass.JIGTester;  // Each Application's User class
            myAddress._controlLayerAddress = MyChannel;
            myAddress._setLayerAddress = MySetAddress;

            return myAddress;
        }

        public override string ToString()
        {
            // ByteUtility.ToString joins the three encoded bytes with dots; Clone relies on Parse
            // reading this text back.
            byte[] buffer = new byte[3];
            this.Encode(buffer, 0);

            return ByteUtility.ToString(buffer, buffer.Length, ".");
        }


        public static NAddress Parse(string address, bool isHexaFormat)
        {
            // Returns null unless the text has exactly three dot-separated parts that each fit in
            // a byte.
            string[] components = address.Split('.');
            if (components == null || components.Length != 3)
            {
                return null;
            }

            byte[] x = new byte[3];

            byte value;
            System.Globalization.NumberStyles style = System.Globalization.NumberStyles.HexNumber;
            if (isHexaFormat == false)
            {
                style = System.Globalization.NumberStyles.Number;
            }
            // The class part is always read as hex, whatever isHexaFormat says; only the channel
            // and set parts switch to decimal, so "20.1.2" with false gives Indoor, channel 1, set
            // 2.
            if (!byte.TryParse(components[0], System.Globalization.NumberStyles.HexNumber, System.Globalization.NumberFormatInfo.InvariantInfo, out value))
            {
                return null;
            }
            x[0] = value;
            if (!byte.TryParse(components[1], style, System.Globalization.NumberFormatInfo.InvariantInfo, out value))
            {
                return null;
            }
            x[1] = value;
            if (!byte.TryParse(components[2], style, System.Globalization.NumberFormatInfo.InvariantInfo, out value))
            {
                return null;
            }
            x[2] = value;

            // Passing through Decode normalises the class byte, so text with an unknown class
            // yields Undefiend.
            return NAddress.Decode(x, 0);
        }

        public static NAddress Parse(string address)
        {
            // Reads all three parts as hex; for example, "B2.ff.10" gives BroadcastSetLayer,
            // channel 0xFF, set 0x10.
            return Parse(address, true);
        }

        public static NAddress SelfBroadCast
        {
            get
            {
                // Each broadcast property parses its text on every access and returns a new
                // instance, so a caller may modify the result without affecting later reads.
                return NAddress.Parse("B0.ff.ff");
            }
        }
        public static NAddress ControlBroadCast
        {
            get
            {
                return NAddress.Parse("B1.ff.ff");
            }
        }
        public static NAddress SetBoradCast
        {
            get
            {
                return NAddress.Parse("B2.ff.ff");
            }
        }
        public static NAddress ModuleBroadCast
        {
            get
            {
                return NAddress.Parse("B4.ff.ff");
            }
        }
        public static NAddress LocalBoradCast
        {
            get
            {
                return NAddress.Parse("B8.ff.ff");
            }
        }
        public static NAddress SetControlBoradCast
        {
            get
            {
                return NAddress.Parse("B3.ff.ff");
            }
        }
        public static NAddress SetBoradCastOutdoor
        {
            get
            {
                return NAddress.Parse("B2.ff.10");
            }
        }
        public static NAddress SetBoradCastIndoor
        {
            get
            {
                return NAddress.Parse("B2.ff.20");
            }
        }
        public static NAddress SelfLayerBoradCastOutdoor
        {
            get
            {
                return NAddress.Parse("B0.ff.10");
            }
        }

        public static NAddress SelfLayerBoradCastDiffuser
        {
            get
            {
                return NAddress.Parse("B0.ff.35");
            }
        }

        public static NAddress SelfLayerBoradCastWiredRemocon
        {
            get
            {
                return NAddress.Parse("B0.ff.50");
            }
        }


        public static NAddress AllBroadCast
        {
            get
            {
                return NAddress.Parse("ff.ff.ff");
            }
        }

       

        public NAddress Clone()
        {
            // Copies by round-tripping through text and Decode rather than field by field, so the
            // copy's class is whatever Decode maps the encoded byte to.
            string copy = this.ToString();
            NAddress result = Parse(copy);
            return result;
        }


        public static NAddress Decode(int nAddressKey)
        {
            byte[] buf = new byte[3];
            // Inverse of Key: 0x200102 splits into 0x20, 0x01 and 0x02 and decodes as Indoor,
            // channel 1, set 2.
            buf[0] = (byte)(nAddressKey >> 16);
            buf[1] = (byte)((nAddressKey >> 8) & 0xFF);
            buf[2] = (byte)(nAddressKey & 0xFF);
            return Decode(buf, 0);
        }

        /// <summary>
        /// Equals and GetHashCode both use Key, so equal addresses hash alike in dictionaries.
        /// </summary>
        public override bool Equals(object obj)
        {
            // Objects that are not an NAddress, null included, compare unequal because the is test
            // fails for them.
            if (obj is NAddress == false)
                return false;

            NAddress other = obj as NAddress;
            if (this.Key != other.Key)
                return false;

            return true;
        }

        public override int GetHashCode()
        {
            return this.Key;
        }
    }
}
