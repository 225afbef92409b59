/*
 * Builds a fixed export folder path under the current user's Personal (Documents) folder and can
 * create that folder on demand. The DataExportPath getter only joins strings and never checks the
 * disk, so ValidateAllDataLocations should run before anything is written there.
 */
using System;
using Microsoft.Win32;
using System.IO;
using System.Xml.Serialization;
using System.Windows.Forms;

namespace TalbeNia.Shared
{
    public static class UserDataIO
    {
        static string _baseFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal);
        const string _dataExport = "\\S-NET pro2\\DataExport";

        /// <summary>
        /// confirmation existence of " _baseFolder + _dataExport ".
        /// </summary>
        public static void ValidateAllDataLocations()
        {
            if (!Directory.Exists(_baseFolder + _dataExport))
            {
                // CreateDirectory also creates any missing parent folders along the path.
                Directory.CreateDirectory(_baseFolder + _dataExport);
            }
        }

        public static string DataExportPath
        {
            get
            {
                return _baseFolder + _dataExport;
            }
        }
    }
}
