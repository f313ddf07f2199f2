/*
 * Reads a registry value, tests whether a key exists, and deletes a key, each under a hive chosen
 * by a RegistryHive value. All three methods map the hive to its base key with the same switch and
 * then open the subkey relative to it. ReadFromRegistry catches its own exceptions and sends them
 * to subGlobalErrorHandler. KeyExists and DeleteKey have no exception handling, so failures from
 * the registry calls reach their callers.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;
using System;
using System.Runtime.InteropServices;
using static PeldeNor.ImapToMsg.mErrorHandling;

namespace PeldeNor.ImapToMsg
{
    /// <summary>
    /// Registery helper methods
    /// </summary>
    [StandardModule]
    public sealed class mRegistry
    {
        /// <summary>
        /// This function reads a value from the registry for a specified key and value
        /// </summary>
        /// <param name="Hive">
        /// The registry hive:
        /// HKEY_CLASSES_ROOT, HKEY_CURRENT_CONFIG, HKEY_CURRENT_USER, HKEY_LOCAL_MACHINE, HKEY_PERFORMANCE_DATA, HKEY_USERS
        /// </param>
        /// <param name="Key">
        /// The registry key. For example to access HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run then the key would be Software\Microsoft\Windows\CurrentVersion\Run
        /// </param>
        /// <param name="ValueName">
        /// The specific value you want to read from, for example you might want to specify Start.
        /// </param>
        public static string ReadFromRegistry(RegistryHive Hive, string Key, string ValueName, [Optional, DefaultParameterValue("")] ref string ErrInfo)
        {
            // This stays at its default null unless the try block reaches its final assignment, so
            // any caught exception makes the method return null rather than an empty string.
            string functionReturnValue = default;
            // A progress marker stepped through the try block. The catch hands its last value to
            // SetProjectError so that Information.Erl() reports how far execution got, for example
            // 180 when OpenSubKey throws.
            int intReason = 10;
            // Clears leftover Err state so that the description and number read in the catch
            // belong to this call.
            ProjectData.ClearProjectError();
            string sOut = default;

            try
            {
                intReason = 20;
                RegistryKey RegistryHiveKey = null;
                intReason = 30;
                RegistryKey subkey = null;
                intReason = 40;
                // Set to empty before any lookup so that the catch can tell whether a value had
                // already been read.
                sOut = "";
                intReason = 50;
                // Hive values outside the six listed cases leave RegistryHiveKey null, so the
                // OpenSubKey call below throws and the catch block handles it.
                switch (Hive)
                {
                    case RegistryHive.ClassesRoot:
                        {
                            intReason = 60;
                            RegistryHiveKey = Registry.ClassesRoot;
                            intReason = 70;
                            break;
                        }

                    case RegistryHive.CurrentConfig:
                        {
                            intReason = 80;
                            RegistryHiveKey = Registry.CurrentConfig;
                            intReason = 90;
                            break;
                        }

                    case RegistryHive.CurrentUser:
                        {
                            intReason = 100;
                            RegistryHiveKey = Registry.CurrentUser;
                            intReason = 110;
                            break;
                        }

                    case RegistryHive.LocalMachine:
                        {
                            intReason = 120;
                            RegistryHiveKey = Registry.LocalMachine;
                            intReason = 130;
                            break;
                        }

                    case RegistryHive.PerformanceData:
                        {
                            intReason = 140;
                            RegistryHiveKey = Registry.PerformanceData;
                            intReason = 150;
                            break;
                        }

                    case RegistryHive.Users:
                        {
                            intReason = 160;
                            RegistryHiveKey = Registry.Users;
                            intReason = 170;
                            break;
                        }
                }

                intReason = 180;
                // OpenSubKey opens the key read-only and returns null for a missing key, which the
                // next check turns into an empty result instead of an error.
                subkey = RegistryHiveKey.OpenSubKey(Key);
                intReason = 190;
                if (subkey is object)
                {
                    intReason = 200;
                    // GetValue returns null when ValueName is absent under an existing key.
                    sOut = Conversions.ToString(subkey.GetValue(ValueName));
                    intReason = 210;
                }

                intReason = 220;
                functionReturnValue = sOut;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex, intReason);
                intReason = 240;
                // Both sides of & are always evaluated. A message is written into ErrInfo only
                // when the caller supplied none and no value had been read, so a caller-supplied
                // ErrInfo is left untouched.
                if (string.IsNullOrEmpty(ErrInfo) & string.IsNullOrEmpty(sOut))
                {
                    intReason = 250;
                    ErrInfo = "No value found for requested registry key";
                    intReason = 260;
                }

                intReason = 270;
                // Reports the error description, number and recorded progress marker under this
                // method's name. The Err state is then cleared so it does not carry into later
                // calls.
                subGlobalErrorHandler(Information.Err().Description, Information.Err().Number, Information.Erl(), "ReadFromRegistry");
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Confirms if a reg key exists or not
        /// </summary>
        /// <param name="Hive"></param>
        /// <param name="Key"></param>
        public static bool KeyExists(RegistryHive Hive, string Key)
        {
            RegistryKey RegistryHiveKey = null;
            RegistryKey subkey = null;
            // Unlike ReadFromRegistry, this has no try block, so an unlisted hive (null base key)
            // or a permission failure in OpenSubKey reaches the caller as an exception.
            switch (Hive)
            {
                case RegistryHive.ClassesRoot:
                    {
                        RegistryHiveKey = Registry.ClassesRoot;
                        break;
                    }

                case RegistryHive.CurrentConfig:
                    {
                        RegistryHiveKey = Registry.CurrentConfig;
                        break;
                    }

                case RegistryHive.CurrentUser:
                    {
                        RegistryHiveKey = Registry.CurrentUser;
                        break;
                    }

                case RegistryHive.LocalMachine:
                    {
                        RegistryHiveKey = Registry.LocalMachine;
                        break;
                    }

                case RegistryHive.PerformanceData:
                    {
                        RegistryHiveKey = Registry.PerformanceData;
                        break;
                    }

                case RegistryHive.Users:
                    {
                        RegistryHiveKey = Registry.Users;
                        break;
                    }
            }

            subkey = RegistryHiveKey.OpenSubKey(Key);
            // A key counts as existing only if it can be opened. The opened handle serves only
            // this test.
            if (subkey is object)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Deletes a registry key - confirms it has been removed or not
        /// </summary>
        /// <param name="Hive"></param>
        /// <param name="Key"></param>
        public static bool DeleteKey(RegistryHive Hive, string Key)
        {
            // Starts false so that a key which cannot be opened returns false without any deletion
            // being attempted.
            bool functionReturnValue = false;
            RegistryKey RegistryHiveKey = null;
            RegistryKey subkey = null;
            // Hives outside the six listed cases leave RegistryHiveKey null, and the OpenSubKey
            // call below then throws to the caller.
            switch (Hive)
            {
                case RegistryHive.ClassesRoot:
                    {
                        RegistryHiveKey = Registry.ClassesRoot;
                        break;
                    }

                case RegistryHive.CurrentConfig:
                    {
                        RegistryHiveKey = Registry.CurrentConfig;
                        break;
                    }

                case RegistryHive.CurrentUser:
                    {
                        RegistryHiveKey = Registry.CurrentUser;
                        break;
                    }

                case RegistryHive.LocalMachine:
                    {
                        RegistryHiveKey = Registry.LocalMachine;
                        break;
                    }

                case RegistryHive.PerformanceData:
                    {
                        RegistryHiveKey = Registry.PerformanceData;
                        break;
                    }

                case RegistryHive.Users:
                    {
                        RegistryHiveKey = Registry.Users;
                        break;
                    }
            }

            subkey = RegistryHiveKey.OpenSubKey(Key);
            if (subkey is object)
            {
                // DeleteSubKey removes only a key with no child subkeys. A key that has children
                // makes it throw, and with no try block that exception reaches the caller.
                RegistryHiveKey.DeleteSubKey(Key);
                // Reopening after the delete confirms the removal: the method returns true only
                // when the key can no longer be opened, and false if it still can.
                subkey = RegistryHiveKey.OpenSubKey(Key);
                if (subkey is object)
                {
                    functionReturnValue = false;
                }
                else
                {
                    functionReturnValue = true;
                }
            }

            return functionReturnValue;
        }
    }
}
