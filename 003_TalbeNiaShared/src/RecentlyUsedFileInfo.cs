/*
 * Wraps one recently used file path. It classifies the path as project, raw data or undefined by
 * its extension text, and exposes display details (file name, folder, last write time) through a
 * FileInfo made from the same path.
 */
using System;
using System.IO;

namespace TalbeNia.Shared
{
        public class RecentlyUsedFileInfo
        {
            private FileInfo _fileInfo;
            private string _fileName;
            private RecentlyUsedFileType _fileType;
            private const string _extentionProject = ".dvp";
            private const string _extentionRawData = ".ndvr";
         

            public RecentlyUsedFileInfo(string aFileName)
            {
                _fileName = aFileName;
                _fileInfo = new FileInfo(_fileName);
              
                // Matching uses Contains, not the ending, and the project check comes first:
                // "a.dvp.ndvr" is classed DVP, "run.ndvr" NDVR and "notes.txt" NOTDEFINE.
                if (FileName.Contains(_extentionProject))
                {
                    FileType = RecentlyUsedFileType.DVP;
                }
                else if (FileName.Contains(_extentionRawData))
                {
                    FileType = RecentlyUsedFileType.NDVR;
                }
                else
                {
                    FileType = RecentlyUsedFileType.NOTDEFINE;
                }
            }

            public string FileName
            {
                get
                {
                    return _fileName;
                }
                // Setting FileName later rebuilds neither the FileInfo nor the type, so ListName,
                // Folder and TimeStamp still describe the path given to the constructor.
                set
                {
                    _fileName = value;
                }
            }

            public string ListName
            {
                get
                {
                    return _fileInfo.Name;
                }
            }

            public string TimeStamp
            {
                get
                {
                    return _fileInfo.LastWriteTime.ToShortDateString() + " " + _fileInfo.LastWriteTime.ToShortTimeString();
                }
             
            }

            public string Folder
            {
                get
                {
                    return _fileInfo.DirectoryName;
                }
            }

            public RecentlyUsedFileType FileType
            {
                get
                {
                    return _fileType;
                }
                set
                {
                    _fileType = value;
                }
            }

            /// <summary>
            /// Returns equality, not an ordering: true only when the names compare equal under the
            /// current culture (case matters) and the file types match.
            /// </summary>
            public bool CompareTo(RecentlyUsedFileInfo aObj)
            {
                //if two files are not same, return false
                if (FileName.CompareTo(aObj.FileName) == 0 && FileType == aObj.FileType)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }

        }

}
