using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using TalbeNia.Communicator.NASA;
using TalbeNia.Platform;
using TalbeNia.Shared;
using System.Threading;
using System.Xml.XPath;

namespace TalbeNia.Communicator
{
	/// <summary>
	/// 통신하기 위한 추상 클래스 
	/// </summary>
	/// <version>
	/// - 2008. 07.. : 통신 관련 Refector 작업
	/// - 2008. 08. 28 : 통신을 위한 Multi-Threading 구조 완성
	/// - 2008. 08. 29 : 코드 정리
	/// - 2008. 08. 30 : Send Queue에 SendPriority 적용, 통신 스케쥴 기능 완료
	/// </version>
	public abstract class CommunicatorBase
	{
		#region < Data Members > _________________________________________________________
		#region < Protected Members >
		protected NetworkAdapterBase _adapter;
		protected NPacketTokenizer _tokenizer;
		protected NPacketParser _nParser;
		protected CommunicationStatus _status;
		/// <summary>
		/// SendQueue에 Crp 패킷이 들어가는 순간 Task Disaptching하기 위해 
		/// BackgroundWork 객체를 생성.
		/// </summary>
		protected BackgroundWorker _backgroundWorker;
		#endregion

		#region < Private  Members >

		/// <summary>
		/// Kept sorted by ascending Priority; Dequeue takes the last element, so the highest
		/// Priority is sent first.
		/// </summary>
		private SynchronizedPriorityQueue _crpSendQueue = new SynchronizedPriorityQueue();
		private uint _packetCount;

		#endregion
		#endregion
		#region < Public Events > __________________________________________________________

		/// <summary>
		/// Entity로 변환된 Data가 수신 되었을 때 발생되는 Event
		/// EntityReceivedEventHandler에 등록
		/// </summary>
		public event EventHandler<DataEntityEventArgs> EntityReceived;

		/// <summary>
		/// Nasa패킷이 수신되면, 이 Event가 발생한다.
		/// UI Thread에서 UI를 업데이트 할 수 있도록 Marshalling 기능 제공.
		/// </summary>
		public event EventHandler<NPacketReceivedEventArgs> NasaPacketReceived;

		#endregion
		#region < Public Variables >___________________________________________________________

		public uint NReceivedByteCount
		{
			get
			{
				return this._adapter.NReceivedByteCount;
			}
		}
		public uint NReceivedPacketCount
		{
			get
			{
				return this._packetCount;
			}
		}

		public ReceivePacketType ReceivePacketType
		{
			// Always returns the default value; writes are ignored.
			get { return default(ReceivePacketType); }
			set { }
		}

		bool canSendAsyncCommad = true;
		public bool CanSendAsyncCommad
		{
			get { return canSendAsyncCommad; }
			set
			{
				canSendAsyncCommad = value;
			}
		}
		#endregion

		#region < Abstract >

		/// <summary>
		/// 새로운 NetworkAdapter inherit 객체를 생성하는 추상함수 
		/// </summary>
		/// <param name="parameters">NetworkAdapter 생성에 필요한 configuration 매개변수</param>
		protected abstract NetworkAdapterBase CreateNetworkAdapter(object[] parameters);
		#endregion

		#region < Constructor >
		/// <summary>
		/// 생성자
		/// </summary>
		/// <param name="parameters">NetworkAdapter 생성에 필요한 매개변수</param>
		public CommunicatorBase(object[] parameters)
		{
			this._adapter = CreateNetworkAdapter(parameters);
			this._tokenizer = new NPacketTokenizer();
			this._tokenizer.UndefinedDataReceived += new EventHandler<BytesReceiveEventArgs>(_tokenizer_UndefinedDataReceived);
			this._nParser = new NPacketParser();
			this._nParser.PacketTokenizer = this._tokenizer;

			this._status = CommunicationStatus.Idle;
			this._packetCount = 0;

			// 백그라운드 쓰레드 생성
			this._backgroundWorker = new BackgroundWorker();
			this._backgroundWorker.WorkerReportsProgress = true;
			this._backgroundWorker.WorkerSupportsCancellation = true;
			this._backgroundWorker.DoWork += new DoWorkEventHandler(SendQueueProc);
			this._backgroundWorker.ProgressChanged += new ProgressChangedEventHandler(_backgroundWorker_ProgressChanged);
		}

