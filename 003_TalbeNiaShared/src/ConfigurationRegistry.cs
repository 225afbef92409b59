/*
 * Reads and writes per-user settings in the current user's registry hive. GetData and SetData
 * build their key path from regRootName, a backslash and a sub-key, and the locale and region
 * accessors go through them. The recently-used list and SetLocateRegistry instead open the
 * caller's keyName directly under the current user. Reading the recently-used list also edits it,
 * deleting entries whose file is gone or appears twice.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace TalbeNia.Shared
{
    public class ConfigurationRegistry
    {
        public const string regRootName      = "Software\\S-NET pro2";

        public const string regFilePathName  = "FilePath";
        /// <summary>
        /// Prefix of the recently-used value names; a two-digit index is appended, so slot 3 is
        /// read from the value Recently03.
        /// </summary>
        public const string regRecentlyName  = "Recently";
        public const string regSetInfo       = "SetInfo";

        public const string regLocale        = "Locale";
        
        // recentlyKeyName
        // HKEY_CURRENT_USER\Software\S-NET pro2\FilePath\recentlyKeyName
        public static List<RecentlyUsedFileInfo> GetRecentlyUsedRegistry(string keyName, int defaultMaxItem)
        {
            #region Pre-set
            if (keyName == null)
            {
                throw new ArgumentNullException();
            }
            #endregion

            Microsoft.Win32.RegistryKey rKey = null;
            List<RecentlyUsedFileInfo> fileList = new List<RecentlyUsedFileInfo>();

            try
            {
                // Opened writable because stale and duplicate entries are deleted below; if
                // opening throws, an empty list is returned instead.
                rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyName, true);
            }
            catch
            {
                return fileList;
            }

            if (rKey == null)
            {
                return fileList;
            }

            // The number of slots to scan comes from the key's own max value, falling back to
            // defaultMaxItem when that value is absent.
            int maxItem = (int)rKey.GetValue("max", defaultMaxItem);

            // Slots are walked from highest to lowest and each kept file is inserted at the front,
            // so the list ends up in ascending slot order: slots 3, 2 and 1 holding C, B and A
            // yield [A, B, C].
            for (int i = maxItem; i > 0; i--)
            {
                string itemName = regRecentlyName + String.Format("{0:D2}", i);
                string fileName = (string)rKey.GetValue(itemName);

                if (fileName == null) continue;

                if (System.IO.File.Exists(fileName))
                {
                    // Because the walk goes downward, when two slots hold the same file the
                    // higher-numbered one is kept and the lower one is deleted.
                    bool isAlreadyContained = false;
                    foreach (RecentlyUsedFileInfo recentlyFile in fileList)
                    {
                        if (recentlyFile.FileName == fileName)
                        {
                            isAlreadyContained = true;
                            break;
                        }
                    }

                    if(!isAlreadyContained)
                    {
                        RecentlyUsedFileInfo recentlyFile = new RecentlyUsedFileInfo(fileName);
                        fileList.Insert(0, recentlyFile);
                    }
                    else
                    {
                        rKey.DeleteValue(itemName);
                    }
                }
                else
                {
                    // A path whose file no longer exists is removed from the registry, not just
                    // left out of the list.
                    rKey.DeleteValue(itemName);
                }
            }


            rKey.Close();
            return fileList;
        }

        public static System.Globalization.CultureInfo GetLocaleRegistry(string keyName)
        {
            // Reads the Locale value under the Locale sub-key of the root; a missing value gives
            // null.
            string locale = (string)ConfigurationRegistry.GetData(regLocale, regLocale);

            if (locale == null) return null;

            try
            {
                // A culture name the runtime does not recognise makes the constructor throw, and
                // that is turned into null.
                return new System.Globalization.CultureInfo(locale);
            }
            catch
            {
                return null;
            }
        }

        public static void SetLocateRegistry(string keyName, System.Globalization.CultureInfo thisLocale)
        {
            #region Pre-set
            // A null keyName makes this do nothing; otherwise the key is opened or created
            // directly under the current user, not under regRootName.
            if (keyName != null)
            {
                Microsoft.Win32.RegistryKey rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyName, true);

                if (rKey == null)
                {
                    rKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(keyName);
                }

                rKey.SetValue(regLocale, thisLocale);
                rKey.Close();
            }
            #endregion
        }

        public static string GetRegionValue()
        {
            // Region is stored next to the locale, as the Region value of the Locale sub-key.
            return (string)ConfigurationRegistry.GetData(regLocale, "Region");
        }

        public static void SetRegionValue(string value)
        {
            ConfigurationRegistry.SetData(regLocale, "Region", value);
        }



        /// <summary>
        /// Returns null when the key or value is missing, or when reading fails.
        /// </summary>
        // One thread at a time: the record folder is trimmed on a thread of its own while the window thread
        // reads and writes the same keys, and under Mono closing one of two open keys of the same name
        // marks the other deleted, so its write throws.
        [MethodImpl(MethodImplOptions.Synchronized)]
        public static object GetData(string subKey, string field)
        {
            string keyName = regRootName + "\\" + subKey;

            Microsoft.Win32.RegistryKey rKey = null;
            try
            {
                rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyName);
                if (rKey != null)
                {
                    return rKey.GetValue(field);
                }

                return null;
            }
            catch (Exception e)
            {
                SystemLogger.WriteLine(e, false);
                return null;
            }
            finally
            {
                // The key is closed here even after a successful return, so callers receive only
                // the value and never an open key.
                if (rKey != null)
                {
                    rKey.Close();
                }
            }
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public static void SetData(string subKey, string field, object data)
        {
            string keyName = regRootName + "\\" + subKey;

            Microsoft.Win32.RegistryKey rKey = null;
            try
            {
                rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyName, true);

                if (rKey == null)
                {
                    // A missing key is created, along with any missing parent keys, so the first
                    // write of a setting succeeds.
                    rKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(keyName);
                }

                rKey.SetValue(field, data);
            }
            catch (Exception e)
            {
                // Unlike GetData, a failure is logged and then passed on to the caller.
                SystemLogger.WriteLine(e, false);
                throw e;
            }
            finally
            {
                if (rKey != null)
                {
                    rKey.Close();
                }
            }
        }
    }
}
