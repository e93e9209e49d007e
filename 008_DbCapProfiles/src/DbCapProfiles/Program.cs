/*
 * Starts the desktop application on a single-threaded apartment. It reads style settings from the
 * current-user registry key named in the application settings, then initialises the message and UI
 * localisation resources. Only after that does it run the profiles form as the main window until
 * that form closes, so the resources are loaded before the first form is built.
 */
using System;
using System.Windows.Forms;
using DbCapCommon;

namespace DbCapProfiles
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            V1LoadResources();
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new frmdbcpProfiles());
        }

        private static void V1LoadResources()
        {
            string style;
            string stylePath;

            string stylekey = System.Configuration.ConfigurationManager.AppSettings["StyleRegistryPath"];
            // The key path is HKEY_CURRENT_USER joined to the configured subkey. GetSetting
            // returns the empty default when the key or value is absent or the read fails.
            stylePath = V1Registry.RegEdit.GetSetting(@"HKEY_CURRENT_USER" + @"\" + stylekey, "StylePath", "");
            style = V1Registry.RegEdit.GetSetting(@"HKEY_CURRENT_USER" + @"\" + stylekey, "Style", "");

            COA.Globalization.MessageFactory.Instance.InitializeResource();
            COA.Globalization.UIFactory.Instance.InitializeResource();
        }

        private static void ChangeLanguage(string LanguageName)
        {
            // Applies the same culture to both the UI and message factories so labels and message
            // text switch together. An unknown culture name throws from the CultureInfo
            // constructor before either factory changes.
            COA.Globalization.UIFactory.Instance.ApplyCulture(new System.Globalization.CultureInfo(LanguageName));
            COA.Globalization.MessageFactory.Instance.ApplyCulture(new System.Globalization.CultureInfo(LanguageName));
        }
    }
}
