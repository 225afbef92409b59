/*
 * Connects the ribbon's replay controls to the replay and communication services in both
 * directions. User actions on the embedded RecordPlayer (the play/pause toggle and the seek bar)
 * and the speed up/down buttons become calls on ServiceManager.ReplayService. Timestamps and
 * end-of-replay notifications from the communication service flow back into the player's position
 * and play state. When the replay service reports that it has started, the player is reset, its
 * time range is copied from the service and the speed returns to 1x. The speed kept here is
 * mirrored in the toolbar's speed label, and in this code it is pushed to the service only when a
 * speed button changes it.
 */
using System;

using TalbeNia.Service;
using TalbeNia.View;
using TalbeNia.Shared;

using Infragistics.Win.UltraWinToolbars;

namespace TalbeNia.Controller
{
    public class ReplayController
    {
        /// <summary>
        /// Replay speed multiplier, kept by the buttons to a power of two from 1 to 16: 1, 2, 4, 8
        /// or 16.
        /// </summary>
        private int _replaySpeed;
        private UltraToolbarsManager _thisToolbarManager;
        private RecordPlayer _uiRecordPlayer;

        public event EventHandler<ReplayEventArgs> ActionPerformed;

        public ReplayController(UltraToolbarsManager ribbonToolbarManager)
        {
            _thisToolbarManager = ribbonToolbarManager;

            // Precondition: the tool keyed "ReplayControlContainer" must host a RecordPlayer,
            // otherwise the as-cast yields null and the subscription on the next line throws.
            _uiRecordPlayer = _thisToolbarManager.Tools["ReplayControlContainer"].Control as RecordPlayer;
            _uiRecordPlayer.PlayButtonPressed += new EventHandler<BoolEventArgs>(_uiRecordPlayer_PlayButtonPressed);
            _uiRecordPlayer.SeekBarMoved += new EventHandler<SeekBarMoveEventArgs>(_uiRecordPlayer_SeekBarMoved);

            ((ButtonTool)_thisToolbarManager.Tools["SpeedUp"]).ToolClick += new ToolClickEventHandler(replaySpeedUpButton_ToolClick);
            ((ButtonTool)_thisToolbarManager.Tools["SpeedDown"]).ToolClick += new ToolClickEventHandler(replaySpeedDownButton_ToolClick);

            ServiceManager.ReplayService.Started += new EventHandler(ReplayService_Started);

            ServiceManager.CommunicationService.RecordTimeStampReceived += new EventHandler<DateTimeEventArgs>(CommunicationService_RecordTimeStampReceived);
            ServiceManager.CommunicationService.ReplayEndReached += new EventHandler(CommunicationService_ReplayEndReached);
            Initialize();
        }

        /// <summary>
        /// Setting the speed also refreshes the "SpeedLabel" caption, so 4 shows as "4x"; the
        /// setter itself does not tell the replay service.
        /// </summary>
        public int ReplaySpeed
        {
            get
            {
                return _replaySpeed;
            }
            set
            {
                _replaySpeed = value;
                ((LabelTool)_thisToolbarManager.Tools["SpeedLabel"]).SharedProps.Caption = _replaySpeed.ToString() + "x";
            }
        }

        private void Initialize()
        {
            ReplaySpeed = 1;
        }

        private void _uiRecordPlayer_IncDecButtonClicked(object sender, BoolEventArgs e)
        {
            if (e.Boolean)
                ServiceManager.ReplayService.Start();
            else
                ServiceManager.ReplayService.Pause();
        }

        private void _uiRecordPlayer_SeekBarMoved(object sender, SeekBarMoveEventArgs e)
        {
            ServiceManager.ReplayService.ChangeTime(e.DateTime);
        }

        private void _uiRecordPlayer_PlayButtonPressed(object sender, BoolEventArgs e)
        {
            // IsPlayOn already holds the toggle's new state; the status checks keep a running
            // replay from being started again and a stopped one from being paused.
            if (_uiRecordPlayer.IsPlayOn)
            {
                if (ServiceManager.CommunicationService.Status != CommunicationStatus.OnReplay)
                    ServiceManager.ReplayService.Start();
            }
            else
            {
                if (ServiceManager.CommunicationService.Status == CommunicationStatus.OnReplay)
                    ServiceManager.ReplayService.Pause();
            }
        }

        private void replaySpeedDownButton_ToolClick(object sender, ToolClickEventArgs e)
        {
            // Halving stops at 1: a click at 2 gives 1, and further clicks do nothing.
            if (ReplaySpeed > 1)
            {
                ReplaySpeed /= 2;
                ServiceManager.ReplayService.ReplaySpeed = ReplaySpeed;
            }
        }

        private void replaySpeedUpButton_ToolClick(object sender, ToolClickEventArgs e)
        {
            // Doubling stops at 16: a click at 8 gives 16, and later clicks are ignored.
            if (ReplaySpeed < 16)
            {
                ReplaySpeed *= 2;
                ServiceManager.ReplayService.ReplaySpeed = ReplaySpeed;
            }
        }

        private void CommunicationService_RecordTimeStampReceived(object sender, DateTimeEventArgs e)
        {
            // Moves the player's position to each timestamp received from the communication
            // service.
            _uiRecordPlayer.CurrentTime = e.DateTime;
        }

        private void CommunicationService_ReplayEndReached(object sender, EventArgs e)
        {
            // Pauses only if the replay is still running, then clears the play toggle so the
            // player shows stopped.
            if( ServiceManager.CommunicationService.Status == CommunicationStatus.OnReplay )
                ServiceManager.ReplayService.Pause();
            _uiRecordPlayer.IsPlayOn = false;
        }

        private void ReplayService_Started(object sender, EventArgs e)
        {
            // The player is reset before the service's new start and end times are applied to it.
            _uiRecordPlayer.Initialize();
            _uiRecordPlayer.IsPlayOn = true;
            ServiceManager.ReplayService.Start();
            _uiRecordPlayer.StartTime = ServiceManager.ReplayService.StartTime;
            _uiRecordPlayer.EndTime = ServiceManager.ReplayService.EndTime;
            ReplaySpeed = 1;
        }
    }
}
