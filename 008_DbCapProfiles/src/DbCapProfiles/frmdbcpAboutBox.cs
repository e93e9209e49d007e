/*
 * Shows the about dialog. InitializeComponent lays out a logo box, three labels and an OK button.
 * The constructor passes the form to UIFactory.AddForm, tries to load the logo image, and fills
 * the version label with this assembly's version.
 */
using System;
using System.Drawing;
using System.IO;
using System.Configuration;
using System.Windows.Forms;
using COA.Globalization;
namespace DbCapProfiles {
	/// <summary>
	/// About box: the branch logo from the style folder (HKCU\SOFTWARE\ElviRa\Style plus the
	/// BranchLogo app setting), the title and the version of this assembly.
	/// </summary>
	internal class frmdbcpAboutBox : Form {
		private Infragistics.Win.Misc.UltraButton btnOK;
		private System.Windows.Forms.PictureBox pbLogo;
		private Infragistics.Win.Misc.UltraLabel lblTitle;
		private Infragistics.Win.Misc.UltraLabel lblVersion;
		private Infragistics.Win.Misc.UltraLabel lblCopyRight;

		public frmdbcpAboutBox() {
			InitializeComponent();
			UIFactory.Instance.AddForm(this);
			try {
				// A missing key, setting or file leaves the logo box empty.
				Microsoft.Win32.RegistryKey soft = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"SOFTWARE\ElviRa\Style\");
				// + "" turns a missing registry value into an empty string. Example: StylePath
				// C:\Styles and Style Blue give C:\Styles\Blue. CreateSubKey opens the key, or
				// creates it if it is missing.
				string p = Path.Combine(soft.GetValue("StylePath") + "", soft.GetValue("Style") + "");
				soft.Close();
				// If the BranchLogo setting is missing, Path.Combine throws ArgumentNullException,
				// which the empty catch swallows.
				pbLogo.Image = new Bitmap(Path.Combine(p, ConfigurationManager.AppSettings["BranchLogo"]));
			} catch { }
			// MessageFactory supplies the format under this key, with "Version {0}" as the
			// fallback. {0} becomes the four-part assembly version, for example 1.2.0.0.
			lblVersion.Text = string.Format(MessageFactory.GetString("DbCapProfiles_About_Version", "Version {0}"), System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString());
		}

		private void btnOK_Click(object sender, EventArgs e) {
			this.Close();
		}

		private void InitializeComponent() {
			this.btnOK = new Infragistics.Win.Misc.UltraButton();
			this.pbLogo = new System.Windows.Forms.PictureBox();
			this.lblTitle = new Infragistics.Win.Misc.UltraLabel();
			this.lblVersion = new Infragistics.Win.Misc.UltraLabel();
			this.lblCopyRight = new Infragistics.Win.Misc.UltraLabel();
			this.SuspendLayout();
			this.pbLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pbLogo.Location = new System.Drawing.Point(1, 2);
			this.pbLogo.Name = "pbLogo";
			this.pbLogo.Size = new System.Drawing.Size(450, 205);
			this.lblTitle.Location = new System.Drawing.Point(1, 213);
			this.lblTitle.Name = "lblTitle";
			this.lblTitle.Size = new System.Drawing.Size(450, 18);
			this.lblTitle.Text = "DbCapture Profile Manager";
			this.lblVersion.Location = new System.Drawing.Point(1, 232);
			this.lblVersion.Name = "lblVersion";
			this.lblVersion.Size = new System.Drawing.Size(450, 18);
			this.lblVersion.Text = "Version {0}";
			this.lblCopyRight.Location = new System.Drawing.Point(1, 251);
			this.lblCopyRight.Name = "lblCopyRight";
			this.lblCopyRight.Size = new System.Drawing.Size(450, 18);
			this.lblCopyRight.Text = "All content © JALVERIA Limited 1989-2020. All rights reserved.";
			this.btnOK.Location = new System.Drawing.Point(376, 280);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(75, 23);
			this.btnOK.Text = "OK";
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			this.AcceptButton = this.btnOK;
			this.ClientSize = new System.Drawing.Size(454, 310);
			this.Controls.Add(this.pbLogo);
			this.Controls.Add(this.lblTitle);
			this.Controls.Add(this.lblVersion);
			this.Controls.Add(this.lblCopyRight);
			this.Controls.Add(this.btnOK);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmdbcpAboutBox";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "About DbCapture Profile Manager";
			this.ResumeLayout(false);
		}
	}
}