		/// <summary>
		/// Runs on the UI thread; the received packet counter is only updated here.
		/// </summary>
		void _backgroundWorker_ProgressChanged(object sender, ProgressChangedEventArgs e)
		{
			if (e.UserState is NPacketReceivedEventArgs)
			{
				if (this.NasaPacketReceived != null)
				{
					this.NasaPacketReceived(this, e.UserState as NPacketReceivedEventArgs);
				}

				this._packetCount++;
			}
			else if (e.UserState is DataEntityEventArgs)
			{
				if (this.EntityReceived != null)
				{
					this.EntityReceived(this, e.UserState as DataEntityEventArgs);
				}

			}
			else if (e.UserState is Crp)
			{
				Crp itemCrp = e.UserState as Crp;
				itemCrp.RaiseTransactionFinishEvent();
			}
		}
		#endregion

		#region < Public Interface >

		/// <summary>
		/// Crp를 Send하는 Method
		/// </summary>
		/// <param name="crp">보내고자 하는 Crp</param>
		public void Send(Crp crp)
		{
			// Crps sent before Open or after Close are dropped silently.
			if (this._status == CommunicationStatus.Started)
			{
				lock (this)
				{
					this._crpSendQueue.Enqueue(crp);
				}
			}
		}
		/// <summary>
		/// byte[]를 보낸다
		/// </summary>
		/// <param name="data"></param>
		/// <returns></returns>
		public virtual bool Send(byte[] data)
		{
			return this._adapter.Send(data, data.Length);
		}

		/// <summary>
		/// Nasa Packet이 수신되면 Nasa Packet의 정보와 struetu크 값을 처리하고 통보하는 Method
		/// </summary>
		/// <version>
		/// - 2008. 07. 23 : 코드 정리
		/// </version>
		/// <rev>
		/// - 2008/08/29 : Event 전달방식을 Data Entity로 수정
		/// </rev>
		/// <param name="sender">Event방출 객체</param>
		/// <param name="e">Argument객체</param>
		private void Event_nParser_NasaPacketReceived(object sender, NPacketReceivedEventArgs e)
		{
			// More than 10 install packets without a normal connection marks the link failed,
			// unless it was already stopped.
			if (this._nParser.isNormalconnectionEstd == false)
			{
				if (this._nParser.InstallPacketCount > 10)
				{
					if (this._status != CommunicationStatus.Stopped)
					{
						this._status = CommunicationStatus.AbnormalInstallStatus;
					}
				}
			}

			if (responseWaitingCrp != null)
			{
				// A reply matches when its destination equals the request's source and the packet
				// numbers agree.
				if ((responseWaitingCrp.RequestPacket.Sa.Key == e.Packet.Da.Key) &&
				(responseWaitingCrp.RequestPacket.Command.PacketNumber == e.Packet.Command.PacketNumber))

				{

					responseWaitingCrp.Result = new CrpResult(CrpState.Responded);
					responseWaitingCrp.Result.ResponsePacket = e.Packet;
					responseWaitingCrp.ResponseWaitHandle.Set();

				}
			}

			// 크게 딜레이되지 않은 것으로 판단하고, Nasa 패킷 정보 발행
			this._backgroundWorker.ReportProgress(1, e);
		}
		/// <summary>
		/// 통신 Open하는 Method
		/// </summary>
		public virtual bool Open()
		{
			if (this._adapter.Open())
			{
				this._status = CommunicationStatus.Started;
				// Each Open adds another RunWorkerCompleted handler and parser subscriptions;
				// Close removes only the parser ones.
				_backgroundWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(_backgroundWorker_RunWorkerCompleted);

				// Send Queue 처리 쓰레드를 시작한다.
				this._backgroundWorker.RunWorkerAsync();

				// Adapter과 Tokenizer를 연결한다.
				this._tokenizer.Adapter = this._adapter;

				// Nasa Parser와 Client 연결한다.
				this._nParser.EntityReceived += new EventHandler<DataEntityEventArgs>(_nParser_EntityReceived);
				this._nParser.NasaPacketReceived += new EventHandler<NPacketReceivedEventArgs>(Event_nParser_NasaPacketReceived);

				return true;
			}
			else
			{
				return false;
			}
		}

