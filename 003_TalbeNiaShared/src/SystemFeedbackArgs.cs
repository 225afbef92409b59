/*
 * Carries a status message, its context, an optional target address and a progress number to
 * feedback event handlers.
 */
using System;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Shared
{
    public class SystemFeedbackArgs : EventArgs
    {
        public string SystemMessage; //message to be sent to status bar

        public SystemFeedbackContext Context;

        public NAddress TargetAddress;

        public int Progress;

        public SystemFeedbackArgs(string message, SystemFeedbackContext context, NAddress target, int progress)
        {
            SystemMessage = message;
            Context = context;
            TargetAddress = target;
            Progress = progress;
        }

        /// <summary>
        /// Short form for messages without a target: the address is null and progress is 0.
        /// </summary>
        public SystemFeedbackArgs(string message, SystemFeedbackContext context)
            : this(message, context, null, 0)
        {
        }
    }
}
