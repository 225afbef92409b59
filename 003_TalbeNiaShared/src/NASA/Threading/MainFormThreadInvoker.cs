/*
 * Runs delegates on a WinForms form's UI thread through Control.Invoke, and forwards the form's
 * FormClosed event as a plain EventHandler event raised by this object.
 */
using System;
using System.Windows.Forms;

namespace TalbeNia.Shared.NASA.Threading
{
    public class MainFormThreadInvoker
    {
        private Form _mainForm;

        #region EventDeclaration

        public event EventHandler FormClosed;

        #endregion

        #region Constructor
        public MainFormThreadInvoker(Form mainForm)
        {
            _mainForm = mainForm;
            // The handler is never detached, so the form keeps a reference to this invoker for its
            // whole lifetime.
            _mainForm.FormClosed += new FormClosedEventHandler(_mainForm_FormClosed);
        }
        #endregion

        private void _mainForm_FormClosed(object sender, FormClosedEventArgs e)
        {
            if (FormClosed != null)
                FormClosed(this, new EventArgs());
        }

        /// <summary>
        /// Returns true only after the delegate has run synchronously on the form's thread. A form
        /// that is already disposed, or one disposed during the call so that
        /// ObjectDisposedException is thrown, gives false; other exceptions propagate.
        /// </summary>
        public bool Invoke(Delegate method, object[] args) 
        {
            bool ret_val = false;
            try
            {
                if (!_mainForm.IsDisposed)
                {
                    _mainForm.Invoke(method, args);

                    ret_val = true;
                }
                else
                {
                    //do nothing
                }
                return ret_val;
            }
            catch (ObjectDisposedException)
            {
                return ret_val;
            }
        }
    }
}