		void _nParser_EntityReceived(object sender, DataEntityEventArgs e)
		{
			this._backgroundWorker.ReportProgress(1, e);
		}

		void _backgroundWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
		{
			Debug.WriteLine("Crp Sending Thread Terminated");
		}
		/// <summary>
		/// 통신을 Start하는 Method
		/// </summary>
		public void Start()
		{
			// Start and Pause apply only when the adapter is a FileAdapter playing back recorded
			// data.
			if (this._status != CommunicationStatus.OnReplay)
			{
				if (this._status != CommunicationStatus.ReplayPaused)
				{
					(this._adapter as FileAdapter).Open();
				}

				(this._adapter as FileAdapter).IsPaused = false;
				this._status = CommunicationStatus.OnReplay;
			}
		}
		/// <summary>
		/// 통신을 Pause하는 Method
		/// </summary>
		public void Pause()
		{
			if (this._status == CommunicationStatus.OnReplay)
			{
				(this._adapter as FileAdapter).IsPaused = true;

				this._status = CommunicationStatus.ReplayPaused;
			}
		}
		/// <summary>
		/// 통신을 Close하는 Method
		/// </summary>
		public virtual void Close()
		{
			// 연결해제
			this._nParser.NasaPacketReceived -= new EventHandler<NPacketReceivedEventArgs>(Event_nParser_NasaPacketReceived);
			this._nParser.EntityReceived -= new EventHandler<DataEntityEventArgs>(_nParser_EntityReceived);

			// 카운트 Reset
			this._packetCount = 0;

			// Adapter Close
			this._adapter.Close();
		}
		/// <summary>
		/// 통신 상태
		/// </summary>
		public CommunicationStatus Status
		{
			get
			{
				return this._status;
			}
			set
			{
				this._status = value;
			}
		}

		#endregion

		#region < Private Helper Methods >

		void _tokenizer_UndefinedDataReceived(object sender, BytesReceiveEventArgs e)
		{
			Debug.WriteLineIf(false, "Undefined:" + ByteUtility.ToString(e.Data, e.Data.Length));
		}
		/// <summary>
		/// Crp Queue
		/// </summary>
		private class SynchronizedPriorityQueue
		{
			private List<Crp> _list;

			public SynchronizedPriorityQueue()
			{
				this._list = new List<Crp>();
			}
			public void Enqueue(Crp thisCrp)
			{
				int i;
				Crp crp;

				lock (this.thisLock)
				{
					for (i = 0; i < this._list.Count; i++)
					{
						crp = (Crp)this._list[i];

						// Inserting before the first item of equal or higher priority means equal
						// priorities leave in arrival order: the one enqueued first sits nearer
						// the tail and is dequeued first.
						if (crp.Priority >= thisCrp.Priority)
						{
							break;
						}
					}
					this._list.Insert(i, thisCrp);
				}
			}
			public Crp Dequeue()
			{
				Crp item;

				lock (this.thisLock)
				{
					// Throws on an empty list; the caller checks Count first, and only the send
					// thread dequeues.
					item = this._list[this._list.Count - 1];
					this._list.RemoveAt(this._list.Count - 1);

					return item;
				}
			}
			public int Count
			{
				get
				{
					lock (this.thisLock)
					{
						return this._list.Count;
					}
				}
			}
			public void Clear()
			{
				// Not taken under thisLock, unlike the other members.
				this._list.Clear();
			}
			private object thisLock = new object();
		}

