using System;

namespace TalbeNia.Communicator
{
	internal class DataBuffer
	{
		/// <summary>
		/// 현재 할당된 버퍼에서 사용된 영역
		/// </summary>
		public int UsedLength
		{
			get
			{
				// _position is the last written index, -1 when empty, so UsedLength is 0 when
				// empty and 1 after one Write.
				return this._position + 1;
			}
		}
		/// <summary>
		/// 현재 할당된 버퍼의 Size
		/// </summary>
		public int Size
		{
			get { return _buffer.Length; }
		}
		//// Member Field
		private byte[] _buffer;

		/// <summary>
		/// 현재 할당된 버퍼에서 다음 Write할 위치, '-1'이면 아직 쓰여진 것이 없음. Reset() 호출시 '-1'로 Reset.
		/// </summary>
		private int _position;
		//// Cosntructor

		/// <summary>
		/// 생성자
		/// </summary>
		public DataBuffer(int bufferSize)
		{
			_buffer = new byte[bufferSize];
			_position = -1;
		}
		/// <summary>
		/// DataBuffer의 모든 내용 Reset
		/// </summary>
		public void Clear()
		{
			_position = -1;
		}
		/// <summary>
		/// 버퍼에서 시작위치부터, length만큼 읽어온다
		/// </summary>
		public byte[] Read(int length)
		{
			if (length > UsedLength)
			{
				throw new ApplicationException("Fail to try reading more than stored");
			}

			byte[] readData = new byte[length];
			for (int i = 0; i < length; ++i)
				readData[i] = _buffer[i];

			return readData;
		}
		/// <summary>
		/// 버퍼에서 offset위치부터, length만큼 읽어온다
		/// </summary>
		public byte[] Read(int offset, int length)
		{
			// Only offset is checked; offset + length past the buffer throws
			// IndexOutOfRangeException.
			if (offset > UsedLength)
			{
				throw new ApplicationException("Offset is long than length");
			}

			byte[] readData = new byte[length];
			for (int i = 0; i < length; ++i)
				readData[i] = _buffer[offset + i];

			return readData;
		}

		/// <summary>
		/// 버퍼에서 끝위치부터, length만큼 읽어온다
		/// </summary>
		public byte[] ReadUntilPosition(int length)
		{
			if (length > UsedLength)
			{
				throw new ApplicationException("Fail to try reading more than stored");
			}

			// Returns the last length bytes written, e.g. with 5 bytes (_position 4) and length 2
			// it reads indices 3 and 4.
			int start = _position - length + 1;
			byte[] readData = new byte[length];
			for (int i = 0; i < length; ++i)
				readData[i] = _buffer[start + i];

			return readData;
		}

		/// <summary>
		/// 버퍼에 하나의 데이터를 끝에 쓴다.
		/// </summary>
		public bool Write(byte data)
		{
			int nextPosition = _position + 1;

			// Returns false when full instead of growing; the byte is not stored.
			if (nextPosition == _buffer.Length)
			{
				return false;
			}
			else
			{
				_buffer[nextPosition] = data;
				_position = nextPosition;

				return true;
			}

		}


	}
}
