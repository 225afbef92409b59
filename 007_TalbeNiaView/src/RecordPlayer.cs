using System;
using System.Windows.Forms;

using TalbeNia.Shared;

namespace TalbeNia.View
{
    /// <summary>
    /// The replay transport on the Replay tab: a play/pause button and a seek bar over the
    /// record's time span, with the elapsed and total time.
    /// </summary>
    public partial class RecordPlayer : UserControl
    {
        private DateTime _startTime;
        private bool _isPlayOn;

        /// <summary>
        /// Raised by the play/pause button after it has switched IsPlayOn.
        /// </summary>
        public event EventHandler<BoolEventArgs> PlayButtonPressed;

        /// <summary>
        /// Raised when the user lets go of the seek bar, with the record time chosen.
        /// </summary>
        public event EventHandler<SeekBarMoveEventArgs> SeekBarMoved;

        public RecordPlayer()
        {
            InitializeComponent();
            Initialize();
        }

        public bool IsPlayOn
        {
            get { return _isPlayOn; }
            set
            {
                _isPlayOn = value;
                _uiPlayButton.Text = value ? "\u275A\u275A" : "\u25B6";
            }
        }

        public DateTime StartTime
        {
            set
            {
                _startTime = value;
                _uiSeekBar.Value = 0;
                ShowTime(_uiCurrentTime, "MenuReplay_CurrentTime", TimeSpan.Zero);
            }
        }

        public DateTime EndTime
        {
            set
            {
                _uiSeekBar.Maximum = Math.Max(0, (int)(value - _startTime).TotalSeconds);
                ShowTime(_uiDuration, "MenuReplay_Duration", value - _startTime);
            }
        }

        /// <summary>
        /// Moves the seek bar to the record time now playing; raises nothing.
        /// </summary>
        public DateTime CurrentTime
        {
            set
            {
                _uiSeekBar.Value = Math.Min(_uiSeekBar.Maximum, Math.Max(0, (int)(value - _startTime).TotalSeconds));
                ShowTime(_uiCurrentTime, "MenuReplay_CurrentTime", value - _startTime);
            }
        }

        public void Initialize()
        {
            IsPlayOn = false;
            _uiSeekBar.Value = 0;
            _uiSeekBar.Maximum = 0;
            ShowTime(_uiCurrentTime, "MenuReplay_CurrentTime", TimeSpan.Zero);
            ShowTime(_uiDuration, "MenuReplay_Duration", TimeSpan.Zero);
        }

        private static void ShowTime(Label label, string captionKey, TimeSpan span)
        {
            label.Text = LocalText.GetInstance().GetAppText(captionKey) + " " + span.ToString(@"hh\:mm\:ss");
        }

        private void _uiPlayButton_Click(object sender, EventArgs e)
        {
            IsPlayOn = !IsPlayOn;
            PlayButtonPressed?.Invoke(this, new BoolEventArgs(IsPlayOn));
        }

        private void _uiSeekBar_MouseUp(object sender, MouseEventArgs e)
        {
            SeekBarMoved?.Invoke(this, new SeekBarMoveEventArgs(_startTime.AddSeconds(_uiSeekBar.Value)));
        }
    }
}
