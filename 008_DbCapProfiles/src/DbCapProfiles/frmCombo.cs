/*
 * Modal pick-one dialog. The caller sets Caption and ListItems, shows the form, then reads
 * Okclicked and SelectedIndex. The caption is applied on Load, and the combo is filled from
 * ListItems on Shown with the first entry preselected. OK records the combo's index and ends the
 * modal loop through DialogResult. Cancel only hides the form, leaving Okclicked false and
 * SelectedIndex as it was.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace DbCapProfiles
{
    public partial class frmCombo : System.Windows.Forms.Form
    {
        /// <summary>
        /// -1 means nothing chosen. It stays -1 after Cancel, or after OK on an empty list, unless
        /// the caller set another value.
        /// </summary>
        private int m_selectedindex = -1;
        private bool m_okclicked;
        private System.Collections.Generic.List<string> m_listitems = new System.Collections.Generic.List<string>();
        private string m_caption = "";

        public frmCombo()
        {
            InitializeComponent();
        }

        public string Caption
        {
            get { return m_caption; }
            set { m_caption = value; }
        }

        public int SelectedIndex
        {
            get { return m_selectedindex; }
            set { m_selectedindex = value; }
        }

        public System.Collections.Generic.List<string> ListItems
        {
            get { return m_listitems; }
            set { m_listitems = value; }
        }

        public bool Okclicked
        {
            get { return m_okclicked; }
            set { m_okclicked = value; }
        }
        
        private void frmCombo_Load(object sender, EventArgs e)
        {
            this.Text = m_caption;
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            m_okclicked = true;
            // With no items the index is left untouched, so OK on an empty list reports Okclicked
            // true with SelectedIndex unchanged.
            if (ucbList.Items.Count > 0)
            {
                m_selectedindex = ucbList.SelectedIndex;
            }

            // Ending the modal loop through DialogResult hides the form without disposing it, so the
            // caller can still read SelectedIndex and Okclicked (and, under Mono, the owner is
            // enabled again, which Hide() does not do).
            this.DialogResult = DialogResult.OK;
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Hide();
        }

        private void frmCombo_Shown(object sender, EventArgs e)
        {
            TrySetFocus(ucbList);

            // ListItems is read only here, so the caller must set it before showing the form.
            foreach(string s in m_listitems)
            {
                ucbList.Items.Add(s);
            }

            if (ucbList.Items.Count > 0)
            {
                ucbList.SelectedIndex = 0;
            }
        }

        private void TrySetFocus(System.Windows.Forms.Control ctl)
        {
            // Any exception from changing the active control is swallowed, so a focus failure does
            // not stop the dialog from opening.
            try
            {
                this.ActiveControl = ctl;
            }
            catch
            {
            }
        }
    }
}
