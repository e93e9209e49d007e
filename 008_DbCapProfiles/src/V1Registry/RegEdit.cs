/*
 * Static helpers around the Windows registry. They read and write values by full key path, and
 * delete keys or values relative to the current user. The read and write helpers catch every
 * exception, print it to the console, and return the default or false; the delete-by-name helpers
 * swallow failures silently. Integers are written and read back as decimal strings.
 */
using System;
using Microsoft.Win32;

namespace V1Registry
{
    public class RegEdit
    {
        public static bool SaveSetting(string key, string name, object Value)
        {
            try
            {
                Registry.SetValue(key, name, Value);
                return true;
            }
            catch (Exception ex)
            {
                Console.WriteLine("The process failed: {0}", ex.ToString());
                return false;
            }
        }

        /// <summary>
        /// Stores the integer as text, for example 42 as the string value "42", which the Int32
        /// GetSetting parses back.
        /// </summary>
        public static bool SaveSetting(string key, string name, Int32 Value)
        {
            try
            {
                Registry.SetValue(key, name, Value.ToString());
                return true;
            }
            catch (Exception ex)
            {
                Console.WriteLine("The process failed: {0}", ex.ToString());
                return false;
            }
        }

        /// <summary>
        /// Returns defaultval when the key is missing (GetValue yields null) or the value is
        /// missing. It also returns defaultval when reading fails or the stored value is not a
        /// string, because the cast then throws and is caught.
        /// </summary>
        public static string GetSetting(string key, string ValueName, string defaultval)
        {
            try
            {
                string ret;
                ret = (string)Registry.GetValue(key, ValueName, defaultval);
                if (ret == null)
                    ret = defaultval;
                return ret;
            }
            catch (Exception ex)
            {
                Console.WriteLine("The process failed: {0}", ex.ToString());
                return defaultval;
            }

        }

        /// <summary>
        /// For example, stored "42" gives 42. A missing key or value, unparsable text such as
        /// "abc", a non-string value, or any other failure all give ndefaultval.
        /// </summary>
        public static Int32 GetSetting(string key, string ValueName, Int32 ndefaultval)
        {
            try
            {
                string sRet;
                Int32 nRet = 0;

                sRet = (string)Registry.GetValue(key, ValueName, ndefaultval.ToString());
                if (sRet == null)
                    nRet = ndefaultval;
                else if (Int32.TryParse(sRet, out nRet) == false)
                    return ndefaultval;

                return nRet;
            }
            catch (Exception ex)
            {
                Console.WriteLine("The process failed: {0}", ex.ToString());
                return ndefaultval;
            }

        }

        /// <summary>
        /// keyName is relative to HKEY_CURRENT_USER, unlike the full paths taken by SaveSetting and
        /// GetSetting. A missing key or any other failure is ignored.
        /// </summary>
        public static void DeleteCurrentUserSubKeyTree(string keyName)
        {
            try
            {
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(keyName);
            }
            catch
            {
            }
        }

        /// <summary>
        /// DeleteSubKey removes only a key with no subkeys. Otherwise, or when the key is missing,
        /// the exception is ignored.
        /// </summary>
        public static void DeleteCurrentUserKey(string keyName)
        {
            try
            {
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKey(keyName);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Opens the key writable and disposes it afterwards. A missing key is skipped, and the
        /// exception for a missing value is ignored.
        /// </summary>
        public static void DeleteCurrentUserSetting(string keyName, string value)
        {
            try
            {
                using (RegistryKey rkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey
                    (keyName, true))
                    if (rkey != null) rkey.DeleteValue(value);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Also relative to the current user. It returns true when the key is missing, and false
        /// after printing the error when the value is missing or the deletion fails.
        /// </summary>
        public static bool DeleteSetting(string key, string name)
        {
            try
            {
                RegistryKey rkey = Registry.CurrentUser.OpenSubKey(key, true);

                if (rkey != null) rkey.DeleteValue(name);
                return true;
            }
            catch (Exception ex)
            {
                Console.WriteLine("The process failed: {0}", ex.ToString());
                return false;
            }
        }
    }
}
