/*
 * Shares one WinForms timer that flips a highlight flag every 700 ms and broadcasts it to all
 * subscribers, so blinking UI stays in step. The event's add and remove accessors start the timer
 * for the first subscriber and stop it when the last one leaves.
 */
using System;
using System.Windows.Forms;
using TalbeNia.Shared;

namespace TalbeNia.View
{
    static public class FlickerTimer
    {
        static event EventHandler<BoolEventArgs> s_FlickerToggled;
        #region Public Event.

        static public event EventHandler<BoolEventArgs> FlickerToggled
        {
            add
            {
                // The timer starts only when the handler list goes from empty to one.
                if (s_FlickerToggled == null) Start();
                s_FlickerToggled += value;
            }
            remove
            {
                s_FlickerToggled -= value;
                if (s_FlickerToggled == null) Stop();
            }
        }

        #endregion
        #region Static Attribute.

        static Timer _timer = new Timer();
        static bool _isHightLight = false;

        #endregion

        #region Public Method.

        static public void Start()
        {
            _timer.Interval = 700;
            _timer.Tick += new EventHandler(_timer_Tick);
            _timer.Start();
        }

        static public void Stop()
        {
            _timer.Stop();
            _timer.Tick -= new EventHandler(_timer_Tick);
            // Resetting the flag makes the first tick after a restart report true.
            _isHightLight = false;
        }

        #endregion

        #region Private Method.

        static private void _timer_Tick(object sender, EventArgs e)
        {
            _isHightLight = !_isHightLight;
            if (s_FlickerToggled != null)
                s_FlickerToggled(null, new BoolEventArgs(_isHightLight));
        }

        #endregion
    }
}
