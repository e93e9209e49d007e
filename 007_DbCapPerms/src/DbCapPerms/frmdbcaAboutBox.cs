/*
 * About dialog that shows a logo and the program's version. The constructor first builds the
 * controls, then registers the form with the globalization factory. It then tries to load the logo
 * image from a per-user style folder in the registry and writes the assembly version into the
 * version label. OK closes the dialog.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using COA;
using COA.Globalization;
using System.IO;
using Microsoft.Win32;
using System.Configuration;


namespace DbCapPerms {
    internal partial class frmdbcaAboutBox : Form {

        public frmdbcaAboutBox() {
            InitializeComponent();

            COA.Globalization.UIFactory.Instance.AddForm(this);
            try
            { 
                // CreateSubKey opens the key, or creates it if it is absent. Appending "" turns a
                // missing value's null into an empty string before the paths are combined.
                Microsoft.Win32.RegistryKey soft = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"SOFTWARE\ElviRa\Style\");
                String stylefolder = soft.GetValue("StylePath") + "";
                String stylename = soft.GetValue("Style") + "";
                soft.Close();
                stylefolder = System.IO.Path.Combine(stylefolder, stylename);
                String BranchLogoFile = ConfigurationManager.AppSettings["BranchLogo"];

                Bitmap bmLogo = new Bitmap(Path.Combine(stylefolder, BranchLogoFile));
                pbLogo.Image = bmLogo;
            }
            catch { }
            lblVersion.Text = string.Format(MessageFactory.GetString("DbCapPerms_About_Version", "Version {0}"), GetVersionNumber());

        }

        private string GetVersionNumber()
        {
            return System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString();
        }

        private void btnOK_Click(object sender, System.EventArgs e) {
            this.Close();
        }

    }
}
