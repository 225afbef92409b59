using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Resources;
using System.Reflection;
using System.IO;
using System.Data;
using System.Threading;

namespace TalbeNia.Shared
{
    /// <summary>
    /// Lazily created single instance serving localized texts from an embedded resource set, plus
    /// the list of UI cultures found as folders.
    /// </summary>
    public class LocalText
    {
        
        private static LocalText _instance;

        private System.Resources.ResourceManager _resourceManager;

        private DataTable _defaultApplicationTable;
        private DataTable _localApplicationTable;

        public static CultureInfo _currentCultureInfo;

        private Dictionary<string, string> _textDictionary = new Dictionary<string, string>();

        private DataTable _defaultDomainTable;
        private DataTable _localDomainTable;        
        
        private List<string> _supportCultureSymbols = new List<string>();
        /// <summary>
        /// 지원하는 Culture  목록입니다.
        /// </summary>
        public List<string> SupportCultureSymbols
        {
            get { return _supportCultureSymbols; }
        }        

        /// <summary>
        /// private 생성자
        /// 리소스 매니저와 지원 Culture 목록을 생성합니다.
        /// </summary>      
        private LocalText()
        {
            string currentCultureSymbol = Thread.CurrentThread.CurrentUICulture.Name;

            // The base name must match the embedded resource path. GetString resolves against the
            // thread's CurrentUICulture at each call, so the language set later still takes
            // effect.
            _resourceManager = new ResourceManager("TalbeNia.Shared.Localize.StringResource", typeof(LocalText).Assembly);

            
            CultureInfo[] infoes = CultureInfo.GetCultures(CultureTypes.AllCultures);

            // 기본값 add
            // for Standalone module
            _supportCultureSymbols.Add("en");

            
            // Each folder under the application base whose name is a known culture name counts as
            // a supported language; other folders are skipped.
            foreach (string directory in Directory.GetDirectories(AppDomain.CurrentDomain.BaseDirectory))
            {
                string dirName = Path.GetFileNameWithoutExtension(directory);

                CultureInfo cultureInfo = null;
                // Any exception from the culture lookup just skips that folder.
                try
                {
                    // 시스템에 존재하지 않는 디렉토리 명일 경우 예외처리
                    if (!CultureExists(dirName)) continue;
                    else cultureInfo = CultureInfo.GetCultureInfo(dirName);
                }
                catch
                {
                    continue;
                }

                string assemblyPath = Path.GetFileNameWithoutExtension(Assembly.GetExecutingAssembly().Location) + ".resources.dll";
                _supportCultureSymbols.Add(cultureInfo.ToString());
            }
        }

        // 주어진 name에 해당하는 CultureInfo가 있는지 검사
        // 현재 OS가 지원하는 CultureInfo 목록에서 주어진 이름과 매칭하는 것이 있는지 확인후 처리
        private bool CultureExists(string name)
        {
            // Exact, case-sensitive match against every culture; the full list is fetched again
            // for each folder.
            CultureInfo[] cis = CultureInfo.GetCultures(CultureTypes.AllCultures);
            foreach (CultureInfo ci in cis)
                if (ci.Name.Equals(name)) return true;
            return false;            
        }

        /// <summary>
        /// 파일의 경로로부터 파일 이름만 추출하여 반환합니다.
        /// </summary>
        /// <param name="thisPath">파일의 경로가 포함된 문자열</param>
        /// <returns></returns>
        private string GetFileName(string thisPath)
        {
            // Removes ".lang" and ".\" anywhere in the string, e.g. ".\Application-ko.lang" gives
            // "Application-ko".
            thisPath = thisPath.Replace(".lang", "");
            thisPath = thisPath.Replace(".\\", "");

            return thisPath;
        }

