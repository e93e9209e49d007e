/*
 * Shows a modal dialog that edits one AccessLevel: its name, its description and a set of yes/no
 * permissions laid out in a two-band grid. In the grid, each top row is a permission group and its
 * child rows are single permissions. On load, the permissions are copied from the AccessLevel into
 * a DataSet bound to the grid, and m_keys records group and property names in the same order as
 * the grid rows, so later lookups by name become row indexes. Cell edits keep each group's
 * tri-state box in step with its children and refresh a status label by reading the grid into a
 * throwaway AccessLevel. Pressing OK validates the text boxes, and only then writes the text and
 * the grid back into the AccessLevel, sets OKClicked and closes with DialogResult.OK.
 */
using System;
using System.Drawing;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.Text;

using DbLoginLib;
using DbCapCommon;

using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinToolbars;
using Infragistics.Win.Misc;

using COA.Globalization;

namespace DbCapPerms
{
    /// <summary>
    /// Callers set OperationMode and, for adding, ProhibitedNames before showing the form, because
    /// both are read in the Load, Shown and OK handlers.
    /// </summary>
    public class frmdbcaAccessLevel : Form
    {
        /// <summary>
        /// One GroupKey per top-level grid row, in the same order the rows are added to RootTable.
        /// A group's position here is used directly as its index into gvAccessLevel.Rows, and a
        /// property's position in PropertyNames is used as its child row index, so both lists must
        /// be built in step with the table rows.
        /// </summary>
        List<GroupKey> m_keys = new List<GroupKey>();

        /// <summary>
        /// Names a new access level may not take; compared case-insensitively by NameIsValid, and
        /// only in Add mode.
        /// </summary>
        List<string> m_prohibitednames = new List<string>();
        public List<string> ProhibitedNames
        {
            set
            {
                m_prohibitednames = value;
            }
            get
            {
                return m_prohibitednames;
            }
        }

        AccessLevel m_accesslevel;
        public AccessLevel AccessLevel
        {
            set
            {
                m_accesslevel = value;
            }
            get
            {
                return m_accesslevel;
            }
        }

        /// <summary>
        /// Add allows the name to be typed and checked against ProhibitedNames; Edit keeps the name
        /// fixed; ReadOnly also disables the grid, the description and the toolbar buttons.
        /// </summary>
        public enum Operation_Mode
        {
            Add,
            Edit,
            ReadOnly
        }
        /// <summary>
        /// Defaults to Edit, so a caller that never sets OperationMode gets a fixed name and an
        /// editable grid.
        /// </summary>
        Operation_Mode m_operationmode = Operation_Mode.Edit;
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

        /// <summary>
        /// Set to true only on the OK path after validation and saving succeed; Cancel leaves it at
        /// its previous value.
        /// </summary>
        bool m_okclicked;
        public bool OKClicked
        {
            set
            {
                m_okclicked = value;
            }
            get
            {
                return m_okclicked;
            }
        }

        /// <summary>
        /// Rebuilt from scratch on every LoadGridProperties call and bound to gvAccessLevel as its
        /// data source.
        /// </summary>
        DataSet m_dsaccesslevel;

        private System.ComponentModel.IContainer components = null;
        private UltraToolbarsManager ultraToolbarsManager1;
        private System.Windows.Forms.Panel frmAccessLevel_Fill_Panel;
        private UltraToolbarsDockArea _frmdbcaAccessLevel_Toolbars_Dock_Area_Left;
        private UltraToolbarsDockArea _frmdbcaAccessLevel_Toolbars_Dock_Area_Right;
        private UltraToolbarsDockArea _frmdbcaAccessLevel_Toolbars_Dock_Area_Top;
        private UltraToolbarsDockArea _frmdbcaAccessLevel_Toolbars_Dock_Area_Bottom;
        private UltraPanel ultraPanel1;
        private UltraButton btnCancel;
        private UltraButton btnOK;
        private UltraGrid gvAccessLevel;
        private UltraTextEditor utxtDescription;
        private UltraLabel ulblDescription;
        private UltraTextEditor utxtName;
        private UltraLabel ulblName;
        private System.Windows.Forms.ErrorProvider errorProvider1;
        private UltraLabel ulblStatus;

        /// <summary>
        /// Lets a string column drive a tri-state checkbox: the group column stores "True", "False"
        /// or "?", and this filter turns those into CheckState values for the editor and back
        /// again.
        /// </summary>
        private class CheckEditorStringDataFilter : Infragistics.Win.IEditorDataFilter
        {
            #region IEditorDataFilter Members

            /// <summary>
            /// Marking the args Handled tells the editor to use the returned value instead of its
            /// own conversion.
            /// </summary>
            Object Infragistics.Win.IEditorDataFilter.Convert(Infragistics.Win.EditorDataFilterConvertArgs args)
            {
                switch (args.Direction)
                {
                    case Infragistics.Win.ConversionDirection.EditorToOwner:
                        args.Handled = true;
                        // The editor-side value is cast straight to CheckState, so this direction
                        // expects the checkbox editor's own value type.
                        CheckState chkstate = (CheckState)args.Value;
                        switch (chkstate)
                        {
                            case CheckState.Checked: return "True";
                            case CheckState.Unchecked: return "False";
                            case CheckState.Indeterminate: return "?";
                        }
                        // A CheckState outside the three listed cases falls through to return the
                        // incoming value unchanged.
                        break;
                    case Infragistics.Win.ConversionDirection.OwnerToEditor:
                        args.Handled = true;
                        string strcheckstate = args.Value.ToString();
                        // Any text other than "True" or "False", including "?" and an empty
                        // string, shows as Indeterminate.
                        if (strcheckstate == "True") return CheckState.Checked;
                        else if (strcheckstate == "False") return CheckState.Unchecked;
                        return CheckState.Indeterminate;
                }
                // Reached only for directions other than the two handled above; Handled stays
                // unset and the value passes through.
                return args.Value;
            }

            #endregion
        }


        /// <summary>
        /// The access level is stored before InitializeComponent, so it is in place when Load fires
        /// and copies it into the controls.
        /// </summary>
        public frmdbcaAccessLevel(AccessLevel accesslevel)
        {
            m_accesslevel = accesslevel;
            InitializeComponent();

            UIFactory.Instance.AddForm(this);
            // Hiding the group-by box and allowing only single cell selection keep the grid to a
            // plain checklist.
            this.gvAccessLevel.DisplayLayout.GroupByBox.Hidden = true;
            this.gvAccessLevel.DisplayLayout.Override.SelectTypeCell = SelectType.Single;
        }

