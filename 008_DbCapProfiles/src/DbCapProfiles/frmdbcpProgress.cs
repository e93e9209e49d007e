/*
 * Drives a 0–100 progress bar and label from caller-set fields, recomputing the percentage on each
 * Refresh.
 */
using System;
using System.Windows.Forms;
using COA.Globalization;
namespace DbCapProfiles {
	/// <summary>
	/// Modeless progress window. The caller sets min, max, value and progtext, then calls Refresh;
	/// the token "[Percent]" in progtext is shown as the percentage of value between min and max.
	/// </summary>
	public class frmdbcpProgress : Form {
		public int min = 0;
		public int max = 100;
		public int value = 0;
		public string progtext = "";

		private System.Windows.Forms.Label lblProgress;
		private System.Windows.Forms.ProgressBar pbProgress;

		public frmdbcpProgress() {
			InitializeComponent();
			UIFactory.Instance.AddForm(this);
		}

		public override void Refresh() {
			// Value is clamped into min..max and multiplied as long so large ranges cannot
			// overflow; e.g. min 0, max 200, value 50 gives 25. If max is not above min, 100 is
			// shown.
			int npercent = (max > min) ? (int)((long)(Math.Min(Math.Max(value, min), max) - min) * 100 / (max - min)) : 100;
			pbProgress.Minimum = 0;
			pbProgress.Maximum = 100;
			pbProgress.Value = npercent;
			lblProgress.Text = progtext.Replace("[Percent]", npercent.ToString());
			base.Refresh();
		}

		private void InitializeComponent() {
			this.lblProgress = new System.Windows.Forms.Label();
			this.pbProgress = new System.Windows.Forms.ProgressBar();
			this.SuspendLayout();
			this.lblProgress.Location = new System.Drawing.Point(12, 12);
			this.lblProgress.Name = "lblProgress";
			this.lblProgress.Size = new System.Drawing.Size(360, 18);
			this.pbProgress.Location = new System.Drawing.Point(12, 36);
			this.pbProgress.Name = "pbProgress";
			this.pbProgress.Size = new System.Drawing.Size(360, 20);
			this.ClientSize = new System.Drawing.Size(384, 68);
			this.ControlBox = false;
			this.Controls.Add(this.lblProgress);
			this.Controls.Add(this.pbProgress);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Name = "frmdbcpProgress";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Progress";
			this.ResumeLayout(false);
		}
	}
}
