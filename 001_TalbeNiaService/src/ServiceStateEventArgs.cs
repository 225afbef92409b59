/*
 * Wraps a ServiceState in EventArgs so event handlers can read the reported state.
 */
using System;

namespace TalbeNia.Service
{
    public class ServiceStateEventArgs : EventArgs
    {
        private ServiceState _state;
        public ServiceStateEventArgs(ServiceState state)
        {
            _state = state;
        }
        /// <summary>
        /// Read-only; the state is fixed by the constructor.
        /// </summary>
        public ServiceState State { get { return _state; } }
    }
}