        /// <summary>
        /// 파일의 타입을 반환합니다.
        /// </summary>
        /// <param name="thisPath">파일의 경로가 포함된 문자열</param>
        /// <returns></returns>
        private string GetFileType(string thisPath)
        {
            // "Application" is tested first, so a path containing both words gives "Application";
            // one with neither gives an empty string.
            if (thisPath.Contains("Application"))
            {
                return "Application";
            }
            else if (thisPath.Contains("DomainTerm"))
            {
                return "DomainTerm";
            }
            else
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// 각 국가에 해당하는 파일명이 가지는 culture 문자열을 반환합니다.
        /// </summary>
        /// <param name="thisPath">파일의 경로가 포함된 문자열</param>
        /// <returns></returns>
        private string GetCultureKey(string thisPath)
        {
            // Takes the last path segment, keeps what follows its first '-', and drops the last
            // five characters. "C:\lang\Application-ko-KR.lang" gives "ko-KR". Without a '-' the
            // whole segment is used; a segment shorter than five characters throws.
            int fromEnd = thisPath.Length - thisPath.LastIndexOf("\\");
            string cultureKey = thisPath.Substring(thisPath.LastIndexOf("\\") + 1, fromEnd - 1);
            int valueStart = cultureKey.IndexOf('-') + 1;
            string result = cultureKey.Substring(valueStart, cultureKey.Length - valueStart - 5);


            return result;
        }
        
        
        /// <summary>
        /// LocalText의 인스턴스를 반환합니다.
        /// </summary>
        /// <returns></returns>
        public static LocalText GetInstance()
        {
            if (_instance == null)
            {
                _instance = new LocalText();
            }

            return _instance;
        }
              
        /// <summary>
        /// 어플리케이션 text table에서 파라메터로 입력받은 key로 value를 가져옵니다.
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public string GetAppText(string key)
        {
            // A missing key returns the key itself, so callers always get a non-null string to
            // show.
            string result = _resourceManager.GetString(key);

            if (result == null)
                return key;

            return result;
            
        }

                /// <summary>
        /// 도메인 text table에서 파라메터로 입력받은 key값으로 value를 가져옵니다.
        /// 도메인 text table이 빈 table일경우 key값을 그대로 반환합니다.
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public string GetDomainText(string key)
        {
            // Reads the same resource set as GetAppText; the domain tables are not consulted.
            string result = _resourceManager.GetString(key);

            if (result == null)
                return key;

            return result;
            
            
            
        }



        /// <summary>
        ///  어플리케이션 text table에서 파라메터로 입력받은 key값으로 value를 가져옵니다.
        /// </summary>
        /// <param name="targetTable">어플리케이션 text table</param>
        /// <param name="key"></param>
        /// <returns></returns>
        private string GetTextFromTable(DataTable targetTable, string key)
        {
            if (targetTable == null)
            {
                return String.Empty;
            }

            // Single quotes are doubled so a key containing an apostrophe keeps the filter
            // expression valid; a null key is treated as empty. The second column of the first
            // match is returned.
            DataRow[] rows = targetTable.Select("Key = '" + (key ?? String.Empty).Replace("'", "''") + "'");

            if (rows.Length != 0)
            {
                return rows[0].ItemArray[1] as string;
            }
            else
            {
                return String.Empty;
            }
        }
       


        /// <summary>
        /// 저장된 해당 프로그램의 locale 설정 정보가 있다면 UI 언어를 설정합니다.
        /// </summary>
        public static void SetLanguageByCurrentOption()
        {
            // A locale saved under this registry key wins. On first run the current UI culture is
            // stored there so later runs reuse it. Only the calling thread's UI culture changes.
            CultureInfo localCountryInfo = ConfigurationRegistry.GetLocaleRegistry(@"Software\S-NET pro2\Locale");
            
            if (localCountryInfo == null)
            {
                localCountryInfo = Thread.CurrentThread.CurrentUICulture;
                ConfigurationRegistry.SetLocateRegistry(@"Software\S-NET pro2\Locale", localCountryInfo);
                Thread.CurrentThread.CurrentUICulture = localCountryInfo;
            }
            else
            {
                Thread.CurrentThread.CurrentUICulture = localCountryInfo;
            }

            _currentCultureInfo = localCountryInfo;
        }

    }

    
}
