/*
 * Static wrappers over the Windows registry for saving, reading and deleting values without
 * letting exceptions escape. SaveSetting and GetSetting take a full key path that starts with a
 * root hive name, as Registry.SetValue and GetValue require. The delete methods take a path
 * relative to HKEY_CURRENT_USER. Integers are written and read back as strings. On failure, the
 * bool methods print the exception to the console and return false, the getters return the
 * caller's default, and the void deletes do nothing.
 */
using System;
using Microsoft.Win32;
using System.Windows.Forms;

namespace V1Registry
{
    public class RegEdit
    {


        public static bool SaveSetting(string key, string name, object Value)
        {
            try
            {
                // Setting
                Microsoft.Win32.Registry.SetValue(key, name,Value );

                return true;
            }
            catch (Exception err)
            {
                System.Console.WriteLine("The process failed: {0}", err.ToString());
                return false;
            }
        }

        /// <summary>
        /// Stores the number as a string, so it matches what the int GetSetting overload parses
        /// back.
        /// </summary>
        public static bool SaveSetting(string key, string name, int Value)
        {
            try
            {
                // Setting
                Microsoft.Win32.Registry.SetValue(key, name, Value.ToString());

                return true;
            }
            catch (Exception err)
            {
                System.Console.WriteLine("The process failed: {0}", err.ToString());
                return false;
            }
        }

        public static string GetSetting(string key, string ValueName, string defaultval)
        {
            try{
                // GetValue returns null when the key itself is missing, and the default when only
                // the value is missing. A value that is not a string, such as a DWORD, fails the
                // cast and ends in the catch, which returns the default.
                string s =   (string)(Microsoft.Win32.Registry.GetValue(key, ValueName, defaultval));
                if (s == null)
                    s = defaultval;
                return s;
            }
            catch (Exception err)
            {
                System.Console.WriteLine("The process failed: {0}", err.ToString());
                return defaultval;
            }
        }
        public static int GetSetting(string key, string ValueName, int ndefaultval)
        {
            string  s;
            int i = 0;
            try
            {
                // Stored "42" gives 42. Stored "abc" fails TryParse and gives the default. A
                // missing key yields null, which also gives the default.
                s = (string)(Microsoft.Win32.Registry.GetValue(key, ValueName, ndefaultval.ToString()));
                if (s == null)
                    i = ndefaultval;
                else
                {
                    if (!Int32.TryParse(s, out i))  
                        return ndefaultval;
                }
                return i;
            }
            catch (Exception err)
            {

                System.Console.WriteLine("The process failed: {0}", err.ToString());
                return ndefaultval;
            }
        }

        public static void DeleteCurrentUserSubKeyTree (string keyName)
        {
            try
            {

                // Removes the key together with all its subkeys. Errors, such as the key not
                // existing, are ignored.
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(keyName);

            }
            catch { }
        }

        public static void DeleteCurrentUserKey (string keyName)
        {
            try
            {
                 // DeleteSubKey throws when the key still has subkeys. The exception is swallowed,
                 // so such a key is left in place.
                 Microsoft.Win32.Registry.CurrentUser.DeleteSubKey(keyName);
            }
            catch { }
        }

        public static void DeleteCurrentUserSetting(string keyName, string value)
        {
            try                 
            {

                // The key is opened writable so that values can be deleted. A missing key returns
                // null and nothing happens.
                using (RegistryKey key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyName, true))
                {
                    if (key != null)
                        key.DeleteValue(value);
                }
                            
            }

            
            catch { }
        }

        public static  bool DeleteSetting(string key, string name)
        {
            try
            {
                // Setting
               Microsoft.Win32.RegistryKey rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key, true);
               // A missing key still returns true. A missing value makes DeleteValue throw, which
               // returns false.
               if (rk != null)
                   rk.DeleteValue(name);

                return true;
            }
            catch (Exception err)
            {
                System.Console.WriteLine("The process failed: {0}", err.ToString());
                return false;
            }
        }


    }
}
