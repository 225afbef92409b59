/*
 * Builds timestamped names for saved files and creates timestamped folders for recordings and
 * error histories. Each public method first replaces the nine characters Windows forbids in file
 * names with '_' in the model text, then joins it with the current local time written as hours,
 * minutes and seconds.
 */
using System;
using System.IO;

namespace TalbeNia.Shared.IO
{
    public static class IOPath
    {
        public static string GenerateFileName(string model, string fileExtension, string tag, bool includeDate)
        {
            model = model.Replace('/', '_');
            model = model.Replace('\\', '_');
            model = model.Replace(':', '_');
            model = model.Replace('*', '_');
            model = model.Replace('?', '_');
            model = model.Replace('"', '_');
            model = model.Replace('<', '_');
            model = model.Replace('>', '_');
            model = model.Replace('|', '_');

            string Year = DateTime.Now.ToString("yyyy-MM-dd") + "_";
            string Time = DateTime.Now.Hour.ToString("D2") + "H-"
                            + DateTime.Now.Minute.ToString("D2") + "M-"
                            + DateTime.Now.Second.ToString("D2") + "S-" + model;

            if (!includeDate)
            {
                Year = "";
            }
            // At 09:05:03 with model "A/B", tag "rec", extension "ndvr" and includeDate false,
            // this gives "09H-05M-03S-A_B-rec.ndvr"; with includeDate true, the same name is
            // prefixed by "yyyy-MM-dd_".
            string fname = string.Format(Year + Time + "-" + tag + "." + fileExtension);

            return fname;
        }

        // 녹화데이터, 에러데이터 경로
        public static string GenerateRecordDirectory(string basePath, string model)
        {
            model = model.Replace('/', '_');
            model = model.Replace('\\', '_');
            model = model.Replace(':', '_');
            model = model.Replace('*', '_');
            model = model.Replace('?', '_');
            model = model.Replace('"', '_');
            model = model.Replace('<', '_');
            model = model.Replace('>', '_');
            model = model.Replace('|', '_');

            return GenerateRecordDirectoryInternal(basePath, "", model);
        }

        public static string GenerateErrorHistoryDirectory(string basePath, string model)
        {
            model = model.Replace('/', '_');
            model = model.Replace('\\', '_');
            model = model.Replace(':', '_');
            model = model.Replace('*', '_');
            model = model.Replace('?', '_');
            model = model.Replace('"', '_');
            model = model.Replace('<', '_');
            model = model.Replace('>', '_');
            model = model.Replace('|', '_');

            // The suffix separates error-history folders from recording folders made in the same
            // second for the same model.
            return GenerateRecordDirectoryInternal(basePath, "-OutdoorHistory", model);
        }
        private static string GenerateRecordDirectoryInternal(string basePath, string tag, string model)
        {
            string Date = DateTime.Now.ToString("yyyy-MM-dd") + "\\";
            string Folder = DateTime.Now.Hour.ToString("D2") + "H-"
                            + DateTime.Now.Minute.ToString("D2") + "M-"
                            + DateTime.Now.Second.ToString("D2") + "S-" + model + tag;
            // The result is basePath\yyyy-MM-dd\ followed by the time folder, e.g.
            // "...\09H-05M-03S-A_B-OutdoorHistory" for an error history.
            string path = basePath + "\\" + Date + Folder;

            if (!Directory.Exists(path))
            {
                // CreateDirectory also creates the date folder if it is missing; an existing path
                // is returned without change.
                Directory.CreateDirectory(path);
            }

            return path;
        }

    }
}
