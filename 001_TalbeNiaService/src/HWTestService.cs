/*
 * Sends NPacket requests over a serial link opened at 9600 baud on the port chosen in the
 * configuration service. A request either blocks until its transaction finishes or returns at once
 * and logs the outcome from a completion event. The communicator is created and opened in the
 * constructor and released by closeService. A failed open still leaves the field assigned.
 */
using System;
using TalbeNia.Communicator;
using TalbeNia.Communicator.NASA;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using System.Diagnostics;

namespace TalbeNia.Service
{
    public class HWTestService
    {
        private SerialCommunicator _communicator;

        public HWTestService()
        {
            // initialize the serial communicator
            _communicator = new SerialCommunicator(9600, ServiceManager.ConfigService.SelectedPort);

            if (!_communicator.Open())
            {
                return;
            }
        }

        private void crp_TransactionFinish(object sender, EventArgs e)
        {
            Crp cmp = sender as Crp;
            Debug.WriteLine("Crp Finished Asynchronously" + cmp.Result.State.ToString());
        }

        public CrpResult NSend(NPacket packet)
        {
            // create a crp
            Crp request = new Crp(packet);
            // Immediate priority is set only on the blocking path; the async path keeps whatever
            // priority a new Crp starts with.
            request.Priority = CrpPriority.Immediate;
            // request crp to communicator
            _communicator.Send(request);
            // wait response
            request.TransactionFinishWaitHandle.WaitOne();

            return request.Result;
        }

        public void NSendAsync(NPacket packet)
        {
            // create a crp
            Crp request = new Crp(packet);
            // The handler casts the sender back to Crp to log its final result state.
            request.TransactionFinish += new EventHandler(crp_TransactionFinish);
            request.IsAsync = true;
            // request crp to communicator
            _communicator.Send(request);
        }
        public void closeService()
        {
            if (_communicator != null)
            {
                _communicator.Close();
            }
        }
    }
}
