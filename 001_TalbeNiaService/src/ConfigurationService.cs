/*
 * Builds and holds the application's startup configuration: it records the running version, reads
 * or defaults per-user settings from the registry, and loads the list of projects grouped into
 * categories. The constructor's order matters. The settings folder is cleared when the version
 * changes, the market division is read before projects are filtered by its current region, and an
 * old-record cleanup then starts on a background thread. After construction, the getters mostly
 * read the registry on demand and write a default back when a value is missing. Setters persist
 * straight to the registry, and the selected port and recently used profile are created lazily and
 * cached.
 */
namespace TalbeNia.Service
{
    using TalbeNia.Shared;
    using TalbeNia.Shared.IO;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.IO;
    using System.Reflection;
    using System.Threading;
    using System.Windows.Forms;

    public class ConfigurationService
    {
        private List<ProjectCategory> _categories = new List<ProjectCategory>();
        private string _displayFilePath;
        private RecentlyUsedProfile _recentlyUsedProfile;
        private string _protocolFilePath;
        private string _recordFilePath;
        private string _version;
        private Metric _metric;
        private UserInfo _userPermission;
        private MarketDivisionPref _marketDivision;
        /// <summary>
        /// -1 means no port has been chosen yet; SelectedPort treats any negative value as a cue to
        /// run DeterminePort.
        /// </summary>
        private int portNumber = -1;

