using System;
using System.Threading;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Communicator.NASA
{
    /// <summary>
    /// How a request ended. The send loop sets only Responded and Failed; the other names are the
    /// ones callers test for and share those two values.
    /// </summary>
    public enum CrpState
    {
        Responded,
        Failed,
        Completed = Responded,
        Complete = Responded,
        FinalResponsed = Responded,
        ACK = Responded,
        Fail = Failed,
        TryTimeOut = Failed,
        Timeout = Failed,
        Deposed = Failed,
        INVALID_RESULT = Failed
    }

    /// <summary>
    /// Send order in the communicator's queue: a higher value is sent first.
    /// </summary>
    public enum CrpPriority
    {
        Normal,
        Immediate
    }

    public class CrpResult
    {
        public CrpResult(CrpState state)
        {
            State = state;
        }

        public CrpState State { get; private set; }

        public NPacket ResponsePacket { get; set; }
    }

    /// <summary>
    /// One request and its response. A synchronous caller waits on TransactionFinishWaitHandle; an
    /// asynchronous one (IsAsync) gets TransactionFinish on the communicator's UI thread.
    /// </summary>
    public class Crp
    {
        public Crp(NPacket requestPacket)
        {
            RequestPacket = requestPacket;
        }

        public event EventHandler TransactionFinish;

        public NPacket RequestPacket { get; private set; }

        public CrpResult Result { get; set; }

        public bool IsAsync { get; set; }

        public CrpPriority Priority { get; set; }

        /// <summary>
        /// Set by the communicator when the matching reply arrives.
        /// </summary>
        public ManualResetEvent ResponseWaitHandle { get; } = new ManualResetEvent(false);

        public ManualResetEvent TransactionFinishWaitHandle { get; } = new ManualResetEvent(false);

        public void RaiseTransactionFinishEvent()
        {
            TransactionFinish?.Invoke(this, EventArgs.Empty);
        }
    }
}
