/*
 * Abstract base for the adapters that move raw bytes for a communicator. The constructor creates a
 * BackgroundWorker that reports progress and accepts cancellation. Its DoWork goes to a virtual
 * handler and its ProgressChanged to an abstract one, so each subclass supplies its own read loop
 * and report handling. Subclasses deliver incoming bytes through OnDataReceived, which counts them
 * and raises DataReceived. Both Dispose and the finalizer route to the abstract Dispose(bool).
 */
using System;
using System.ComponentModel;
using TalbeNia.Shared;

namespace TalbeNia.Communicator
{
	/// <summary>
	/// NetworkAdapter를 inherit하는 추상화된 기본 class
	/// </summary>
	/// <version>
	/// - 2008. 07. 17 : 코드 정리
	/// - 2008. 08. 29 : 코드 정리
	/// </version>
	public abstract class NetworkAdapterBase : IDisposable
	{
		#region < Data Members >

		protected BackgroundWorker _readThread;
		/// <summary>
		/// Starts true and is never changed in this class, so IsClosed reports whatever a subclass
		/// sets.
		/// </summary>
		protected bool _isClosed = true;
		/// <summary>
		/// 수신한 전체 수신 바이트의 크기
		/// </summary>
		protected uint	_receivedByteCount = 0;
		public uint NReceivedByteCount
		{
			get
			{
				return this._receivedByteCount;
			}
		}

		#endregion

		#region < Public Events >

		public event EventHandler<BytesReceiveEventArgs> DataReceived;

		#endregion

		#region < Public Interface Member >

		#region < Public Interface : Overridden Implement >

		public bool IsClosed
		{
			get
			{
				return this._isClosed;
			}
		}

		#endregion

		#region < Public Interface : Abstract >

		public abstract bool Open();
		public abstract void Close();
		protected abstract void _backgroundWorker_ProgressChanged(object sender, ProgressChangedEventArgs e);

		#endregion

		#region < Constructor, Destructors >

		/// <summary>
		/// 생성자 
		/// </summary>
		public NetworkAdapterBase()
		{
			// Check Receive Data Thread
			this._readThread = new BackgroundWorker();
			this._readThread.WorkerReportsProgress = true;
			this._readThread.WorkerSupportsCancellation = true;
			this._readThread.DoWork += new DoWorkEventHandler(_backgroundWorker_DoWork);
			this._readThread.ProgressChanged += new ProgressChangedEventHandler(_backgroundWorker_ProgressChanged);
		}


		/// <summary>
		/// 생성된 Socket 자원을 Dispose하기 위한 Destructor
		/// </summary>
		/// <version>
		/// - 2008. 07. 17 : 코드 정리
		/// </version>
		~NetworkAdapterBase()
		{
			try
			{
				Dispose(false);
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Any exception from Dispose(true) is swallowed, and SuppressFinalize still runs, so the
		/// finalizer will not call Dispose(false) afterwards.
		/// </summary>
		public void Dispose()
		{
			try
			{
				Dispose(true);
			}
			catch (Exception)
			{
			}

			GC.SuppressFinalize(this);
		}

		public abstract void Dispose(bool manage);
		#endregion

		#endregion

		#region < Helper Methods >
		/// <summary>
		/// The base version only calls LocalText.SetLanguageByCurrentOption on the worker thread;
		/// overrides that keep it must call base.
		/// </summary>
		protected virtual void _backgroundWorker_DoWork(object sender, DoWorkEventArgs e)
		{
			LocalText.SetLanguageByCurrentOption();
		}

		/// <summary>
		/// The byte count is added before the event is raised, so it grows even with no
		/// subscribers; as a uint in the default unchecked context it wraps past uint.MaxValue.
		/// </summary>
		protected virtual void OnDataReceived(BytesReceiveEventArgs e)
		{
			// 수신 바이트 크기 Update
			this._receivedByteCount += (uint)e.Data.Length;

			if (this.DataReceived != null)
			{
				this.DataReceived(this, e);
			}
		}


		#endregion

		public abstract bool Send(byte[] data, int length);
	}
}
