/*
 * Shows a dialog with a prompt label and one text box, and accepts the typed value only when it is
 * not in Reserved. On OK, a reserved value brings up a warning and the dialog stays open;
 * otherwise OKClicked becomes true and the dialog closes. Cancel closes without setting OKClicked.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using COA.Globalization;
namespace DbCapProfiles {
	/// <summary>
	/// Asks for one value. The caller sets Caption, Prompt, Value and Reserved, shows the form, then
	/// reads Value only when OKClicked is true. A value in Reserved is refused as a duplicate.
	/// </summary>
	public class frmdbcpInputBox : Form {
		private List<string> m_reserved = new List<string>();
		private bool m_okclicked;

		private Infragistics.Win.Misc.UltraLabel ulblPrompt;
		private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtValue;
		private Infragistics.Win.Misc.UltraButton btnOK;
		private Infragistics.Win.Misc.UltraButton btnCancel;

		public List<string> Reserved {
			get { return m_reserved; }
			set { m_reserved = value; }
		}

		public string Caption {
			get { return this.Text; }
			set { this.Text = value; }
		}

		public string Prompt {
			get { return ulblPrompt.Text; }
			set { ulblPrompt.Text = value; }
		}

		public string Value {
			get { return utxtValue.Text; }
			set { utxtValue.Text = value; }
		}

		public bool OKClicked {
			get { return m_okclicked; }
			set { m_okclicked = value; }
		}

		public frmdbcpInputBox() {
			InitializeComponent();
			UIFactory.Instance.AddForm(this);
		}

		private void btnOK_Click(object sender, EventArgs e) {
			// The match is exact and case-sensitive, so "abc" does not collide with "ABC", and
			// surrounding spaces count. Reserved must not be null here.
			if (m_reserved.Contains(Value)) {
				MessageBox.Show(MessageFactory.GetString("DbCapProfiles_InputBox_Duplicate", "This value already exists."), this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return;
			}
			m_okclicked = true;
			this.DialogResult = DialogResult.OK;
		}

		private void InitializeComponent() {
			this.ulblPrompt = new Infragistics.Win.Misc.UltraLabel();
			this.utxtValue = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
			this.btnOK = new Infragistics.Win.Misc.UltraButton();
			this.btnCancel = new Infragistics.Win.Misc.UltraButton();
			this.SuspendLayout();
			this.ulblPrompt.Location = new System.Drawing.Point(12, 12);
			this.ulblPrompt.Name = "ulblPrompt";
			this.ulblPrompt.Size = new System.Drawing.Size(300, 18);
			this.ulblPrompt.Text = "Enter value";
			this.utxtValue.Location = new System.Drawing.Point(12, 34);
			this.utxtValue.Name = "utxtValue";
			this.utxtValue.Size = new System.Drawing.Size(300, 21);
			this.utxtValue.TabIndex = 0;
			this.btnOK.Location = new System.Drawing.Point(156, 66);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(75, 23);
			this.btnOK.TabIndex = 1;
			this.btnOK.Text = "OK";
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(237, 66);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 2;
			this.btnCancel.Text = "Cancel";
			this.AcceptButton = this.btnOK;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(324, 100);
			this.Controls.Add(this.ulblPrompt);
			this.Controls.Add(this.utxtValue);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.btnCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmdbcpInputBox";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.ResumeLayout(false);
		}
	}
}
