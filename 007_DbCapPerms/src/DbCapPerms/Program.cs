/*
 * Loads localized UI and message resources, then runs the access-levels form; registry style
 * settings under a configured current-user path are read first.
 */
using System;
using System.Windows.Forms;
using COA.Globalization;
using System.Globalization;
using System.Configuration;

using V1Registry;

namespace DbCapPerms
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
            System.Windows.Forms.Application.Run(new frmdbcaAccessLevels());
        }

        private static void V1LoadResources()
        {
            // A missing setting is null, which concatenates as empty, leaving only the hive root
            // as the registry path.
            String strVal = ConfigurationManager.AppSettings["StyleRegistryPath"];
            String stylePath = RegEdit.GetSetting("HKEY_CURRENT_USER\\" + strVal, "StylePath", "");
            string style = RegEdit.GetSetting("HKEY_CURRENT_USER\\" + strVal, "Style", "");

            MessageFactory.Instance.InitializeResource();
            UIFactory.Instance.InitializeResource();
        }

        private static void ChangeLanguage(String LanguageName)
        {
            // Both factories receive the same culture name, so UI text and messages switch
            // together.
            UIFactory.Instance.ApplyCulture(new CultureInfo(LanguageName));
            MessageFactory.Instance.ApplyCulture(new CultureInfo(LanguageName));
        }
    }
}
