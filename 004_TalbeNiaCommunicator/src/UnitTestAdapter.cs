/*
 * Test adapter that pushes a supplied byte array through OnDataReceived synchronously, one byte
 * per event, then sets IsEndOfStream. The parameterless Open and Send throw
 * NotImplementedException. The read worker and progress handlers do nothing.
 */
using System;
using System.ComponentModel;
using TalbeNia.Shared;
using System.IO;

namespace TalbeNia.Communicator
{
	public class UnitTestAdapter : NetworkAdapterBase
	{
		private byte[] _receiveBuffer;
		private StreamReader _streamReader;
		public bool IsEndOfStream;

		public UnitTestAdapter()
		{
		}

		/// <summary>
		/// Always returns true. An empty array sets IsEndOfStream at once, with no events raised.
		/// </summary>
		public bool Open(byte[] data)
		{
			MemoryStream stream = new MemoryStream(data);

			while (true)
			{
				int nData = stream.ReadByte();
				if (nData < 0)
				{
					IsEndOfStream = true;
					return true;
				}
				else
				{

					OnDataReceived(new BytesReceiveEventArgs(new byte[] { (byte)nData }, DateTime.Now));
				}
			}
			

		}

		public override bool Open()
		{
			throw new NotImplementedException();
		}

		public override void Close()
		{
			this.IsEndOfStream = true;
			this.Dispose();
		}
		public override void Dispose(bool manage)
		{
		}

		public override bool Send(byte[] data, int length)
		{
			throw new NotImplementedException();
		}

		protected override void _backgroundWorker_ProgressChanged(object sender, ProgressChangedEventArgs e)
		{
		}

		protected override void _backgroundWorker_DoWork(object sender, DoWorkEventArgs e)
		{
		}
	}
}
