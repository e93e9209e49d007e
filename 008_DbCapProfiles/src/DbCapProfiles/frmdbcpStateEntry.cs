/*
 * Modal dialog that takes a state number and two descriptions, one for documents to be checked and
 * one for documents on hold. The caller sets the allowed range, the Reserved map and any starting
 * values through the properties before showing it, and the Shown handler copies those into the
 * text boxes. OK runs ValidateData and, only when it passes, copies the boxes back into the
 * properties and closes with DialogResult.OK. Cancel just hides the form.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Text;
using System.Windows.Forms;

namespace DbCapProfiles
{
    public partial class frmdbcpStateEntry : Form
    {
        #region Private Members
        /// <summary>
        /// Maps state numbers to whether they are taken. StateAlreadyExists treats a number with no
        /// entry as taken, so only numbers present with false can be chosen.
        /// </summary>
        Dictionary<int, bool> m_reserved = new Dictionary<int, bool>();
        /// <summary>
        /// Inclusive bounds for the state number, 100 to 199 unless the caller changes them.
        /// </summary>
        int m_minimumstate = 100;
        int m_maximumstate = 199;
        int m_statevalue;
        string m_tbcdescription = "";
        string m_onholddescription = "";
        /// <summary>
        /// Applied to the window title in the Shown handler, so a Caption set before showing
        /// replaces the default.
        /// </summary>
        string m_caption = COA.Globalization.MessageFactory.GetString("DbCapProfiles_Profile_AddDbcState", "Add State");
        /// <summary>
        /// Lets callers tell OK from Cancel after the dialog closes; only btnOK_Click sets it.
        /// </summary>
        bool m_okclicked;
        #endregion
        #region Public Methods
        public string Caption
        {
            get { return m_caption; }
            set { m_caption = value; }
        }
        public int StateValue
        {
            get { return m_statevalue; }
            set { m_statevalue = value; }
        }
        public string TbcDescription
        {
            get { return m_tbcdescription; }
            set { m_tbcdescription = value; }
        }
        public string OnHoldDescription
        {
            get { return m_onholddescription; }
            set { m_onholddescription = value; }
        }
        public int MinimumState
        {
            get { return m_minimumstate; }
            set { m_minimumstate = value; }
        }
        public int MaximumState
        {
            get { return m_maximumstate; }
            set { m_maximumstate = value; }
        }
        public Dictionary<int, bool> Reserved
        {
            get { return m_reserved; }
            set { m_reserved = value; }
        }
        public bool OKClicked
        {
            get { return m_okclicked; }
            set { m_okclicked = value; }
        }
        #endregion
        #region Public Methods
        public frmdbcpStateEntry()
        {
            InitializeComponent();
            // Runs after InitializeComponent so the controls already exist when the form is handed
            // to UIFactory.
            COA.Globalization.UIFactory.Instance.AddForm(this);
        }

        /// <summary>
        /// Closes only when every check passes. Values go to the public properties and OKClicked is
        /// set before the modal loop ends, so the caller reads them after the dialog goes away.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            if (!ValidateData(true))
            {
                return;
            }
            //save to the variables
            int nstate;

            if (Int32.TryParse(utxtstate.Text, out nstate))
            {
                m_statevalue = nstate;
            }
            m_tbcdescription = utxttbc.Text;
            m_onholddescription = utxtonhold.Text;
            m_okclicked = true;
            // Ending the modal loop through DialogResult keeps the form alive so the caller can
            // still read StateValue and the descriptions (and, under Mono, enables the owner again,
            // which Hide() does not do).
            DialogResult = DialogResult.OK;
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // Hides the form without touching the properties or OKClicked, so they keep the values
            // set before showing.
            Hide();
        }

        private void utxtstate_KeyDown(object sender, KeyEventArgs e)
        {
        }

        /// <summary>
        /// Checks every field rather than stopping at the first failure, marks each bad control
        /// through errorProvider1, and focuses the first bad one in the order state, to be checked,
        /// on hold. The state box has a single error slot, so a later check's message replaces an
        /// earlier one. With range 100 to 199, text 'abc' leaves nstate at 0, which fails the range
        /// check and, unless Reserved holds 0 as false, the allocated check, whose message is the
        /// one shown.
        /// </summary>
        private bool ValidateData(bool bselectcontrol)
        {
            Control tocontrol = null;
            // Clearing first removes marks from an earlier attempt that the user has since
            // corrected.
            errorProvider1.Clear();
            int nstate;

            if (Int32.TryParse(utxtstate.Text, out nstate) == false)
            {
                errorProvider1.SetError(utxtstate, String.Format(COA.Globalization.MessageFactory.GetString("DbCapProfiles_Profile_DbcState_Invalid", "Invalid state, use a number within the range of {0} to {1}"), m_minimumstate, m_maximumstate));
                if (tocontrol == null)
                {
                    tocontrol = utxtstate;
                }
            }
            if (nstate < m_minimumstate || nstate > m_maximumstate)
            {
                errorProvider1.SetError(utxtstate, String.Format(COA.Globalization.MessageFactory.GetString("DbCapProfiles_Profile_DbcState_OutsideRange", "State is outside allowed range, use a number within the range of {0} to {1}"), m_minimumstate, m_maximumstate));
                if (tocontrol == null)
                {
                    tocontrol = utxtstate;
                }
            }
            // With Reserved holding {150: false}, 150 passes, while 151 with no entry counts as
            // allocated.
            if (StateAlreadyExists(m_reserved, nstate) == true)
            {
                errorProvider1.SetError(utxtstate, String.Format(COA.Globalization.MessageFactory.GetString("DbCapProfiles_Profile_DbcState_AllocatedAlready", "State is already allocated, use a number within the range of {0} to {1}"), m_minimumstate, m_maximumstate));
                if (tocontrol == null)
                {
                    tocontrol = utxtstate;
                }
            }
            if (String.IsNullOrEmpty(utxttbc.Text) == true)
            {
                errorProvider1.SetError(utxttbc, COA.Globalization.MessageFactory.GetString("DbCapProfiles_DbcState_TbcMissing", "Please enter state description to present documents to be checked"));
                if (tocontrol == null)
                {
                    tocontrol = utxttbc;
                }
            }
            if (String.IsNullOrEmpty(utxtonhold.Text) == true)
            {
                errorProvider1.SetError(utxtonhold, COA.Globalization.MessageFactory.GetString("DbCapProfiles_DbcState_OnHoldMissing", "Please enter state description to present documents on hold"));
                if (tocontrol == null)
                {
                    tocontrol = utxtonhold;
                }
            }

            if (tocontrol != null)
            {
                TrySetActiveControl(tocontrol);
                return false;
            }
            return true;
        }
        /// <summary>
        /// The indexer throws for a missing key and the catch falls through to true, so absent
        /// numbers count as allocated; a present key returns its stored flag.
        /// </summary>
        private bool StateAlreadyExists(Dictionary<int, bool> reserved, int nvalue)
        {
            try
            {
                return reserved[nvalue];
            }
            catch
            {
            }
            return true;
        }

        /// <summary>
        /// Focus is best effort: any exception from setting ActiveControl is ignored.
        /// </summary>
        private void TrySetActiveControl(Control ctl)
        {
            try
            {
                ActiveControl = ctl;
            }
            catch
            {
            }
        }

        #endregion
        #region Private Methods
        /// <summary>
        /// The title and fields are filled when the form is shown, not when it is built, so
        /// properties set between construction and display take effect. Focus goes to the to be
        /// checked description, not to the state number.
        /// </summary>
        private void frmdbcpStateEntry_Shown(object sender, EventArgs e)
        {
            Text = m_caption;
            DisplaySettings();
            TrySetActiveControl(utxttbc);
        }

        private void DisplaySettings()
        {
            // An unset StateValue shows as 0.
            utxtstate.Text = m_statevalue.ToString();
            utxttbc.Text = m_tbcdescription;
            utxtonhold.Text = m_onholddescription;
        }
        #endregion

    }
}
