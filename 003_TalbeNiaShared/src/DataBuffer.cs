using System;

namespace TalbeNia.Shared
{
    /// <summary>
    /// fixed size buffer for hexdecimal data bytes
    /// </summary>
    public class DataBuffer
    {
        private byte[] _buffer;
        private int    _position; // store seek cursor position.
        /// <summary>
        /// Get length of stored data
        /// </summary>
        public int UsedLength
        {
            // _position is the index of the last written byte, so -1 means empty and UsedLength is
            // 0.
            get { return _position+1; }
        }
        /// <summary>
        /// Get length of allocated memory
        /// </summary>
        public int Size
        {
            get { return _buffer.Length; }
        }

        /// <summary>
        /// Capacity is fixed; Write refuses bytes once full rather than growing.
        /// </summary>
        public DataBuffer(int bufferSize)
        {
            _buffer = new byte[bufferSize];
            _position = -1;
        }

        /// <summary>
        /// clears all data
        /// </summary>
        public void Clear()
        {
            _position = -1;
            for (int i=0;i<_buffer.Length;i++)
            {
                _buffer[i] = 0;
            }
        }
        
        /// <summary>
        /// Read data from the internal seek cursor position to argument data specified.
        /// </summary>
        public byte[] ReadUntilPosition(int length)
        {
            if (length > UsedLength)
            {
                throw new ApplicationException("Fail to try reading more than stored");
            }
            // Returns the last length bytes written, ending at the cursor; e.g. position 9 and
            // length 4 reads indices 6 to 9.
            int startindex = _position - length + 1;

            byte[] data = new byte[length];

            for (int i = 0; i < length; i++)
            {
                data[i] = _buffer[startindex+i];
            }

            return data;


        }

        /// <summary>
        /// Read Data from the beginning of buffer to arugument length
        /// </summary>
        public byte[] Read(int length)
        {
            // Reads from index 0 regardless of the cursor.
            if (length > UsedLength)
            {
                throw new ApplicationException("Fail to try reading more than stored");
            }

            byte[] data = new byte[length];

            for (int i = 0; i < length; i++)
            {
                data[i] = _buffer[i];
            }

            return data;
        }

        public byte[] Read(int offset,int length)
        {
            // Only the offset is checked against stored data; offset plus length may reach past
            // written bytes or the array end.
            if (offset > UsedLength)
            {
                throw new ApplicationException("Offset is long than length");
            }

            byte[] data = new byte[length];

            for (int i = 0; i < length; i++)
            {
                data[i] = _buffer[offset+i];
            }

            return data;
        }

        /// <summary>
        /// Read a byte at specified position
        /// </summary>
        public byte ReadByte(int index)
        {
            return _buffer[index];
        }

        /// <summary>
        /// Compare with buffer
        /// </summary>
        public bool Compare(byte[] data)
        {
            // Compares the whole allocated buffer, unused tail included, so data must be at least
            // Size bytes long.
            for (int i = 0; i < _buffer.Length; i++)
            {
                if (_buffer[i] != data[i])
                    return false;
            }


            return true;
        }

        /// <summary>
        /// Store a data byte
        /// </summary>
        public bool Write(byte data)
        {
            // Returns false when full instead of throwing, leaving the cursor unchanged.
            int newPosition = _position + 1;
            if (newPosition == _buffer.Length)
            {
                return false;
            }
            else
            {
                _buffer[newPosition] = data;
                _position = newPosition;
                return true;
            }
        }

       


    }
}
