/*
 * Edits a list of strings in a modal dialog. The caller sets Words and, optionally, Caption, shows
 * the form, and reads Words back when OKClicked is true. When the form is shown, the list view is
 * filled from Words. Add, Edit and Delete change only the list view items. Words is rebuilt from
 * those items only when OK is clicked, so Cancel leaves the caller's list as it was.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using COA.Globalization;
namespace DbCapProfiles {
	public class frmdbcpWordList : Form {
		/// <summary>
		/// Words returns and replaces this same instance, not a copy, so a list passed in by the
		/// caller is cleared and refilled in place on OK.
		/// </summary>
		private List<string> m_words = new List<string>();
		private string m_caption = "" ;
		/// <summary>
		/// Only btnOK_Click sets this to true; nothing in this form resets it to false.
		/// </summary>
		private bool m_okclicked ;

		private System.ComponentModel.IContainer components;
		private Infragistics.Win.Misc.UltraButton btnOK;
		private Infragistics.Win.Misc.UltraButton btnCancel;
		private Infragistics.Win.UltraWinListView.UltraListView lvWordList;
		private Infragistics.Win.Misc.UltraButton ubtAdd;
		private Infragistics.Win.Misc.UltraButton ubtnEdit;
		private Infragistics.Win.Misc.UltraButton ubtnDelete;
	
		public string Caption {
			get { return m_caption; }
			set { m_caption = value; }
		}
	
		public bool OKClicked {
			get { return m_okclicked; }
			set { m_okclicked = value; }
		}
	
		public List<string> Words {
			get { return m_words; }
			set { m_words = value; }
		}
	
		public frmdbcpWordList() {
			InitializeComponent();
			UIFactory.Instance.AddForm(this);
			lvWordList.ViewSettingsList.ImageSize = System.Drawing.Size.Empty;
			lvWordList.ViewSettingsList.MultiColumn = false;
		}
	
		private void btnOK_Click(object sender, EventArgs e) {
			UpdateWords();
			// Ending the modal loop through DialogResult hides the form rather than closing it, so
			// the caller can still read Words after the dialog returns (and, under Mono, the owner
			// is enabled again, which Hide() does not do).
			m_okclicked = true;
			this.DialogResult = DialogResult.OK;
		}

		private void UpdateWords() {
			// Clearing first means the list ends up matching the items exactly, in display order,
			// including deletions and edits.
			m_words.Clear();
			foreach (Infragistics.Win.UltraWinListView.UltraListViewItem lvi in lvWordList.Items) {
				m_words.Add(lvi.Value.ToString());
			}
		}
	
		private void btnCancel_Click(object sender, EventArgs e) {
			this.Hide();
		}
	
		private void frmdbcpWordList_Shown(object sender, EventArgs e) {
			LoadWords();
			SelectItem(lvWordList, 0);
			TrySetActiveControl(lvWordList);
		}
	
		private void LoadWords() {
			lvWordList.Items.Clear();
			for (int i = 0; i < m_words.Count; i++) {
				// Keys start as the positions "0", "1" and so on; NextKey continues from the
				// largest of them.
				lvWordList.Items.Add(i.ToString(), m_words[i]);
			}
		}
	
	
		/// <summary>
		/// Returns one more than the largest key that parses as an integer, or 0 when there is
		/// none. With keys 0, 1 and 2, deleting key 1 still gives 3, so a new key never repeats an
		/// existing one.
		/// </summary>
		private int NextKey(Infragistics.Win.UltraWinListView.UltraListView lv) {
			int nkey = 0;
			int nlargestkey = -1;
			for (int i = 0; i < lv.Items.Count; i++) {
				Infragistics.Win.UltraWinListView.UltraListViewItem lvi = lv.Items[i];
				if (int.TryParse(lvi.Key, out nkey)) {
					if (nkey > nlargestkey) {
						nlargestkey = nkey;
					}
				}
			}
			return nlargestkey + 1;
		}
	
		private void frmdbcpWordList_Load(object sender, EventArgs e) {
			if (!string.IsNullOrEmpty(m_caption)) {
				this.Text = m_caption;
			}
		}
	
		/// <summary>
		/// Clamps the index. Past the end selects the last item, a negative index selects the
		/// first, and an empty list selects nothing. For example, after the third of three items is
		/// deleted, index 2 selects index 1.
		/// </summary>
		private void SelectItem(Infragistics.Win.UltraWinListView.UltraListView lv, int nseldisplayidx) {
			if ((lv.Items.Count > 0)) {
				Infragistics.Win.UltraWinListView.UltraListViewItem lvi = null;
				lv.SelectedItems.Clear();
				if ((nseldisplayidx >= lv.Items.Count)) {
					lvi = lv.Items[lv.Items.Count - 1];
				} else if ((nseldisplayidx < 0)) {
					lvi = lv.Items[0];
				} else {
					lvi = lv.Items[nseldisplayidx];
				}
				lv.SelectedItems.Add(lvi);
				lvi.Activate();
			}
		}
	
		private void TrySetActiveControl(Control ctl) {
			// Any exception raised while setting focus is swallowed, so a failed focus change does
			// not stop the button handlers.
			try  {
				this.ActiveControl = ctl;
			} catch  {}
		}
	
		private void ubtAdd_Click(object sender, EventArgs e) {
			AddValue();
			TrySetActiveControl(lvWordList);
		}
	
		private void AddValue() {
			frmdbcpInputBox f = new frmdbcpInputBox();
			for (int i = 0; i < lvWordList.Items.Count; i++) {
				f.Reserved.Add(lvWordList.Items[i].Value.ToString());
			}
			f.Caption  = MessageFactory.GetString("DbCapProfiles_Discards_Add", "Add Identification to Ignore");
			f.Prompt = MessageFactory.GetString("DbCapProfiles_Discards_EnterValue", "Enter value");
			f.ShowDialog();
			if (!(f.OKClicked)) { return; }
			// The new value is appended with a fresh key and then selected.
			lvWordList.Items.Add(NextKey(lvWordList).ToString(), f.Value);
			SelectItem(lvWordList, lvWordList.Items.Count - 1);
		}
	
		private int GetSelectionIndex() {
			if ((this.lvWordList.SelectedItems.Count > 0)) {
				return this.lvWordList.SelectedItems[0].Index;
			}
			return -1;
		}
	
		private void ubtnDelete_Click(object sender, EventArgs e) {
			DeleteValue();
			TrySetActiveControl(lvWordList);
		}
	
		private void DeleteValue() {
			int nidx = GetSelectionIndex();
			// With nothing selected, Delete and Edit do nothing.
			if (nidx < 0) { return; }
			lvWordList.Items.RemoveAt(nidx);
			// The same index now holds the item that followed the removed one, or SelectItem falls
			// back to the last item.
			SelectItem(lvWordList, nidx);
		}
	
		private void ubtnEdit_Click(object sender, EventArgs e) {
			EditValue();
			TrySetActiveControl(lvWordList);
		}
	
		private void EditValue() {
			int nidx = GetSelectionIndex();
			if (nidx < 0) { return; }
			frmdbcpInputBox f = new frmdbcpInputBox();
			for (int i = 0; i < lvWordList.Items.Count; i++) {
				// Unlike Add, the value being edited is left out of Reserved.
				if (i != nidx) {
					f.Reserved.Add(lvWordList.Items[i].Value.ToString());
				}
			}
			f.Caption = MessageFactory.GetString("DbCapProfiles_Discards_Edit", "Edit Identification to Ignore");
			f.Prompt = MessageFactory.GetString("DbCapProfiles_Discards_EnterValue", "Enter value");
			f.Value = lvWordList.Items[nidx].Value.ToString();
			f.ShowDialog();
			if (!(f.OKClicked)) { return; }
			// Only the value changes; the item keeps its key and position.
			lvWordList.Items[nidx].Value = f.Value;
			SelectItem(lvWordList, nidx);
		}
	
		private void lvWordList_ItemDoubleClick(object sender, Infragistics.Win.UltraWinListView.ItemDoubleClickEventArgs e) {
			EditValue();
		}

		protected override void Dispose(bool disposing) {
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// btnOK has no DialogResult of its own, so Enter (AcceptButton) runs btnOK_Click, which
		/// sets it. btnCancel carries Cancel, so Escape also ends the dialog.
		/// </summary>
		private void InitializeComponent() {
			this.btnOK = new Infragistics.Win.Misc.UltraButton();
			this.btnCancel = new Infragistics.Win.Misc.UltraButton();
			this.lvWordList = new Infragistics.Win.UltraWinListView.UltraListView();
			this.ubtAdd = new Infragistics.Win.Misc.UltraButton();
			this.ubtnEdit = new Infragistics.Win.Misc.UltraButton();
			this.ubtnDelete = new Infragistics.Win.Misc.UltraButton();
			((System.ComponentModel.ISupportInitialize)(this.lvWordList)).BeginInit();
			this.SuspendLayout();
			// 
			// btnOK
			// 
			this.btnOK.Location = new System.Drawing.Point(137, 295);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(75, 23);
			this.btnOK.TabIndex = 4;
			this.btnOK.Text = "OK";
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(218, 295);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 5;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// lvWordList
			// 
			this.lvWordList.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.False;
			this.lvWordList.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Single;
			this.lvWordList.Location = new System.Drawing.Point(12, 12);
			this.lvWordList.Name = "lvWordList";
			this.lvWordList.Size = new System.Drawing.Size(200, 270);
			this.lvWordList.TabIndex = 0;
			this.lvWordList.Text = "ultraListView1";
			this.lvWordList.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.List;
			this.lvWordList.ItemDoubleClick += new Infragistics.Win.UltraWinListView.ItemDoubleClickEventHandler(this.lvWordList_ItemDoubleClick);
			// 
			// ubtAdd
			// 
			this.ubtAdd.Location = new System.Drawing.Point(218, 12);
			this.ubtAdd.Name = "ubtAdd";
			this.ubtAdd.Size = new System.Drawing.Size(75, 23);
			this.ubtAdd.TabIndex = 1;
			this.ubtAdd.Text = "Add";
			this.ubtAdd.Click += new System.EventHandler(this.ubtAdd_Click);
			// 
			// ubtnEdit
			// 
			this.ubtnEdit.Location = new System.Drawing.Point(218, 41);
			this.ubtnEdit.Name = "ubtnEdit";
			this.ubtnEdit.Size = new System.Drawing.Size(75, 23);
			this.ubtnEdit.TabIndex = 2;
			this.ubtnEdit.Text = "Edit";
			this.ubtnEdit.Click += new System.EventHandler(this.ubtnEdit_Click);
			// 
			// ubtnDelete
			// 
			this.ubtnDelete.Location = new System.Drawing.Point(218, 70);
			this.ubtnDelete.Name = "ubtnDelete";
			this.ubtnDelete.Size = new System.Drawing.Size(75, 23);
			this.ubtnDelete.TabIndex = 3;
			this.ubtnDelete.Text = "Delete";
			this.ubtnDelete.Click += new System.EventHandler(this.ubtnDelete_Click);
			// 
			// frmdbcpWordList
			// 
			this.AcceptButton = this.btnOK;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(301, 330);
			this.Controls.Add(this.ubtnDelete);
			this.Controls.Add(this.ubtnEdit);
			this.Controls.Add(this.ubtAdd);
			this.Controls.Add(this.lvWordList);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnOK);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmdbcpWordList";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "List";
			this.Load += new System.EventHandler(this.frmdbcpWordList_Load);
			this.Shown += new System.EventHandler(this.frmdbcpWordList_Shown);
			((System.ComponentModel.ISupportInitialize)(this.lvWordList)).EndInit();
			this.ResumeLayout(false);
		}
	
	}
}
