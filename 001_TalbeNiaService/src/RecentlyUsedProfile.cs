/*
 * Keeps a most-recently-used list of up to 10 file paths in memory and mirrors it to values under
 * a fixed registry key in the current user hive. The list is loaded on first read or insert,
 * keeping only string values that name files which still exist. Each insert moves or adds the path
 * at the front and rewrites every stored value in order.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using TalbeNia.Shared;

namespace TalbeNia.Service
{
    public class RecentlyUsedProfile
    {
        /// <summary>
        /// The cap is applied only when a new path is added; a path already in the list is moved,
        /// not counted again.
        /// </summary>
        private const int MAX_LIST_COUNT = 10;

        private List<RecentlyUsedFileInfo> _recentlyUsedList;

        /// <summary>
        /// Returns an array copy of the list, so callers cannot change the stored list through it.
        /// </summary>
        public RecentlyUsedFileInfo[] RecentlyUsedList
        {
            get
            {
                if (_recentlyUsedList == null)
                {
                    _recentlyUsedList = GetRecentlyUsedRegistry();
                }

                return _recentlyUsedList.ToArray();
            }
        }

        /// <summary>
        /// Value names come from the key, but each value is read through
        /// ConfigurationRegistry.GetData with section "Recently". Entries that are not strings, or
        /// whose file no longer exists, are skipped, and any exception returns what was gathered so
        /// far.
        /// </summary>
        private List<RecentlyUsedFileInfo> GetRecentlyUsedRegistry()
        {
            List<RecentlyUsedFileInfo> recentlyUsedList = new List<RecentlyUsedFileInfo>();
            string registry_key = @"Software\S-NET pro2\Recently";
            Microsoft.Win32.RegistryKey key = null;

            try
            {
                // The finally block closes the key on every path, including the early returns.
                key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(registry_key, true);

                if (key != null)
                {
                    string[] valueNames = key.GetValueNames();

                    foreach (string name in valueNames)
                    {
                        object value = ConfigurationRegistry.GetData("Recently", name);

                        if (value is string && File.Exists(value as string))
                        {
                            RecentlyUsedFileInfo fileInfo = new RecentlyUsedFileInfo(value as string);
                            recentlyUsedList.Add(fileInfo);
                        }
                    }
                }

                return recentlyUsedList;
            }
            catch
            {
                return recentlyUsedList;
            }
            finally
            {
                if (key != null)
                {
                    key.Close();
                }
            }
        }

        /// <summary>
        /// Insert recently used.
        /// </summary>
        /// <param name="fileName">The file name.</param>
        public void Insert(string fileName)
        {
            if (_recentlyUsedList == null)
            {
                _recentlyUsedList = GetRecentlyUsedRegistry();
            }

            RecentlyUsedFileInfo newFile = new RecentlyUsedFileInfo(fileName);
            bool updated = false;

            foreach (RecentlyUsedFileInfo fileInfo in _recentlyUsedList)
            {
                // CompareTo returns a bool here. The first match is moved to the front as the
                // existing entry object, not newFile.
                if (newFile.CompareTo(fileInfo))
                {
                    _recentlyUsedList.Remove(fileInfo);
                    _recentlyUsedList.Insert(0, fileInfo);
                    updated = true;
                    // Leaving the loop right after changing the list stops the foreach from
                    // continuing over a modified collection, which would throw.
                    break;
                }
            }

            if (!updated)
            {
                _recentlyUsedList.Insert(0, newFile);

                // One insert adds at most one entry, so removing index 10 restores the limit of
                // 10.
                if (_recentlyUsedList.Count > MAX_LIST_COUNT)
                {
                    _recentlyUsedList.RemoveAt(MAX_LIST_COUNT);
                }
            }

            // The registry is rewritten on every insert, even when only the order changed.
            SaveRegistry(_recentlyUsedList.AsReadOnly());
        }

        /// <summary>
        /// registry 수정
        /// </summary>
        private bool SaveRegistry(ReadOnlyCollection<RecentlyUsedFileInfo> recentlyUsedList)
        {
            // Deletes every existing value, then writes the list in order, so the newest path is
            // stored first. Any exception returns false.
            try
            {
                Microsoft.Win32.RegistryKey key = null;
                string registry_key = @"Software\S-NET pro2\Recently";
                key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(registry_key, true);

                if (key == null)
                {
                    key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(registry_key);
                }

                string[] valueNames = key.GetValueNames();

                foreach (string name in valueNames)
                {
                    key.DeleteValue(name);
                }

                int index = 0;

                foreach (RecentlyUsedFileInfo recentlyFile in recentlyUsedList)
                {
                    // D2 pads the counter, so the first entry is Recently01 and the tenth is
                    // Recently10.
                    key.SetValue("Recently" + string.Format("{0:D2}", ++index), recentlyFile.FileName, Microsoft.Win32.RegistryValueKind.String);
                }

                key.Close();

                return true;
            }
            catch
            {
                return false;
            }
        }
    }
}
