/*
 * Event data that pairs a DeviceErrorHistoryServiceState with an untyped parameter, both public
 * fields set by the constructor and writable afterwards.
 */
using System;

namespace TalbeNia.Service
{
    public class DeviceErrorHistoryStateEventArgs : EventArgs
    {
        #region constructor

        public DeviceErrorHistoryStateEventArgs(DeviceErrorHistoryServiceState state, object parameter)
        {
            State = state;
            Parameter = parameter;
        }
        #endregion

        public DeviceErrorHistoryServiceState State;
        public object Parameter;
    }
}