        /// <summary>
        /// The order matters: the grid must be built before the status label is filled, and the
        /// read-only locks are applied last so they act on rows that already exist.
        /// </summary>
        private void frmdbcaAccessLevel_Load(object sender, EventArgs e)
        {
            LoadGenericProperties();
            LoadGridProperties();
            // The first status comes from the stored AccessLevel, although LoadGridProperties may
            // already have refreshed it from the grid through ApplyReadOnly or ApplyFullControl.
            DisplayPermissionCatagoryStatus(m_accesslevel);


            if (m_operationmode != Operation_Mode.Add)
            {
                // The name is the identity of an existing level, so only Add mode lets it be
                // typed.
                utxtName.ReadOnly = true;
            }

            // ReadOnly also locks the description, the permission grid and the toolbar shortcuts.
            if (m_operationmode == Operation_Mode.ReadOnly)
            {
                utxtDescription.ReadOnly = true;
                EnableProperties(false);
                ultraToolbarsManager1.Tools["tbiFullControl"].SharedProps.Enabled = false;
                ultraToolbarsManager1.Tools["tbiReadOnly"].SharedProps.Enabled = false;
            }
        }

        /// <summary>
        /// Reads the current grid into a fresh AccessLevel rather than m_accesslevel, so the status
        /// label reflects unsaved edits without changing the object the caller will receive before
        /// OK is pressed. Properties whose cell text does not parse keep whatever value the new
        /// object starts with.
        /// </summary>
        void DisplayLatestPermissionCatagoryStatus()
        {
            AccessLevel objacclevel = new AccessLevel();
            SaveGridProperties(objacclevel);
            DisplayPermissionCatagoryStatus(objacclevel);
        }
        void DisplayPermissionCatagoryStatus(AccessLevel objacclevel)
        {
            ulblStatus.Text = GetPermissionCatagoryStatus(objacclevel);
        }
        /// <summary>
        /// Maps the category number from PermissionCatagory to localized label text; any value
        /// other than the read-only and full-control categories shows as Custom.
        /// </summary>
        string GetPermissionCatagoryStatus(AccessLevel objacclevel)
        {
            string strstatus = "";

            int icat = objacclevel.PermissionCatagory();
            if (icat == (int)AccessLevel.AccessLevelCategory.alcReadOnly)
            {
                strstatus = MessageFactory.GetString("DbCapPerms_AccessLevel_ReadOnly", "Read only");
            }
            else if (icat == (int)AccessLevel.AccessLevelCategory.alcFullControl)
            {
                strstatus = MessageFactory.GetString("DbCapPerms_AccessLevel_FullControl", "Full control");
            }
            else
            {
                strstatus = MessageFactory.GetString("DbCapPerms_AccessLevel_Custom", "Custom");
            }

            return strstatus;
        }

        /// <summary>
        /// The tool keys here must match the ButtonTool keys created in InitializeComponent and the
        /// keys disabled in Load; an unknown key is ignored.
        /// </summary>
        private void ultraToolbarsManager1_ToolClick(object sender, ToolClickEventArgs e)
        {
            switch (e.Tool.Key)
            {
                case "tbiFullControl":
                    ApplyFullControl();
                    break;
                case "tbiReadOnly":
                    ApplyReadOnly();
                    break;
            }

        }

        /// <summary>
        /// Ticks every permission in each group, then refreshes the status from the grid.
        /// CheckGroupRoot and CheckGroup do nothing for a name that is not in m_keys.
        /// </summary>
        void ApplyFullControl()
        {
            CheckGroupRoot("Read-Only", false);
            CheckGroup("DocumentAction", true);
            CheckGroup("DocumentData", true);
            CheckGroup("Diagnostics", true);
            CheckGroup("Miscellaneous", true);

            DisplayLatestPermissionCatagoryStatus();
        }

        /// <summary>
        /// Clears every permission in each group, then refreshes the status from the grid.
        /// </summary>
        void ApplyReadOnly()
        {
            CheckGroupRoot("Read-Only", true);
            CheckGroup("DocumentAction", false);
            CheckGroup("DocumentData", false);
            CheckGroup("Diagnostics", false);
            CheckGroup("Miscellaneous", false);

            DisplayLatestPermissionCatagoryStatus();
        }

