/*
 * Backs a dialog that edits one capture profile: the caller creates it with a session, profile and
 * template-detection type, sets the public properties (operation mode, licensing flags, candidate
 * lists, reserved profiles), then shows it. The constructor localizes the tabs, sets the look of
 * the two grids and fills paired value/display selection lists, and Load lays out the queue-states
 * grid. The header/line tree is rebuilt from m_profile, with node keys made from a prefix plus the
 * field name. ValidateProfile checks the name, then FieldDataValidated walks header tags by name,
 * then by grid data, then by data location and candidate reference, and finally the scripts. On
 * the first error each check moves the tab, tree node and grid cell to the problem and returns
 * false.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.ServiceModel;
using System.Collections.Generic;
using COA;
using COA.Globalization;
using DbCapCommon;
using DbLoginLib;
using Infragistics.Win;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinTree;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinListView;
using Infragistics.Win.UltraWinMaskedEdit;
using Infragistics.Win.UltraWinToolbars;
using Infragistics.Win.UltraWinStatusBar;

using _Profile = DbCapCommon.Profile;

namespace DbCapProfiles
{
   public partial class frmdbcpProfile : Form
   {
      /// <summary>
      /// Exposed through DbformScriptNames; the caller can replace the whole list through the
      /// setter.
      /// </summary>
      private List<string> m_dbformscriptnames = new List<string>();
      /// <summary>
      /// Candidate reference values. An empty list means candidates are not in use, so both
      /// ValidategvSubPropsField and FieldDataValidated skip the candidate checks.
      /// </summary>
      private List<string> m_candidateslist = new List<string>();
      /// <summary>
      /// Display list matching m_candidateslist with one extra entry at the front. Index 0 is the
      /// None option and display index n maps to m_candidateslist[n - 1], so display index 2
      /// selects m_candidateslist[1].
      /// </summary>
      private List<string> m_candidateslistdisplay = new List<string>();
      /// <summary>
      /// Row keys of gvSubProps in row order; FindSubProbKey turns a key such as "Data Location"
      /// into the grid row index.
      /// </summary>
      private List<string> m_gvtagpropkeys = new List<string>();
      private List<string> m_gvlinehdrpropkeys = new List<string>();
      private int m_minimumstate = 100;
      private int m_maximumstate = 199;
      /// <summary>
      /// Defaults to Edit. Load reads it to decide whether the name box stays editable, so
      /// OperationMode must be set before the form loads.
      /// </summary>
      private Operation_Mode m_operationmode = Operation_Mode.Edit;
      private List<_Profile> m_reserved = new List<_Profile>();
      /// <summary>
      /// Read when the tree is built and expanded, so it must be set before DisplayTVSubProps runs;
      /// with false the line-level root node is never created.
      /// </summary>
      private bool m_linelevellicensed = true;
      /// <summary>
      /// When true, ValidategvSubPropsField requires the Pattern and Pattern Override rows to be
      /// present in the sub-property grid.
      /// </summary>
      private bool m_ocrlicensed = true;
      private string m_dbformdir = "";


      public string DbFormDir
      {
         get
         {
            return m_dbformdir;
         }
         set
         {
            m_dbformdir = value;
         }
      }

      /// <summary>
      /// Held as a plain object; the constructor also stores the session passed to it, and this
      /// setter replaces it afterwards.
      /// </summary>
      public object Session
      {
         get
         {
            return m_session;
         }
         set
         {
             m_session = value;
         }
      }

      public bool FieldsDirty
      {
         get
         {
            return m_fieldsdirty;
         }
         set
         {
            m_fieldsdirty = value;
         }
      }

      public bool LineHeadersDirty
      {
         get
         {
            return m_lineheadersdirty;
         }
         set
         {
            m_lineheadersdirty = value;
         }
      }

      public bool DiscardsDirty
      {
         get
         {
            return m_discardsdirty;
         }
         set
         {
            m_discardsdirty = value;
         }
      }

      /// <summary>
      /// Changing this after the tree is built has no effect on the tree until UpdateTreeView runs
      /// again.
      /// </summary>
      public bool LineLevelLicensed
      {
         get
         {
            return m_linelevellicensed;
         }
         set
         {
            m_linelevellicensed = value;
         }
      }

      public bool OCRLicensed
      {
         get
         {
            return m_ocrlicensed;
         }
         set
         {
            m_ocrlicensed = value;
         }
      }

      public List<string> DbformScriptNames
      {
         get
         {
            return m_dbformscriptnames;
         }
         set
         {
            m_dbformscriptnames = value;
         }
      }

      /// <summary>
      /// Replacing this list does not touch m_candidateslistdisplay. The display list must still
      /// hold one leading None entry followed by these values in the same order, or candidate
      /// lookups pick the wrong value.
      /// </summary>
      public List<string> CandidatesList
      {
         get
         {
            return m_candidateslist;
         }
         set
         {
            m_candidateslist = value;
         }
      }

      public List<_Profile> Reserved
      {
         get
         {
            return m_reserved;
         }
         set
         {
            m_reserved = value;
         }
      }

      /// <summary>
      /// Must be set before the form's Load event, which makes the name read-only for anything
      /// other than Add.
      /// </summary>
      public Operation_Mode OperationMode
      {
         get
         {
            return m_operationmode;
         }
         set
         {
            m_operationmode = value;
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

      /// <summary>
      /// The tree, the grid validation and all field checks read this object directly. Assigning a
      /// new profile does not rebuild the tree until UpdateTreeView or DisplayTVSubProps is called.
      /// </summary>
      public _Profile Profile
      {
         get
         {
            return m_profile;
         }
         set
         {
            m_profile = value;
         }
      }

      public TemplateDetectTypes TemplateDetection
      {
         get
         {
            return m_templatedetection;
         }
         set
         {
            m_templatedetection = value;
         }
      }

      /// <summary>
      /// InitializeComponent has to run first because every statement after it reads
      /// designer-created controls.
      /// </summary>
      public frmdbcpProfile(object session, _Profile profile, TemplateDetectTypes templatedetection)
      {
         InitializeComponent();
         UIFactory.Instance.AddForm(this);
         // Localize OCR option controls.
         uoptsOCRPages.Items[0].DisplayText = MessageFactory.GetString("DbCapProfiles_Profile_ChkBox_All", "All pages");
         uoptsOCRPages.Items[1].DisplayText = MessageFactory.GetString("DbCapProfiles_Profile_ChkBox_FirstLast", "First and last only");
         // Localize tabs.
         utabProperties.Tabs[(int)TabPosition.PROPERTIES].Text = MessageFactory.GetString("DbCapProfiles_Profile_TabMain", "Main");
         utabProperties.Tabs[1].Text = MessageFactory.GetString("DbCapProfiles_Profile_TabMisc", "Miscellaneous");
         utabProperties.Tabs[(int)TabPosition.DBCSTATUS].Text = MessageFactory.GetString("DbCapProfiles_Profile_TabStates", "Queue states");
         utabProperties.Tabs[(int)TabPosition.REASONS].Text = MessageFactory.GetString("DbCapProfiles_Profile_TabReasons", "Reason messages");
         //
         m_profile = profile;
         // Stored only; the value is exposed through TemplateDetection.
         m_templatedetection = templatedetection;
         //
         m_session = session;
         //
         // Queue States tab stuff.
         //
         gvStates.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
         // The states grid is display-only: single-row selection, no grouping box, deleting,
         // column moving, row selectors or column chooser, fixed 20-pixel rows, and columns
         // auto-fitted to the grid width.
         gvStates.DisplayLayout.GroupByBox.Hidden = true;
         gvStates.DisplayLayout.Override.AllowDelete = DefaultableBoolean.False;
         gvStates.DisplayLayout.Override.AllowColMoving = AllowColMoving.NotAllowed;
         gvStates.DisplayLayout.Override.RowSelectors = DefaultableBoolean.False;
         gvStates.DisplayLayout.ColumnChooserEnabled = DefaultableBoolean.False;
         gvStates.DisplayLayout.Override.RowSizing = RowSizing.Fixed;
         gvStates.DisplayLayout.Override.DefaultRowHeight = 20;
         gvStates.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns;
         //
         // Tree view stuff for Header/Line tab pages.
         //
         tvSubProps.HideSelection = false;
         //
         gvSubProps.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
         // The sub-property grid gets the same locked-down layout as the states grid.
         gvSubProps.DisplayLayout.GroupByBox.Hidden = true;
         gvSubProps.DisplayLayout.Override.AllowDelete = DefaultableBoolean.False;
         gvSubProps.DisplayLayout.Override.AllowColMoving = AllowColMoving.NotAllowed;
         gvSubProps.DisplayLayout.Override.RowSelectors = DefaultableBoolean.False;
         gvSubProps.DisplayLayout.ColumnChooserEnabled = DefaultableBoolean.False;
         gvSubProps.DisplayLayout.Override.RowSizing = RowSizing.Fixed;
         gvSubProps.DisplayLayout.Override.DefaultRowHeight = 20;
         // Turning on data error info for rows and cells lets the grid show errors that the bound
         // rows report.
         gvSubProps.DisplayLayout.Override.SupportDataErrorInfo = SupportDataErrorInfo.RowsAndCells;
         // Get fields selection lists.
         GetProfileValidationDisplay(out m_profile_validationdisplay);
         GetProfileValidationValues(out m_profile_validation);
         GetFieldValidationDisplay(out m_field_validationdisplay);
         GetFieldValidationValues(out m_field_validation);
         GetDataLocationsValues(out m_datalocations);
         GetDataLocationsDisplay(out m_datalocationsdisplay);
         GetDataTypesValues(out m_datatypes);
         GetDataTypesDisplay(out m_datatypesdisplay);
         GetDocFilterModesValues(out m_docfiltermodes);
         GetDocFilterModesDisplay(out m_docfiltermodesdisplay);
         GetTemplateDetectsValues(out m_templatedetections);
         GetTemplateDetectsDisplay(out m_templatedetectionsdisplay);
         // Process messages listview stuff.
         lvOnHoldReasons.ViewSettingsList.ImageSize = System.Drawing.Size.Empty;     // Set zero size otherwise a border appears all around and nothing we try works to fix it.
         lvOnHoldReasons.ViewSettingsList.MultiColumn = false;
         lvDeleteReasons.ViewSettingsList.ImageSize = System.Drawing.Size.Empty;     // Set zero size otherwise a border appears all around and nothing we try works to fix it.
         lvDeleteReasons.ViewSettingsList.MultiColumn = false;
      }

      /// <summary>
      /// Turns the OCR-related labels, options, checkboxes, the template-detect combo and the
      /// discard button on or off as one group.
      /// </summary>
      private void OCRControlsEnabled(bool benabled)
      {
         ulblOCRPagesDesc.Enabled = benabled;
         uoptsOCRPages.Enabled = benabled;
         uchkFlattenDuplex.Enabled = benabled;
         ulblTemplateIdSearchDesc.Enabled = benabled;
         ulblTemplateDetect.Enabled = benabled;
         ucbTemplateDetect.Enabled = benabled;
         ubtnDiscard.Enabled = benabled;
         ulblDocumentFilterDesc.Enabled = benabled;
         uchkDocFilterInDocument.Enabled = benabled;
         ulblDocFilterDocFilterSearchMode.Enabled = benabled;
         ucbDocFilterSearchMode.Enabled = benabled;
         uchkOutText.Enabled = benabled;
         ulblOtherDesc.Enabled = benabled;
      }

      private void LineLevelControlsEnabled(bool benabled)
      {  // The Show Line Grid By Default checkbox is enabled/disabled if client has line level licensing.
         uchkShowLineGridByDefault.Enabled = benabled;
      }

      /// <summary>
      /// BuildGVStatesColumns must come first, because RefreshGVStatesColumns indexes Columns[0]
      /// through Columns[2] of band 0.
      /// </summary>
      private void frmdbcpProfile_Load(object sender, EventArgs e)
      {
         BuildGVStatesColumns();
         RefreshGVStatesColumns();
         // The name box can only be edited when adding (Add and Copy open in Add mode), so
         // editing an existing profile cannot rename it.
         if (m_operationmode != Operation_Mode.Add)
         {
            utxtName.ReadOnly = true;
         }
      }

      /// <summary>
      /// Splits the current client width across the three columns. At 800 pixels, column 0 gets
      /// 800/8 - 1 = 99, and columns 1 and 2 each get (800 - 99)/2 - 1 = 349 using integer
      /// division. That totals 797, slightly under the client width. The widths are fixed at call
      /// time, so a later resize needs another call.
      /// </summary>
      private void RefreshGVStatesColumns()
      {
         int nColWidth0 = 0, nColWidth1 = 0, nColWidth2 = 0;
         //
         // Widths equal to client area width, don't allow user change.
         int nClientRectWidth = gvStates.ClientRectangle.Width;
         nColWidth0 = (nClientRectWidth / 8) - 1;
         nColWidth1 = ((gvStates.ClientRectangle.Width - nColWidth0) / 2) - 1;
         nColWidth2 = nColWidth1;
         //
         // Set column formats, widths and drop downs here.
         //
         gvStates.DisplayLayout.Bands[0].Columns[0].CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle;
         gvStates.DisplayLayout.Bands[0].Columns[0].CellAppearance.ImageVAlign = Infragistics.Win.VAlign.Middle;
         gvStates.DisplayLayout.Bands[0].Columns[0].ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always;
         gvStates.DisplayLayout.Bands[0].Columns[0].SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Descending;
         gvStates.DisplayLayout.Bands[0].Columns[0].Width = nColWidth0;
         //
         gvStates.DisplayLayout.Bands[0].Columns[1].CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle;
         gvStates.DisplayLayout.Bands[0].Columns[1].CellAppearance.ImageVAlign = Infragistics.Win.VAlign.Middle;
         gvStates.DisplayLayout.Bands[0].Columns[1].ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always;
         gvStates.DisplayLayout.Bands[0].Columns[1].SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Descending;
         gvStates.DisplayLayout.Bands[0].Columns[1].Width = nColWidth1;
         //
         gvStates.DisplayLayout.Bands[0].Columns[2].CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle;
         gvStates.DisplayLayout.Bands[0].Columns[2].CellAppearance.ImageVAlign = Infragistics.Win.VAlign.Middle;
         gvStates.DisplayLayout.Bands[0].Columns[2].ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always;
         gvStates.DisplayLayout.Bands[0].Columns[2].SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Descending;
         gvStates.DisplayLayout.Bands[0].Columns[2].Width = nColWidth2;
         //
         // Disable in-cell editing.
         gvStates.DisplayLayout.Bands[0].Columns[0].CellActivation = Activation.NoEdit;
         gvStates.DisplayLayout.Bands[0].Columns[1].CellActivation = Activation.NoEdit;
         gvStates.DisplayLayout.Bands[0].Columns[2].CellActivation = Activation.NoEdit;
      }

      /// <summary>
      /// Rebuilds the tree and opens the root nodes. The line root exists only when line level is
      /// licensed, so the guard keeps the key lookup from touching a node that was never added.
      /// </summary>
      private void DisplayTVSubProps()
      {
         // Update the tree view sub properties area.
         UpdateTreeView();
         //
         tvSubProps.Nodes["TVHEADERROOT"].Expanded = true;
         // The Line level controls when enabled shows the nodes expanded too.
         if (m_linelevellicensed)
         {
            tvSubProps.Nodes["TVLINECOLUMNROOT"].Expanded = true;
         }
      }

      /// <summary>
      /// Clears and rebuilds the tree from m_profile. Each root shows its child count, e.g. "Header
      /// Tags (3)" for three fields. Child keys are m_nodefieldprefix or m_nodelineheaderprefix
      /// plus the name, and FieldDataValidated depends on that key format to find a field's node
      /// again.
      /// </summary>
      private void UpdateTreeView()
      {
         string sname = "";
         Infragistics.Win.UltraWinTree.UltraTreeNode uheaderrootnode = null;
         Infragistics.Win.UltraWinTree.UltraTreeNode ulinecolumnrootnode = null;
         //
         tvSubProps.Nodes.Clear();
         //
         // Header top level node.
         uheaderrootnode = tvSubProps.Nodes.Add("TVHEADERROOT", string.Format(MessageFactory.GetString("DbCapProfiles_Profile_Headers", "Header Tags ({0})"), m_profile.Fields.Count));
         // Header tags are always listed, whatever the licensing.
         for (int i = 0; i < m_profile.Fields.Count; i++)
         {
            sname = m_profile.Fields[i].Name;
            uheaderrootnode.Nodes.Add(m_nodefieldprefix + m_profile.Fields[i].Name, sname);
         }
         // Line level (Optional) top level node.
         if (m_linelevellicensed)
         {
            ulinecolumnrootnode = tvSubProps.Nodes.Add("TVLINECOLUMNROOT", string.Format(MessageFactory.GetString("DbCapProfiles_Profile_LineLevelCols", "Line level columns ({0})"), m_profile.LineHeaders.Count));
            for (int i = 0; i < m_profile.LineHeaders.Count; i++)
            {
               sname = m_profile.LineHeaders[i].Name;
               ulinecolumnrootnode.Nodes.Add(m_nodelineheaderprefix + m_profile.LineHeaders[i].Name, sname);
            }
         }
      }

      /// <summary>
      /// Any exception from changing focus is swallowed, so a failed focus change cannot interrupt
      /// the validation path that calls it.
      /// </summary>
      private void TrySetActiveControl(Control ctl)
      {
         try
         {
            this.ActiveControl = ctl;
         }
         catch
         {
         }
      }

      /// <summary>
      /// Checks line headers in list order and stops at the first one that has an empty name or a
      /// name LineHeaderNameAlreadyExists reports as taken. It moves to the properties tab, shows a
      /// warning and returns false. An empty list returns true.
      /// </summary>
      private bool LineColumnsValidated()
      {  // Validate names present.
         for (int i = 0; i < m_profile.LineHeaders.Count; i++)
         {
            if (string.IsNullOrEmpty(m_profile.LineHeaders[i].Name))
            {
               utabProperties.SelectedTab = utabProperties.Tabs[(int)TabPosition.PROPERTIES];
               WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_LineHdrError_SpecifiedNameMissing", "Line header specified that does not have a name."));
               return false;
            }
            // Now that line headers are being stored in a global database table in both the header and footer profiles. We need to apply a new rule that the Line headers are unique in that each field name is not already found in the other profiles (/Footer or /Header accordingly).
            // Check if this is name is used by another profile, error if so.
            if (LineHeaderNameAlreadyExists(m_profile.LineHeaders[i], m_profile.LineHeaders[i].Name))
            {
               utabProperties.SelectedTab = utabProperties.Tabs[(int)TabPosition.PROPERTIES];
               WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), string.Format(MessageFactory.GetString("DbCapProfiles_LineHdrError_SpecifiedNameDuplicated", "Line header '{0}' name is already used, please modify."), m_profile.LineHeaders[i].Name));
               return false;
            }
         }
         return true;
      }

      /// <summary>
      /// Finds the row for the given key and selects its value cell (column 1). It does nothing
      /// when the index is negative or past the last row, for example when the row was never
      /// loaded.
      /// </summary>
      private void SelectCell(string name, List<string> subpropkeys)
      {  // Select the value cell in the grids sub property area (tools/capture providers/configure post actions dialog)
         // given the name of the sub property item we want.
         //
         int nRow = FindSubProbKey(name, m_gvtagpropkeys);
         if (nRow < 0 || nRow > gvSubProps.Rows.Count - 1)
         {
            return;
         }
         SelectGridCell(gvSubProps, gvSubProps.Rows[nRow].Cells[1].Row.Index, 1, true);
      }
      /// <summary>
      /// Reads the value column of the current grid rows back into objfield. Data location and data
      /// type are written to the field only when their display text converts, so the field can be
      /// partly updated even when the method returns false.
      /// </summary>
      private bool ValidategvSubPropsField(Field objfield)
      {  // Validate the grid values and when an error is found, select the appropriate cell and node, set the field object's appropriate properties on success.
         // Return true on success, false on errors.
         int nKeyIndex_datalocation = FindSubProbKey("Data Location", m_gvtagpropkeys);
         int nKeyIndex_datatype = FindSubProbKey("Data Type", m_gvtagpropkeys);
         int nKeyIndex_pattern = FindSubProbKey("Pattern", m_gvtagpropkeys);
         int nKeyIndex_pattern_override = FindSubProbKey("Pattern Override", m_gvtagpropkeys);
         int nKeyIndex_candidate = FindSubProbKey("Candidate Reference", m_gvtagpropkeys);
         int ndatalocation = 0;
         bool bdatalocationvalid = false;
         bool bdatatypevalid = false;
         int ndatatype = 0;
         bool bcandidatevalid = false;
         //
         if (nKeyIndex_datalocation < 0 || nKeyIndex_datalocation > gvSubProps.Rows.Count - 1)
         {
            return false;
         }
         if (nKeyIndex_datatype < 0 || nKeyIndex_datatype > gvSubProps.Rows.Count - 1)
         {
            return false;
         }
         // The pattern rows exist only when OCR is licensed (LoadGVSubPropsRows).
         if (m_ocrlicensed && (nKeyIndex_pattern < 0 || nKeyIndex_pattern > gvSubProps.Rows.Count - 1))
         {
            return false;
         }
         if (m_ocrlicensed && (nKeyIndex_pattern_override < 0 || nKeyIndex_pattern_override > gvSubProps.Rows.Count - 1))
         {
            return false;
         }
         //
         // Check value is valid.
         if (CommonProps.DataLocationValueFromDisplay(gvSubProps.Rows[nKeyIndex_datalocation].Cells[1].Text, m_datalocations, m_datalocationsdisplay, out ndatalocation))
         {
            objfield.DataLocation = ndatalocation;
            bdatalocationvalid = true;
         }
         // Check value is valid.
         if (CommonProps.PropertyListItemValueFromDisplay(gvSubProps.Rows[nKeyIndex_datatype].Cells[1].Text, m_datatypes, m_datatypesdisplay, out ndatatype))
         {
            objfield.DataType = ndatatype;
            bdatatypevalid = true;
         }
         //
         if (m_candidateslist.Count == 0)
         {
            bcandidatevalid = true;
         }
         else if (nKeyIndex_candidate < 0 || nKeyIndex_candidate > gvSubProps.Rows.Count - 1)
         {
            bcandidatevalid = true;
         }
         else if (objfield.DataLocation == -10 || objfield.DataLocation == -11 || objfield.DataLocation == -1 || objfield.DataLocation == 0 || objfield.DataLocation > 0)
         {  // Is one of the auto/qc/group/bardecode.
            // Display index 0 stores an empty candidate. Index n > 0 stores m_candidateslist[n -
            // 1]. A negative result leaves the candidate invalid.
            int nitem = FindFromList(gvSubProps.Rows[nKeyIndex_candidate].Cells[1].Text, m_candidateslistdisplay);
            if (nitem >= 0)
            {
               bcandidatevalid = true;
               if (nitem > 0)
               {  // Deconstruct the sequence number.
                  objfield.Candidate = m_candidateslist[nitem - 1];
               }
               else
               {  // None option.
                  objfield.Candidate = "";
               }
            }
         }
         else
         {  // Other locations don't have the candidate field.
            bcandidatevalid = true;
         }
         //
         if (!bdatalocationvalid)
         {
            SelectGridCell(gvSubProps, gvSubProps.Rows[nKeyIndex_datalocation].Cells[1].Row.Index, 1, true);
         }
         if (!bcandidatevalid)
         {
            SelectGridCell(gvSubProps, gvSubProps.Rows[nKeyIndex_candidate].Cells[1].Row.Index, 1, true);
         }
         //
         if (bdatalocationvalid && bdatatypevalid && bcandidatevalid)
         {
            return true;
         }
         else
         {
            return false;
         }
      }

      /// <summary>
      /// The node must not be null, because the Selected assignment goes through ActiveNode
      /// straight after it is set.
      /// </summary>
      private void SetActiveNode(UltraTreeNode unode)
      {
         tvSubProps.ActiveNode = unode;
         tvSubProps.ActiveNode.Selected = true;
      }

      /// <summary>
      /// Works in three passes and returns false at the first failure. bwarning only controls
      /// whether a message box is shown; the tab, node and cell selection changes happen either
      /// way. An empty field list passes every pass.
      /// </summary>
      private bool FieldDataValidated(bool bwarning)
      {
         string sname = "";
         // Every header tag name is checked against both keyword lists and the SQL name rules
         // before any data is checked. The node lookup uses the same prefix-plus-name key that
         // UpdateTreeView built.
         for (int i = 0; i < m_profile.Fields.Count; i++)
         {  // There are restrictions on field names since they are Dbase tagfields.
            // Can't be a Dbase field keyword.
            if (Globals.IsDBaseKeyword(m_profile.Fields[i].Name))
            {
               utabProperties.SelectedTab = utabProperties.Tabs[(int)TabPosition.PROPERTIES];
               SetActiveNode(tvSubProps.Nodes["TVHEADERROOT"].Nodes[m_nodefieldprefix + m_profile.Fields[i].Name]);
               if (bwarning)
               {
                  WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), string.Format(MessageFactory.GetString("DbCapProfiles_FieldError_SpecifiedNameDBaseReserved", "Header tag '{0}' name is a reserved database keyword."), m_profile.Fields[i].Name));
               }
               return false;
            }
            // Can't be a System field keyword.
            if (Globals.IsDBCaptureKeyword(m_profile.Fields[i].Name))
            {
               utabProperties.SelectedTab = utabProperties.Tabs[(int)TabPosition.PROPERTIES];
               SetActiveNode(tvSubProps.Nodes["TVHEADERROOT"].Nodes[m_nodefieldprefix + m_profile.Fields[i].Name]);
               if (bwarning)
               {
                  WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), string.Format(MessageFactory.GetString("DbCapProfiles_FieldError_SpecifiedNameSystemReserved", "Header tag '{0}' name is a reserved system keyword."), m_profile.Fields[i].Name));
               }
               return false;
            }
            // First character must be alphabetic or the _ ($) underbar: Letters and _ $ # at the front is valid, at least one per name.
            // Remaining must be alpnanumeric or the _ ($) underbar: Rest of name: Letters, numbers, _ $ #.
            // No embedded spaces.
            // 128 bytes length name.
            // No multibyte support.
            if (!Globals.SQLNameSequenceIsValid(m_profile.Fields[i].Name))
            {
               utabProperties.SelectedTab = utabProperties.Tabs[(int)TabPosition.PROPERTIES];
               SetActiveNode(tvSubProps.Nodes["TVHEADERROOT"].Nodes[m_nodefieldprefix + m_profile.Fields[i].Name]);
               if (bwarning)
               {
                  WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), string.Format(MessageFactory.GetString("DbCapProfiles_FieldError_SpecifiedNameIllegal", "Header tag '{0}' name is illegal, you must provide a valid name."), m_profile.Fields[i].Name));
               }
               return false;
            }
         }
         //
         // Selected node must be valid otherwise we get an exception gvSubProps.DataSource: 'this.tvSubProps.ActiveNode.Parent.Key' threw an exception of type 'System.NullReferenceException'
         if (tvSubProps.ActiveNode != null && tvSubProps.ActiveNode.Parent != null && tvSubProps.ActiveNode.Parent.Key == "TVHEADERROOT")
         {  // Validate data in any field record in edit mode, other record types have no fields in their grid.
            // Only the active node's values can be read back, because the grid holds the data of
            // the selected field alone.
            Field fld = FindFieldFromKey(tvSubProps.ActiveNode.Key);
            //
            if (fld != null)
            {  // Checks field exists among the header/footer base fields using the field name as a key.
               if (!ValidategvSubPropsField(fld))
               {
                  utabProperties.SelectedTab = utabProperties.Tabs[(int)TabPosition.PROPERTIES];
                  if (bwarning)
                  {
                     WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_Profile_FieldDataErrors", "Data errors found in header tags section."));
                  }
                  return false;
               }
            }
         }
         //
         for (int i = 0; i < m_profile.Fields.Count; i++)
         {
            // sname is passed by reference to each check and reused across fields; this method
            // does not read it.
            if (!ValidateFieldDataLocation(m_profile.Fields[i].DataLocation, m_profile.Fields[i], ref sname))
            {
               utabProperties.SelectedTab = utabProperties.Tabs[(int)TabPosition.PROPERTIES];
               SetActiveNode(tvSubProps.Nodes["TVHEADERROOT"].Nodes[m_nodefieldprefix + m_profile.Fields[i].Name]);
               NodeClick(true, null, null);
               TrySetActiveControl(gvSubProps);
               SelectCell("Data Location", m_gvtagpropkeys);
               if (bwarning)
               {
                  WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_Profile_FieldDataErrors", "Data errors found in header tags section."));
               }
               return false;
            }
            // Validate candidate's data (only if client has candidate data table enabled - count of candidate references is non-zero, zero means not enabled).
            if (m_candidateslist.Count > 0)
            {
               // The same set of data location values as in ValidategvSubPropsField decides
               // whether a candidate reference applies.
               if (m_profile.Fields[i].DataLocation == -10 || m_profile.Fields[i].DataLocation == -11 || 
                   m_profile.Fields[i].DataLocation == -1 || m_profile.Fields[i].DataLocation == 0 ||
                   m_profile.Fields[i].DataLocation > 0)
               {  // The candidate reference field is only valid on one of the dlvauto/dlvqc/dlvnone/dlvbarcode/documentgroup options. 
                  bool bvalid = false;
                  if (string.IsNullOrEmpty(m_profile.Fields[i].Candidate))
                  {  // Optional, no value is always valid.
                     bvalid = true;
                  }
                  else
                  {  // Check value.
                     bvalid = ValidateFieldCandidateRef(m_profile.Fields[i].Candidate, ref sname);
                  }
                  if (!bvalid)
                  {
                     utabProperties.SelectedTab = utabProperties.Tabs[(int)TabPosition.PROPERTIES];
                     SetActiveNode(tvSubProps.Nodes["TVHEADERROOT"].Nodes[m_nodefieldprefix + m_profile.Fields[i].Name]);
                     NodeClick(true, null, null);
                     TrySetActiveControl(gvSubProps);
                     SelectCell("Candidate Reference", m_gvtagpropkeys);
                     if (bwarning)
                     {
                        WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_Profile_FieldDataErrors", "Data errors found in header tags section."));
                     }
                     return false;
                  }
               }
            }
         }
         return true;
      }
      /// <summary>
      /// Runs its checks in a fixed order and stops at the first failure: reserved name, name
      /// syntax, at least one field, field data, then scripts. Name errors go to errorProvider1 on
      /// the name box whatever bwarning is, while the later checks warn only when bwarning is true.
      /// </summary>
      private bool ValidateProfile(bool bwarning)
      {
         string serr = "";
         //
         if (NameReserved(utxtName.Text))
         {
            TrySetActiveControl(utxtName);
            errorProvider1.SetError(utxtName, MessageFactory.GetString("DbCapProfiles_PropError_NameReserved", "Name is already used, please modify."));
            return false;
         }
         //
         if (!Common.ProfileNameValid(utxtName.Text, ref serr))
         {
            TrySetActiveControl(utxtName);
            errorProvider1.SetError(utxtName, serr);
            return false;
         }
         //
         if (m_profile.Fields.Count == 0)
         {
            if (bwarning)
            {
               WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_Profile_NoFieldsConfigure", "A profile must contain field specifications, please configure"));
            }
            return false;
         }
         //
         if (!FieldDataValidated(bwarning))
         {
            return false;
         }
         //
         // Scripts no longer have fields.
         if (!ValidateScripts(bwarning))
         {
            return false;
         }
         return true;
      }
   }
}
