/*
 * Holds the descriptive fields of one backup: a model key and name, a version and the directory
 * the backup lives in, all as plain get/set strings with no validation.
 */
using System;

namespace TalbeNia.Shared
{
    public class BackupInfo
    {
        #region -- Constructor #######################################################
        /// <summary>
        /// Name, version and directory start as empty strings; ModelKey is not set here and stays
        /// null until assigned, so code reading it must allow for null.
        /// </summary>
        public BackupInfo()
        {
            _modelName          = "";
            _version            = "";
            _backupDirectory    = "";
        }
        #endregion



        #region -- Public Properties #################################################
        public string ModelKey { get { return _modelKey; } set { _modelKey = value; } }

        public string ModelName { get { return _modelName; } set { _modelName = value; } }

        public string Version { get { return _version; } set { _version = value; } }


        public string BackupDirectory { get { return _backupDirectory; } set { _backupDirectory = value; } }
        #endregion



        #region -- Private Properties #################################################
        private string _modelName;

        private string _modelKey;

        private string _version;

        private string _backupDirectory;
        #endregion
    }
}
