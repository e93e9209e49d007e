/*
 * Loads a profile object into this properties dialog when the form is shown, and copies the edited
 * values back when OK is pressed. OnFormShown fills the combo boxes from parallel value and
 * display lists built by the Get...Display and Get...Values helpers, where display text at index i
 * stands for stored value at index i, and turns the profile's 0/1 integer flags into check boxes.
 * btnOK_Click reverses this: it commits pending grid edits, validates, maps each control back to a
 * stored value, and saves states and reason lists. The field grid's rows are rebuilt per field by
 * LoadGVSubPropsRows, whose fixed row indexes and m_gvtagpropkeys list must stay in step.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinEditors;
using COA.Globalization;
using Infragistics.Win.Misc;
using DbCapCommon;

namespace DbCapProfiles
{
    public partial class frmdbcpProfile : Form
    {
		#region User interface events

		/// <summary>
		/// Copies the dialog back into m_profile only after validation passes; if ValidateProfile
		/// fails, the method returns with m_profile's general settings untouched and the dialog
		/// stays open.
		/// </summary>
		private void btnOK_Click(object sender, EventArgs e)
		{
			int val;

			errorProvider1.Clear();
			// Committing the active row pushes an edit still in progress in either grid into its
			// bound DataTable, so validation and SaveDbcStates see what the user typed last.
			gvSubProps.PerformAction(UltraGridAction.CommitRow);
			gvStates.PerformAction(UltraGridAction.CommitRow);
			if(!ValidateProfile(true)) return;

			m_profile.Name = utxtName.Text;
			m_profile.DisplayName = utxtDisplayName.Text;

			// Check boxes are stored as integers, 1 for checked and 0 otherwise, the same encoding
			// that OnFormShown reads back.
			if(uchkOCREnabled.Checked) m_profile.OCREnabled = 1; else m_profile.OCREnabled = 0;
			if(uchkLineLevelEnabled.Checked) m_profile.LineLevelEnabled = 1; else m_profile.LineLevelEnabled = 0;
			if(uchkShowLineGridByDefault.Checked) m_profile.LineLevel = 1; else m_profile.LineLevel = 0;

			// Option index 0 means every page is OCRed, so it is stored as OCRAllPages = 1, and
			// index 1 as 0; OnFormShown uses the reverse mapping.
			if(uoptsOCRPages.CheckedIndex == 0) m_profile.OCRAllPages = 1; else m_profile.OCRAllPages = 0;
			if(uchkFlattenDuplex.Checked) m_profile.FlattenDuplex = 1; else m_profile.FlattenDuplex = 0;
			if(uchkOutText.Checked) m_profile.OutputPagesText = 1; else m_profile.OutputPagesText = 0;

			// The combo text is looked up in the parallel display list to get the stored level. If
			// the text matches no entry, the first value in m_profile_validation is used, so the
			// profile never keeps an unmapped level.
			if(CommonProps.PropertyListItemValueFromDisplay(ucbInternalValidation.Text,m_profile_validation,m_profile_validationdisplay,out val))
				m_profile.InternalValidateLevel = val;
			else
				m_profile.InternalValidateLevel = m_profile_validation[0];

			if(uchkDocFilterInDocument.Checked) m_profile.DocEndMarkInclusive = 1; else m_profile.DocEndMarkInclusive = 0;

		    // Same lookup and first-entry fallback as the validation level, applied to the
		    // document filter side mode.
		    if (CommonProps.PropertyListItemValueFromDisplay(ucbDocFilterSearchMode.Text, m_docfiltermodes, m_docfiltermodesdisplay, out val))
                m_profile.DocEndMarkSideMode = val;
            else
                m_profile.DocEndMarkSideMode = m_docfiltermodes[0];
            
			string strtemplatedetectvalue = "";

			// Template detection values are strings, so this uses its own lookup helper and not
			// the integer one; an unmatched text falls back to m_templatedetections[0].
			if(TemplateDetectValueFromDisplay(ucbTemplateDetect.Text,m_templatedetections,m_templatedetectionsdisplay,out strtemplatedetectvalue))
				m_profile.TemplateDetectPages = strtemplatedetectvalue;
			else
				m_profile.TemplateDetectPages = m_templatedetections[0];

			// States and the two reason lists are saved after the simple properties, and only on
			// the OK path, so Cancel leaves them as they were in m_profile.
			SaveDbcStates();
			SaveOnHoldReasons();
			SaveDeleteReasons();

			m_okclicked = true;
			// Ending the modal loop through DialogResult keeps the form and m_profile usable by the
			// caller after the dialog returns (and, under Mono, enables the owner again, which Hide()
			// does not do).
			this.DialogResult = DialogResult.OK;
		}

		/// <summary>
		/// Returns false when any script combo is in error and true otherwise. The server's script
		/// list is fetched on every call, with the wait cursor shown during the request. Each error
		/// is marked with errorProvider1, but only the first bad control found receives focus.
		/// </summary>
		private bool ValidateScripts(bool bwarning)
		{
			Control focusctl = null;
			int nfound = 0;
			List<string> scripts;

			WaitCursorEnabled(true);

			scripts = Common.GetScriptsFromServer(m_session);
			WaitCursorEnabled(false);
			
			// Validation and export scripts are required: index 0 is the "please select" prompt,
			// so leaving it selected is an error.
			if(ucbValidationScript.SelectedIndex == 0)
			{
				errorProvider1.SetError(ucbValidationScript, MessageFactory.GetString("DbCapProfiles_PropError_ValidationScriptMissing", "You must specify a validation script, please select from list."));
				if(focusctl == null) focusctl = ucbValidationScript;
			}
			else
			{
				// A chosen name must also appear in the server list, compared without regard to
				// case. Text typed in by hand or kept from a stored value that the server lacks
				// fails here.
				nfound = FindFromList(this.ucbValidationScript.Text,scripts);
				if(nfound < 0)
				{
					errorProvider1.SetError(ucbValidationScript, MessageFactory.GetString("DbCapProfiles_PropError_ScriptInvalid", "Invalid script name specified, please select from list."));
					if(focusctl == null) focusctl = ucbValidationScript;
				}
			}
			// The combo text is written to the profile whether or not it passed the checks above.
			m_profile.ValidateScript = ucbValidationScript.Text;

			if(ucbExportScript.SelectedIndex == 0)
			{
				errorProvider1.SetError(ucbExportScript, MessageFactory.GetString("DbCapProfiles_PropError_ExportScriptMissing", "You must specify an export script, please select from list."));
				if(focusctl == null) focusctl = ucbExportScript;
			}
			else
			{
				nfound = FindFromList(this.ucbExportScript.Text,scripts);
				if(nfound < 0)
				{
					errorProvider1.SetError(ucbExportScript, MessageFactory.GetString("DbCapProfiles_PropError_ScriptInvalid", "Invalid script name specified, please select from list."));
					if(focusctl == null) focusctl = ucbExportScript;
				}
			}
			m_profile.ExportScript = ucbExportScript.Text;

			// Delete, reject and on-entry scripts are optional: index 0 ("not enabled") stores an
			// empty string, and any other choice is checked against the server list like the
			// required ones.
			if(ucbDeleteScript.SelectedIndex != 0)
			{
				nfound = FindFromList(this.ucbDeleteScript.Text,scripts);
				if(nfound < 0)
				{
					errorProvider1.SetError(ucbDeleteScript, MessageFactory.GetString("DbCapProfiles_PropError_ScriptInvalid", "Invalid script name specified, please select from list."));
					if(focusctl == null) focusctl = ucbDeleteScript;
				}
				m_profile.DeleteScript = ucbDeleteScript.Text;
			}
			else
				m_profile.DeleteScript = "";

			if(ucbRejectScript.SelectedIndex != 0)
			{
				nfound = FindFromList(this.ucbRejectScript.Text,scripts);
				if(nfound < 0)
				{
					errorProvider1.SetError(ucbRejectScript, MessageFactory.GetString("DbCapProfiles_PropError_ScriptInvalid", "Invalid script name specified, please select from list."));
					if(focusctl == null) focusctl = ucbRejectScript;
				}
				m_profile.RejectScript = ucbRejectScript.Text;
			}
			else
				m_profile.RejectScript = "";

			if(ucbOnEntryScript.SelectedIndex != 0)
			{
				nfound = FindFromList(this.ucbOnEntryScript.Text,scripts);
				if(nfound < 0)
				{
					errorProvider1.SetError(ucbOnEntryScript, MessageFactory.GetString("DbCapProfiles_PropError_ScriptInvalid", "Invalid script name specified, please select from list."));
					if(focusctl == null) focusctl = ucbOnEntryScript;
				}
				m_profile.OnEntryScript = ucbOnEntryScript.Text;
			}
			else
				m_profile.OnEntryScript = "";

			if(focusctl != null)
			{
				// Errors bring the second tab into view before focusing the first bad control; the
				// message box appears only when bwarning is true, which lets the same checks run
				// silently.
				utabProperties.SelectedTab = utabProperties.Tabs[1];
				TrySetActiveControl(focusctl);
				if(bwarning) WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_Profile_GeneralDataErrors", "Data errors found in general properties section."));
				return false;
			}
			return true;
		}

		/// <summary>
		/// Hides the form without setting m_okclicked or DialogResult, and without copying any
		/// control values into m_profile.
		/// </summary>
		private void btnCancel_Click(object sender, EventArgs e)
		{
			this.Hide();
		}
		private void utxtName_ValueChanged(object sender, EventArgs e)
		{
		}
		/// <summary>
		/// The controls are filled on the Shown event, not in the constructor, so they reflect
		/// m_profile as it stands when the dialog opens.
		/// </summary>
		private void frmdbcpProfile_Shown(object sender, EventArgs e)
		{
			OnFormShown();
		}

		#endregion

		/// <summary>
		/// Builds the candidate display list with "not enabled" at index 0 followed by
		/// m_candidateslist in order, so a candidate at index i appears at display index i + 1.
		/// </summary>
		private void GetCandidatesListDisplay()
		{
			m_candidateslistdisplay = new List<string>();
			m_candidateslistdisplay.Add(MessageFactory.GetString("DbCapProfiles_Profile_PropDisabled", "-- Not enabled --"));
			m_candidateslistdisplay.AddRange(m_candidateslist);
		}

		/// <summary>
		/// Fills every control from m_profile. The order matters: the candidate display list is
		/// built before any field rows load, and the check box handlers stay detached until all
		/// values are set.
		/// </summary>
		private void OnFormShown()
		{
			this.Text = string.Format(MessageFactory.GetString("DbCapProfiles_Profile_ProfilePropsLabel", "Profile properties for {0}"), m_profile.Name);

			GetCandidatesListDisplay();
			string strscriptslabel = MessageFactory.GetString("DbCapProfiles_Scripts", "Scripts");
			if(!string.IsNullOrEmpty(m_dbformdir)) strscriptslabel += " ("+string.Format(MessageFactory.GetString("DbCapProfiles_ServerDirectory", "Server directory {0}"),m_dbformdir)+")";
			ugpScripts.Text = strscriptslabel;

			// Detaching these handlers stops the Checked assignments below from firing the change
			// handlers mid-load. The enable states they would have set are applied by hand further
			// down, and the handlers are attached again near the end.
			uchkOCREnabled.CheckedChanged -= new System.EventHandler(uchkOCREnabled_CheckedChanged);
			uchkLineLevelEnabled.CheckedChanged -= new System.EventHandler(uchkLineLevelEnabled_CheckedChanged);

			utxtName.Text = m_profile.Name;
			utxtDisplayName.Text = m_profile.DisplayName;

			if(m_profile.OCREnabled == 1) uchkOCREnabled.Checked = true; else uchkOCREnabled.Checked = false;
			if(m_profile.LineLevelEnabled == 1) uchkLineLevelEnabled.Checked = true; else uchkLineLevelEnabled.Checked = false;
			if(m_profile.LineLevel == 1) uchkShowLineGridByDefault.Checked = true; else uchkShowLineGridByDefault.Checked = false;
			if(m_profile.FlattenDuplex == 1) uchkFlattenDuplex.Checked = true; else uchkFlattenDuplex.Checked = false;
			if(m_profile.OutputPagesText == 1) uchkOutText.Checked = true; else uchkOutText.Checked = false;

			if(m_profile.OCRAllPages == 1) uoptsOCRPages.CheckedIndex = 0;
			else uoptsOCRPages.CheckedIndex = 1;
			
			if(m_profile.DocEndMarkInclusive == 1) uchkDocFilterInDocument.Checked = true; else uchkDocFilterInDocument.Checked = false;

		    DisplayDocumentFilterMode();

			DisplayDbFormScriptDataRequired(ucbValidationScript,m_profile.ValidateScript);
			DisplayDbFormScriptDataRequired(ucbExportScript,m_profile.ExportScript);
			DisplayDbFormScriptDataOptional(ucbRejectScript,m_profile.RejectScript);
			DisplayDbFormScriptDataOptional(ucbDeleteScript,m_profile.DeleteScript);
			DisplayDbFormScriptDataOptional(ucbOnEntryScript,m_profile.OnEntryScript);

			DisplayTVSubProps();
			BuildGVSubPropsColumns();
			RefreshGVSubPropsColumns();

			DisplayProfileInternalValidation();
			DisplayTemplateDetection();
			DisplayDBCStates();

			// A profile with no fields gets one added, so the field tree has a node to select
			// below.
			if(m_profile.Fields.Count == 0)
				AddField();

			//Select field
			if(tvSubProps.Nodes["TVHEADERROOT"].Nodes.Count > 0)
			{
				// The first field under TVHEADERROOT is selected and its click handling run, so
				// the property grid shows that field's rows on open.
				SetActiveNode(tvSubProps.Nodes["TVHEADERROOT"].Nodes[0]);
				NodeClick(true,null,null);
			}


			// When editing, the name is fixed and focus goes to the field tree; in add or copy mode
			// focus goes to the name box.
			if(m_operationmode != Operation_Mode.Add)
			{
				utxtName.ReadOnly = true;
				TrySetActiveControl(tvSubProps);
			}
			else
			{
				TrySetActiveControl(utxtName);
			}

			// The handlers were detached, so the OCR and line level control states are set here
			// from the loaded check boxes. Dependent boxes are cleared when their parent feature
			// is off.
			OCRControlsEnabled(uchkOCREnabled.Checked);
			if(!uchkOCREnabled.Checked) uchkOutText.Checked = false;

			LineLevelControlsEnabled(uchkLineLevelEnabled.Checked);
			if(!uchkLineLevelEnabled.Checked) uchkShowLineGridByDefault.Checked = false;

			ControlVisibilityOnLicense();

			if(gvStates.Rows.Count > 0)
				SelectGridCell(gvStates,0,0,false);

			DbcStateControlsEnabled();

			DisplayOnHoldReasons();
			OnHoldReasonButtonsEnabled();

			DisplayDeleteReasons();
			DeleteReasonButtonsEnabled();

			// The on-hold list is marked as the current reason list on open.
			m_selectedreasonslist = ReasonListSelected.ONHOLD_REASONS;

			uchkOCREnabled.CheckedChanged += new System.EventHandler(uchkOCREnabled_CheckedChanged);
			uchkLineLevelEnabled.CheckedChanged += new System.EventHandler(uchkLineLevelEnabled_CheckedChanged);

			// Runs validation with false, where btnOK_Click passes true, so problems in the loaded
			// profile are marked without needing the OK button.
			ValidateProfile(false);
		}

		/// <summary>
		/// Fills a required script combo: the prompt goes at index 0, then m_dbformscriptnames in
		/// order. A stored name found at list index i selects combo index i + 1. An empty value
		/// selects the prompt. An unknown name is placed as free text so ValidateScripts can flag
		/// it. Example: names ["A","B"] and value "b" give nfound 1 and SelectedIndex 2.
		/// </summary>
		private void DisplayDbFormScriptDataRequired(UltraComboEditor ucbscript,string value)
		{
			ucbscript.Items.Add(MessageFactory.GetString("DbCapProfiles_Profile_PropSelectPrompt", "-- Please select --"));
			foreach(string strscript in m_dbformscriptnames)
				ucbscript.Items.Add(strscript);
			int nfound = FindFromList(value,m_dbformscriptnames);
			if(nfound >= 0)
				ucbscript.SelectedIndex = nfound + 1;
			else if(string.IsNullOrEmpty(value))
				ucbscript.SelectedIndex = 0;
			else
				ucbscript.Text = value;
		}

		/// <summary>
		/// Same mapping as the required version; only the index 0 text differs, and ValidateScripts
		/// treats that entry as "no script" instead of as an error.
		/// </summary>
		private void DisplayDbFormScriptDataOptional(UltraComboEditor ucbscript,string value)
		{
			ucbscript.Items.Add(MessageFactory.GetString("DbCapProfiles_Profile_PropDisabled", "-- Not enabled --"));
			foreach(string strscript in m_dbformscriptnames)
				ucbscript.Items.Add(strscript);
			int nfound = FindFromList(value,m_dbformscriptnames);
			if(nfound >= 0)
				ucbscript.SelectedIndex = nfound + 1;
			else if(string.IsNullOrEmpty(value))
				ucbscript.SelectedIndex = 0;
			else
				ucbscript.Text = value;
		}

		/// <summary>
		/// Returns the index of the first entry equal to value, ignoring case through ToUpper, or
		/// -1 when none matches. value must not be null whenever the list has entries, since
		/// ToUpper is called on it for each comparison.
		/// </summary>
		private int FindFromList(string value,List<string> lstvalues)
		{
			for(int i=0;i < lstvalues.Count; i++)
			{
				if(lstvalues[i].ToUpper() == value.ToUpper()) return i;
			}
			return -1;
		}

		/// <summary>
		/// Refills the table already bound to gvStates, so the grid's columns must have been built
		/// first. The values go in the same order as the columns added by BuildGVStatesColumns:
		/// state, to-be-checked text, on-hold text.
		/// </summary>
		private void DisplayDBCStates()
		{
			DataTable dt = (DataTable)gvStates.DataSource;

			dt.Rows.Clear();

			foreach(dbcState dbcstate in m_profile.DbcStates)
				dt.Rows.Add(new object[] {dbcstate.State,dbcstate.TbcDisplayMessage,dbcstate.OnHoldDisplayMessage});

		}

		/// <summary>
		/// Each item's key is its position in OnHoldReasons, as a string, and the first item is
		/// selected after loading.
		/// </summary>
		private void DisplayOnHoldReasons()
		{
			lvOnHoldReasons.Items.Clear();
			
			for(int i=0; i < m_profile.OnHoldReasons.Count; i++)
				lvOnHoldReasons.Items.Add(i.ToString(), m_profile.OnHoldReasons[i]);

			SelectListViewItem(lvOnHoldReasons,0);
		}

		/// <summary>
		/// Same rebuild as the on-hold list, keyed by position in DeleteReasons.
		/// </summary>
		private void DisplayDeleteReasons()
		{
			lvDeleteReasons.Items.Clear();
			
			for(int i=0; i < m_profile.DeleteReasons.Count; i++)
				lvDeleteReasons.Items.Add(i.ToString(), m_profile.DeleteReasons[i]);

			SelectListViewItem(lvDeleteReasons,0);
		}
		
		/// <summary>
		/// A stored value with no matching display text falls back to the first display entry, so
		/// the combo never opens blank.
		/// </summary>
		private void DisplayTemplateDetection()
		{
			foreach(string strtemplatedetectdisplay in m_templatedetectionsdisplay)
				ucbTemplateDetect.Items.Add(strtemplatedetectdisplay);
			string strdisplay = TemplateDetectDisplayFromValue(m_profile.TemplateDetectPages,m_templatedetections,m_templatedetectionsdisplay);
			if(strdisplay == null) strdisplay = m_templatedetectionsdisplay[0];
			ucbTemplateDetect.Text = strdisplay;
		}

        /// <summary>
        /// Shows the stored side mode through the parallel lists, falling back to the first display
        /// text when the value is not listed.
        /// </summary>
        private void DisplayDocumentFilterMode()
		{
            foreach (string strdocfiltermodedisplay in m_docfiltermodesdisplay)
                ucbDocFilterSearchMode.Items.Add(strdocfiltermodedisplay);
            string strdisplay = CommonProps.PropertyListItemDisplayFromValue(m_profile.DocEndMarkSideMode, m_docfiltermodes, m_docfiltermodesdisplay);
			if(strdisplay == null) strdisplay = m_docfiltermodesdisplay[0];
            ucbDocFilterSearchMode.Text = strdisplay;
		}

		/// <summary>
		/// Shows the profile's validation level, with the same fallback to the first display text.
		/// </summary>
		private void DisplayProfileInternalValidation()
		{
			foreach(string strvaldisplay in m_profile_validationdisplay)
				ucbInternalValidation.Items.Add(strvaldisplay);

			string strdisplay = CommonProps.PropertyListItemDisplayFromValue(m_profile.InternalValidateLevel,m_profile_validation,m_profile_validationdisplay);
			if(strdisplay == null) strdisplay = m_profile_validationdisplay[0];
			ucbInternalValidation.Text = strdisplay;
		}

		/// <summary>
		/// The grid is unbound before the new table is attached. The Value column is typed object
		/// so it can hold strings for text and list rows and booleans for the check box rows.
		/// </summary>
		private void BuildGVSubPropsColumns()
		{

			gvSubProps.DataSource = null;

			DataTable dt = new DataTable();
			dt.Columns.Add(MessageFactory.GetString("DbCapProfiles_Profile_Props_OptionLabel", "Option"),typeof(string));
			dt.Columns.Add(MessageFactory.GetString("DbCapProfiles_Profile_Props_ValueLabel", "Value"),typeof(object));
			gvSubProps.DataSource = dt;
		}

		private void BuildGVStatesColumns()
		{

			gvStates.DataSource = null;

			DataTable dt = new DataTable();
			dt.Columns.Add(MessageFactory.GetString("DbCapProfiles_DbcState_State", "State"),typeof(string));
			dt.Columns.Add(MessageFactory.GetString("DbCapProfiles_DbcState_TBCDesc", "To be checked description"),typeof(object));
			dt.Columns.Add(MessageFactory.GetString("DbCapProfiles_DbcState_OnHoldDesc", "On hold description"),typeof(object));
			gvStates.DataSource = dt;
		}


		/// <summary>
		/// Gives one cell a drop-down that only accepts entries from the list.
		/// </summary>
		private void SetValueCellValueList(int rowidx,int colidx,List<string> values)
		{
			gvSubProps.Rows[rowidx].Cells[colidx].Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList;
			ValueList vl = new ValueList();
			foreach(string strvalue in values)
				vl.ValueListItems.Add(strvalue);
			gvSubProps.Rows[rowidx].Cells[colidx].ValueList = vl;
		}

		/// <summary>
		/// Gives one cell a drop-down that also accepts free text, which lets a value not in the
		/// list stay visible as typed.
		/// </summary>
		private void SetValueCellValueCombo(int rowidx,int colidx,List<string> values)
		{
			gvSubProps.Rows[rowidx].Cells[colidx].Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDown;
			ValueList vl = new ValueList();
			foreach(string strvalue in values)
				vl.ValueListItems.Add(strvalue);
			gvSubProps.Rows[rowidx].Cells[colidx].ValueList = vl;
		}

		private void SetValueCellCheckboxEditor(int rowidx,int colidx)
		{
			gvSubProps.Rows[rowidx].Cells[colidx].Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox;
		}

		/// <summary>
		/// Rebuilds the property grid for one field. Rows go in a fixed order: 0 display name, 1
		/// data type, 2 data location, 3 hidden, 4 data format error, and, when OCR is licensed, 5
		/// pattern, 6 pattern override, 7 candidate. The index passed to each SetValueCell... call
		/// must match that order, and m_gvtagpropkeys receives an untranslated key for each row in
		/// the same order.
		/// </summary>
		private void LoadGVSubPropsRows(Field objfield)
		{
			bool bpatternoverride = (objfield.PatternAllowOverride == 1 ? true:false);
			bool bhidden = (objfield.Hidden == 1 ? true:false);
			int nfound = 0;

			m_gvtagpropkeys.Clear();

			DataTable dt = (DataTable)gvSubProps.DataSource;

			dt.Rows.Clear();
			dt.Rows.Add(new object[] {MessageFactory.GetString("DbCapProfiles_Profile_Prop_DisplayName", "Display Name"),objfield.DisplayName});
			m_gvtagpropkeys.Add("Display Name");

			// An unlisted data type is shown as the display text for value 1. Example: DataType
			// 200 sits at index 2 of the value list and shows as "Amount (US format)".
			string strType = CommonProps.PropertyListItemDisplayFromValue(objfield.DataType, m_datatypes, m_datatypesdisplay);
			if(string.IsNullOrEmpty(strType))
				strType = CommonProps.PropertyListItemDisplayFromValue(1, m_datatypes, m_datatypesdisplay);
			dt.Rows.Add(new object[] {MessageFactory.GetString("DbCapProfiles_Profile_Prop_DataType", "Data Type"),strType });
			m_gvtagpropkeys.Add("Data Type");
			SetValueCellValueList(1,1,m_datatypesdisplay);

			string strdatalocation = CommonProps.PropertyListItemDisplayFromValue(objfield.DataLocation, m_datalocations, m_datalocationsdisplay);
			// The data location row uses a free-text combo, so an unlisted location is shown as
			// its number.
			if(string.IsNullOrEmpty(strdatalocation))
				strdatalocation = objfield.DataLocation.ToString();
			dt.Rows.Add(new object[] {MessageFactory.GetString("DbCapProfiles_Profile_Prop_DataLocation", "Data Location"),strdatalocation});
			m_gvtagpropkeys.Add("Data Location");
			SetValueCellValueCombo(2,1,m_datalocationsdisplay);

			dt.Rows.Add(new object[] {MessageFactory.GetString("DbCapProfiles_Profile_Prop_Hidden", "Hidden"),bhidden});
			m_gvtagpropkeys.Add("Hidden");
			SetValueCellCheckboxEditor(3,1);
			
			string strvalidation = CommonProps.PropertyListItemDisplayFromValue(objfield.InternalValidateLevel,m_field_validation,m_field_validationdisplay);
			if(string.IsNullOrEmpty(strvalidation))
				strvalidation = m_field_validationdisplay[0];
			dt.Rows.Add(new object[] {MessageFactory.GetString("DbCapProfiles_Profile_Prop_DataFormatError", "Data Format Error"),strvalidation});
			m_gvtagpropkeys.Add("Data Format Error");
			SetValueCellValueList(4,1,m_field_validationdisplay);
			SetFieldDataLocationValidation(objfield);

			if(m_ocrlicensed)
			{
				dt.Rows.Add(new object[] {MessageFactory.GetString("DbCapProfiles_Profile_Prop_Pattern", "Pattern"),objfield.Pattern});
				m_gvtagpropkeys.Add("Pattern");
				dt.Rows.Add(new object[] {MessageFactory.GetString("DbCapProfiles_Profile_Prop_PatternOverride", "Pattern Override"),bpatternoverride});
				m_gvtagpropkeys.Add("Pattern Override");
				SetValueCellCheckboxEditor(6,1);

				string strcandidate = "";
				// An empty candidate shows "not enabled". A name found at index i in
				// m_candidateslist shows display entry i + 1. Any other name is shown as stored.
				if(string.IsNullOrEmpty(objfield.Candidate))
					strcandidate = m_candidateslistdisplay[0];
				else
				{
					nfound = FindFromList(objfield.Candidate,m_candidateslist);
					if(nfound >= 0)
						strcandidate = m_candidateslistdisplay[nfound + 1];
					else
						strcandidate = objfield.Candidate;
				}

                dt.Rows.Add(new object[] { MessageFactory.GetString("DbCapProfiles_Profile_Prop_Candidate", "Candidate Reference"), strcandidate });
				m_gvtagpropkeys.Add("Candidate Reference");
				SetValueCellValueCombo(7,1,m_candidateslistdisplay);
				SetFieldCandidateValidation(objfield);
			}
		}

		/// <summary>
		/// Display texts for the document filter side modes, in the same order as
		/// GetDocFilterModesValues, so entry i shows value i.
		/// </summary>
		private void GetDocFilterModesDisplay(out List<string> strdocfiltermodesdisplay)
		{
			strdocfiltermodesdisplay = new List<string>();
			strdocfiltermodesdisplay.Add(MessageFactory.GetString("DbCapProfiles_Profile_DocFilter_FrontBack", "Front and back"));
			strdocfiltermodesdisplay.Add(MessageFactory.GetString("DbCapProfiles_Profile_DocFilter_Front", "Front"));
			strdocfiltermodesdisplay.Add(MessageFactory.GetString("DbCapProfiles_Profile_DocFilter_Back", "Back"));
		}

		private void GetDocFilterModesValues(out List<int> ndocfiltermodesvalues)
		{
			ndocfiltermodesvalues = new List<int>();
			ndocfiltermodesvalues.Add(0);
			ndocfiltermodesvalues.Add(1);
			ndocfiltermodesvalues.Add(2);
		}

		/// <summary>
		/// Data type display texts, in the same order as GetDataTypesValues; moving an entry in one
		/// list without the other changes which type each text saves.
		/// </summary>
		private void GetDataTypesDisplay(out List<string> strdisplaylist)
		{
			strdisplaylist = new List<string>();
			strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataType_String", "String"));
			strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataType_Amount", "Amount"));
			strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataType_AmountUS", "Amount (US format)"));
			strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataType_NumericDot", "Numeric (123.00)"));
			strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataType_NumericComma", "Numeric (123,00)"));
			strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataType_Date", "Date Default"));
			strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataType_Dateddmmyyyy", "Date (dd/mm/yyyy)"));
			strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataType_Datemmddyyyy", "Date (mm/dd/yyyy)"));
			strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataType_Dateyyyymmdd", "Date (yyyy/mm/dd)"));
			strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataType_DateFR", "Date (French)"));
			strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataType_PostCodeGB", "Post Code (GB Format)"));
		}

		/// <summary>
		/// Stored data type codes are not in ascending order, so the position in this list, not the
		/// number, links each code to its text. Example: "Date (French)" at index 9 maps to 103.
		/// </summary>
		private void GetDataTypesValues(out List<int> nlist)
		{
			nlist = new List<int>();
			nlist.Add(1);
			nlist.Add(4);
			nlist.Add(200);
			nlist.Add(2);
			nlist.Add(300);
			nlist.Add(3);
			nlist.Add(100);
			nlist.Add(101);
			nlist.Add(102);
			nlist.Add(103);
			nlist.Add(5);
		}

		/// <summary>
		/// Validation level texts, in the same order as GetProfileValidationValues.
		/// </summary>
		private void GetProfileValidationDisplay(out List<string> strprofile_validationdisp)
		{
			strprofile_validationdisp = new List<string>();
			strprofile_validationdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_ValidErr_Ignore", "Ignore"));
			strprofile_validationdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_ValidErr_Warning", "Warning"));
			strprofile_validationdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_ValidErr_WarningEmpty", "Warning, ignore empty field"));
			strprofile_validationdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_ValidErr_Error", "Error"));
			strprofile_validationdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_ValidErr_ErrorEmpty", "Error, ignore empty field"));
		}

		/// <summary>
		/// Parallel to the display list above. Example: "Warning, ignore empty field" at index 2
		/// maps to 257, and "Error" at index 3 maps to 2.
		/// </summary>
		private void GetProfileValidationValues(out List<int> nprofile_validation)
		{
			nprofile_validation = new List<int>();
			nprofile_validation.Add(0);
			nprofile_validation.Add(1);
			nprofile_validation.Add(257);
			nprofile_validation.Add(2);
			nprofile_validation.Add(258);
		}

		/// <summary>
		/// Template detection texts, in the same order as the string codes in
		/// GetTemplateDetectsValues.
		/// </summary>
		private void GetTemplateDetectsDisplay(out List<string> strtemplatedetectsdisp)
		{
			strtemplatedetectsdisp = new List<string>();
			strtemplatedetectsdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_TplDetect_FirstLast_ExcludeBack", "First and last (Exclude back)"));
			strtemplatedetectsdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_TplDetect_FirstLast_IncludeBack", "First and last (Include back)"));
			strtemplatedetectsdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_TplDetect_First_ExcludeBack", "First (Exclude back)"));
			strtemplatedetectsdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_TplDetect_First_IncludeBack", "First (Include back)"));
			strtemplatedetectsdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_TplDetect_Last_ExcludeBack", "Last (Exclude back)"));
			strtemplatedetectsdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_TplDetect_Last_IncludeBack", "Last (Include back)"));
			strtemplatedetectsdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_TplDetect_All_ExcludeBack", "All pages (Exclude back)"));
			strtemplatedetectsdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_TplDetect_All_IncludeBack", "All pages (Include back)"));
		}

		/// <summary>
		/// String codes stored in TemplateDetectPages; the first entry is the fallback btnOK_Click
		/// uses when the combo text matches no display entry.
		/// </summary>
		private void GetTemplateDetectsValues(out List<string> strtemplatedetects)
		{
			strtemplatedetects = new List<string>();
			strtemplatedetects.Add("FRONT_BACK");
			strtemplatedetects.Add("FRONT_BACK_REVERSE");
			strtemplatedetects.Add("FRONT");
			strtemplatedetects.Add("FRONT_REVERSE");
			strtemplatedetects.Add("BACK");
			strtemplatedetects.Add("BACK_REVERSE");
			strtemplatedetects.Add("FRONT_BACK_MID");
			strtemplatedetects.Add("FRONT_BACK_MID_REVERSE");
		}
	}
}
