/*
 * Reads a value from a registry key, checks whether a key exists, and deletes a key, each under a
 * root hive chosen by a RegistryHive argument. Each method maps that argument onto the matching
 * Registry root key, then opens the subkey path beneath it. Only ReadFromRegistry catches
 * exceptions: it records its last step in a counter and hands the error to
 * mErrorHandling.subGlobalErrorHandler. KeyExists and DeleteKey let exceptions reach their caller.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;
using System;
using System.Runtime.InteropServices;

namespace PeldeNor.MsgToMbox
{
    public static class mRegistry
    {
        /// <summary>
        /// Returns the value as a string, or "" when the subkey can't be opened. On an exception it
        /// returns null, because the result is only assigned as the last step of the try. ErrInfo
        /// is an optional by-reference slot that receives a message on failure.
        /// </summary>
        public static string ReadFromRegistry(RegistryHive Hive, string Key, string ValueName, [Optional, DefaultParameterValue("")] ref string ErrInfo)
        {
            string ReadFromRegistryRet = default;
            // The step counter is set before each statement. SetProjectError stores it so
            // Information.Erl() reports how far the method got before the throw.
            int e = 10;
            // Clears any Err state left by earlier code, so the handler below sees only this
            // call's exception.
            ProjectData.ClearProjectError();
            string retVal = default;
            try
            {
                e = 20;
                RegistryKey r = null;
                e = 30;
                RegistryKey k = null;
                e = 40;
                // Presetting "" makes a missing subkey return an empty string rather than null.
                retVal = "";
                e = 50;
                // Any hive value outside these six cases leaves r null, so OpenSubKey below throws
                // and the catch block handles it.
                switch (Hive)
                {
                    case RegistryHive.ClassesRoot:
                        {
                            e = 60;
                            r = Registry.ClassesRoot;
                            e = 70;
                            break;
                        }

                    case RegistryHive.CurrentConfig:
                        {
                            e = 80;
                            r = Registry.CurrentConfig;
                            e = 90;
                            break;
                        }

                    case RegistryHive.CurrentUser:
                        {
                            e = 100;
                            r = Registry.CurrentUser;
                            e = 110;
                            break;
                        }

                    case RegistryHive.LocalMachine:
                        {
                            e = 120;
                            r = Registry.LocalMachine;
                            e = 130;
                            break;
                        }

                    case RegistryHive.PerformanceData:
                        {
                            e = 140;
                            r = Registry.PerformanceData;
                            e = 150;
                            break;
                        }

                    case RegistryHive.Users:
                        {
                            e = 160;
                            r = Registry.Users;
                            e = 170;
                            break;
                        }
                }

                e = 180;
                // OpenSubKey opens read-only and returns null when the path does not exist. The
                // path is relative to the root, with backslash separators.
                k = r.OpenSubKey(Key);
                e = 190;
                if (k is object)
                {
                    e = 200;
                    retVal = Conversions.ToString(k.GetValue(ValueName));
                    e = 210;
                }

                e = 220;
                ReadFromRegistryRet = retVal;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex, e);
                e = 240;
                // Sets the message only when the caller supplied none and nothing was read. The
                // non-short-circuit & evaluates both tests.
                if (string.IsNullOrEmpty(ErrInfo) & string.IsNullOrEmpty(retVal))
                {
                    e = 250;
                    ErrInfo = "No value found for requested registry key";
                    e = 260;
                }

                e = 270;
                mErrorHandling.subGlobalErrorHandler(Information.Err().Description, Information.Err().Number, Information.Erl(), "ReadFromRegistry");
                // Resets Err after reporting so the error does not carry over to later code that
                // inspects it.
                ProjectData.ClearProjectError();
            }

            return ReadFromRegistryRet;
        }

        /// <summary>
        /// Returns true when the subkey opens, false when OpenSubKey returns null. A hive outside
        /// the six cases leaves r null and throws here. Access failures raise exceptions instead of
        /// returning false.
        /// </summary>
        public static bool KeyExists(RegistryHive Hive, string Key)
        {
            RegistryKey r = null;
            RegistryKey k = null;
            switch (Hive)
            {
                case RegistryHive.ClassesRoot:
                    {
                        r = Registry.ClassesRoot;
                        break;
                    }

                case RegistryHive.CurrentConfig:
                    {
                        r = Registry.CurrentConfig;
                        break;
                    }

                case RegistryHive.CurrentUser:
                    {
                        r = Registry.CurrentUser;
                        break;
                    }

                case RegistryHive.LocalMachine:
                    {
                        r = Registry.LocalMachine;
                        break;
                    }

                case RegistryHive.PerformanceData:
                    {
                        r = Registry.PerformanceData;
                        break;
                    }

                case RegistryHive.Users:
                    {
                        r = Registry.Users;
                        break;
                    }
            }

            k = r.OpenSubKey(Key);
            if (k is object)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Returns false when the key is absent, without deleting anything. Otherwise it deletes
        /// the key and returns true only if reopening then fails.
        /// </summary>
        public static bool DeleteKey(RegistryHive Hive, string Key)
        {
            bool DeleteKeyRet = default;
            RegistryKey r = null;
            RegistryKey k = null;
            switch (Hive)
            {
                case RegistryHive.ClassesRoot:
                    {
                        r = Registry.ClassesRoot;
                        break;
                    }

                case RegistryHive.CurrentConfig:
                    {
                        r = Registry.CurrentConfig;
                        break;
                    }

                case RegistryHive.CurrentUser:
                    {
                        r = Registry.CurrentUser;
                        break;
                    }

                case RegistryHive.LocalMachine:
                    {
                        r = Registry.LocalMachine;
                        break;
                    }

                case RegistryHive.PerformanceData:
                    {
                        r = Registry.PerformanceData;
                        break;
                    }

                case RegistryHive.Users:
                    {
                        r = Registry.Users;
                        break;
                    }
            }

            k = r.OpenSubKey(Key);
            if (k is object)
            {
                // DeleteSubKey throws when the key still has subkeys, so only leaf keys can be
                // removed this way.
                r.DeleteSubKey(Key);
                // Reopening confirms the deletion actually took effect instead of trusting the
                // call alone.
                k = r.OpenSubKey(Key);
                if (k is object)
                {
                    DeleteKeyRet = false;
                }
                else
                {
                    DeleteKeyRet = true;
                }
            }

            return DeleteKeyRet;
        }
    }
}
