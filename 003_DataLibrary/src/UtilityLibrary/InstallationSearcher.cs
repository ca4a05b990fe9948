using System;
using System.Linq;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;
using Microsoft.Win32;
using System.IO;
using CoreLibrary.Logging;
using CoreLibrary.Interfaces.Logging;

namespace DataLibrary.UtilityLibrary
{
    public class InstallationSearcher
    {
        private static readonly ILogger Log = LoggerFactory.Instance.GetLogger();
        private const string Uninstall = @"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall";
        private const string Uninstall64 = @"HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall";

        /// <summary>
        /// Checks whether the current operating system is Windows XP or lower
        /// </summary>
        /// <returns></returns>
        public static bool IsWinXpOrLower()
        {
            OperatingSystem os = Environment.OSVersion;

            //NT 5.1 is Windows XP
            //NT 5.0 is Windows 2000
            //NT 4.0 is Windows NT 4.0

            bool isWin2KOrXp = os.Platform == PlatformID.Win32NT && (os.Version.Major < 5 || (os.Version.Major == 5 && os.Version.Minor <= 1));

            return isWin2KOrXp;
        }

        /// <summary>
        /// Startmenü aufräumen - where text is the company or category associated with the application
        /// </summary>
        /// <param name="folderName"></param>
        public static void DeleteStartMenuShortcut(string folderName)
        {
            string startMenu1 = Environment.GetFolderPath(Environment.SpecialFolder.StartMenu);
            string startMenu = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);

            if (string.IsNullOrWhiteSpace(folderName))
            {
                return;
            }
            if (!startMenu1.EndsWith("\\")) startMenu1 += "\\Programs\\" + folderName;
            else startMenu1 += "Programs\\" + folderName;

            if (Directory.Exists(startMenu1))
            {
                Directory.Delete(startMenu1, true);
            }

            if (!startMenu.EndsWith("\\")) startMenu += "\\Microsoft\\Windows\\Start Menu\\Programs\\" + folderName;
            else startMenu += "Microsoft\\Windows\\Start Menu\\Programs\\" + folderName;

            if (Directory.Exists(startMenu))
            {
                try
                {
                    Directory.Delete(startMenu, true);
                }
                catch (Exception ex)
                {
                    Log.Info(ex.ToString());
                }
            }
        } // of method DeleteStartMenuShortcut

        /// <summary>
        /// Searches a software installation and returns a tuple of RegistryKey and value
        /// </summary>
        /// <param name="keywordsToSearch">The keywords to search in the regitry tree of the software</param>
        /// <param name="keyToSearch">Search this key for the keyword</param>
        /// <param name="readKeyValue">The value of the searched key in the found subKey</param>
        /// <returns></returns>
        public static RegistryKey SearchInstallation(WritableTuplet<string, bool, string>[] keywordsToSearch, string keyToSearch, out string readKeyValue)
        {
            string[] parentKeysToSearch;
            if (X64Detector.Is64BitOperatingSystem)
            {
                parentKeysToSearch = new[] { Uninstall, Uninstall64 };
            }
            else
            {
                parentKeysToSearch = new[] { Uninstall };
            }

            return SearchValueInChilds(parentKeysToSearch, keywordsToSearch, keyToSearch, "InstallSource", out readKeyValue);
        }


        /// <summary>
        /// Searches a value in child registry keys
        /// </summary>
        /// <param name="parentKeysToSearch"></param>
        /// <param name="keywordsToSearch"></param>
        /// <param name="valueToSearch"></param>
        /// <param name="valueKeyNameToReadValueFrom"></param>
        /// <param name="readKeyValue"></param>
        /// <returns></returns>
        public static RegistryKey SearchValueInChilds(string[] parentKeysToSearch, WritableTuplet<string, bool, string>[] keywordsToSearch, string valueToSearch, string valueKeyNameToReadValueFrom, out string readKeyValue)
        {
            RegistryKey result = null;
            readKeyValue = null;
            for (int i = 0; i < parentKeysToSearch.Length; i++)
            {
                string restParentPath;
                RegistryKey key = RegistryUtility.GetParentRegistryKey(parentKeysToSearch[i] + @"\Dummy", false, out restParentPath, true);
                if (key != null)
                {
                    string[] subSubKeyNames = key.GetSubKeyNames();
                    for (int j = 0; j < subSubKeyNames.Length; j++)
                    {
                        RegistryKey subKey = key.OpenSubKey(subSubKeyNames[j]);
                        if (subKey != null)
                        {
                            string currentValue = Convert.ToString(subKey.GetValue(valueToSearch));

                            for (int keyWordi = 0; keyWordi < keywordsToSearch.Length; keyWordi++)
                            {
                                if (keywordsToSearch[keyWordi].Item2 ? currentValue.Contains(keywordsToSearch[keyWordi].Item1) : (currentValue == keywordsToSearch[keyWordi].Item1))
                                {
                                    //When we search also in InstallSource, target this childkey
                                    if (keywordsToSearch[keyWordi].Item3 != null)
                                    {
                                        object installSource = subKey.GetValue(valueKeyNameToReadValueFrom);
                                        if (installSource == null || !Convert.ToString(installSource).Contains(keywordsToSearch[keyWordi].Item3))
                                        {
                                            continue;
                                        }
                                    }

                                    result = subKey;
                                    readKeyValue = currentValue;
                                    break;
                                } // of if equals
                            } // of for iterate keywords

                            if (readKeyValue != null)
                            {
                                break;
                            }
                        } // of if subkey != null

                    } // of for iterate SubSubKeys

                } // of if key != null

                if (readKeyValue != null)
                {
                    break;
                }
            } // of iterate parentkeys

            return result;
        } // of method SearchValueInChilds

    } // of class InstallationSearcher
} // of namespace
