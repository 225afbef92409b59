/*
 * Serial-port communicator that builds a SerialAdapter from a two-item parameter array and
 * otherwise reuses the base send and receive pipeline. Open and Close adjust the status around the
 * base calls. An optional raw-data backup hooks the tokenizer's packet and noise events and the
 * outgoing Send path, and writes each chunk to a SaveRawData instance under the RCV/, NOISE/ or
 * SND/ tag. Starting a backup always stops the previous one, so at most one SaveRawData is live.
 */
using System;
using TalbeNia.Platform;

using TalbeNia.Shared;

namespace TalbeNia.Communicator
{
	/// <summary>
	/// Serial 통신을 구현한 Communicator 객체 
	/// </summary>
	public class SerialCommunicator : CommunicatorBase
	{
		#region < Private Members >

		private SerialAdapter _serialAdapter;
		private SaveRawData _saveRawData;
		private bool _isDisposing;

		#endregion
		#region < Public Member >

		public SaveRawData SaveRawDataInstance
		{
			get
			{
				if (this._saveRawData != null)
					return this._saveRawData;
				else
					return null;
			}
		}

		#endregion
		#region < Constructor >

		public SerialCommunicator(object[] parameters)
			: base(parameters)
		{
		}
		/// <summary>
		/// The array is built as portNumber then baudRate, the order CreateNetworkAdapter reads,
		/// even though this constructor takes baudRate first.
		/// </summary>
		public SerialCommunicator(int baudRate, int portNumber)
			: this(new object[] { portNumber, baudRate })
		{
		}
		#endregion

		/// <summary>
		/// Called from the base constructor before this class's constructor body runs. A null
		/// array, a wrong length or a non-int element (an InvalidCastException on unboxing) all
		/// surface as the same ApplicationException.
		/// </summary>
		protected override NetworkAdapterBase CreateNetworkAdapter(object[] parameters)
		{
			try
			{
				if (parameters == null || parameters.Length != 2)
				{
					throw new Exception();
				}

				int portNumber = (int)parameters[0];
				int baudRate = (int)parameters[1];

				return new SerialAdapter(portNumber, baudRate);
			}
			catch
			{
				throw new ApplicationException("Serial Adapter parameter is wrong");
			}
			
		}


		public override bool Open()
		{
			if (base.Open())
			{
				this._status = CommunicationStatus.Started;
				return true;
			}
			else
			{
				this._status = CommunicationStatus.Idle;
				return false;
			}
		}
		public override void Close()
		{
			// Setting Idle first ends the base send-queue loop, whose condition requires a status
			// other than Idle.
			this._status = CommunicationStatus.Idle;

			// Backup을 위한 Writer 자원 Dispose
			if (this._saveRawData != null)
			{
				this._saveRawData.Dispose();
				this._saveRawData = null;
			}
			base.Close();
		}
		public void StartBackup(BackupInfo info)
		{
			this.StopBackup();
			this._saveRawData = new SaveRawData(info);
			this._saveRawData.Initialize();

			// A running backup is stopped first, so only one pair of handlers stays attached.
			this._tokenizer.UndefinedDataReceived += new EventHandler<BytesReceiveEventArgs>(_tokenizer_UndefinedDataReceived);
			this._tokenizer.PacketReceived += new EventHandler<BytesReceiveEventArgs>(_tokenizer_PacketReceived);
		}
		/// <summary>
		/// Does nothing when no backup is running; otherwise replaces the fixed substring in the
		/// current file name with key.
		/// </summary>
		public void UpdateBackupFilename(string key)
		{
			if (this._saveRawData != null)
				this._saveRawData.UpdatedRawDataFileName = this._saveRawData.RawDataFileName.Replace("DVM S NASA", key);
		}
		public void StopBackup()
		{
			if (this._saveRawData != null)
			{
				// Removal works with fresh delegate instances because delegates compare equal by
				// target and method.
				this._tokenizer.UndefinedDataReceived -= new EventHandler<BytesReceiveEventArgs>(_tokenizer_UndefinedDataReceived);
				this._tokenizer.PacketReceived -= new EventHandler<BytesReceiveEventArgs>(_tokenizer_PacketReceived);

				this._saveRawData.Dispose();
				// Any exception from the rename is swallowed, so the instance is still cleared
				// below.
				try
				{
					this._saveRawData.ChangeFileName();
				}
				catch (Exception)
				{					
				}
				this._saveRawData = null;
			}
		}
		public void _tokenizer_PacketReceived(object sender, BytesReceiveEventArgs e)
		{
				if (this._saveRawData != null)
				{
					this._saveRawData.SavePacket("RCV/", e);
				}
		}

		public void _tokenizer_UndefinedDataReceived(object sender, BytesReceiveEventArgs e)
		{
				if (this._saveRawData != null)
				{
					this._saveRawData.SavePacket("NOISE/", e);
				}
		}
		/// <summary>
		/// The outgoing bytes are logged with the current time before sending, so they are recorded
		/// even if the adapter send fails.
		/// </summary>
		public override bool Send(byte[] data)
		{
			if (this._saveRawData != null)
			{
				this._saveRawData.SavePacket("SND/", new BytesReceiveEventArgs(data, DateTime.Now));
			}

			return base.Send(data);
		}
	}
}
