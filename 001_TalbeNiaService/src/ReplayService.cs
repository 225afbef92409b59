/*
 * Replays a recorded file through the application's communication pipeline. Open checks the file,
 * finds the project matching the model key stored in it and makes that the current project. It
 * then creates a FileCommunicator on the file, starts the project in FileReplay mode, captures the
 * recording's time range and raises Started. Start, Pause and Close drive playback through
 * ServiceManager.CommunicationService, while ReplaySpeed and ChangeTime act on the communicator
 * that Open created.
 */
#region
using System;
using System.Windows.Forms;
using TalbeNia.Communicator;
using TalbeNia.Shared;
using TalbeNia.Shared.IO;
#endregion


namespace TalbeNia.Service
{
    public class ReplayService
    {
        #region events

        public event EventHandler Started; 

        #endregion


        #region member fields

        private DateTime _startTime;
        private DateTime _endTime;
        private FileCommunicator _communicator;
        private Project _project;

        #endregion


        #region properties

        public DateTime StartTime
        {
            get { return _startTime; }
        }

        public DateTime EndTime
        {
            get { return _endTime; }
        }
        
        /// <summary>
        /// Created lazily from the configured record path when no file has been opened; Open
        /// replaces it with a communicator on the chosen file.
        /// </summary>
        internal FileCommunicator ReplayCommunicator
        {
            get
            {
                if (_communicator == null)
                {
                    _communicator = new FileCommunicator(ServiceManager.ConfigService.RecordFilePath);
                }
                return _communicator;
            }
        }

        /// <summary>
        /// Reads the field directly rather than ReplayCommunicator, so it needs Open, or a read of
        /// ReplayCommunicator, to have run first.
        /// </summary>
        public int ReplaySpeed
        {
            get
            {
                return _communicator.RecordFileAdapter.ReplaySpeed;
            }
            set
            {
                _communicator.RecordFileAdapter.ReplaySpeed = value;                
            }
        }

        public Project CurrentProject
        {
            get { return _project; }
        }
        
        #endregion


        #region public methods

        /// <summary>
        /// Performs the same lookup as Open without changing any state. It can return null, as
        /// Open's check shows.
        /// </summary>
        public Project GetProject(string filePath)
        {
            return ServiceManager.ConfigService.GetProjectByKey(FileControl.GetDVRModelKey(filePath));
        }

        public bool Open(string filePath)
        {
            if (FileControl.ValidDVRFile(filePath))
            {
                _project = ServiceManager.ConfigService.GetProjectByKey(FileControl.GetDVRModelKey(filePath));

                // An unknown model key shows a warning and returns false before any state changes.
                if (_project == null)
                {
                    MessageBox.Show(LocalText.GetInstance().GetAppText("MainMenu_MsgInvalidProjectFile"), LocalText.GetInstance().GetAppText("Idiom_ProgramName"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return false;
                }

                // CurrentProject is assigned before StartProject and stays assigned even when the
                // start fails.
                ServiceManager.CurrentProject = _project;
                _communicator = new FileCommunicator(filePath);
                if (ServiceManager.StartProject(CommunicationType.FileReplay,0))
                {
                    // The time range is read only after a successful start, so StartTime and
                    // EndTime keep their earlier values after a failed Open.
                    _startTime = _communicator.RecordFileAdapter.StartTime;
                    _endTime = _communicator.RecordFileAdapter.EndTime;

                    if (Started != null)
                    {
                        Started(this, new EventArgs());
                    }

                    return true;
                }
                
                MessageBox.Show(LocalText.GetInstance().GetAppText("MainMenu_MsgCannotOpenFile") + "\n" + filePath, LocalText.GetInstance().GetAppText("Idiom_ProgramName"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;

            }

            MessageBox.Show(LocalText.GetInstance().GetAppText("MainMenu_MsgNotExistOrNotValid") + "\n" + filePath, LocalText.GetInstance().GetAppText("Idiom_ProgramName"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            return false;           
        }

        public void Start()
        {
            ServiceManager.CommunicationService.Start();
        }

        public void Pause()
        {
            ServiceManager.CommunicationService.Pause();
        }

        public void Close()
        {
            ServiceManager.CommunicationService.Close();
        }

        /// <summary>
        /// Like ReplaySpeed, this uses the field directly and needs a communicator to exist.
        /// </summary>
        public void ChangeTime(DateTime dateTime)
        {                  
            _communicator.Move(dateTime);
        }

        #endregion
    }
}