        /// <summary>
        /// Copies the text boxes into the stored AccessLevel; called only from btnOK_Click after
        /// validation.
        /// </summary>
        void SaveGenericProperties()
        {
            m_accesslevel.Name = utxtName.Text;
            m_accesslevel.Description = utxtDescription.Text;
        }
        void LoadGenericProperties()
        {
            utxtName.Text = m_accesslevel.Name;
            utxtDescription.Text = m_accesslevel.Description;
        }
        /// <summary>
        /// Builds a two-table DataSet in which each RootTable row is a group and each SubTable row
        /// is one permission. Both share a ColRelationKey value such as "rowdocumentaction", so the
        /// relation turns them into a parent band and a child band in the grid. Every group added
        /// to RootTable gets a GroupKey, appended to m_keys in the same order, with property names
        /// added in the same order as its child rows.
        /// </summary>
        void LoadGridProperties()
        {
            // Clearing first keeps m_keys in step with the freshly built tables if this runs
            // again.
            m_keys.Clear();

            GroupKey gkey = null;

            m_dsaccesslevel = new DataSet();

            // Both tables carry this column so the DataRelation can link child rows to their
            // group. It is hidden in both bands after binding.
            const string strcolrelkey = "ColRelationKey";

            DataTable roottable = new DataTable("RootTable");
            DataTable subtable = new DataTable("SubTable");

            DataColumn c1 = roottable.Columns.Add(strcolrelkey, typeof(string));
            // Group check values are strings rather than bools so they can hold the third state
            // "?", which the CheckEditorStringDataFilter shows as Indeterminate.
            DataColumn c3 = roottable.Columns.Add("PropertyGroupCheckValue", typeof(string));
            DataColumn c4 = roottable.Columns.Add("Group Name", typeof(string));
            DataColumn c5 = subtable.Columns.Add(strcolrelkey, typeof(string));
            DataColumn c6 = subtable.Columns.Add("Check Group", typeof(bool));
            DataColumn c7 = subtable.Columns.Add("PropertyDescription", typeof(string));

            m_dsaccesslevel.Tables.Add(roottable);
            m_dsaccesslevel.Tables.Add(subtable);

            // The relation is what makes the grid show SubTable rows as a child band under each
            // RootTable row; without it the two tables would bind as separate lists.
            m_dsaccesslevel.Relations.Add("Root_Sub_RelationName", c1, c5);

            //------------------------------------
            // Document Action
            gkey = new GroupKey();
            gkey.GroupName = "DocumentAction";
            // Each group value starts as "False" and is replaced by ApplyGroupCheckState once the
            // grid is bound and the children are known.
            roottable.Rows.Add("rowdocumentaction", "False", MessageFactory.GetString("DbCapPerms_AccessLevel_DocumentAction", "Document Action"));

            subtable.Rows.Add("rowdocumentaction", m_accesslevel.AcceptDocument, MessageFactory.GetString("DbCapPerms_AccessLevel_Doc_CanAccept", "Can accept a document"));
            // Each property name must match a name looked up later in SaveGridProperties; a name
            // that differs makes FindPropertyIndex return -1, and that permission is then never
            // saved.
            gkey.PropertyNames.Add("AllowAccept");

            subtable.Rows.Add("rowdocumentaction", m_accesslevel.OnHoldDocument, MessageFactory.GetString("DbCapPerms_AccessLevel_Doc_CanPlaceOnHold", "Can place a document on hold"));
            gkey.PropertyNames.Add("AllowOnHold");

            subtable.Rows.Add("rowdocumentaction", m_accesslevel.ReinstateDocument, MessageFactory.GetString("DbCapPerms_AccessLevel_Doc_CanReinstate", "Can reinstate a document from on hold"));
            gkey.PropertyNames.Add("AllowReinstate");

            subtable.Rows.Add("rowdocumentaction", m_accesslevel.DeleteDocument, MessageFactory.GetString("DbCapPerms_AccessLevel_Doc_CanDelete", "Can delete a document"));
            gkey.PropertyNames.Add("AllowDelete");

            subtable.Rows.Add("rowdocumentaction", m_accesslevel.ChangeDBCState, MessageFactory.GetString("DbCapPerms_AccessLevel_Doc_CanChangeState", "Can change the state of a document"));
            gkey.PropertyNames.Add("AllowChangeDBCState");
            
            subtable.Rows.Add("rowdocumentaction", m_accesslevel.ReprocessDocument, MessageFactory.GetString("DbCapPerms_AccessLevel_Doc_CanReprocess", "Can reprocess a document"));
            gkey.PropertyNames.Add("AllowReprocess");

            m_keys.Add(gkey);

            //------------------------------------
            // Document Data
            gkey = new GroupKey();
            gkey.GroupName = "DocumentData";
            roottable.Rows.Add("rowdocumentdata", "False", MessageFactory.GetString("DbCapPerms_AccessLevel_DocumentData", "Document Data"));

            subtable.Rows.Add("rowdocumentdata", m_accesslevel.ModifyHeaderData, MessageFactory.GetString("DbCapPerms_AccessLevel_Data_CanModifyHeader", "Can modify header data"));
            gkey.PropertyNames.Add("AllowModifyHeaderData");


            subtable.Rows.Add("rowdocumentdata", m_accesslevel.ModifyLineData, MessageFactory.GetString("DbCapPerms_AccessLevel_Data_CanModifyLines", "Can modify line level data"));
            gkey.PropertyNames.Add("AllowModifyLineData");


            subtable.Rows.Add("rowdocumentdata", m_accesslevel.AddLines, MessageFactory.GetString("DbCapPerms_AccessLevel_Data_CanAddLines", "Can add rows in line level grid"));
            gkey.PropertyNames.Add("AllowAddLines");

            subtable.Rows.Add("rowdocumentdata", m_accesslevel.DeleteLines, MessageFactory.GetString("DbCapPerms_AccessLevel_Data_CanDeleteLines", "Can delete rows in line level grid"));
            gkey.PropertyNames.Add("AllowDeleteLines");

            subtable.Rows.Add("rowdocumentdata", m_accesslevel.ReorderLines, MessageFactory.GetString("DbCapPerms_AccessLevel_Data_CanReorderLines", "Can reorder rows in line level grid"));
            gkey.PropertyNames.Add("AllowReorderLines");

            subtable.Rows.Add("rowdocumentdata", m_accesslevel.ExtractLines, MessageFactory.GetString("DbCapPerms_AccessLevel_Data_CanExtractLines", "Can extract line level rows"));
            gkey.PropertyNames.Add("AllowExtractLines");

            m_keys.Add(gkey);

            //------------------------------------
            // Miscellaneous
            gkey = new GroupKey();
            gkey.GroupName = "Miscellaneous";
            roottable.Rows.Add("rowmiscellaneous", "False", MessageFactory.GetString("DbCapPerms_AccessLevel_Misc", "Miscellaneous"));

            subtable.Rows.Add("rowmiscellaneous", m_accesslevel.AdministrationAccess, MessageFactory.GetString("DbCapPerms_AccessLevel_CanAdministorQueue", "Grants administrative queue processing functionality"));
            gkey.PropertyNames.Add("AllowAdministration");

            subtable.Rows.Add("rowmiscellaneous", m_accesslevel.ModifyTemplateExtraction, MessageFactory.GetString("DbCapPerms_AccessLevel_CanTemplate", "Can configure template extraction"));
            gkey.PropertyNames.Add("AllowTemplateExtractionConfiguration");

            subtable.Rows.Add("rowmiscellaneous", m_accesslevel.EditTemplate, MessageFactory.GetString("DbCapPerms_AccessLevel_CanEditTemplate", "Can create, edit and delete templates"));
            gkey.PropertyNames.Add("AllowTemplateEdit");

            subtable.Rows.Add("rowmiscellaneous", m_accesslevel.ShowExportedDocuments, MessageFactory.GetString("DbCapPerms_AccessLevel_ShowExportedDocuments", "Can see exported documents"));
            gkey.PropertyNames.Add("ShowExportedDocuments");

            m_keys.Add(gkey);

            //------------------------------------
            // Diagnostics
            gkey = new GroupKey();
            gkey.GroupName = "Diagnostics";
            // This group starts as "?" rather than "False", but ApplyGroupCheckState overwrites it
            // after binding just like the others.
            roottable.Rows.Add("rowdiagnostics", "?", MessageFactory.GetString("DbCapPerms_AccessLevel_Diagnostics", "Diagnostics"));

            subtable.Rows.Add("rowdiagnostics", m_accesslevel.ViewAllDBCStates, MessageFactory.GetString("DbCapPerms_AccessLevel_CanViewAllStates", "Can override profile to view all document states"));
            gkey.PropertyNames.Add("ViewAllDBCStates");


            subtable.Rows.Add("rowdiagnostics", m_accesslevel.TemplateManager, MessageFactory.GetString("DbCapPerms_AccessLevel_CanTemplateMgr", "Can run template manager"));
            gkey.PropertyNames.Add("RunTemplateManager");


            subtable.Rows.Add("rowdiagnostics", m_accesslevel.DocumentLockMaintenance, MessageFactory.GetString("DbCapPerms_AccessLevel_CanDocLockMaint", "Can run document lock maintenance"));
            gkey.PropertyNames.Add("RunDocLockMaintenance");

            subtable.Rows.Add("rowdiagnostics", m_accesslevel.AllowHiddenFields, MessageFactory.GetString("DbCapPerms_AccessLevel_CanUnhideFields", "Can unhide fields"));
            gkey.PropertyNames.Add("AllowUnhideFields");

            m_keys.Add(gkey);

            //------------------------------------
            gvAccessLevel.DataSource = m_dsaccesslevel;
            
            // Band 0 columns are 0 = relation key, 1 = group check value, 2 = group name; band 1
            // columns are 0 = relation key, 1 = permission bool, 2 = description. Cells[1]
            // throughout the form means the check column.
            gvAccessLevel.DisplayLayout.Bands[0].ColHeadersVisible = false;
            gvAccessLevel.DisplayLayout.Bands[0].Columns[strcolrelkey].Hidden = true;
            // The name and description columns are set to NoEdit so only the check column in each
            // band can be changed.
            gvAccessLevel.DisplayLayout.Bands[0].Columns[2].CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit;

            gvAccessLevel.DisplayLayout.Bands[1].Columns[2].CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit;

            gvAccessLevel.DisplayLayout.Bands[1].ColHeadersVisible = false;
            gvAccessLevel.DisplayLayout.Bands[1].Columns[strcolrelkey].Hidden = true;
            gvAccessLevel.DisplayLayout.Bands[1].Columns[1].Width = 40;

            // Expanding before the auto-resize lets the child rows count as visible rows, so the
            // description column is sized to their text.
            gvAccessLevel.Rows.ExpandAll(true);

            gvAccessLevel.DisplayLayout.Bands[1].Columns[2].PerformAutoResize(Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows);

            // The tri-state style and the string data filter are set together so a string value of
            // "?" appears as an indeterminate box.
            var groupcheckcolumn = gvAccessLevel.DisplayLayout.Bands[0].Columns[1];
            groupcheckcolumn.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.TriStateCheckBox;
            groupcheckcolumn.Editor.DataFilter = new CheckEditorStringDataFilter();
            groupcheckcolumn.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.TriStateCheckBox;

            // Derives each group's box from its children: all ticked gives "True", none ticked
            // gives "False", a mix gives "?".
            ApplyGroupCheckState("DocumentAction");
            ApplyGroupCheckState("DocumentData");
            ApplyGroupCheckState("Diagnostics");
            ApplyGroupCheckState("Miscellaneous");

            // If the stored permissions fall exactly into the read-only or full-control category,
            // the matching toolbar action is run again. This resets the grid to that pattern and
            // refreshes the status label from the grid.
            int icat = m_accesslevel.PermissionCatagory();
            if (icat == (int)AccessLevel.AccessLevelCategory.alcReadOnly) //read-only
            {
                ApplyReadOnly();
            }
            else if (icat == (int)AccessLevel.AccessLevelCategory.alcFullControl) //full control
            {
                ApplyFullControl();
            }
        }

