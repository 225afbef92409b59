/*
 * Holds directory and file names as literal string constants; no path is built here. Directory
 * constants begin with a backslash, so they read as suffixes to be joined onto a base folder.
 * localDataDirectory instead starts with a dot and is relative to the working directory. File
 * names carry no separator, and each EN and KO pair differs only in its _en or _kr suffix.
 */
namespace TalbeNia.Shared
{
    public static class FilePathName
    {
        public const string helpDocDirectory = "\\HelpDoc";
        public const string projectDirectory = "\\Projects";

        public const string baseReportDirectory = "\\ReportTemplate";

        public const string errorCodeHelpFileEN = "ErrorInfo_en.chm";
        public const string errorCodeHelpFileKO = "ErrorInfo_kr.chm";

        public const string validValueHelpFileEN = "Vaild_Range_en.chm";
        public const string validValueHelpFileKO = "Vaild_Range_kr.chm";

        public const string localDataDirectory = ".\\LocalData";

        public const string reportTemplateFile = "DBExport.xls";
        public const string reportTemplateFile_EN = "DBExport_EN.xls";
        public const string fsvTemplateFile = "FSVExport.xlsx";
        public const string fsvTemplateFile_EN = "FSVExport_EN.xlsx";
        public const string deviceListTemplateFile = "DeviceList.xlsx";
        /// <summary>
        /// Sits under the same Projects folder as projectDirectory, so renaming that folder means
        /// changing both.
        /// </summary>
        public const string protocolRulePath = "\\Projects\\RuleScript\\NASA.ptc";
        public const string modelCodeXMLFile = "ModelCode.xml";

        public const string recordDirectory = "\\S-NET pro2\\RecordData";
        public const string reportDirectory = "\\S-NET pro2\\Report";
        public const string settingDirectory = "\\S-NET pro2\\Setting";

        public const string manualHelpFileEN = "S-NET pro User Manual_en.chm";
        public const string manualHelpFileKO = "S-NET pro User Manual_kr.chm";

        public const string EHSbackUpDirectory = "\\S-NET pro2\\EHSBackUp";        

        public const string DownloadDirectory = "\\S-NET pro2\\Download";
    }
}
