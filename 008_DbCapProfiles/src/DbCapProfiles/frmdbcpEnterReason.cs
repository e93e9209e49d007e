/*
 * Shows a fixed-size dialog with one text box, titled with the constructor's caption. Inside the
 * form only btnOK_Click sets OkClicked, so after Cancel or closing it stays false and callers
 * should skip Reason.
 */
using System;
using System.Windows.Forms;
using COA.Globalization;
namespace DbCapProfiles {
	/// <summary>
	/// Asks for the text of one reason message. The caller reads Reason only when OkClicked is true.
	/// </summary>
	public class frmdbcpEnterReason : Form {
		private bool m_okclicked;

		private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtReason;
		private Infragistics.Win.Misc.UltraButton btnOK;
		private Infragistics.Win.Misc.UltraButton btnCancel;

		public string Reason {
			get { return utxtReason.Text; }
			set { utxtReason.Text = value; }
		}

		public bool OkClicked {
			get { return m_okclicked; }
			set { m_okclicked = value; }
		}

		public frmdbcpEnterReason(string caption) {
			InitializeComponent();
			UIFactory.Instance.AddForm(this);
			this.Text = caption;
		}

		private void btnOK_Click(object sender, EventArgs e) {
			m_okclicked = true;
			// Setting DialogResult closes the modal dialog.
			this.DialogResult = DialogResult.OK;
		}

		private void InitializeComponent() {
			this.utxtReason = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
			this.btnOK = new Infragistics.Win.Misc.UltraButton();
			this.btnCancel = new Infragistics.Win.Misc.UltraButton();
			this.SuspendLayout();
			this.utxtReason.Location = new System.Drawing.Point(12, 12);
			this.utxtReason.Name = "utxtReason";
			this.utxtReason.Size = new System.Drawing.Size(400, 21);
			this.utxtReason.TabIndex = 0;
			this.btnOK.Location = new System.Drawing.Point(256, 44);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(75, 23);
			this.btnOK.TabIndex = 1;
			this.btnOK.Text = "OK";
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(337, 44);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 2;
			this.btnCancel.Text = "Cancel";
			this.AcceptButton = this.btnOK;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(424, 78);
			this.Controls.Add(this.utxtReason);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.btnCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmdbcpEnterReason";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.ResumeLayout(false);
		}
	}
}