        /// <summary>
        /// 구성 서비스 클래스의 인스턴스를 초기화합니다.
        /// </summary>
        public ConfigurationService()
        {
            this._protocolFilePath = "";
            this._displayFilePath = "";
            this._recordFilePath = "";
            string str = Assembly.GetEntryAssembly().GetName().Version.ToString();
            int length = str.LastIndexOf(".");
            this._version = str.Substring(0, length);
            // This must follow the version computation above, because it compares _version with
            // the version stored in the registry.
            DeleteSettingDirIfVersionModified();
            UserDataIO.ValidateAllDataLocations();
            // Creates the default RecordData folder even when the registry points records
            // elsewhere; GetRecordFolderPath creates the configured folder separately.
            if (!Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + @"\S-NET pro2\RecordData"))
            {
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + @"\S-NET pro2\RecordData");
            }
            this._userPermission = GetUserPermission();
            // GenerateMarketDivision throws if its XML file is missing, which aborts construction;
            // it must run before GenerateProjects, which reads the current region from
            // _marketDivision.
            GenerateMarketDivision();
            // The bool result is ignored here; on failure the user has already seen a message box
            // and Categories stays empty.
            GenerateProjects();
            // Cleanup runs on another thread, so the constructor returns without waiting for files
            // to be deleted.
            DeleteOverRecordFiles();
            this._metric = this.GetMetric();
        }

        /// <summary>
        /// 레코드 파일에서 초과된 파일을 삭제합니다.
        /// </summary>
        public void DeleteOverRecordFiles()
        {
            // The thread is started and not joined or tracked; any exception in
            // DeleteOversizeInRecordFolder is raised on that thread, not to the caller.
            Thread thread = new Thread(new ThreadStart(this.DeleteOversizeInRecordFolder));
            thread.Start();
        }

        /// <summary>
        /// 프로젝트 키를 사용하여 프로젝트를 가져옵니다.
        /// </summary>
        /// <param name="projectKey">프로젝트의 키</param>
        /// <returns>프로젝트</returns>
        public Project GetProjectByKey(string projectKey)
        {
            // Searches the categories of the instance registered in ServiceManager.ConfigService
            // rather than this instance's _categories. The first project whose Key matches is
            // returned, and null is returned if none match.
            foreach (ProjectCategory category in ServiceManager.ConfigService.Categories)
            {
                foreach (Project project in category.Projects)
                {
                    if (project.Key == projectKey)
                    {
                        return project;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// 레지스트리에서 레코드 파일 폴더의 경로를 가져옵니다.
        /// </summary>
        /// <returns>폴더 경로</returns>
        public string GetRecordFolderPath()
        {
            // The registry value "BackupDirectory" holds a user-chosen record folder; when it is
            // absent, the default under the Personal folder is used.
            string _recordFolderPath = (string)ConfigurationRegistry.GetData("SetInfo", "BackupDirectory");
            if (_recordFolderPath == null)
            {
                string personal = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
                _recordFolderPath = personal + @"\S-NET pro2\RecordData";
                // The default is written back, so later reads find a stored value.
                SetRecordFolderPath(_recordFolderPath);
            }
            if (!Directory.Exists(_recordFolderPath))
            {
                Directory.CreateDirectory(_recordFolderPath);
            }
            return _recordFolderPath;
        }

        /// <summary>
        /// 레코드 폴더 경로를 레지스트리로 설정합니다.
        /// </summary>
        /// <param name="path">경로</param>
        public void SetRecordFolderPath(string path)
        {
            ConfigurationRegistry.SetData("SetInfo", "BackupDirectory", path);
        }

        /// <summary>
        /// 레지스트리에서 측정 정보를 가져옵니다.
        /// </summary>
        /// <returns>측정값</returns>
        private Metric GetMetric()
        {
            Metric metric = new Metric();
            object data = ConfigurationRegistry.GetData("SetInfo", "Metric");
            // A missing value or one that Deserialize rejects is replaced by a default Metric,
            // which is also saved so the next read succeeds.
            if ((data == null) || (Metric.Deserialize(data as string) == null))
            {
                ConfigurationRegistry.SetData("SetInfo", "Metric", metric.Serialize());
            }
            else
            {
                metric = Metric.Deserialize(data as string);
            }
            return metric;
        }

        /// <summary>
        /// 레지스트리에 측정 정보를 설정합니다.
        /// </summary>
        /// <param name="metric">측정값</param>
        private void SetMetric(Metric metric)
        {
            ConfigurationRegistry.SetData("SetInfo", "Metric", metric.Serialize());
        }

        /// <summary>
        /// 레지스트리에서 엑셀 레코드 간격을 가져옵니다.
        /// </summary>
        /// <returns>간격</returns>
        public int GetExcelRecordInterval()
        {
            // The default interval is 10 and is stored on first read; a stored value is cast
            // straight to int.
            int num = 10;
            object data = ConfigurationRegistry.GetData("SetInfo", "ExcelRecordInterval");
            if (data == null)
            {
                ConfigurationRegistry.SetData("SetInfo", "ExcelRecordInterval", num);
            }
            else
            {
                num = (int)data;
            }
            return num;
        }

        /// <summary>
        /// 레지스트리에 엑셀 레코드 간격을 설정합니다.
        /// </summary>
        /// <param name="interval">간격</param>
        public void SetExcelRecordInterval(int interval)
        {
            ConfigurationRegistry.SetData("SetInfo", "ExcelRecordInterval", interval);
            // Besides persisting the value, this updates the running record service so the new
            // interval takes effect without a restart.
            if (ServiceManager.ExcelRecordService != null)
            {
                ServiceManager.ExcelRecordService.Interval = interval;
            }
        }

        /// <summary>
        /// 레지스트리에서 기록 폴더 크기를 가져옵니다.
        /// </summary>
        public int GetRecordFolderSize()
        {
            // The size is in megabytes; DeleteOversizeInRecordFolder multiplies it by 1024 twice,
            // so the default 500 means 524,288,000 bytes.
            int num = 500;
            object data = ConfigurationRegistry.GetData("SetInfo", "RecordFolderSize");
            if (data == null)
            {
                ConfigurationRegistry.SetData("SetInfo", "RecordFolderSize", num);
            }
            else
            {
                num = (int)data;
            }
            return num;
        }

        /// <summary>
        /// 레지스트리에서 기록 폴더 크기를 설정합니다.
        /// </summary>
        /// <param name="size">크기</param>
        public void SetRecordFolderSize(int size)
        {
            ConfigurationRegistry.SetData("SetInfo", "RecordFolderSize", size);
        }

        /// <summary>
        /// 레지스트리에서 자동 녹화 여부를 설정합니다.
        /// </summary>
        /// <param name="enable">여부</param>
        public void SetAutoRecordEnable(bool enable)
        {
            ConfigurationRegistry.SetData("SetInfo", "AutoRecord", enable);
        }

        /// <summary>
        /// 레지스트리에서 자동 기록 활성화 여부를 가져옵니다.
        /// </summary>
        /// <returns>여부</returns>
        public bool GetAutoRecordEnable()
        {
            // Defaults to enabled. The stored value is read back as text and parsed with
            // bool.Parse, so it must read "True" or "False" in any letter case.
            bool flag = true;
            object data = ConfigurationRegistry.GetData("SetInfo", "AutoRecord");
            if (data == null)
            {
                ConfigurationRegistry.SetData("SetInfo", "AutoRecord", flag);
            }
            else
            {
                flag = bool.Parse((string)data);
            }
            return flag;
        }

        /// <summary>
        /// 레지스트리에 저장된 최근 프로젝트를 가져옵니다.
        /// </summary>
        /// <returns>최근 프로젝트</returns>
        public Project GetProjectFromRecentlySaved()
        {
            // Returns null when no project key was saved or when the saved key no longer matches a
            // loaded project.
            Project key = null;
            string projectKey = (string)ConfigurationRegistry.GetData("SetInfo", "Project");
            if (projectKey != null)
            {
                key = GetProjectByKey(projectKey);
            }
            return key;
        }

        /// <summary>
        /// 최근 프로젝트를 레지스트리에 설정합니다.
        /// </summary>
        /// <param name="savingProject">설정할 프로젝트</param>
        public void SaveRecentlyUsedProject(Project savingProject)
        {
            // Writes the "Project" value directly through Microsoft.Win32, creating the key under
            // HKEY_CURRENT_USER if it doesn't exist; GetProjectFromRecentlySaved reads a value of
            // the same name through ConfigurationRegistry.
            string subkey = @"Software\S-NET pro2\SetInfo";
            Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(subkey, true);
            if (key == null)
            {
                key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(subkey);
            }
            key.SetValue("Project", savingProject.Key);
            key.Close();
        }

        /// <summary>
        /// 레지스트리에서 사용자 권한을 가져옵니다.
        /// </summary>
        /// <returns>사용자 정보</returns>
        private UserInfo GetUserPermission()
        {
            // Derives a value from the C drive's volume serial and compares it, as eight uppercase
            // hex digits, with the stored "UserKey". Only an exact match gives Advanced; a missing
            // or different key gives General.
            uint volumeSerial = UserAuthentication.GetVolumeSerial("C");
            string enKey = (string)ConfigurationRegistry.GetData("SetInfo", "UserKey");
            uint key = UserAuthentication.EncryptByTripleXor(volumeSerial, CRYPTO_METHOD.PC_ENCRYPT);
            if ((enKey != null) && (enKey == string.Format("{0,8:X8}", key)))
            {
                return UserInfo.Advanced;
            }
            return UserInfo.General;
        }

        /// <summary>
        /// 포트 번호를 결정합니다.
        /// </summary>
        /// <returns>결정된 포트 번호</returns>
        private int DeterminePort()
        {
            // The port names are sorted as strings, so "COM10" comes before "COM2", and list[0] is
            // the first name in that order.
            List<string> list = new List<string>(SerialPortUtility.GetPortNames());
            list.Sort();
            // Returns -1 when no serial ports exist, which SelectedPort then stores as is.
            if (list.Count == 0)
            {
                return -1;
            }
            // A stored port is kept only if a port with that number is currently present;
            // otherwise the first port in the sorted list is chosen.
            object data = ConfigurationRegistry.GetData("SetInfo", "SerialPort");
            if (data != null)
            {
                foreach (string str in list)
                {
                    int num = StringConvert.ExtractValidPortNum(str);
                    if (num == (int)data)
                    {
                        return (int)data;
                    }
                }
            }
            return StringConvert.ExtractValidPortNum(list[0]);
        }

        /// <summary>
        /// 프로젝트를 생성합니다.
        /// </summary>
        /// <returns>프로젝트 생성 여부</returns>
        private bool GenerateProjects()
        {
            // Projects are *.dvp files in the Projects folder beside the executable; a missing
            // folder or an empty one shows a warning and loads nothing.
            string path = Application.StartupPath + @"\Projects";
            if (!Directory.Exists(path))
            {
                MessageBox.Show(LocalText.GetInstance().GetAppText("MainMenu_MsgProjectFolderNotExist"), LocalText.GetInstance().GetAppText("Idiom_ProgramName"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }

            string[] dvpFolderEntries = Directory.GetFiles(path, "*.dvp");
            if (dvpFolderEntries.Length == 0)
            {
                MessageBox.Show(LocalText.GetInstance().GetAppText("MainMenu_MsgProjectFileNotExist"), LocalText.GetInstance().GetAppText("Idiom_ProgramName"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }

            foreach (string entry in dvpFolderEntries)
            {
                bool isAdded = false;
                // Each entry passes through a series of filters, and a project is added only if it
                // passes all of them.
                Project p = Project.Parse(Application.StartupPath, entry);
                if (p == null)
                {
                    continue;
                }

                // Skips every project that carries OEM information, so only projects with an empty
                // OEMinfo are listed.
                if (p.OEMinfo != string.Empty)
                {
                    continue;
                }

                // The region key "All Region" disables the filter; any other current region keeps
                // only projects whose RegionKeys contain it.
                if ((_marketDivision.GetCurrentRegion().Key != "All Region") && (!p.RegionKeys.Contains(_marketDivision.GetCurrentRegion().Key)))
                {
                    continue;
                }

                // Projects whose display rule file fails validation are logged with both rule
                // paths and skipped.
                if (!FileControl.ValidDisplayFile(p.DisplayRulePath))
                {
                    SystemLogger.WriteLine(string.Concat(new object[] { "Not valid: ", p.ProtocolRulePath, " / ", p.DisplayRulePath }), false);
                    continue;
                }

                // A new category is created only when no name matches, so category names stay
                // unique and a project is added to at most one category.
                foreach (ProjectCategory cat in _categories)
                {
                    if (cat.CategoryName == p.Category)
                    {
                        isAdded = true;
                        cat.Projects.Add(p);
                    }
                }
                if (!isAdded)
                {
                    ProjectCategory a = new ProjectCategory();
                    a.CategoryName = p.Category;
                    // For example, category "Engine" gets the key "Category_Engine".
                    a.CategoryKey = "Category_" + p.Category;
                    a.Projects.Add(p);
                    _categories.Add(a);
                }
            }
            return true;
        }

        /// <summary>
        /// 버전이 수정되었으면 설정 폴더를 삭제합니다.
        /// </summary>
        private void DeleteSettingDirIfVersionModified()
        {
            string lastInstalled = GetLastInstalledVersion();
            // Also runs on first start, when no version is stored; the new version is saved before
            // the Setting folder under Personal is deleted.
            if ((lastInstalled == null) || (_version != lastInstalled))
            {
                SetLastInstalledVersion(_version);
                string directory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + @"\S-NET pro2\Setting";
                // Delete errors, including a folder that doesn't exist, are ignored so startup
                // continues.
                try
                {
                    Directory.Delete(directory, true);
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// 시장 분할 선호도를 생성합니다.
        /// </summary>
        private void GenerateMarketDivision()
        {
            // The file is required; if it is absent, the message is logged and then thrown as an
            // ApplicationException.
            string filePath = Application.StartupPath + @"\Projects\MarketDivisionInfo.xml";
            if (!File.Exists(filePath))
            {
                SystemLogger.WriteLine(filePath + " " + LocalText.GetInstance().GetAppText("MainMenu_MsgFileNotExist"), true);
                throw new ApplicationException(filePath + " " + LocalText.GetInstance().GetAppText("MainMenu_MsgFileNotExist"));
            }
            _marketDivision = MarketDivisionPref.Read(filePath);
        }

        /// <summary>
        /// 기록 폴더에서 초과된 파일을 삭제합니다.
        /// </summary>
        private void DeleteOversizeInRecordFolder()
        {
            // Runs on the background thread started by DeleteOverRecordFiles, and it reads the
            // limit and the folder from the registry at that time.
            long limitFolderSizeInMegaBytes = GetRecordFolderSize();
            string recordFolderPath = GetRecordFolderPath();
            long recordFolderSize = 0L;
            long limitFolderSizeInBytes = (limitFolderSizeInMegaBytes * 1024L) * 1024L;

            string[] recordFiles = Directory.GetFiles(recordFolderPath, "*.*", System.IO.SearchOption.AllDirectories);
            // Files are keyed by last write time, so iterating Values visits them from oldest to
            // newest.
            SortedList<DateTime, FileInfo> fileSortList = new SortedList<DateTime, FileInfo>();
            foreach (string recFile in recordFiles)
            {
                FileInfo info = new FileInfo(recFile);
                recordFolderSize += info.Length;
                // AddToSortList shifts equal timestamps so that every file gets a unique key.
                this.AddToSortList(fileSortList, info.LastWriteTime, info);
            }

            // Worked example: with a limit of 500 MB (524,288,000 bytes) and a folder of
            // 530,000,000 bytes, overSize is 5,712,000. Oldest files are then summed until the
            // total reaches at least that amount.
            long overSize = recordFolderSize - limitFolderSizeInBytes;
            if (overSize > 0L)
            {
                int cutIndex = -1;
                long totalSize = 0L;

                foreach (FileInfo info in fileSortList.Values)
                {
                    totalSize += info.Length;
                    if (totalSize >= overSize)
                    {
                        // Marks the newest file that must go; every file from index 0 through
                        // cutIndex is deleted, so the space freed is at least overSize.
                        cutIndex = fileSortList.IndexOfValue(info);
                        break;
                    }
                }

                if (cutIndex >= 0)
                {
                    // A file that can't be deleted is skipped without retry, so the folder may
                    // stay over the limit until the next run.
                    for (int i = 0; i <= cutIndex; i++)
                    {
                        FileInfo info = fileSortList.Values[i];
                        try
                        {
                            File.Delete(info.FullName);
                        }
                        catch
                        {
                        }
                    }

                    // After deletion, any subdirectory whose whole tree has no files left is
                    // removed; errors on a single directory are ignored.
                    string[] subDirs = Directory.GetDirectories(recordFolderPath, "*.", SearchOption.AllDirectories);
                    foreach (string dir in subDirs)
                    {
                        DirectoryInfo subDirInfo = new DirectoryInfo(dir);
                        try
                        {
                            int filesNumInSubDir = subDirInfo.GetFiles("*.*", SearchOption.AllDirectories).Length;
                            if (filesNumInSubDir == 0)
                            {
                                Directory.Delete(dir, true);
                            }
                        }
                        catch
                        {
                        }
                    }
                }
            }
        }

        /// <summary>
        /// 정렬 리스트에 추가합니다.
        /// </summary>
        /// <param name="fileSortList">파일 정렬 리스트</param>
        /// <param name="sortTime">정렬 시간</param>
        /// <param name="f">파일 정보</param>
        private void AddToSortList(SortedList<DateTime, FileInfo> fileSortList, DateTime sortTime, FileInfo f)
        {
            // When a timestamp is already taken, one millisecond is added and the check repeats.
            // Three files written at the same time get T, T+1 ms and T+2 ms, which keeps their
            // order next to each other.
            if (fileSortList.ContainsKey(sortTime))
            {
                this.AddToSortList(fileSortList, sortTime.AddMilliseconds(1.0), f);
            }
            else
            {
                fileSortList.Add(sortTime, f);
            }
        }

        /// <summary>
        /// 마지막 설치 버전을 가져옵니다.
        /// </summary>
        /// <returns>버전</returns>
        private string GetLastInstalledVersion()
        {
            // The installed version is kept under the registry value name "ProtocolVersion".
            return (string)ConfigurationRegistry.GetData("SetInfo", "ProtocolVersion");
        }

        /// <summary>
        /// 마지막 설치 버전을 설정합니다.
        /// </summary>
        /// <param name="_version">버전</param>
        private void SetLastInstalledVersion(string _version)
        {
            // Writes through Microsoft.Win32 directly and creates the SetInfo key under
            // HKEY_CURRENT_USER if it is missing.
            string subkey = @"Software\S-NET pro2\SetInfo";
            Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(subkey, true);
            if (key == null)
            {
                key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(subkey);
            }
            key.SetValue("ProtocolVersion", _version);
            key.Close();
        }

        /// <summary>
        /// 프로젝트 카테고리 목록을 반환합니다.
        /// </summary>
        public List<ProjectCategory> Categories
        {
            get { return this._categories; }
        }

        /// <summary>
        /// 표시 파일 경로를 설정하거나 반환합니다.
        /// </summary>
        public string DisplayFilePath
        {
            get { return this._displayFilePath; }
            set { this._displayFilePath = value; }
        }

        /// <summary>
        /// 레코드 파일 경로를 설정하거나 반환합니다.
        /// </summary>
        public string RecordFilePath
        {
            get { return this._recordFilePath; }
            set { this._recordFilePath = value; }
        }

        /// <summary>
        /// 버전 정보를 반환합니다.
        /// </summary>
        public string Version
        {
            get { return this._version; }
        }

        /// <summary>
        /// 사용자 권한 정보를 설정하거나 반환합니다.
        /// </summary>
        public UserInfo UserPermission
        {
            get
            {
                // Each read recomputes the permission from the registry, so a value assigned
                // through the setter is replaced on the next read.
                this._userPermission = this.GetUserPermission();
                return this._userPermission;
            }
            set { this._userPermission = value; }
        }

        /// <summary>
        /// 선택된 포트 번호를 설정하거나 반환합니다.
        /// </summary>
        public int SelectedPort
        {
            get
            {
                // Only the first read after construction, or a read after a negative value, runs
                // port detection and saves the result. If no port exists, -1 is saved and
                // detection runs again on the next read.
                if (this.portNumber < 0)
                {
                    this.portNumber = this.DeterminePort();
                    ConfigurationRegistry.SetData("SetInfo", "SerialPort", this.portNumber);
                }
                return this.portNumber;
            }
            set
            {
                // The cached number and the registry are updated together, so later reads skip
                // detection.
                this.portNumber = value;
                ConfigurationRegistry.SetData("SetInfo", "SerialPort", value);
            }
        }

        /// <summary>
        /// 최근 사용된 프로필을 반환합니다.
        /// </summary>
        public RecentlyUsedProfile RecentlyUsed
        {
            get
            {
                // Created on first access and then reused by every later caller.
                if (this._recentlyUsedProfile == null)
                {
                    this._recentlyUsedProfile = new RecentlyUsedProfile();
                }
                return this._recentlyUsedProfile;
            }
        }

        /// <summary>
        /// 시장 구분 환경 설정을 반환합니다.
        /// </summary>
        public MarketDivisionPref MarketDivisionPref
        {
            get { return this._marketDivision; }
        }

        /// <summary>
        /// 현재 측정값을 설정하거나 반환합니다.
        /// </summary>
        public Metric CurrentMetric
        {
            get { return this._metric; }
            set
            {
                // Assigning a metric persists it right away through SetMetric, so GetMetric
                // returns it on the next start.
                this._metric = value;
                this.SetMetric(this._metric);
            }
        }

        /// <summary>
        /// 프로토콜 파일 경로를 설정하거나 반환합니다.
        /// </summary>
        public string ProtocolFilePath
        {
            get { return this._protocolFilePath; }
            set { this._protocolFilePath = value; }
        }
    }
}