		/// <summary>
		/// Shared between the send thread and the parser callback, which matches replies against
		/// it.
		/// </summary>
		Crp responseWaitingCrp;

		/// <summary>
		/// Runs on the BackgroundWorker thread until cancellation or until status returns to Idle,
		/// which SerialCommunicator.Close sets.
		/// </summary>
		private void SendQueueProc(object sender, DoWorkEventArgs e)
		{
			if (Thread.CurrentThread.Name == null) Thread.CurrentThread.Name = "SendQueueProc Thread";
			int skippedAsync = 0;
			while (!this._backgroundWorker.CancellationPending && this._status != CommunicationStatus.Idle)
			{
				if (this._crpSendQueue.Count > 0)
				{
					
					// A dequeued async Crp skipped while CanSendAsyncCommad is false is put back
					// in the queue; the wait comes only once every queued Crp was skipped, so a
					// sync Crp behind them is not held up.
					responseWaitingCrp = this._crpSendQueue.Dequeue();

					//	async 방식이면...
					if ((responseWaitingCrp.IsAsync))
					{
						// async인데, Async send가 불가능하면 잠시 대기.... 
						if (!(canSendAsyncCommad))
						{
							this._crpSendQueue.Enqueue(responseWaitingCrp);
							if (++skippedAsync >= this._crpSendQueue.Count)
							{
								skippedAsync = 0;
								Thread.Sleep(100);
							}
							continue;
						}
					}
					skippedAsync = 0;
					
					// Each pass resends the encoded packet and waits TimeOut for the parser to set
					// ResponseWaitHandle.
					while (true)
					{
						// ack 대기상태로...				
						this.Send(responseWaitingCrp.RequestPacket.Encode());

						// ACK대기
						if (responseWaitingCrp.ResponseWaitHandle.WaitOne(responseWaitingCrp.RequestPacket.TimeOut))
						{
							break;
						}

						// 사용자 설정한 횟수되면 메세지 끝냄.
						if ((!(responseWaitingCrp.RequestPacket.Command.IsTryOnce)) &&
							(++(responseWaitingCrp.RequestPacket.Command.RetryCount) <= 3))
						{
							continue;
						}
						else
						{
							responseWaitingCrp.Result = new CrpResult(CrpState.Failed);
							// Sync callers block on TransactionFinishWaitHandle; async ones are
							// finished through ReportProgress on the UI thread instead.
							if (!responseWaitingCrp.IsAsync)
							{
								responseWaitingCrp.TransactionFinishWaitHandle.Set();
							}
							break;
						}
					}

					// Responsed
					if (responseWaitingCrp.Result.State == CrpState.Responded)
					{
						Debug.WriteLineIf(true, "[Ack Message] : " + responseWaitingCrp.Result.ResponsePacket.ToString());
						if (!responseWaitingCrp.IsAsync)
						{
							responseWaitingCrp.TransactionFinishWaitHandle.Set();
						}
					}

					// 이벤트 발생
					if (responseWaitingCrp.IsAsync)//핑구, esc, session
					{
						
						this._backgroundWorker.ReportProgress(1, responseWaitingCrp);// 이벤트 발생됨...
					}
				}
				else
				{
					// CPU Time Release 
					Thread.Sleep(100);
					// Cleared only when idle, so late replies after the queue drains are no longer
					// matched.
					responseWaitingCrp = null;
				}
			}
		}

		/// <summary>
		/// Nasa Parser의 Message Info를 가져오는 Method
		/// </summary>
		/// <version>
		/// - 2008. 07. 23 : 코드 정리
		/// </version>
		/// <param name="messageNumber"></param>
		public XPathNavigator GetMsgInfo(ushort messageNumber)
		{
			return this._nParser.GetMessageInfo(messageNumber);
		}

		#endregion

	}
}