        /// <summary>
        /// Enables or disables the check cells of all four groups and their children; Load calls it
        /// with false in ReadOnly mode.
        /// </summary>
        void EnableProperties(bool benabled)
        {
            EnabledGroup("DocumentAction", benabled);
            EnabledGroup("DocumentData", benabled);
            EnabledGroup("Diagnostics", benabled);
            EnabledGroup("Miscellaneous", benabled);
        }

        /// <summary>
        /// Returns false for null or empty input and for any prohibited name that matches ignoring
        /// case, for example "Admin" against a prohibited "ADMIN"; returns true otherwise,
        /// including when the list is empty.
        /// </summary>
        bool NameIsValid(string strvalue)
        {
            if (string.IsNullOrEmpty(strvalue)) return false;

            foreach (string strprohibited in m_prohibitednames)
            {
                if (strprohibited.ToUpper() == strvalue.ToUpper()) return false;
            }

            return true;
        }

        /// <summary>
        /// Validation runs in a fixed order and stops at the first problem: empty name, then a
        /// prohibited name in Add mode only, then an empty description. Each failure shows an error
        /// icon beside the field and moves focus there, leaving the dialog open.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            // Clears errors left from an earlier press so that only the current problem is shown.
            errorProvider1.Clear();

            if (string.IsNullOrEmpty(utxtName.Text))
            {
                errorProvider1.SetError(utxtName, MessageFactory.GetString("DbCapPerms_AccessLevel_InvalidName", "You must enter a valid access level name"));
                TrySetActiveControl(utxtName);
                return;
            }
            else
            {
                //can't update to existing name.
                if ((m_operationmode == Operation_Mode.Add) && (!NameIsValid(utxtName.Text)))
                {
                    errorProvider1.SetError(utxtName, MessageFactory.GetString("DbCapPerms_AccessLevel_NameUsed", "Name is already used, please type another name"));
                    TrySetActiveControl(utxtName);
                    return;
                }
            }

            if (string.IsNullOrEmpty(utxtDescription.Text))
            {
                errorProvider1.SetError(utxtDescription, MessageFactory.GetString("DbCapPerms_AccessLevel_InvalidDesc", "You must enter a valid description"));
                TrySetActiveControl(utxtDescription);
                return;
            }

            SaveGenericProperties();
            // The grid is saved straight into m_accesslevel here, unlike the status refresh, which
            // reads into a throwaway object.
            SaveGridProperties(m_accesslevel);
            // Ending the modal loop through DialogResult hides the form without disposing it, so the
            // caller can read OKClicked and AccessLevel afterwards (and, under Mono, the main form is
            // enabled again, which Hide() does not do).
            m_okclicked = true;
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Any exception from setting ActiveControl is caught and discarded, so a failed focus
        /// change never stops validation or Shown handling.
        /// </summary>
        void TrySetActiveControl(Control ctl)
        {
            try
            {
                this.ActiveControl = ctl;
            }
            catch (Exception ex)
            {
            }

        }

