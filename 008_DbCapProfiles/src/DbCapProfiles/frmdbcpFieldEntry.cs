/*
 * Edits one DbCapCommon.Field in a modal dialog: its name, display name, data type, data location,
 * format error level, hidden flag, pattern and candidate. The caller passes the field to the
 * constructor, then uses the properties to supply value and display lists, the profile's other
 * fields, the display texts for location and candidate, and the candidate list. The Shown handler
 * fills the controls from that state. A change of data type or data location re-runs
 * SetPatternControlsEnabled. On OK, ValidateProperties runs each validator, and each one writes
 * the values it accepts into the field and marks rejected controls with the ErrorProvider.
 * OKClicked and DialogResult are set only when the name, location and candidate checks all pass.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinGrid;
using COA.Globalization;
using System.Collections.Generic;


namespace DbCapProfiles
{
    /// <summary>
    /// All configuring properties must be set before the form is shown, because
    /// frmdbcpFieldEntry_Shown reads the lists and display texts once and never reloads them. After
    /// the modal loop ends, the caller reads Field and OKClicked.
    /// </summary>
    public class frmdbcpFieldEntry : System.Windows.Forms.Form
    {
        /// <summary>
        /// Holds errorProvider1, so disposing this container also disposes the error provider.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private Infragistics.Win.Misc.UltraButton btnOK;
        private Infragistics.Win.Misc.UltraButton btnCancel;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtName;
        private Infragistics.Win.Misc.UltraLabel ulblName;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtDisplayName;

        // member variables
        private bool m_okclicked = false;
        
        /// <summary>
        /// The field being edited. It is the caller's object, not a copy, and the validators write
        /// into it directly.
        /// </summary>
        private DbCapCommon.Field m_field;
        /// <summary>
        /// Each list pair, such as m_datatypesdisplay with m_datatypes, is passed together to
        /// CommonProps to convert between the text shown in a combo and the numeric value stored on
        /// the field.
        /// </summary>
        List<string> m_datatypesdisplay;
        List<int> m_datatypes;
        List<string> m_datalocationsdisplay;
        List<int> m_datalocations;
        List<string> m_field_validationdisplay;
        List<int> m_field_validation;
        string m_caption = "Add";
        bool m_editmode = false;
        /// <summary>
        /// The profile's other fields. They are checked for case-insensitive name clashes and for
        /// an existing user or eform data location.
        /// </summary>
        List<DbCapCommon.Field> m_reserved = new List<DbCapCommon.Field>();
        /// <summary>
        /// Text placed in ucbDataLocation when the form is shown. It is not derived from
        /// m_field.DataLocation.
        /// </summary>
        string m_dspdatalocation = "";
        string m_dspcandidate = "";
        List<string> m_candidateslist = new List<string>();
        /// <summary>
        /// When false, the candidate and pattern controls are hidden and the dialog is shortened in
        /// frmdbcpFieldEntry_Shown.
        /// </summary>
        bool m_ocrlicensed = true;
        private Infragistics.Win.Misc.UltraLabel ulblDisplayName;
        private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbDataType;
        private Infragistics.Win.Misc.UltraLabel ulblDataType;
        private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbDataLocation;
        private Infragistics.Win.Misc.UltraLabel ulblDataLocation;
        private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbDataFormatError;
        private Infragistics.Win.Misc.UltraLabel ulblDataFormatError;
        private Infragistics.Win.UltraWinEditors.UltraCheckEditor uchkHidden;
        private Infragistics.Win.Misc.UltraGroupBox ugpPattern;
        private Infragistics.Win.UltraWinEditors.UltraCheckEditor uchkPatternOverride;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtPattern;
        private Infragistics.Win.Misc.UltraLabel ulblPattern;
        private Infragistics.Win.Misc.UltraLabel ulblCandidate;
        private System.Windows.Forms.ErrorProvider errorProvider1;
        private UltraComboEditor ucbCandidate;


        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // The components container owns errorProvider1, so it is disposed only on the explicit
            // disposing path.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            this.btnOK = new Infragistics.Win.Misc.UltraButton();
            this.btnCancel = new Infragistics.Win.Misc.UltraButton();
            this.utxtName = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ulblName = new Infragistics.Win.Misc.UltraLabel();
            this.utxtDisplayName = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ulblDisplayName = new Infragistics.Win.Misc.UltraLabel();
            this.ucbDataType = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ulblDataType = new Infragistics.Win.Misc.UltraLabel();
            this.ucbDataLocation = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ulblDataLocation = new Infragistics.Win.Misc.UltraLabel();
            this.ucbDataFormatError = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ulblDataFormatError = new Infragistics.Win.Misc.UltraLabel();
            this.uchkHidden = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.ugpPattern = new Infragistics.Win.Misc.UltraGroupBox();
            this.ulblPattern = new Infragistics.Win.Misc.UltraLabel();
            this.uchkPatternOverride = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.utxtPattern = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ulblCandidate = new Infragistics.Win.Misc.UltraLabel();
            this.errorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
            this.ucbCandidate = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            ((System.ComponentModel.ISupportInitialize)(this.utxtName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxtDisplayName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDataType)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDataLocation)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDataFormatError)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugpPattern)).BeginInit();
            this.ugpPattern.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.utxtPattern)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbCandidate)).BeginInit();
            this.SuspendLayout();
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(389, 263);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 19;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(470, 263);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 20;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // utxtName
            // 
            this.utxtName.Location = new System.Drawing.Point(184, 11);
            this.utxtName.Name = "utxtName";
            this.utxtName.Size = new System.Drawing.Size(350, 21);
            this.utxtName.TabIndex = 1;
            // 
            // ulblName
            // 
            appearance1.TextVAlignAsString = "Middle";
            this.ulblName.Appearance = appearance1;
            this.ulblName.Location = new System.Drawing.Point(15, 11);
            this.ulblName.Name = "ulblName";
            this.ulblName.Size = new System.Drawing.Size(163, 23);
            this.ulblName.TabIndex = 2;
            this.ulblName.Text = "Name";
            // 
            // utxtDisplayName
            // 
            this.utxtDisplayName.Location = new System.Drawing.Point(184, 38);
            this.utxtDisplayName.Name = "utxtDisplayName";
            this.utxtDisplayName.Size = new System.Drawing.Size(350, 21);
            this.utxtDisplayName.TabIndex = 3;
            // 
            // ulblDisplayName
            // 
            appearance2.TextVAlignAsString = "Middle";
            this.ulblDisplayName.Appearance = appearance2;
            this.ulblDisplayName.Location = new System.Drawing.Point(15, 38);
            this.ulblDisplayName.Name = "ulblDisplayName";
            this.ulblDisplayName.Size = new System.Drawing.Size(163, 23);
            this.ulblDisplayName.TabIndex = 4;
            this.ulblDisplayName.Text = "Display Name";
            // 
            // ucbDataType
            // 
            this.ucbDataType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
            this.ucbDataType.Location = new System.Drawing.Point(184, 65);
            this.ucbDataType.Name = "ucbDataType";
            this.ucbDataType.Size = new System.Drawing.Size(237, 21);
            this.ucbDataType.TabIndex = 5;
            this.ucbDataType.ValueChanged += new System.EventHandler(this.ucbDataType_ValueChanged);
            // 
            // ulblDataType
            // 
            appearance3.TextVAlignAsString = "Middle";
            this.ulblDataType.Appearance = appearance3;
            this.ulblDataType.Location = new System.Drawing.Point(15, 65);
            this.ulblDataType.Name = "ulblDataType";
            this.ulblDataType.Size = new System.Drawing.Size(163, 23);
            this.ulblDataType.TabIndex = 6;
            this.ulblDataType.Text = "Data Type";
            // 
            // ucbDataLocation
            // 
            this.ucbDataLocation.Location = new System.Drawing.Point(184, 92);
            this.ucbDataLocation.Name = "ucbDataLocation";
            this.ucbDataLocation.Size = new System.Drawing.Size(237, 21);
            this.ucbDataLocation.TabIndex = 7;
            this.ucbDataLocation.ValueChanged += new System.EventHandler(this.ucbDataLocation_ValueChanged);
            // 
            // ulblDataLocation
            // 
            appearance4.TextVAlignAsString = "Middle";
            this.ulblDataLocation.Appearance = appearance4;
            this.ulblDataLocation.Location = new System.Drawing.Point(15, 92);
            this.ulblDataLocation.Name = "ulblDataLocation";
            this.ulblDataLocation.Size = new System.Drawing.Size(163, 23);
            this.ulblDataLocation.TabIndex = 8;
            this.ulblDataLocation.Text = "Data Location";
            // 
            // ucbDataFormatError
            // 
            this.ucbDataFormatError.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
            this.ucbDataFormatError.Location = new System.Drawing.Point(184, 119);
            this.ucbDataFormatError.Name = "ucbDataFormatError";
            this.ucbDataFormatError.Size = new System.Drawing.Size(237, 21);
            this.ucbDataFormatError.TabIndex = 10;
            // 
            // ulblDataFormatError
            // 
            appearance5.TextVAlignAsString = "Middle";
            this.ulblDataFormatError.Appearance = appearance5;
            this.ulblDataFormatError.Location = new System.Drawing.Point(15, 119);
            this.ulblDataFormatError.Name = "ulblDataFormatError";
            this.ulblDataFormatError.Size = new System.Drawing.Size(163, 23);
            this.ulblDataFormatError.TabIndex = 11;
            this.ulblDataFormatError.Text = "Data Format Error";
            // 
            // uchkHidden
            // 
            this.uchkHidden.Location = new System.Drawing.Point(447, 147);
            this.uchkHidden.Name = "uchkHidden";
            this.uchkHidden.Size = new System.Drawing.Size(98, 20);
            this.uchkHidden.TabIndex = 9;
            this.uchkHidden.Text = "Hidden";
            // 
            // ugpPattern
            // 
            this.ugpPattern.Controls.Add(this.ulblPattern);
            this.ugpPattern.Controls.Add(this.uchkPatternOverride);
            this.ugpPattern.Controls.Add(this.utxtPattern);
            this.ugpPattern.Location = new System.Drawing.Point(12, 191);
            this.ugpPattern.Name = "ugpPattern";
            this.ugpPattern.Size = new System.Drawing.Size(533, 63);
            this.ugpPattern.TabIndex = 22;
            this.ugpPattern.Text = "Pattern Matching";
            // 
            // ulblPattern
            // 
            appearance6.TextVAlignAsString = "Middle";
            this.ulblPattern.Appearance = appearance6;
            this.ulblPattern.Location = new System.Drawing.Point(15, 28);
            this.ulblPattern.Name = "ulblPattern";
            this.ulblPattern.Size = new System.Drawing.Size(100, 23);
            this.ulblPattern.TabIndex = 15;
            this.ulblPattern.Text = "Pattern";
            // 
            // uchkPatternOverride
            // 
            this.uchkPatternOverride.Location = new System.Drawing.Point(424, 28);
            this.uchkPatternOverride.Name = "uchkPatternOverride";
            this.uchkPatternOverride.Size = new System.Drawing.Size(92, 20);
            this.uchkPatternOverride.TabIndex = 16;
            this.uchkPatternOverride.Text = "Override";
            this.uchkPatternOverride.CheckedChanged += new System.EventHandler(this.uchkPatternOverride_CheckedChanged);
            // 
            // utxtPattern
            // 
            this.utxtPattern.Location = new System.Drawing.Point(172, 28);
            this.utxtPattern.Name = "utxtPattern";
            this.utxtPattern.Size = new System.Drawing.Size(206, 21);
            this.utxtPattern.TabIndex = 14;
            this.utxtPattern.ValueChanged += new System.EventHandler(this.utxtPattern_ValueChanged);
            // 
            // ulblCandidate
            // 
            appearance7.TextVAlignAsString = "Middle";
            this.ulblCandidate.Appearance = appearance7;
            this.ulblCandidate.Location = new System.Drawing.Point(15, 146);
            this.ulblCandidate.Name = "ulblCandidate";
            this.ulblCandidate.Size = new System.Drawing.Size(163, 23);
            this.ulblCandidate.TabIndex = 13;
            this.ulblCandidate.Text = "Candidate";
            // 
            // errorProvider1
            // 
            this.errorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
            this.errorProvider1.ContainerControl = this;
            // 
            // ucbCandidate
            // 
            this.ucbCandidate.Location = new System.Drawing.Point(184, 146);
            this.ucbCandidate.Name = "ucbCandidate";
            this.ucbCandidate.Size = new System.Drawing.Size(237, 21);
            this.ucbCandidate.TabIndex = 12;
            // 
            // frmdbcpFieldEntry
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(557, 295);
            this.Controls.Add(this.ucbCandidate);
            this.Controls.Add(this.ulblCandidate);
            this.Controls.Add(this.ugpPattern);
            this.Controls.Add(this.uchkHidden);
            this.Controls.Add(this.ulblDataFormatError);
            this.Controls.Add(this.ucbDataFormatError);
            this.Controls.Add(this.ulblDataLocation);
            this.Controls.Add(this.ucbDataLocation);
            this.Controls.Add(this.ulblDataType);
            this.Controls.Add(this.ucbDataType);
            this.Controls.Add(this.ulblDisplayName);
            this.Controls.Add(this.utxtDisplayName);
            this.Controls.Add(this.ulblName);
            this.Controls.Add(this.utxtName);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmdbcpFieldEntry";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Add";
            this.Load += new System.EventHandler(this.frmdbcpFieldEntry_Load);
            this.Shown += new System.EventHandler(this.frmdbcpFieldEntry_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.utxtName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxtDisplayName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDataType)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDataLocation)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDataFormatError)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugpPattern)).EndInit();
            this.ugpPattern.ResumeLayout(false);
            this.ugpPattern.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.utxtPattern)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbCandidate)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        #region Public Methods
        /// <summary>
        /// When true, the Shown handler runs ValidateProperties at once, so problems in an existing
        /// field are marked as soon as the dialog opens.
        /// </summary>
        public bool EditMode
        {
            get { return m_editmode; }
            set { m_editmode = value; }
        }

        public string DspDataLocation
        {
            get { return m_dspdatalocation; }
            set { m_dspdatalocation = value; }
        }

        public string DspCandidate
        {
            get { return m_dspcandidate; }
            set { m_dspcandidate = value; }
        }

        public bool OCRLicensed
        {
            get { return m_ocrlicensed; }
            set { m_ocrlicensed = value; }
        }

        /// <summary>
        /// Write-only. An empty list keeps ucbCandidate disabled and skips candidate validation.
        /// </summary>
        public List<string> Candidateslist
        {
            set { m_candidateslist = value; }
        }

        public List<string> DataTypesDisplay
        {
            get { return m_datatypesdisplay; }
            set { m_datatypesdisplay = value; }
        }

        public List<int> DataTypes
        {
            get { return m_datatypes; }
            set { m_datatypes = value; }
        }

        public List<string> DataLocationsDisplay
        {
            get { return m_datalocationsdisplay; }
            set { m_datalocationsdisplay = value; }
        }

        public List<int> DataLocations
        {
            get { return m_datalocations; }
            set { m_datalocations = value; }
        }

        public List<string> Field_ValidationDisplay
        {
            get { return m_field_validationdisplay; }
            set { m_field_validationdisplay = value; }
        }

        public List<int> Field_Validation
        {
            get { return m_field_validation; }
            set { m_field_validation = value; }
        }

        public List<DbCapCommon.Field> Reserved
        {
            get { return m_reserved; }
            set { m_reserved = value; }
        }


        public DbCapCommon.Field Field
        {
            get { return m_field; }
            set { m_field = value; }
        }

        public string Caption
        {
            get { return m_caption; }
            set { m_caption = value; }
        }

        /// <summary>
        /// Stays false after Cancel or closing the window, and becomes true only after a successful
        /// OK.
        /// </summary>
        public bool OKClicked
        {
            get { return m_okclicked; }
            set { m_okclicked = value; }
        }
        #endregion
        
        #region Constructors
        /// <summary>
        /// The field is only stored here. The controls are filled later, in the Shown handler,
        /// after the caller has had a chance to set the lists.
        /// </summary>
        public frmdbcpFieldEntry( DbCapCommon.Field objfield )
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
            COA.Globalization.UIFactory.Instance.AddForm(this);
            m_field = objfield;

            this.ulblDataFormatError.Text = "Data Format Error";
        }
        #endregion

        #region Event handlers, Controls

        /// <summary>
        /// On success the modal loop ends through DialogResult, which hides the form without
        /// closing it (and, under Mono, enables the owner again, which Hide() does not do), so the
        /// caller can read Field and OKClicked afterwards. The m_field object is changed in place,
        /// including by failed attempts.
        /// </summary>
        private void btnOK_Click(object sender, System.EventArgs e)
        {            
            // On failure the ErrorProvider marks stay visible and focus has already moved to the
            // first failing control, so the dialog stays open.
            if (!ValidateProperties())
            {
                return;
            }
            m_okclicked = true;
            this.DialogResult = DialogResult.OK;
        }

        private bool ValidateDataLocation()
        {
            //Did the user type a location?
            int iloc = 0;
            bool isError = false;
            // ucbDataLocation is not set to DropDownList, unlike the data type and format error
            // combos, so its text may be typed and must be mapped back to a value here.
            if (!CommonProps.DataLocationValueFromDisplay(ucbDataLocation.Text, m_datalocations, m_datalocationsdisplay, out iloc))
            {
                this.errorProvider1.SetError(ucbDataLocation , COA.Globalization.MessageFactory.GetString("DbCapProfiles_PropError_DataLocationIllegal", "Illegal data source specified"));
                isError = true;
            }            
            //not if we already read a user value
            if ((iloc == (int)DataLocation.location_user) || (iloc == (int)DataLocation.location_eform))
            {
                if (FieldUserDataAlreadyExists())
                {
                    this.errorProvider1.SetError(ucbDataLocation, COA.Globalization.MessageFactory.GetString("DbCapProfiles_PropError_MultiUserData", "It is illegal to have multiple user data fields"));
                    isError = true;
                }
            }
            if (isError)
            {
                return false;                
            }
            // The location is written to the field only when both checks pass. On error,
            // m_field.DataLocation keeps its earlier value.
            this.m_field.DataLocation = iloc;
            this.errorProvider1.SetError(ucbDataLocation, "");
            return true;
            
        }

        /// <summary>
        /// Both the check and the conversion use the combo text. The stored DataType therefore
        /// follows whatever item is displayed, and the existing value is replaced only on success.
        /// </summary>
        private bool ValidateDataType()
        {
            if (!CommonProps.ValidatePropertyInList(ucbDataType.Text, m_datatypes, m_datatypesdisplay))
            {
                TrySetActiveControl(ucbDataType);
                this.errorProvider1.SetError(ucbDataType, COA.Globalization.MessageFactory.GetString("DbCapProfiles_PropError_DataTypeIllegal", "Illegal data type specified"));
                return false;
            }
            //Write to local
            int ival = 0;
            CommonProps.PropertyListItemValueFromDisplay(ucbDataType.Text, m_datatypes, m_datatypesdisplay, out ival);
            m_field.DataType = ival;            
            this.errorProvider1.SetError(ucbDataType, "");
            return true;
        }

        /// <summary>
        /// Keeps the pattern and candidate editors in step with the current data type and location.
        /// It runs on each ValueChanged of either combo and once from the Shown handler.
        /// </summary>
        private void SetPatternControlsEnabled()
        {
            int idatatype = 0;
            int idatalocation = 0;
            
            if (!CommonProps.PropertyListItemValueFromDisplay(this.ucbDataType.Text, m_datatypes, m_datatypesdisplay, out idatatype))
            {
                // If the data type text has no matching value, nothing is changed and every
                // control keeps its current enabled state.
                return;
            }
            if (!CommonProps.DataLocationValueFromDisplay(this.ucbDataLocation.Text, m_datalocations, m_datalocationsdisplay, out idatalocation))
            {
                // An unknown location disables the pattern editors and the candidate combo. It
                // does not touch ucbCandidate.ReadOnly or ulblCandidate, which keep their last
                // state.
                this.utxtPattern.ReadOnly = true;
                this.ulblPattern.Enabled = false;
                this.uchkPatternOverride.Enabled = false;
                this.ucbCandidate.Enabled = false;
                return;
            }
            //Performed when datatype or data entry changes
            if ((idatalocation == -11) ||
                (idatalocation == -10) ||
                (idatalocation == -1) ||
                (idatalocation == 0) ||
                (idatalocation > 0)
                )
            {
                // Within that set, only data type 1 makes the pattern editable. For example, type
                // 1 at location 0 enables the pattern, while type 2 at location 0 leaves it
                // read-only.
                if (idatatype != 1)
                {
                    this.utxtPattern.ReadOnly = true;
                    this.ulblPattern.Enabled = false;
                    this.uchkPatternOverride.Enabled = false;
                }
                else
                {
                    this.utxtPattern.ReadOnly = false;
                    this.ulblPattern.Enabled = true;
                    this.uchkPatternOverride.Enabled = true;
                }
            }
            else
            {
                this.utxtPattern.ReadOnly = true;
                this.ulblPattern.Enabled = false;
                this.uchkPatternOverride.Enabled = false;
            }

            // conditional candidate selection
            bool isEnabled = false;
            // The candidate combo is enabled when there is at least one candidate and the location
            // is in the same set. It does not depend on the data type.
            if (this.m_candidateslist.Count > 0)
            {
                isEnabled = ((idatalocation == -11) ||
                (idatalocation == -10) ||
                (idatalocation == -1) ||
                (idatalocation == 0) ||
                (idatalocation > 0)
                );                
            }
            // ValidateProperties checks this Enabled flag to decide whether to run
            // ValidateCandidate, so this line also controls whether Candidate gets written.
            ucbCandidate.Enabled = isEnabled;
            ucbCandidate.ReadOnly = !isEnabled;
            ulblCandidate.Enabled = isEnabled;
            
        }

        private bool ValidateFormatError()
        {
            // Works like ValidateDataType, but the value is stored in InternalValidateLevel.
            if (!CommonProps.ValidatePropertyInList(ucbDataFormatError.Text, m_field_validation, m_field_validationdisplay))
            {
                TrySetActiveControl(ucbDataFormatError);
                this.errorProvider1.SetError(ucbDataFormatError, "Illegal data error format specified");
                return false;
            }
            int ival = 0;
            CommonProps.PropertyListItemValueFromDisplay(ucbDataFormatError.Text, m_field_validation, m_field_validationdisplay, out ival);
            m_field.InternalValidateLevel = ival;
            this.errorProvider1.SetError(ucbDataFormatError, "");
            return true;
        }


        /// <summary>
        /// All five name checks run, even after one has failed. SetError replaces the text for a
        /// control, so the message left on utxtName comes from the last check that failed. For
        /// example, an empty name that also fails SQLNameSequenceIsValid shows the illegal name
        /// message.
        /// </summary>
        private bool FieldValid()
        {
            bool isError = false;
            if (string.IsNullOrEmpty(utxtName.Text))
            {
                this.errorProvider1.SetError(utxtName, COA.Globalization.MessageFactory.GetString("DbCapProfiles_PropError_NameMissing", "Name has not been specified, you must provide a valid name."));
                isError = true;
            }
            // The comparison ignores case, so "total" clashes with a reserved field called
            // "TOTAL".
            if (FieldReserved(utxtName.Text))
            {
                this.errorProvider1.SetError(utxtName, COA.Globalization.MessageFactory.GetString("DbCapProfiles_PropError_NameReserved", "Name is already used, please modify."));
                isError = true;
            }
            if (DbCapCommon.Globals.IsDBaseKeyword(utxtName.Text))
            {
                this.errorProvider1.SetError(utxtName, COA.Globalization.MessageFactory.GetString("DbCapProfiles_PropError_NameDBaseReserved", "Name is a reserved database keyword."));
                isError = true;
            }
            if (DbCapCommon.Globals.IsDBCaptureKeyword(utxtName.Text))
            {
                this.errorProvider1.SetError(utxtName, COA.Globalization.MessageFactory.GetString("DbCapProfiles_PropError_NameSystemReserved", "Name is a reserved system keyword."));
                isError = true;
            }
            if (!DbCapCommon.Globals.SQLNameSequenceIsValid(utxtName.Text))
            {
                this.errorProvider1.SetError(utxtName, COA.Globalization.MessageFactory.GetString("DbCapProfiles_PropError_NameIllegal", "Illegal name, you must provide a valid name."));
                isError = true;
            }
            // errors
            if (isError)
            {
                return false;
            }
            //local values
            m_field.Name = utxtName.Text;
            this.m_field.DisplayName = this.utxtDisplayName.Text;
            this.errorProvider1.SetError(utxtName, "");
            return true;
        }

        /// <summary>
        /// Runs every validator, not only up to the first failure, so each bad control gets its
        /// error mark. firstblankcontrol remembers only the first failure among name, location and
        /// candidate, in that order, and focus moves there.
        /// </summary>
        private bool ValidateProperties()
        {
            //stop on the first missing control field
            Control firstblankcontrol = null;

            //Name
            this.errorProvider1.SetError(utxtName , "");
            this.errorProvider1.SetError(ucbDataLocation, "");
            this.errorProvider1.SetError(ucbCandidate, "");
            if (!(FieldValid()))
            {
                if (firstblankcontrol == null)
                {
                    firstblankcontrol = this.utxtName;
                }
            }
            // The return value is not used here. On failure the method marks the control and moves
            // focus to it itself.
            ValidateDataType();
            if (!(ValidateDataLocation()))
            {
                if (firstblankcontrol == null)
                {
                    firstblankcontrol = this.ucbDataLocation;
                }
            }
            if (uchkHidden.Checked)
            {
                m_field.Hidden = 1;
            }
            else
            {
                m_field.Hidden = 0;
            }           
            ValidateFormatError();
            // This reads m_field.DataType as ValidateDataType has just left it. The pattern and
            // override flag are therefore saved only for data type 1, and other types keep their
            // previous pattern values.
            if (m_field.DataType == 1)
            {
                m_field.Pattern = utxtPattern.Text;
                if (uchkPatternOverride.Checked)
                {
                    m_field.PatternAllowOverride = 1;
                }
                else
                {
                    m_field.PatternAllowOverride = 0;
                }
            }
            // Depends on SetPatternControlsEnabled having set Enabled for the current location and
            // candidate count.
            if (ucbCandidate.Enabled)
            {
                if (!(ValidateCandidate()))
                {
                    if (firstblankcontrol == null)
                    {
                        firstblankcontrol = this.ucbCandidate;
                    }
                }
            }

            // any errors?
            if (!(firstblankcontrol == null))
            {
                TrySetActiveControl(firstblankcontrol);
                return false;
            }
            return true;
        }


        private bool ValidateCandidate()
        {

            //Error condition?
            bool isError = false;
            // Index 0 is the "-- Not enabled --" entry added by DisplayCandidates. Choosing it
            // clears Candidate, choosing a real entry stores its text, and index -1 means the text
            // matches no item, which is an error.
            if (m_candidateslist.Count > 0)
            {
                if (this.ucbCandidate.SelectedIndex > 0)
                {
                    this.m_field.Candidate = ucbCandidate.Text;
                }
                else if (this.ucbCandidate.SelectedIndex < 0)
                {
                    this.errorProvider1.SetError(ucbCandidate, COA.Globalization.MessageFactory.GetString("DbCapProfiles_PropError_InvalidCandidate", "Invalid candidate reference, please select from list."));
                    isError = true;
                }
                else
                {
                    this.m_field.Candidate = "";
                }
                
            }

            if (isError)
            {
                return false;
            }
            this.errorProvider1.SetError(ucbCandidate, "");
            return true;
        }


        /// <summary>
        /// Setting ActiveControl can throw, for example when the control cannot take focus. Any
        /// exception is discarded so that the validator still returns its result.
        /// </summary>
        private void TrySetActiveControl(Control ctl)
        {
            try
            {
                this.ActiveControl = ctl;
            }
            catch { }
        }

        private bool FieldReserved(string strinput)
        {
            foreach (DbCapCommon.Field fld in this.m_reserved)
            {
                // Both names are uppercased before the comparison, which makes the check ignore
                // case.
                if (fld.Name.ToUpper() == strinput.ToUpper())
                {
                    return true;
                }
            }
            return false;

        }

        private bool FieldUserDataAlreadyExists()
        {
            foreach (DbCapCommon.Field fld in this.m_reserved)
            {
                if ((fld.DataLocation == (int)DataLocation.location_user) || (fld.DataLocation == (int)DataLocation.location_eform))
                {
                    return true;
                }
            }
            return false;

        }

        /// <summary>
        /// btnCancel also has DialogResult.Cancel, so the modal loop ends either way. m_okclicked
        /// stays false, and the field keeps whatever an earlier failed OK press wrote into it.
        /// </summary>
        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            this.Hide();
        }

        private void utxtPattern_ValueChanged(object sender, EventArgs e)
        {
        }

        private void uchkPatternOverride_CheckedChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Controls both the pattern group and its children, and the candidate combo and its label,
        /// all together.
        /// </summary>
        private void OCRControlsVisible(bool benabled)
        {
            ucbCandidate.Visible = benabled;
            ulblCandidate.Visible = benabled;
            ugpPattern.Visible = benabled;
            utxtPattern.Visible = benabled;
            ulblPattern.Visible = benabled;
            uchkPatternOverride.Visible = benabled;
        }



        private void frmdbcpFieldEntry_Shown(object sender, EventArgs e)
        {
            // The ValueChanged handlers are detached while the combos are filled, so
            // SetPatternControlsEnabled does not run against half-filled lists. It is called once
            // at the end, and the handlers are attached again afterwards.
            this.ucbDataType.ValueChanged -= new EventHandler(ucbDataType_ValueChanged);
            this.ucbDataLocation.ValueChanged -= new EventHandler(ucbDataLocation_ValueChanged);
            OCRControlsVisible(m_ocrlicensed);
            this.utxtName.Text = m_field.Name;
            this.utxtDisplayName.Text = m_field.DisplayName;
            // The items and text for data type, location and format error must be loaded before
            // SetPatternControlsEnabled, which reads the combo texts.
            DisplayDataType();
            DisplayDataLocation();            
            DisplayFieldValidation();
            if (m_field.Hidden == 1)
            {
                this.uchkHidden.Checked = true;
            }
            else
            {
                this.uchkHidden.Checked = false;
            }
            if (m_field.PatternAllowOverride == 1)
            {
                this.uchkPatternOverride.Checked = true;
            }
            else
            {
                this.uchkPatternOverride.Checked = false;
            }
            this.utxtPattern.Text = m_field.Pattern;
            DisplayCandidates();
            SetPatternControlsEnabled();
            // Moves the buttons 20 pixels below the last visible row and shortens the form. At
            // design sizes, with both hidden: OK top = 119 + 21 + 20 = 160 and height = 160 + 23 +
            // 40 = 223. With the pattern group visible: OK top = 191 + 63 + 20 = 274 and height =
            // 337.
            if ((!this.ugpPattern.Visible) && (!this.ucbCandidate.Visible))
            {
                //Tighten up the form size
                this.btnOK.Top = this.ucbDataFormatError.Top + this.ucbDataFormatError.Height + 20;
                this.btnCancel.Top = this.btnOK.Top;
                this.Height = this.btnOK.Top + this.btnOK.Height + 40;
            }
            else if (!this.ugpPattern.Visible)
            {
                this.btnOK.Top = this.ucbCandidate.Top + this.ucbCandidate.Height + 20;
                this.btnCancel.Top = this.btnOK.Top;
                this.Height = this.btnOK.Top + this.btnOK.Height + 40;
            }
            else
            {
                this.btnOK.Top = this.ugpPattern.Top + this.ugpPattern.Height + 20;
                this.btnCancel.Top = this.btnOK.Top;
                this.Height = this.btnOK.Top + this.btnOK.Height + 40;
            }
            this.ucbDataLocation.ValueChanged += new EventHandler(ucbDataLocation_ValueChanged);
            this.ucbDataType.ValueChanged += new EventHandler(ucbDataType_ValueChanged);

            if (this.m_editmode)
            {
                ValidateProperties();
            }
           
        }

        private void DisplayDataType()
        {
            
            string strdataypedisplay;
            // Falls back to the display text for value 1 when the field's DataType has no entry in
            // the lists. New or unknown fields therefore start as data type 1.
            strdataypedisplay = CommonProps.PropertyListItemDisplayFromValue(m_field.DataType, m_datatypes, m_datatypesdisplay);    
            if (string.IsNullOrEmpty(strdataypedisplay))
            {
                //used as default
                strdataypedisplay = CommonProps.PropertyListItemDisplayFromValue(1, m_datatypes, m_datatypesdisplay);    
            }
            // Items are appended, not replaced, so calling this a second time would list each type
            // twice.
            foreach (string strdecs in m_datatypesdisplay)
            {
                ucbDataType.Items.Add(strdecs);
            }
            this.ucbDataType.Text = strdataypedisplay;

            
        }

        private void DisplayDataLocation()
        {
            foreach (string strdecs in m_datalocationsdisplay)
            {
                ucbDataLocation.Items.Add(strdecs);
            }
            // The location shown comes from DspDataLocation, not from m_field.DataLocation. The
            // caller must keep the two consistent.
            this.ucbDataLocation.Text = this.m_dspdatalocation;
          
        }

        private void DisplayFieldValidation()
        {
            string strvalidationdisplay;
            strvalidationdisplay = CommonProps.PropertyListItemDisplayFromValue(m_field.InternalValidateLevel , m_field_validation, m_field_validationdisplay);
            if (string.IsNullOrEmpty(strvalidationdisplay) )
            {
                // Falls back to the first display entry. The display list must not be empty when
                // the field's level has no match, otherwise indexing element 0 throws.
                strvalidationdisplay = m_field_validationdisplay[0];
            }

            foreach (string strdecs in m_field_validationdisplay)
            {
                ucbDataFormatError.Items.Add(strdecs);
            }
            this.ucbDataFormatError.Text = strvalidationdisplay;
            
        }

        private void DisplayCandidates()
        {
            
            // This placeholder takes index 0, so every real candidate sits one position higher in
            // the combo than in m_candidateslist.
            ucbCandidate.Items.Add(COA.Globalization.MessageFactory.GetString("DbCapProfiles_Profile_PropDisabled", "-- Not enabled --"));
	        foreach (string strreg in m_candidateslist)
	        {
		        ucbCandidate.Items.Add(strreg);
	        }
            ucbCandidate.Text = m_dspcandidate;
            
        }

        /// <summary>
        /// Compares the strings with case ignored and returns the first matching index, or -1 if
        /// nothing matches.
        /// </summary>
        private int FindFromList(string value, List<string> lstvalues)
        {
	        for (int idx=0; idx < lstvalues.Count ; idx++)
	        {            
                if (lstvalues[idx].ToUpper() == value.ToUpper())
		        {
			        return idx;
		        }
            }
	        return -1;
        }

        #endregion

        /// <summary>
        /// Reattached only at the end of the Shown handler, so it reacts to changes made by the
        /// user, not to the initial fill.
        /// </summary>
        private void ucbDataType_ValueChanged(object sender, EventArgs e)
        {
            SetPatternControlsEnabled();
        }

        /// <summary>
        /// Covers both typed text and list selection, because this combo is editable.
        /// </summary>
        private void ucbDataLocation_ValueChanged(object sender, EventArgs e)
        {
            SetPatternControlsEnabled();

        }

        private void frmdbcpFieldEntry_Load(object sender, EventArgs e)
        {
        }

    }
}
