/*
 * A modal dialog that edits one LineHeader handed to the constructor, setting its name, display
 * name, data type, read-only and hidden flags, validation level and match pattern. The caller
 * assigns the display/value list pairs and the Reserved headers before showing it, because the
 * Shown handler fills the combos from those lists and copies the header's values into the
 * controls. On OK, ValidateProperties writes the control values back into the header and keeps the
 * dialog open unless the name checks pass. After the dialog ends, the caller reads OKClicked and
 * LineHeader.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Collections.Generic;

using ZALBEREN.Globalization;

using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.Misc;

using DbCapCommon;


namespace DbCapProfiles
{
	public class frmdbcpLineHeaderEntry : System.Windows.Forms.Form
	{
		/// <summary>
		/// Set to true only in btnOK_Click after validation succeeds. Cancel leaves it untouched.
		/// </summary>
		private bool m_okclicked;
		/// <summary>
		/// The header being edited. Validation writes into it field by field, so a rejected OK can
		/// still have changed the data type, flags or validation level.
		/// </summary>
		private DbCapCommon.LineHeader m_lineheader;

		/// <summary>
		/// Display texts for the data type combo. CommonProps lookups pair them with m_datatypes to
		/// turn the chosen text into the stored integer and back.
		/// </summary>
		private System.Collections.Generic.List<string> m_datatypesdisplay;		
		private System.Collections.Generic.List<int> m_datatypes;

		/// <summary>
		/// Display texts for the data format error combo, paired with m_lineheader_validation in
		/// the same way.
		/// </summary>
		private System.Collections.Generic.List<string> m_lineheader_validationdisplay;		
		private System.Collections.Generic.List<int> m_lineheader_validation;

		/// <summary>
		/// Starts as an empty list so FieldReserved finds no clash when the caller never assigns
		/// Reserved.
		/// </summary>
		private System.Collections.Generic.List<DbCapCommon.LineHeader> m_reserved = new List<LineHeader>();

		/// <summary>
		///  The interface caption
		/// </summary>
		private string m_caption = "Add";

		/// <summary>
		/// Read in the Shown handler to show or hide the pattern group. Defaults to visible.
		/// </summary>
		private bool m_ocrlicensed = true;

#region Windows Controls
		private System.ComponentModel.IContainer components;
		private Infragistics.Win.Misc.UltraButton btnOK;
		private Infragistics.Win.Misc.UltraButton btnCancel;
		private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtName;
		private Infragistics.Win.Misc.UltraLabel ulblName;
		private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtDisplayName;
		private Infragistics.Win.Misc.UltraLabel ulblDisplayName;
		private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbDataType;
		private Infragistics.Win.Misc.UltraLabel ulblDataType;
		private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbDataFormatError;
		private Infragistics.Win.Misc.UltraLabel ulblDataFormatError;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor uchkHidden;
		private Infragistics.Win.Misc.UltraGroupBox ugpPattern;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor uchkPatternOverride;
		private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtPattern;
		private Infragistics.Win.Misc.UltraLabel ulblPattern;
		private ErrorProvider errorProvider1;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor uchkReadOnly;
#endregion

		/// <summary>
		///  Is OCR Enabled
		/// </summary>
		public bool OCRLicensed
		{
			get { return m_ocrlicensed; }
			set { m_ocrlicensed = value; }
		}

		/// <summary>
		///  List of Data Types for display in combo box
		/// </summary>
		public System.Collections.Generic.List<string> DataTypesDisplay
		{
			get { return m_datatypesdisplay; }
			set { m_datatypesdisplay = value; }
		}

		/// <summary>
		///  List of Data Types for the combo box value
		/// </summary>
		public System.Collections.Generic.List<int> DataTypes
		{
			get { return m_datatypes; }
			set { m_datatypes = value; }
		}

		/// <summary>
		///  Field Validation for display in combo box
		/// </summary>
		public System.Collections.Generic.List<string> LineHeader_ValidationDisplay
		{
			get { return m_lineheader_validationdisplay; }
			set { m_lineheader_validationdisplay = value; }
		}

		/// <summary>
		///  Field Validation Values for combo box value
		/// </summary>
		public System.Collections.Generic.List<int> LineHeader_Validation
		{
			get { return m_lineheader_validation; }
			set { m_lineheader_validation = value; }
		}

		/// <summary>
		///  Line headers whose names are already in use
		/// </summary>
		public System.Collections.Generic.List<DbCapCommon.LineHeader> Reserved
		{
			get { return m_reserved; }
			set { m_reserved = value; }
		}

		public DbCapCommon.LineHeader LineHeader
		{
			get { return m_lineheader; }
			set { m_lineheader = value; }
		}

		/// <summary>
		///  The interface caption
		/// </summary>
		public string Caption
		{
			get { return m_caption; }
			set { m_caption = value; }
		}

		/// <summary>
		///  OKAY clicked flag
		/// </summary>
		public bool OKClicked
		{
			get { return m_okclicked; }
			set { m_okclicked = value; }
		}


		/// <summary>
		/// Only stores the header. The lookup lists are not needed until the form is shown.
		/// </summary>
		public frmdbcpLineHeaderEntry(DbCapCommon.LineHeader objlineheader)
		{
            InitializeComponent();

			UIFactory.Instance.AddForm(this);

			m_lineheader = objlineheader;
			ulblDataFormatError.Text = "Data Format Error";

		}

		private void btnOK_Click(object sender, System.EventArgs e)
		{
			// On failure the dialog stays open with the error icons set and OKClicked still false.
			if ( this.ValidateProperties() == false)
				return;

			// Ending the modal loop through DialogResult hides the form without closing it, so it
			// stays alive and the caller can read OKClicked and LineHeader after it returns (and,
			// under Mono, the owner is enabled again, which Hide() does not do).
			m_okclicked = true;
			this.DialogResult = DialogResult.OK;
		}

		/// <summary>
		///  Validate the user selecting one of the display strings
		/// </summary>
		private bool ValidateDataType()
		{
			// Accepts only text present in the display list. On failure the focus moves to the
			// combo and DataType keeps its previous value.
			if (!CommonProps.ValidatePropertyInList ( ucbDataType.Text, m_datatypes, m_datatypesdisplay) )
			{
				TrySetActiveControl(ucbDataType);
				errorProvider1.SetError( ucbDataType, MessageFactory.GetString("DbCapProfiles_PropError_DataTypeIllegal", "Illegal data type specified") );
				return false;
			}

			int iout = 0;
			CommonProps.PropertyListItemValueFromDisplay (ucbDataType.Text, m_datatypes, m_datatypesdisplay, out iout);

			m_lineheader.DataType = iout;

			return true;
		}

		/// <summary>
		/// Makes the pattern controls editable only when the selected data type maps to value 1.
		/// For any other value the pattern box is read-only and the label, override check and group
		/// are disabled. If the text is not in the list, the current state is left as it is.
		/// </summary>
		private void SetPatternControlsEnabled()
		{
			int iout = 0;
			if (!CommonProps.ValidatePropertyInList ( ucbDataType.Text, m_datatypes, m_datatypesdisplay) )
				return;

			CommonProps.PropertyListItemValueFromDisplay (ucbDataType.Text, m_datatypes, m_datatypesdisplay, out iout);

			bool bvalue = !(iout == 1);
			bool benabled = (iout == 1);

			utxtPattern.ReadOnly = bvalue;
			ulblPattern.Enabled = benabled;
			uchkPatternOverride.Enabled = benabled;
			ugpPattern.Enabled = benabled;
		}

		private bool ValidateFormatError()
		{
			// Same display-to-value check as the data type, but the result goes into
			// InternalValidationLevel.
			if ( !CommonProps.ValidatePropertyInList ( ucbDataFormatError.Text, m_lineheader_validation, m_lineheader_validationdisplay) )
			{
				TrySetActiveControl(ucbDataFormatError);
				errorProvider1.SetError( ucbDataFormatError, "Illegal data error format specified" );
				return false;
			}

			int iout = 0;
			CommonProps.PropertyListItemValueFromDisplay (ucbDataFormatError.Text, m_lineheader_validation, m_lineheader_validationdisplay, out iout);

			m_lineheader.InternalValidationLevel = iout;

			return true;
		}

		/// <summary>
		///  Validates and sets the Name and Display Name Fields
		/// </summary>
		private bool FieldValid()
		{
			// Every name check runs without stopping. ErrorProvider keeps one message per control,
			// so the last failing check's text is the one shown. For example, a name that is both
			// reserved and a database keyword shows the keyword message.
			bool berror = false;

			if ( string.IsNullOrEmpty ( utxtName.Text) )
			{
				errorProvider1.SetError (utxtName, MessageFactory.GetString("DbCapProfiles_PropError_NameMissing", "Name has not been specified, you must provide a valid name.") );
				berror = true;
			}

			// Comparison is case-insensitive, so "Total" clashes with a reserved "TOTAL".
			if (this.FieldReserved( utxtName.Text) == true )
			{
				errorProvider1.SetError(this.utxtName, MessageFactory.GetString("DbCapProfiles_PropError_NameReserved", "Name is already used, please modify.") );
				berror = true;
			}

			if ( Globals.IsDBaseKeyword ( utxtName.Text ) )
			{
				errorProvider1.SetError (utxtName, MessageFactory.GetString("DbCapProfiles_PropError_NameDBaseReserved", "Name is a reserved database keyword.") );
				berror = true;
			}

			if ( Globals.IsDBCaptureKeyword ( utxtName.Text ) )
			{
				errorProvider1.SetError (utxtName, MessageFactory.GetString("DbCapProfiles_PropError_NameSystemReserved", "Name is a reserved system keyword.") );
				berror = true;
			}

			if (!Globals.SQLNameSequenceIsValid( utxtName.Text) )
			{
				errorProvider1.SetError (utxtName, MessageFactory.GetString("DbCapProfiles_PropError_NameIllegal", "Illegal name, you must provide a valid name.") );
				berror = true;
			}

			if (berror)
				return false;

			// Name and DisplayName are written only when every check passes. The display name
			// itself is not checked and may be empty.
			m_lineheader.Name = utxtName.Text;
			m_lineheader.DisplayName = utxtDisplayName.Text;
		
			errorProvider1.SetError ( this.utxtName, "");

			return true;
		}

		private bool ValidateProperties()
		{
			System.Windows.Forms.Control ctlinvalid = null;

			// Clears an earlier name error first, so a corrected name stops showing its old
			// message.
			this.errorProvider1.SetError( this.utxtName, "" );

			if ( !this.FieldValid() )
			{
				if (ctlinvalid == null)
					ctlinvalid = this.utxtName;
			}
			// The data type is stored before the pattern step below, because that step tests the
			// value just written.
			ValidateDataType();

			// Check states are stored as 1 for checked and 0 for unchecked.
			if ( this.uchkReadOnly.Checked )
				m_lineheader.ReadOnlyData = 1;
			else
				m_lineheader.ReadOnlyData = 0;

			if ( this.uchkHidden.Checked)
				m_lineheader.Hidden = 1;
			else
				m_lineheader.Hidden = 0;

			ValidateFormatError();

			// The pattern and override flag are copied only for data type 1. For other types the
			// header keeps whatever pattern it already had.
			if (m_lineheader.DataType == 1)
			{
				m_lineheader.Pattern = utxtPattern.Text;
				if ( this.uchkPatternOverride.Checked )
					m_lineheader.PatternAllowOverride = 1;
				else
					m_lineheader.PatternAllowOverride = 0;
			}

			// Only a failed name check sets ctlinvalid, so focus returns to the name box before
			// the OK is rejected.
			if (ctlinvalid != null)
			{
				this.TrySetActiveControl ( ctlinvalid);
				return false;
			}

			return true;
		}

		/// <summary>
		///  Set the active control, on failure ignore the error
		/// </summary>
		void TrySetActiveControl(Control ctl)
		{
			// Any exception from changing the active control is swallowed, so a focus failure does
			// not stop the error from being reported.
			try 
			{
				this.ActiveControl = ctl;
			}
			catch{}
		}

		/// <summary>
		///  Ensure that the name specified by the user is not already in use
		/// </summary>
		private bool FieldReserved(string strinput)
		{
			foreach (LineHeader objlineheader in m_reserved)
			{
				if ( objlineheader.Name.ToUpper() == strinput.ToUpper() )
					return true;
			}
			return false;
		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			// The designer also gives this button DialogResult.Cancel and makes it the form's
			// CancelButton, so Esc ends the dialog the same way and OKClicked stays false.
			this.Hide();
		}

		private void utxtPattern_ValueChanged(object sender, System.EventArgs e)
		{
		}

		private void uchkPatternOverride_CheckedChanged(object sender, System.EventArgs e)
		{
		}

	
		/// <summary>
		///  Set the Data Type combo box's text
		/// </summary>
		private void DisplayDataType()
		{
			// If the header's DataType has no display text, the combo falls back to the text for
			// value 1.
			string strdatatype = CommonProps.PropertyListItemDisplayFromValue ( m_lineheader.DataType, m_datatypes, m_datatypesdisplay );
			if ( string.IsNullOrEmpty (strdatatype ) == true)
			{
				strdatatype = CommonProps.PropertyListItemDisplayFromValue (1, m_datatypes, m_datatypesdisplay);
			}

			foreach (string strdisplayvalue in m_datatypesdisplay)
			{
				// Items are appended rather than replaced, so this runs once per showing, from the
				// Shown handler.
				ucbDataType.Items.Add(strdisplayvalue);
			}
			ucbDataType.Text = strdatatype;
		}

		/// <summary>
		///  Set the Data Format Error combo box's text
		/// </summary>
		private void DisplayFieldValidation()
		{
			// Falls back to the first display entry, so the validation display list must not be
			// empty.
			string strfieldvalidation = CommonProps.PropertyListItemDisplayFromValue ( m_lineheader.InternalValidationLevel, m_lineheader_validation, m_lineheader_validationdisplay );
			if ( string.IsNullOrEmpty (strfieldvalidation )== true)
			{
				strfieldvalidation = m_lineheader_validationdisplay[0];
			}

			foreach (string strdisplayvalue in m_lineheader_validationdisplay)
			{
				ucbDataFormatError.Items.Add(strdisplayvalue);
			}
			ucbDataFormatError.Text = strfieldvalidation;
		}

		private void ucbDataType_ValueChanged(object sender, System.EventArgs e)
		{
			// Keeps the pattern controls in step with every data type change, including the one
			// made while loading.
			SetPatternControlsEnabled();
		}

		private void frmdbcpLineHeaderEntry_Shown(object sender, System.EventArgs e)
		{
			// Runs before the layout code below, because that code branches on ugpPattern.Visible.
			OCRControlsVisible ( m_ocrlicensed  );
			this.utxtName.Text = this.m_lineheader.Name;
			this.utxtDisplayName.Text = this.m_lineheader.DisplayName;
			this.DisplayDataType();
			
			if ( this.m_lineheader.ReadOnlyData  == 1)
				this.uchkReadOnly.Checked = true;
			else
				this.uchkReadOnly.Checked = false;

			this.DisplayFieldValidation();

			if ( m_lineheader.Hidden == 1)
				this.uchkHidden.Checked = true;
			else
				this.uchkHidden.Checked = false;

			if (this.m_lineheader.PatternAllowOverride == 1)
				this.uchkPatternOverride.Checked = true;
			else
				this.uchkPatternOverride.Checked = false;


			this.utxtPattern.Text = this.m_lineheader.Pattern;

			// Shift the buttons up if the pattern is not visible
			if (!ugpPattern.Visible)
			{
				// With the designer sizes, the combo is at top 94 with height 21, so the buttons
				// go to 94+21+20=135 and the form height becomes 135+23+40=198.
				btnOK.Top = ucbDataFormatError.Top + ucbDataFormatError.Height + 20;
				btnCancel.Top = btnOK.Top;
				this.Height = btnOK.Top + btnOK.Height + 40;
			}
			else
			{
				// With the group at top 131 and height 63, the buttons go to 214 and the form
				// height becomes 277.
				btnOK.Top = ugpPattern.Top + ugpPattern.Height + 20;
				btnCancel.Top = btnOK.Top;
				this.Height = btnOK.Top + btnOK.Height + 40;
			}

			// Called last so the enabled state reflects the data type loaded above.
			SetPatternControlsEnabled();
		}

		private void OCRControlsVisible (bool benabled)
		{
			// Only hides the pattern controls. ValidateProperties still copies utxtPattern into
			// the header for data type 1.
			ugpPattern.Visible = benabled;
			utxtPattern.Visible = benabled;
			ulblPattern.Visible = benabled;
			uchkPatternOverride.Visible = benabled;
		}

		#region Windows Form Designer generated code
        protected override void Dispose(bool disposing)
        {
            // Components such as errorProvider1 are owned by the container and are disposed along
            // with it.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }


        /// <summary>
        /// AcceptButton is btnOK, so Enter runs the same validation as clicking OK. The error
        /// provider is set never to blink.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            this.btnOK = new Infragistics.Win.Misc.UltraButton();
            this.btnCancel = new Infragistics.Win.Misc.UltraButton();
            this.utxtName = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ulblName = new Infragistics.Win.Misc.UltraLabel();
            this.utxtDisplayName = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ulblDisplayName = new Infragistics.Win.Misc.UltraLabel();
            this.ucbDataType = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ulblDataType = new Infragistics.Win.Misc.UltraLabel();
            this.ucbDataFormatError = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ulblDataFormatError = new Infragistics.Win.Misc.UltraLabel();
            this.uchkHidden = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.ugpPattern = new Infragistics.Win.Misc.UltraGroupBox();
            this.ulblPattern = new Infragistics.Win.Misc.UltraLabel();
            this.uchkPatternOverride = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.utxtPattern = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.errorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
            this.uchkReadOnly = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            ((System.ComponentModel.ISupportInitialize)(this.utxtName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxtDisplayName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDataType)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDataFormatError)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugpPattern)).BeginInit();
            this.ugpPattern.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.utxtPattern)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
            this.SuspendLayout();
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(389, 211);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 19;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(470, 211);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 20;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // utxtName
            // 
            this.utxtName.Location = new System.Drawing.Point(183, 11);
            this.utxtName.Name = "utxtName";
            this.utxtName.Size = new System.Drawing.Size(353, 21);
            this.utxtName.TabIndex = 1;
            // 
            // ulblName
            // 
            appearance1.TextVAlignAsString = "Middle";
            this.ulblName.Appearance = appearance1;
            this.ulblName.Location = new System.Drawing.Point(15, 11);
            this.ulblName.Name = "ulblName";
            this.ulblName.Size = new System.Drawing.Size(162, 23);
            this.ulblName.TabIndex = 2;
            this.ulblName.Text = "Name";
            // 
            // utxtDisplayName
            // 
            this.utxtDisplayName.Location = new System.Drawing.Point(183, 38);
            this.utxtDisplayName.Name = "utxtDisplayName";
            this.utxtDisplayName.Size = new System.Drawing.Size(353, 21);
            this.utxtDisplayName.TabIndex = 3;
            // 
            // ulblDisplayName
            // 
            appearance2.TextVAlignAsString = "Middle";
            this.ulblDisplayName.Appearance = appearance2;
            this.ulblDisplayName.Location = new System.Drawing.Point(15, 38);
            this.ulblDisplayName.Name = "ulblDisplayName";
            this.ulblDisplayName.Size = new System.Drawing.Size(162, 23);
            this.ulblDisplayName.TabIndex = 4;
            this.ulblDisplayName.Text = "Display Name";
            // 
            // ucbDataType
            // 
            this.ucbDataType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
            this.ucbDataType.Location = new System.Drawing.Point(183, 65);
            this.ucbDataType.Name = "ucbDataType";
            this.ucbDataType.Size = new System.Drawing.Size(234, 21);
            this.ucbDataType.TabIndex = 5;
            this.ucbDataType.ValueChanged += new System.EventHandler(this.ucbDataType_ValueChanged);
            // 
            // ulblDataType
            // 
            appearance3.TextVAlignAsString = "Middle";
            this.ulblDataType.Appearance = appearance3;
            this.ulblDataType.Location = new System.Drawing.Point(15, 65);
            this.ulblDataType.Name = "ulblDataType";
            this.ulblDataType.Size = new System.Drawing.Size(162, 23);
            this.ulblDataType.TabIndex = 6;
            this.ulblDataType.Text = "Data Type";
            // 
            // ucbDataFormatError
            // 
            this.ucbDataFormatError.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
            this.ucbDataFormatError.Location = new System.Drawing.Point(183, 94);
            this.ucbDataFormatError.Name = "ucbDataFormatError";
            this.ucbDataFormatError.Size = new System.Drawing.Size(234, 21);
            this.ucbDataFormatError.TabIndex = 10;
            // 
            // ulblDataFormatError
            // 
            appearance4.TextVAlignAsString = "Middle";
            this.ulblDataFormatError.Appearance = appearance4;
            this.ulblDataFormatError.Location = new System.Drawing.Point(15, 93);
            this.ulblDataFormatError.Name = "ulblDataFormatError";
            this.ulblDataFormatError.Size = new System.Drawing.Size(162, 23);
            this.ulblDataFormatError.TabIndex = 11;
            this.ulblDataFormatError.Text = "Data Format Error";
            // 
            // uchkHidden
            // 
            this.uchkHidden.Location = new System.Drawing.Point(444, 70);
            this.uchkHidden.Name = "uchkHidden";
            this.uchkHidden.Size = new System.Drawing.Size(101, 20);
            this.uchkHidden.TabIndex = 14;
            this.uchkHidden.Text = "Hidden";
            // 
            // ugpPattern
            // 
            this.ugpPattern.Controls.Add(this.ulblPattern);
            this.ugpPattern.Controls.Add(this.uchkPatternOverride);
            this.ugpPattern.Controls.Add(this.utxtPattern);
            this.ugpPattern.Location = new System.Drawing.Point(12, 131);
            this.ugpPattern.Name = "ugpPattern";
            this.ugpPattern.Size = new System.Drawing.Size(533, 63);
            this.ugpPattern.TabIndex = 22;
            this.ugpPattern.Text = "Pattern Matching";
            // 
            // ulblPattern
            // 
            appearance5.TextVAlignAsString = "Middle";
            this.ulblPattern.Appearance = appearance5;
            this.ulblPattern.Location = new System.Drawing.Point(15, 28);
            this.ulblPattern.Name = "ulblPattern";
            this.ulblPattern.Size = new System.Drawing.Size(100, 23);
            this.ulblPattern.TabIndex = 17;
            this.ulblPattern.Text = "Pattern";
            // 
            // uchkPatternOverride
            // 
            this.uchkPatternOverride.Location = new System.Drawing.Point(423, 28);
            this.uchkPatternOverride.Name = "uchkPatternOverride";
            this.uchkPatternOverride.Size = new System.Drawing.Size(92, 20);
            this.uchkPatternOverride.TabIndex = 18;
            this.uchkPatternOverride.Text = "Override";
            this.uchkPatternOverride.CheckedChanged += new System.EventHandler(this.uchkPatternOverride_CheckedChanged);
            // 
            // utxtPattern
            // 
            this.utxtPattern.Location = new System.Drawing.Point(171, 28);
            this.utxtPattern.Name = "utxtPattern";
            this.utxtPattern.Size = new System.Drawing.Size(206, 21);
            this.utxtPattern.TabIndex = 16;
            this.utxtPattern.ValueChanged += new System.EventHandler(this.utxtPattern_ValueChanged);
            // 
            // errorProvider1
            // 
            this.errorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
            this.errorProvider1.ContainerControl = this;
            // 
            // uchkReadOnly
            // 
            this.uchkReadOnly.Location = new System.Drawing.Point(444, 95);
            this.uchkReadOnly.Name = "uchkReadOnly";
            this.uchkReadOnly.Size = new System.Drawing.Size(101, 20);
            this.uchkReadOnly.TabIndex = 15;
            this.uchkReadOnly.Text = "Read only";
            // 
            // frmdbcpLineHeaderEntry
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(557, 244);
            this.Controls.Add(this.uchkReadOnly);
            this.Controls.Add(this.ugpPattern);
            this.Controls.Add(this.uchkHidden);
            this.Controls.Add(this.ulblDataFormatError);
            this.Controls.Add(this.ucbDataFormatError);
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
            this.Name = "frmdbcpLineHeaderEntry";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Add";
            this.Shown += new System.EventHandler(this.frmdbcpLineHeaderEntry_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.utxtName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxtDisplayName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDataType)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDataFormatError)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugpPattern)).EndInit();
            this.ugpPattern.ResumeLayout(false);
            this.ugpPattern.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.utxtPattern)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
		#endregion
	}
}