        /// <summary>
        /// Only writes the active cell's text, when it is in the group band, and a trace line to
        /// the console. It does not cancel or change the edit.
        /// </summary>
        private void gvAccessLevel_BeforeExitEditMode(object sender, BeforeExitEditModeEventArgs e)
        {
            if (gvAccessLevel.ActiveCell == null) return;

            if (gvAccessLevel.ActiveCell.Row.Band == this.gvAccessLevel.DisplayLayout.Bands[0])
            {
                Console.WriteLine(gvAccessLevel.ActiveCell.Text);
            }

            Console.WriteLine("gvAccessLevel_BeforeExitEditMode");
        }

        private void gvAccessLevel_AfterExitEditMode(object sender, EventArgs e)
        {
            Console.WriteLine("gvAccessLevel_AfterExitEditMode");
        }

        private void gvAccessLevel_MouseDown(object sender, MouseEventArgs e)
        {

        }

        private void gvAccessLevel_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
        }

        /// <summary>
        /// Fires on each change of a check cell. A group change pushes the new value down to every
        /// child row; a child change recalculates its group's tri-state value. Both paths end by
        /// refreshing the status label.
        /// </summary>
        private void gvAccessLevel_CellChange(object sender, CellEventArgs e)
        {
            Console.WriteLine(this.gvAccessLevel.DisplayLayout.Rows.Count);
            if (e.Cell.Row.Band == this.gvAccessLevel.DisplayLayout.Bands[0])
            {
                Console.WriteLine("group checked, group rowidx=" + e.Cell.Row.Index);
                bool bcell = false;
                // A tri-state box can land on Indeterminate, whose text "?" does not parse as a
                // bool, so it is forced to "False" before its children are updated.
                if (e.Cell.Text == "?")
                {
                    e.Cell.Value = "False";
                }
                // If the text still does not parse, the children are left unchanged and the status
                // refresh is skipped as well.
                if (!bool.TryParse(e.Cell.Text, out bcell)) return;

                // The row index is checked against m_keys rather than the grid, because group
                // indexes are defined by the order in m_keys.
                if (e.Cell.Row.Index < 0 || e.Cell.Row.Index >= m_keys.Count) return;

                CheckGroupSubNodes(e.Cell.Row.Index, bcell);
            }
            else
            {
                // A child row's parent index is the group index, so the parent's tri-state value
                // is recalculated from all of its children.
                ApplyGroupCheckState(e.Cell.Row.ParentRow.Index);
                Console.WriteLine("property checked, prop rowidx = " + e.Cell.Row.Index + " group rowidx= " + e.Cell.Row.ParentRow.Index);
            }

            DisplayLatestPermissionCatagoryStatus();
        }

        void ApplyGroupCheckState(string name)
        {
            int igrpidx = FindGroupIndex(name);
            if (igrpidx < 0) return;
            ApplyGroupCheckState(igrpidx);
        }

        /// <summary>
        /// Scans the group's child check cells. Each true clears ballunchecked and each false
        /// clears ballchecked, and the loop stops once both are cleared. For example, children
        /// true, true, false give "?", and three trues give "True". Children whose text does not
        /// parse are skipped, so a group with no parsable child ends as "True".
        /// </summary>
        void ApplyGroupCheckState(int groupidx)
        {
            bool bchk;

            bool ballchecked = true;
            bool ballunchecked = true;

            UltraGridRow gridrow = null;

            // Out-of-range indexes and groups without child rows leave the group cell unchanged.
            if (groupidx < 0 || groupidx >= this.gvAccessLevel.Rows.Count) return;
            gridrow = gvAccessLevel.Rows[groupidx];

            if (gridrow.ChildBands.Count == 0) return;
            if (gridrow.ChildBands[0].Rows.Count == 0) return;


            UltraGridRow subrow;

            for (int isub = 0; isub < gridrow.ChildBands[0].Rows.Count; isub++)
            {
                subrow = gridrow.ChildBands[0].Rows[isub];
                string strchecked = subrow.Cells[1].Text;

                if (bool.TryParse(strchecked, out bchk))
                {
                    if (bchk) ballunchecked = false;
                    if (!bchk) ballchecked = false;

                    if ((!ballchecked) && (!ballunchecked)) break;
                }
            }

            if (ballchecked)
            {
                gridrow.Cells[1].Value = "True";
                return;
            }
            else if (ballunchecked)
            {
                gridrow.Cells[1].Value = "False";
                return;
            }

            gridrow.Cells[1].Value = "?";
        }

        /// <summary>
        /// Sets only the group's own check cell and leaves its children alone; a name not found in
        /// m_keys does nothing.
        /// </summary>
        void CheckGroupRoot(string name, bool bcheck)
        {
            int igrpidx = FindGroupIndex(name);
            if (igrpidx < 0) return;

            gvAccessLevel.Rows[igrpidx].Cells[1].Value = bcheck;
        }

        /// <summary>
        /// Sets the group cell and then every child cell to the same value, so the group box shows
        /// the matching state without ApplyGroupCheckState being run.
        /// </summary>
        void CheckGroup(string name, bool bcheck)
        {
            int igrpidx = FindGroupIndex(name);
            if (igrpidx < 0) return;

            gvAccessLevel.Rows[igrpidx].Cells[1].Value = bcheck;

            CheckGroupSubNodes(igrpidx, bcheck);
        }

        void CheckGroupSubNodes(string name, bool bcheck)
        {
            int igrpidx = FindGroupIndex(name);
            if (igrpidx < 0) return;

            CheckGroupSubNodes(igrpidx, bcheck);
        }

        /// <summary>
        /// Writes bcheck into the check cell of every child row under the group at this grid index;
        /// an out-of-range index or a row with no child band does nothing.
        /// </summary>
        void CheckGroupSubNodes(int groupidx, bool bcheck)
        {
            UltraGridRow gridrow = null;

            if (groupidx < 0 || groupidx >= this.gvAccessLevel.Rows.Count) return;

            gridrow = gvAccessLevel.Rows[groupidx];
            if (gridrow.ChildBands.Count < 1) return;

            foreach (UltraGridRow subrow in gridrow.ChildBands[0].Rows)
            {
                subrow.Cells[1].Value = bcheck;
            }
        }

