using System;

namespace TalbeNia.Controller
{
    /// <summary>
    /// A user request raised by the ribbon: what is asked and its argument (a port number, a file path, a control unit).
    /// </summary>
    public class UserInteractionEventArgs : EventArgs
    {
        public UserInteractionEventArgs(UserInterationState state, object parameter)
        {
            State = state;
            Parameter = parameter;
        }

        public UserInterationState State { get; private set; }

        public object Parameter { get; private set; }
    }
}
