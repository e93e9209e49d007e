/*
 * Lets the user re-order a list of strings in a modal dialog. The caller sets Values, and
 * optionally Caption, before showing the form. When the form is shown, it fills the list view with
 * one item per string, keyed by that string's original position. The up and down buttons move the
 * selected item by one place. OK turns the final order into Indexes, while Cancel leaves Indexes
 * and OKClicked untouched.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinListView;
using COA.Globalization;

// 
// Allows re-ordering a list of string values
// It sets a validated list of indexes that relate to the drawn strings
// 

namespace DbCapProfiles
{
    public partial class frmdbcpReorder : Form
    {
        /// <summary>
        /// Supplied by the caller and only read here; the new order is reported through m_indexes,
        /// never by changing this list.
        /// </summary>
        List<string> m_values = new List<string>();
        /// <summary>
        /// Rebuilt only on OK: one original position per displayed row, e.g. values A,B,C with C
        /// moved to the top give 2,0,1.
        /// </summary>
        List<int> m_indexes = new List<int>();
        string m_caption = "";

        /// <summary>
        /// Stays false on Cancel or when the window is closed; the public setter lets a caller
        /// reset it before showing the form again.
        /// </summary>
        bool m_okclicked = false;

        public frmdbcpReorder()
        {
            InitializeComponent();
            UIFactory.Instance.AddForm(this);

            ulvDisplayText.ViewSettingsList.ImageSize = Size.Empty;
            ulvDisplayText.ViewSettingsList.MultiColumn = false;
        }

        public string Caption
        {
            get
            {
                return m_caption;
            }
            set
            {
                m_caption = value;
            }
        }
        public List<int> Indexes
        {
            get
            {
                return m_indexes;
            }
        }
        public List<string> Values
        {
            get
            {
                return m_values;
            }
            set
            {
                m_values = value;
            }
        }
        public bool OKClicked
        {
            get
            {
                return m_okclicked;
            }
            set
            {
                m_okclicked = value;
            }
        }
        private void btnOK_Click(object sender, System.EventArgs e)
        {
            // The flag is set before the modal loop ends so the caller can tell OK from Cancel or
            // closing; DialogResult rather than Hide() also enables the owner again under Mono.
            m_okclicked = true;
            SaveIndexRefs();
            DialogResult = DialogResult.OK;
        }
        private void SaveIndexRefs()
        {
            int nres = 0;
            m_indexes.Clear();
            // Each key is the original position written by DisplayStrings; a key that does not
            // parse as an integer is stored as -1 so the count still matches the rows.
            for (int n = 0; n <= ulvDisplayText.Items.Count - 1; n++)
            {
                if (!int.TryParse(ulvDisplayText.Items[n].Key.ToString(), out nres))
                {
                    nres = -1;
                }
                m_indexes.Add(nres);
            }
        }

        /// <summary>
        /// The designer gives this button DialogResult.Cancel, which ends a modal loop; Indexes
        /// keeps whatever it held before.
        /// </summary>
        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            Hide();
        }

        private void frmdbcpReorder_Shown(object sender, System.EventArgs e)
        {
            // With nothing to show the form closes at once, so Indexes is never filled.
            if (m_values.Count == 0)
            {
                MessageBox.Show("No string values have been applied.");
                Close();
                return;
            }
            DisplayStrings();
            // Starting with the first row selected lets the up and down buttons work without a
            // click in the list.
            SelectItem(ulvDisplayText, 0);
            TrySetActiveControl(ulvDisplayText);
        }

        void DisplayStrings()
        {
            ulvDisplayText.Items.Clear();
            for (int n = 0; n < m_values.Count; n++)
            {
                //Values
                ulvDisplayText.Items.Add(n.ToString(), m_values[n]);
            }
        }

        private void frmdbcpReorder_Load(object sender, System.EventArgs e)
        {
            // Load runs before the form appears, so Caption must be set before the form is shown.
            if (! string.IsNullOrEmpty(m_caption))
            {
                Text = m_caption;
            }
        }

        int GetSelectionIndex()
        {
            // The list allows single selection only, so the first selected item is the only one.
            if (ulvDisplayText.SelectedItems.Count > 0)
            {
                return ulvDisplayText.SelectedItems[0].Index;
            }
            return -1;
        }

        private void ubtnWordUp_Click(object sender, System.EventArgs e)
        {
            MoveUp();
            TrySetActiveControl(ulvDisplayText);
        }

        private void ubtnWordDown_Click(object sender, System.EventArgs e)
        {
            MoveDown();
            TrySetActiveControl(ulvDisplayText);
        }

        void MoveDown()
        {
            int nidx = GetSelectionIndex();
            // No selection, or the last row: nothing moves, e.g. with 3 rows an index of 2 returns
            // here.
            if (nidx < 0 || nidx >= ulvDisplayText.Items.Count - 1)
            {
                return;
            }
            UltraListViewItem uitem = ulvDisplayText.Items[nidx];
            ulvDisplayText.Items.RemoveAt(nidx);
            ulvDisplayText.Items.Insert(nidx + 1, uitem);
            // Re-selecting the moved row lets repeated clicks keep moving the same item.
            SelectItem(ulvDisplayText, nidx + 1);
        }

        void MoveUp()
        {
            int nidx = GetSelectionIndex();
            // No selection, or already the first row.
            if (nidx <= 0)
            {
                return;
            }
            UltraListViewItem uitem = ulvDisplayText.Items[nidx];
            ulvDisplayText.Items.RemoveAt(nidx);
            ulvDisplayText.Items.Insert(nidx - 1, uitem);
            SelectItem(ulvDisplayText, nidx - 1);
        }

        void SelectItem(UltraListView lv, int nseldisplayidx)
        {
            if (lv.Items.Count > 0)
            {
                UltraListViewItem litmWanted = null;
                lv.SelectedItems.Clear();

                //Select row
                if (nseldisplayidx >= lv.Items.Count)
                {
                    litmWanted = lv.Items[lv.Items.Count - 1];
                }
                else if (nseldisplayidx < 0)
                {
                    litmWanted = lv.Items[0];
                }
                else
                {
                    litmWanted = lv.Items[nseldisplayidx];
                }
                lv.SelectedItems.Add(litmWanted);
                litmWanted.Activate();
            }
        }

        void TrySetActiveControl(Control ctl)
        {
            try
            {
                // Any exception from moving focus is ignored so the calling handler still
                // completes.
                ActiveControl = ctl;
            }
            catch
            {
            }
        }
    }
}