        void EnabledGroup(string name, bool benabled)
        {
            int igrpidx = FindGroupIndex(name);
            if (igrpidx < 0) return;
            EnabledGroup(igrpidx, benabled);
        }

        /// <summary>
        /// Disabled check cells cannot be edited. The group cell is changed even when the row has
        /// no child band, and the children are changed only when one exists.
        /// </summary>
        void EnabledGroup(int groupidx, bool benabled)
        {
            UltraGridRow gridrow = null;

            if (groupidx < 0 || groupidx >= this.gvAccessLevel.Rows.Count) return;

            gridrow = gvAccessLevel.Rows[groupidx];

            if (benabled)
            {
                gridrow.Cells[1].Activation = Activation.AllowEdit;
            }
            else
            {
                gridrow.Cells[1].Activation = Activation.Disabled;
            }

            if (gridrow.ChildBands.Count < 1) return;

            foreach (UltraGridRow subrow in gridrow.ChildBands[0].Rows)
            {
                if (benabled)
                {
                    subrow.Cells[1].Activation = Activation.AllowEdit;
                }
                else
                {
                    subrow.Cells[1].Activation = Activation.Disabled;
                }
            }
        }

        /// <summary>
        /// True only when rowidx maps to a group in m_keys whose name equals name exactly; an
        /// out-of-range index gives "" from GetGroup and so returns false.
        /// </summary>
        bool GroupSelected(string name, int rowidx)
        {
            string strgrp = GetGroup(rowidx);

            if (string.IsNullOrEmpty(strgrp)) return false;
            if (name == strgrp) return true;

            return false;
        }

        string GetGroup(int rowidx)
        {
            if (rowidx < 0 || rowidx >= m_keys.Count) return "";

            return m_keys[rowidx].GroupName;
        }

        /// <summary>
        /// Linear search by exact, case-sensitive name; returns -1 when no group matches. The
        /// result is used as a row index into gvAccessLevel.Rows.
        /// </summary>
        int FindGroupIndex(string name)
        {
            for (int igroup = 0; igroup < m_keys.Count; igroup++)
            {
                if (name == m_keys[igroup].GroupName)
                {
                    return igroup;
                }
            }
            return -1;
        }

        /// <summary>
        /// Returns the property's position within the group, which equals its child row index
        /// because names and rows are added in the same order; returns -1 for an invalid group or
        /// an unknown name.
        /// </summary>
        int FindPropertyIndex(int groupidx, string strpropname)
        {
            if (groupidx < 0 || groupidx >= m_keys.Count) return -1;

            for (int iprop = 0; iprop < m_keys[groupidx].PropertyNames.Count; iprop++)
            {
                if (m_keys[groupidx].PropertyNames[iprop] == strpropname)
                {
                    return iprop;
                }
            }

            return -1;
        }

        /// <summary>
        /// Reads each child check cell back into the matching AccessLevel property, finding the row
        /// by group name and property name through m_keys. A property is written only when its
        /// group and name are found and its cell text parses as a bool. Otherwise, the target keeps
        /// its current value. Adding a permission needs a matching row and PropertyNames entry in
        /// LoadGridProperties and a block here.
        /// </summary>
        void SaveGridProperties(AccessLevel objaccesslevel)
        {
            int groupidx = 0;
            UltraGridRow gridrow = null;
            bool bvalue = false;
            int ipropidx = 0;

            groupidx = FindGroupIndex("DocumentAction");
            if (groupidx >= 0)
            {
                ipropidx = FindPropertyIndex(groupidx, "AllowAccept");
                if (ipropidx >= 0)
                {
                    // bvalue is reset before each lookup, but only the TryParse result is ever
                    // assigned, so the reset does not change what is stored.
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.AcceptDocument = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "AllowOnHold");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.OnHoldDocument = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "AllowReinstate");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.ReinstateDocument = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "AllowDelete");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.DeleteDocument = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "AllowChangeDBCState");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.ChangeDBCState = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "AllowReprocess");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.ReprocessDocument = bvalue;
                    }
                }
            }

            groupidx = FindGroupIndex("DocumentData");
            if (groupidx >= 0)
            {
                ipropidx = FindPropertyIndex(groupidx, "AllowModifyHeaderData");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.ModifyHeaderData = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "AllowModifyLineData");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.ModifyLineData = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "AllowAddLines");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.AddLines = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "AllowDeleteLines");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.DeleteLines = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "AllowReorderLines");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.ReorderLines = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "AllowExtractLines");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.ExtractLines = bvalue;
                    }
                }
            }

            groupidx = FindGroupIndex("Miscellaneous");
            if (groupidx >= 0)
            {
                ipropidx = FindPropertyIndex(groupidx, "AllowAdministration");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.AdministrationAccess = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "AllowTemplateExtractionConfiguration");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.ModifyTemplateExtraction = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "AllowTemplateEdit");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.EditTemplate = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "ShowExportedDocuments");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.ShowExportedDocuments = bvalue;
                    }
                }
            }

            groupidx = FindGroupIndex("Diagnostics");
            if (groupidx >= 0)
            {
                ipropidx = FindPropertyIndex(groupidx, "ViewAllDBCStates");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.ViewAllDBCStates = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "RunTemplateManager");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.TemplateManager = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "RunDocLockMaintenance");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.DocumentLockMaintenance = bvalue;
                    }
                }

                ipropidx = FindPropertyIndex(groupidx, "AllowUnhideFields");
                if (ipropidx >= 0)
                {
                    bvalue = false;
                    gridrow = gvAccessLevel.Rows[groupidx].ChildBands[0].Rows[ipropidx];
                    if (bool.TryParse(gridrow.Cells[1].Text, out bvalue))
                    {
                        objaccesslevel.AllowHiddenFields = bvalue;
                    }
                }
            }
        }

        /// <summary>
        /// Shown fires after Load, once the form is visible, so focus can be set. Add mode starts
        /// in the name box, Edit mode in the grid, and ReadOnly leaves the default focus.
        /// </summary>
        private void frmdbcaAccessLevel_Shown(object sender, EventArgs e)
        {
            if (m_operationmode == Operation_Mode.Add)
            {
                TrySetActiveControl(utxtName);
            }
            else if(m_operationmode == Operation_Mode.Edit)
            {
                TrySetActiveControl(gvAccessLevel);
            }
        }

        /// <summary>
        /// Releases the components container, which owns the error provider and the toolbars
        /// manager, and then the form itself.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates and lays out the controls and wires their events. The ButtonTool keys must match
        /// the keys used in ToolClick and Load. Cancel carries DialogResult.Cancel and is the
        /// form's CancelButton, so Escape closes without saving. OK has no DialogResult of its own
        /// and is the AcceptButton, so Enter always goes through btnOK_Click validation first.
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
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar1 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("mainToolbar");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiFullControl");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiReadOnly");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool3 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiFullControl");
            Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmdbcaAccessLevel));
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool4 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiReadOnly");
            Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
            this.frmAccessLevel_Fill_Panel = new System.Windows.Forms.Panel();
            this.ulblStatus = new Infragistics.Win.Misc.UltraLabel();
            this.btnCancel = new Infragistics.Win.Misc.UltraButton();
            this.btnOK = new Infragistics.Win.Misc.UltraButton();
            this.ultraPanel1 = new Infragistics.Win.Misc.UltraPanel();
            this.utxtDescription = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ulblDescription = new Infragistics.Win.Misc.UltraLabel();
            this.utxtName = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ulblName = new Infragistics.Win.Misc.UltraLabel();
            this.gvAccessLevel = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this.errorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
            this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
            this.frmAccessLevel_Fill_Panel.SuspendLayout();
            this.ultraPanel1.ClientArea.SuspendLayout();
            this.ultraPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.utxtDescription)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxtName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gvAccessLevel)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
            this.SuspendLayout();
            // 
            // frmAccessLevel_Fill_Panel
            // 
            this.frmAccessLevel_Fill_Panel.Controls.Add(this.ulblStatus);
            this.frmAccessLevel_Fill_Panel.Controls.Add(this.btnCancel);
            this.frmAccessLevel_Fill_Panel.Controls.Add(this.btnOK);
            this.frmAccessLevel_Fill_Panel.Controls.Add(this.ultraPanel1);
            this.frmAccessLevel_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
            this.frmAccessLevel_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.frmAccessLevel_Fill_Panel.Location = new System.Drawing.Point(0, 43);
            this.frmAccessLevel_Fill_Panel.Name = "frmAccessLevel_Fill_Panel";
            this.frmAccessLevel_Fill_Panel.Size = new System.Drawing.Size(522, 651);
            this.frmAccessLevel_Fill_Panel.TabIndex = 0;
            // 
            // ulblStatus
            // 
            appearance1.TextVAlignAsString = "Middle";
            this.ulblStatus.Appearance = appearance1;
            this.ulblStatus.Location = new System.Drawing.Point(12, 616);
            this.ulblStatus.Name = "ulblStatus";
            this.ulblStatus.Size = new System.Drawing.Size(171, 23);
            this.ulblStatus.TabIndex = 5;
            this.ulblStatus.Text = "status";
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(428, 616);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 4;
            this.btnCancel.Text = "Cancel";
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.Location = new System.Drawing.Point(347, 616);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 24);
            this.btnOK.TabIndex = 3;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // ultraPanel1
            // 
            this.ultraPanel1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.ultraPanel1.ClientArea.Controls.Add(this.utxtDescription);
            this.ultraPanel1.ClientArea.Controls.Add(this.ulblDescription);
            this.ultraPanel1.ClientArea.Controls.Add(this.utxtName);
            this.ultraPanel1.ClientArea.Controls.Add(this.ulblName);
            this.ultraPanel1.ClientArea.Controls.Add(this.gvAccessLevel);
            this.ultraPanel1.Location = new System.Drawing.Point(3, 3);
            this.ultraPanel1.Name = "ultraPanel1";
            this.ultraPanel1.Size = new System.Drawing.Size(516, 602);
            this.ultraPanel1.TabIndex = 0;
            this.ultraPanel1.Text = "ultraPanel1";
            // 
            // utxtDescription
            // 
            this.utxtDescription.Location = new System.Drawing.Point(104, 43);
            this.utxtDescription.Name = "utxtDescription";
            this.utxtDescription.Size = new System.Drawing.Size(396, 21);
            this.utxtDescription.TabIndex = 1;
            // 
            // ulblDescription
            // 
            appearance2.TextVAlignAsString = "Middle";
            this.ulblDescription.Appearance = appearance2;
            this.ulblDescription.Location = new System.Drawing.Point(9, 41);
            this.ulblDescription.Name = "ulblDescription";
            this.ulblDescription.Size = new System.Drawing.Size(80, 23);
            this.ulblDescription.TabIndex = 3;
            this.ulblDescription.Text = "Description";
            // 
            // utxtName
            // 
            this.utxtName.Location = new System.Drawing.Point(104, 13);
            this.utxtName.Name = "utxtName";
            this.utxtName.Size = new System.Drawing.Size(396, 21);
            this.utxtName.TabIndex = 0;
            // 
            // ulblName
            // 
            appearance3.TextVAlignAsString = "Middle";
            this.ulblName.Appearance = appearance3;
            this.ulblName.Location = new System.Drawing.Point(9, 14);
            this.ulblName.Name = "ulblName";
            this.ulblName.Size = new System.Drawing.Size(80, 21);
            this.ulblName.TabIndex = 1;
            this.ulblName.Text = "Name";
            // 
            // gvAccessLevel
            // 
            this.gvAccessLevel.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            appearance4.BackColor = System.Drawing.SystemColors.Window;
            appearance4.BorderColor = System.Drawing.SystemColors.InactiveCaption;
            this.gvAccessLevel.DisplayLayout.Appearance = appearance4;
            this.gvAccessLevel.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this.gvAccessLevel.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            appearance5.BackColor = System.Drawing.SystemColors.ActiveBorder;
            appearance5.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance5.BorderColor = System.Drawing.SystemColors.Window;
            this.gvAccessLevel.DisplayLayout.GroupByBox.Appearance = appearance5;
            appearance6.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gvAccessLevel.DisplayLayout.GroupByBox.BandLabelAppearance = appearance6;
            this.gvAccessLevel.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            appearance7.BackColor = System.Drawing.SystemColors.ControlLightLight;
            appearance7.BackColor2 = System.Drawing.SystemColors.Control;
            appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance7.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gvAccessLevel.DisplayLayout.GroupByBox.PromptAppearance = appearance7;
            this.gvAccessLevel.DisplayLayout.MaxColScrollRegions = 1;
            this.gvAccessLevel.DisplayLayout.MaxRowScrollRegions = 1;
            appearance8.BackColor = System.Drawing.SystemColors.Window;
            appearance8.ForeColor = System.Drawing.SystemColors.ControlText;
            this.gvAccessLevel.DisplayLayout.Override.ActiveCellAppearance = appearance8;
            appearance9.BackColor = System.Drawing.SystemColors.Highlight;
            appearance9.ForeColor = System.Drawing.SystemColors.HighlightText;
            this.gvAccessLevel.DisplayLayout.Override.ActiveRowAppearance = appearance9;
            this.gvAccessLevel.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
            this.gvAccessLevel.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
            appearance10.BackColor = System.Drawing.SystemColors.Window;
            this.gvAccessLevel.DisplayLayout.Override.CardAreaAppearance = appearance10;
            appearance11.BorderColor = System.Drawing.Color.Silver;
            appearance11.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.gvAccessLevel.DisplayLayout.Override.CellAppearance = appearance11;
            this.gvAccessLevel.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;
            this.gvAccessLevel.DisplayLayout.Override.CellPadding = 0;
            appearance12.BackColor = System.Drawing.SystemColors.Control;
            appearance12.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance12.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance12.BorderColor = System.Drawing.SystemColors.Window;
            this.gvAccessLevel.DisplayLayout.Override.GroupByRowAppearance = appearance12;
            appearance13.TextHAlignAsString = "Left";
            this.gvAccessLevel.DisplayLayout.Override.HeaderAppearance = appearance13;
            this.gvAccessLevel.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
            this.gvAccessLevel.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
            appearance14.BackColor = System.Drawing.SystemColors.Window;
            appearance14.BorderColor = System.Drawing.Color.Silver;
            this.gvAccessLevel.DisplayLayout.Override.RowAppearance = appearance14;
            this.gvAccessLevel.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            appearance15.BackColor = System.Drawing.SystemColors.ControlLight;
            this.gvAccessLevel.DisplayLayout.Override.TemplateAddRowAppearance = appearance15;
            this.gvAccessLevel.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
            this.gvAccessLevel.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.gvAccessLevel.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy;
            this.gvAccessLevel.Location = new System.Drawing.Point(0, 81);
            this.gvAccessLevel.Name = "gvAccessLevel";
            this.gvAccessLevel.Size = new System.Drawing.Size(516, 518);
            this.gvAccessLevel.TabIndex = 2;
            this.gvAccessLevel.Text = "ultraGrid1";
            this.gvAccessLevel.AfterExitEditMode += new System.EventHandler(this.gvAccessLevel_AfterExitEditMode);
            this.gvAccessLevel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.gvAccessLevel_MouseDown);
            this.gvAccessLevel.BeforeExitEditMode += new Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventHandler(this.gvAccessLevel_BeforeExitEditMode);
            this.gvAccessLevel.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.gvAccessLevel_InitializeLayout);
            this.gvAccessLevel.CellChange += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.gvAccessLevel_CellChange);
            // 
            // _frmdbcaAccessLevel_Toolbars_Dock_Area_Left
            // 
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 43);
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Left.Name = "_frmdbcaAccessLevel_Toolbars_Dock_Area_Left";
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 651);
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _frmdbcaAccessLevel_Toolbars_Dock_Area_Right
            // 
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(522, 43);
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Right.Name = "_frmdbcaAccessLevel_Toolbars_Dock_Area_Right";
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 651);
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _frmdbcaAccessLevel_Toolbars_Dock_Area_Top
            // 
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Top.Location = new System.Drawing.Point(0, 0);
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Top.Name = "_frmdbcaAccessLevel_Toolbars_Dock_Area_Top";
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(522, 43);
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _frmdbcaAccessLevel_Toolbars_Dock_Area_Bottom
            // 
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 694);
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Bottom.Name = "_frmdbcaAccessLevel_Toolbars_Dock_Area_Bottom";
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(522, 0);
            this._frmdbcaAccessLevel_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // errorProvider1
            // 
            this.errorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
            this.errorProvider1.ContainerControl = this;
            // 
            // ultraToolbarsManager1
            // 
            this.ultraToolbarsManager1.DesignerFlags = 1;
            this.ultraToolbarsManager1.DockWithinContainer = this;
            this.ultraToolbarsManager1.DockWithinContainerBaseType = typeof(System.Windows.Forms.Form);
            this.ultraToolbarsManager1.LockToolbars = true;
            this.ultraToolbarsManager1.ShowFullMenusDelay = 500;
            ultraToolbar1.DockedColumn = 0;
            ultraToolbar1.DockedRow = 0;
            ultraToolbar1.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool1,
            buttonTool2});
            ultraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False;
            ultraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.False;
            ultraToolbar1.Text = "mainToolbar";
            this.ultraToolbarsManager1.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] {
            ultraToolbar1});
            appearance23.Image = resources.GetObject("appearance23.Image");
            buttonTool3.SharedPropsInternal.AppearancesLarge.Appearance = appearance23;
            buttonTool3.SharedPropsInternal.Caption = "Grant full permissions";
            appearance24.Image = resources.GetObject("appearance24.Image");
            buttonTool4.SharedPropsInternal.AppearancesLarge.Appearance = appearance24;
            buttonTool4.SharedPropsInternal.Caption = "Grant read-only permissions";
            this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool3,
            buttonTool4});
            this.ultraToolbarsManager1.UseLargeImagesOnToolbar = true;
            this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
            // 
            // frmdbcaAccessLevel
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(522, 694);
            this.ControlBox = false;
            this.Controls.Add(this.frmAccessLevel_Fill_Panel);
            this.Controls.Add(this._frmdbcaAccessLevel_Toolbars_Dock_Area_Left);
            this.Controls.Add(this._frmdbcaAccessLevel_Toolbars_Dock_Area_Right);
            this.Controls.Add(this._frmdbcaAccessLevel_Toolbars_Dock_Area_Top);
            this.Controls.Add(this._frmdbcaAccessLevel_Toolbars_Dock_Area_Bottom);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "frmdbcaAccessLevel";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Access Level";
            this.Load += new System.EventHandler(this.frmdbcaAccessLevel_Load);
            this.Shown += new System.EventHandler(this.frmdbcaAccessLevel_Shown);
            this.frmAccessLevel_Fill_Panel.ResumeLayout(false);
            this.ultraPanel1.ClientArea.ResumeLayout(false);
            this.ultraPanel1.ClientArea.PerformLayout();
            this.ultraPanel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.utxtDescription)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxtName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gvAccessLevel)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
