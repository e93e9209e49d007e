/*
 * Holds the profile form's handlers for editing header field and line column properties, the table
 * of scanner states, the reason lists and the line column tree. Property grid edits are written
 * straight into the Field or LineHeader objects of m_profile and set m_fieldsdirty or
 * m_lineheadersdirty, while rejected text is marked with a column error on the cell's data row.
 * The states grid is checked against a map of reserved state numbers from m_minimumstate to
 * m_maximumstate, built by BuildReservedStates before each add, edit or cell check. SaveDbcStates,
 * SaveOnHoldReasons and SaveDeleteReasons clear the matching profile lists and refill them from
 * the grid and list views, so those controls hold the working copy until these run.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.Text;
using System.IO.Compression;
using System.Security.Cryptography;
using System.ServiceModel;

using DbCapCommon;

using Infragistics.Win;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinListView;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTree;
using Infragistics.Win.UltraWinToolbars;

using COA;
using COA.Globalization;

namespace DbCapProfiles
{
	public partial class frmdbcpProfile : System.Windows.Forms.Form
	{

        #region Event handler for leaving grid
        #region gvSubProps_BeforeExitEditMode
        /// <summary>
        /// Commits the text of the property cell being left into the active tree node's object. A
        /// child of the header root is looked up as a Field, and a child of the line column root as
        /// a LineHeader. The grid row index picks the property key through m_gvtagpropkeys or
        /// m_gvlinehdrpropkeys, so those lists must follow the grid's row order. Rejected text sets
        /// a column error and returns with the object unchanged. e.Cancel is never set here, so
        /// edit mode ends either way.
        /// </summary>
        private void gvSubProps_BeforeExitEditMode(object sender, Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventArgs e)
        {
            // A cancelled edit stores nothing.
            if (e.CancellingEditOperation)
                return;

            if (gvSubProps.ActiveCell == null)
                return;

            UltraTreeNode treenode = tvSubProps.ActiveNode;
            if (treenode == null)
                return;
            if (treenode.Parent == null)
                return;

            // Only children of the header root or the line column root are editable here; the root
            // nodes themselves are ignored.
            if ((treenode.Parent.Key != "TVHEADERROOT") && (treenode.Parent.Key != "TVLINECOLUMNROOT"))
            {
                return;
            }

            if (treenode.Parent.Key == "TVHEADERROOT")
            {
                Field fld = FindFieldFromKey(treenode.Key);
                if (fld == null)
                    return;

                int prop_row_index = gvSubProps.ActiveCell.Row.Index;
                // A row beyond the key list is ignored; with 8 keys, rows 0 to 7 map to keys and
                // row 8 returns here.
                if ((prop_row_index < 0) || (prop_row_index >= m_gvtagpropkeys.Count))
                    return;

                string propkey = m_gvtagpropkeys[prop_row_index];

                #region settings per item
                // Display Name and Pattern take the text as typed, with no check.
                if (propkey == "Display Name")
                {
                    fld.DisplayName = gvSubProps.ActiveCell.Text;
                    SetValidationError(gvSubProps.ActiveCell, "");
                }

                if (propkey == "Pattern")
                {
                    fld.Pattern = gvSubProps.ActiveCell.Text;
                    SetValidationError(gvSubProps.ActiveCell, "");
                }

                if (propkey == "Hidden")
                {
                    bool value = false;

                    // Text that bool.TryParse rejects, i.e. anything but "true" or "false" in any
                    // case, leaves the field unchanged with no error shown. The method then
                    // returns before the dirty flag is set.
                    if (!bool.TryParse(gvSubProps.ActiveCell.Text, out value))
                    {
                        return;
                    }

                    if (value == true)
                    {
                        // Flags are kept as the integers 1 and 0, not as bool.
                        fld.Hidden = 1;
                    }
                    else
                    {
                        fld.Hidden = 0;
                    }

                    SetValidationError(gvSubProps.ActiveCell, "");
                }

                if (propkey == "Pattern Override")
                {
                    bool value = false;

                    if (!bool.TryParse(gvSubProps.ActiveCell.Text, out value))
                    {
                        return;
                    }

                    if (value == true)
                    {
                        fld.PatternAllowOverride = 1;
                    }
                    else
                    {
                        fld.PatternAllowOverride = 0;
                    }

                    SetValidationError(gvSubProps.ActiveCell, "");
                }

                if (propkey == "Candidate Reference")
                {
                    // special case, selecting blank field 
                    int candidate_list_index = FindFromList(gvSubProps.ActiveCell.Text, m_candidateslistdisplay);
                    // A negative result is treated as text that is not in the candidate list and
                    // is refused.
                    if (candidate_list_index < 0)
                    {
                        SetValidationError(gvSubProps.ActiveCell, MessageFactory.GetString("DbCapProfiles_PropError_InvalidCandidate", "Invalid candidate reference, please select from list."));
                        return;
                    }

                    // Entry 0 in the candidate list stands for "no candidate" and is stored as an
                    // empty string, not as its display text.
                    if (candidate_list_index == 0)
                    {
                        fld.Candidate = "";
                    }
                    else
                    {
                        // Any other entry is stored by its displayed text.
                        fld.Candidate = gvSubProps.ActiveCell.Text;
                    }
                    SetValidationError(gvSubProps.ActiveCell, "");
                }

                if (propkey == "Data Type")
                {
                    // Validate the value of the text 
                    if (!CommonProps.ValidatePropertyInList(gvSubProps.ActiveCell.Text, m_datatypes, m_datatypesdisplay))
                    {
                        SetValidationError(gvSubProps.ActiveCell, MessageFactory.GetString("DbCapProfiles_PropError_DataTypeIllegal", "Illegal data type specified"));
                        return;
                    }
                    int type_value = 0;
                    CommonProps.PropertyListItemValueFromDisplay(gvSubProps.ActiveCell.Text, m_datatypes, m_datatypesdisplay, out type_value);
                    fld.DataType = type_value;
                    SetValidationError(gvSubProps.ActiveCell, "");
                }

                if (propkey == "Data Format Error")
                {
                    // Validate the value of the text 
                    if (!CommonProps.ValidatePropertyInList(gvSubProps.ActiveCell.Text, m_field_validation, m_field_validationdisplay))
                    {
                        SetValidationError(gvSubProps.ActiveCell, "IIllegal data error format specified");
                        return;
                    }

                    int format_value = 0;
                    CommonProps.PropertyListItemValueFromDisplay(gvSubProps.ActiveCell.Text, m_field_validation, m_field_validationdisplay, out format_value);
                    fld.InternalValidateLevel = format_value;
                    SetValidationError(gvSubProps.ActiveCell, "");
                }

                if (propkey == "Data Location")
                {
                    int data_location = 0;
                    // Here the check and the conversion are one call, and its bool result decides
                    // whether the text is accepted.
                    if (!CommonProps.DataLocationValueFromDisplay(gvSubProps.ActiveCell.Text, m_datalocations, m_datalocationsdisplay, out data_location))
                    {
                        SetValidationError(gvSubProps.ActiveCell, MessageFactory.GetString("DbCapProfiles_PropError_DataLocationIllegal", "Illegal data source specified"));
                        return;
                    }

                    // restriction multiple user data
                    if ((data_location == (int)DataLocation.location_user) ||
                        (data_location == (int)DataLocation.location_eform))
                    {
                        // When FieldUserDataAlreadyExists returns true for either of these two
                        // locations, the change is refused and the field keeps its previous
                        // location. Other locations skip this check.
                        if (Common.FieldUserDataAlreadyExists(fld, m_profile))
                        {
                            SetValidationError(gvSubProps.ActiveCell, MessageFactory.GetString("DbCapProfiles_PropError_MultiUserData", "It is illegal to have multiple user data fields"));
                            return;
                        }
                    }
                    fld.DataLocation = data_location;
                    SetValidationError(gvSubProps.ActiveCell, "");
                }
                #endregion
                // These two lines run even when no key matched. Only the header branch refreshes
                // the grid; the line-column branch below only marks its data as changed.
                m_fieldsdirty = true;
                RefreshTagsGvSubProps(m_gvtagpropkeys);
            }
            else
            {
                // Line column branch. It mirrors the header branch but adds Read only, has no
                // Candidate Reference or Data Location, and stores the validation level in
                // InternalValidationLevel.
                LineHeader line_header = FindLineHeaderFromKey(treenode.Key);
                if (line_header == null)
                    return;

                int prop_row_index = gvSubProps.ActiveCell.Row.Index;
                if ((prop_row_index < 0) || (prop_row_index >= m_gvlinehdrpropkeys.Count))
                    return;

                string propkey = m_gvlinehdrpropkeys[prop_row_index];

                #region settings per item
                if (propkey == "Display Name")
                {
                    line_header.DisplayName = gvSubProps.ActiveCell.Text;
                    SetValidationError(gvSubProps.ActiveCell, "");
                }

                if (propkey == "Pattern")
                {
                    line_header.Pattern = gvSubProps.ActiveCell.Text;
                    SetValidationError(gvSubProps.ActiveCell, "");
                }

                if (propkey == "Hidden")
                {
                    bool value = false;
                    if (!bool.TryParse(gvSubProps.ActiveCell.Text, out value))
                    {
                        return;
                    }
                    if (value == true)
                    {
                        line_header.Hidden = 1;
                    }
                    else
                    {
                        line_header.Hidden = 0;
                    }
                    SetValidationError(gvSubProps.ActiveCell, "");
                }
                // Read only exists only for line columns and is stored in ReadOnlyData as 1 or 0.
                if (propkey == "Read only")
                {
                    bool value = false;
                    if (!bool.TryParse(gvSubProps.ActiveCell.Text, out value))
                    {
                        return;
                    }
                    if (value == true)
                    {
                        line_header.ReadOnlyData = 1;
                    }
                    else
                    {
                        line_header.ReadOnlyData = 0;
                    }
                    SetValidationError(gvSubProps.ActiveCell, "");
                }
                if (propkey == "Pattern Override")
                {
                    bool value = false;
                    if (!bool.TryParse(gvSubProps.ActiveCell.Text, out value))
                    {
                        return;
                    }
                    if (value == true)
                    {
                        line_header.PatternAllowOverride = 1;
                    }
                    else
                    {
                        line_header.PatternAllowOverride = 0;
                    }
                    SetValidationError(gvSubProps.ActiveCell, "");
                }
                if (propkey == "Data Type")
                {
                     // Validate the value of the text 
                    if (!CommonProps.ValidatePropertyInList(gvSubProps.ActiveCell.Text, m_datatypes, m_datatypesdisplay))
                    {
                        SetValidationError(gvSubProps.ActiveCell, MessageFactory.GetString("DbCapProfiles_PropError_DataTypeIllegal", "Illegal data type specified"));
                        return;
                    }
                    int type_value = 0;
                    CommonProps.PropertyListItemValueFromDisplay(gvSubProps.ActiveCell.Text, m_datatypes, m_datatypesdisplay, out type_value);
                    line_header.DataType = type_value;
                    SetValidationError(gvSubProps.ActiveCell, "");
                }
                if (propkey == "Data Format Error")
                {
                    // Validate the value of the text 
                    if (!CommonProps.ValidatePropertyInList(gvSubProps.ActiveCell.Text, m_field_validation, m_field_validationdisplay))
                    {
                        SetValidationError(gvSubProps.ActiveCell, "Illegal data error format specified");
                        return;
                    }

                    int format_value = 0;
                    CommonProps.PropertyListItemValueFromDisplay(gvSubProps.ActiveCell.Text, m_field_validation, m_field_validationdisplay, out format_value);
                    line_header.InternalValidationLevel = format_value;
                    SetValidationError(gvSubProps.ActiveCell, "");
                }
                #endregion
                m_lineheadersdirty = true;
            }
        }
        #endregion
        #endregion

        #region Misc functions
        /// <summary>
        /// Checks whether another field in the profile already uses this name, ignoring case
        /// through ToUpper. selectedfield is skipped by reference, so a field never collides with
        /// itself. If no other field is named "total", renaming "Total" to "TOTAL" returns false,
        /// while naming a second field "total" returns true. value must not be null.
        /// </summary>
        private bool FieldNameAlreadyExists(Field selectedfield, string value)
        {
            foreach (Field fld in m_profile.Fields)
            {
                if ((value.ToUpper() == fld.Name.ToUpper()) && (fld != selectedfield))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Same case-insensitive name check for line columns, skipping selectedlinehdr by
        /// reference.
        /// </summary>
        private bool LineHeaderNameAlreadyExists(LineHeader selectedlinehdr, string value)
        {
            foreach (LineHeader nextlinehdr in m_profile.LineHeaders)
            {
                if ((value.ToUpper() == nextlinehdr.Name.ToUpper()) && (nextlinehdr != selectedlinehdr))
                    return true;
            }
            return false;
        }

        #region ErrorAlert()
        /// <summary>
        /// Shows a modal message box with the exclamation icon. The two-message overload puts msg2
        /// on a new line under msg1.
        /// </summary>
        public static void ErrorAlert(string title, string msg1, string msg2)
        {
            System.Windows.Forms.MessageBox.Show(msg1 + "\n" + msg2, title,
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
        }

        public static void ErrorAlert(string title, string msg1)
        {
            System.Windows.Forms.MessageBox.Show(msg1, title,
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
        }
        #endregion

        #region WarningAlert()
        /// <summary>
        /// Same layout as ErrorAlert, but with the asterisk (information) icon. The state handlers
        /// in this class use it for their warnings.
        /// </summary>
        public static void WarningAlert(string title, string msg1, string msg2)
        {
            System.Windows.Forms.MessageBox.Show(msg1 + "\n" + msg2, title,
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
        }

        public static void WarningAlert(string title, string msg1)
        {
            System.Windows.Forms.MessageBox.Show(msg1, title,
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
        }
        #endregion
        #endregion
        private void ulblValidationScript_Click(object sender, EventArgs e)
        {

        }

        #region Functions to validate scanner states
        /// <summary>
        /// Builds a map with one false entry per state from minstates to maxstates, then marks true
        /// the state held in cell 0 of every grid row except currentrowidx. Passing -1 excludes no
        /// row. For example, with range 1 to 5 and rows holding "2", "4" and "x", the map becomes
        /// 1:false, 2:true, 3:false, 4:true, 5:false.
        /// </summary>
        private void BuildReservedStates(int minstates, int maxstates, Infragistics.Win.UltraWinGrid.UltraGrid ultragrid, int currentrowidx, out Dictionary<int, bool> statesreserved)
        {
            statesreserved = new Dictionary<int, bool>();

            // Populate list of states that are possible, set them all to false (i.e. not reserved)
            for (int i = minstates; i <= maxstates; i++)
            {
                statesreserved.Add(i, false);
            }


            for (int row = 0; row < ultragrid.Rows.Count; row++)
            {
                // Skipping the row being edited lets it keep its own state number.
                if ((currentrowidx >= 0) && (currentrowidx == row))
                    continue;

                // Travese grid, find state of each row, set the states reserved entry to true 
                int state_value = 0;
                string state = "";

                if (ultragrid.Rows[row].Cells[0].Value != null)
                {
                    state = ultragrid.Rows[row].Cells[0].Value.ToString();
                }

                // Cells that are empty or not numeric are skipped. A number outside the range is
                // added to the map as a new true entry, because the indexer adds missing keys
                // instead of throwing, so StateAlreadyExists still treats that value as taken.
                if (int.TryParse(state, out state_value))
                {
                    statesreserved[state_value] = true;
                }
            }
        }
        #endregion

        /// <summary>
        /// Clears the on-hold reasons and refills them from the list view in display order, using
        /// each item's Value as text. Items removed from the view are therefore dropped from the
        /// profile.
        /// </summary>
        private void SaveOnHoldReasons()
        {
            m_profile.OnHoldReasons.Clear();
            foreach (UltraListViewItem next_item in lvOnHoldReasons.Items)
            {
                m_profile.OnHoldReasons.Add(next_item.Value.ToString());
            }
        }
        /// <summary>
        /// Same rebuild for the delete reasons, from lvDeleteReasons.
        /// </summary>
        private void SaveDeleteReasons()
        {
            m_profile.DeleteReasons.Clear();
            foreach (UltraListViewItem next_item in lvDeleteReasons.Items)
            {
                m_profile.DeleteReasons.Add(next_item.Value.ToString());
            }
        }
        #region SaveDbcStates()
        private void SaveDbcStates()
        {
            // The list is rebuilt from the grid in display order, so moving rows up or down
            // changes the saved order. A row is saved only when its state is numeric and both
            // descriptions are non-empty. Other rows are dropped without any warning.
            m_profile.DbcStates.Clear();

            for (int row = 0; row < gvStates.Rows.Count; row++)
            {
                dbcState db_state = new dbcState();

                int state_value = 0;
                string state = "";
                string tbcdesc = "";
                string onholddesc = "";

                if (gvStates.Rows[row].Cells[0].Value != null)
                {
                    state = gvStates.Rows[row].Cells[0].Value.ToString();
                }

                if (gvStates.Rows[row].Cells[1].Value != null)
                {
                    tbcdesc = gvStates.Rows[row].Cells[1].Value.ToString();
                }

                if (gvStates.Rows[row].Cells[2].Value != null)
                {
                    onholddesc = gvStates.Rows[row].Cells[2].Value.ToString();
                }

                // For example, a row "7", "Checking", "" is dropped because its on-hold text is
                // empty. A row "seven" is dropped because the state does not parse.
                if (int.TryParse(state, out state_value) && (!string.IsNullOrEmpty(tbcdesc)) && (!string.IsNullOrEmpty(onholddesc)))
                {
                    db_state.State = state_value;
                    db_state.TbcDisplayMessage = tbcdesc;
                    db_state.OnHoldDisplayMessage = onholddesc;
                    m_profile.DbcStates.Add(db_state);
                }
            }
        }
        #endregion
        #region Scanner Station
        /// <summary>
        /// Returns the lowest state in the range whose map entry is false, or -1 when every entry
        /// is true. With the map 1:false, 2:true, 3:false it returns 1. AddState passes the map
        /// that BuildReservedStates built for the same range.
        /// </summary>
        private int NextState(int minstates, int maxstates, Dictionary<int, bool> statesreserved)
        {
            // Next state
            for (int i = minstates; i <= maxstates; i++)
            {
                try
                {
                    if (!statesreserved[i])
                    {
                        return i;
                    }
                }
                catch
                {
                }
            }

            return -1;
        }
        private void ubtnStateAdd_Click(object sender, EventArgs e)
        {
            AddState();
        }


        /// <summary>
        /// Opens the state entry form preset with the lowest free state and the reserved map, then
        /// appends the entered row to the grid's DataTable. If no state is free, it warns with the
        /// range and does not open the form.
        /// </summary>
        private void AddState()
        {
            frmdbcpStateEntry db_stateentry = new frmdbcpStateEntry();
            db_stateentry.Caption = MessageFactory.GetString("DbCapProfiles_Profile_AddDbcState", "Add State");
            db_stateentry.MinimumState = m_minimumstate;
            db_stateentry.MaximumState = m_maximumstate;

            Dictionary<int, bool> statesreserved;
            // Every row counts here, since the new row is not in the grid yet.
            BuildReservedStates(m_minimumstate, m_maximumstate, gvStates, -1, out statesreserved);

            int newState = NextState(m_minimumstate, m_maximumstate, statesreserved);
            if (newState == -1)
            {
                WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), string.Format(MessageFactory.GetString("DbCapProfiles_Profile_DbcState_AllAllocated", "All available state identifiers have been allocated ({0} to {1})"),
                                                                                                                m_minimumstate, m_maximumstate));
                return;
            }

            db_stateentry.StateValue = newState;
            db_stateentry.Reserved = statesreserved;
            db_stateentry.ShowDialog();
            // Cancel leaves the grid unchanged.
            if (!db_stateentry.OKClicked)
                return;

            // New rows always go at the end of the underlying table. The new row is then selected
            // so that the move and delete buttons act on it.
            int insertrowindex = 0;
            // gvStates must be bound directly to a DataTable, or this cast throws.
            DataTable dt = (DataTable)gvStates.DataSource;
            insertrowindex = dt.Rows.Count;

            DataRow dr = dt.NewRow();
            // The state is stored as text. EditState casts cell 0 back to string and parses it, so
            // a non-string value in that cell would break that cast.
            dr[0] = db_stateentry.StateValue.ToString();
            dr[1] = db_stateentry.TbcDescription;
            dr[2] = db_stateentry.OnHoldDescription;

            dt.Rows.InsertAt(dr, insertrowindex);
            SelectGridCell(gvStates, insertrowindex, 0, false);
            TrySetActiveControl(gvStates);
            DbcStateControlsEnabled();
        }

        #endregion

        #region SelectGridCell
        /// <summary>
        /// Makes the given cell the active cell and the only selected cell, optionally starting
        /// edit mode. Any exception in the lookup or selection is swallowed, so the caller cannot
        /// tell whether the selection happened.
        /// </summary>
        private void SelectGridCell(UltraGrid ultragrid, int rowidx, int colidx, bool bentereditmode)
        {
            // Attempt to select the grid cell 
            try
            {
                Infragistics.Win.UltraWinGrid.UltraGridRow ultragridrow = ultragrid.Rows[rowidx];

                ultragrid.ActiveRow = ultragridrow;
                ultragrid.ActiveCell = ultragridrow.Cells[colidx];
                ultragrid.Selected.Cells.Clear();
                ultragrid.Selected.Cells.Add(ultragrid.ActiveCell);
                if (bentereditmode == true)
                {
                    ultragrid.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode, false, false);
                }
            }
            catch { }

        }
        #endregion

        private void ulblName_Click(object sender, EventArgs e)
        {

        }

        private void uchkFlattenDuplex_CheckedChanged(object sender, EventArgs e)
        {

        }

        private void uoptsOCRPages_ValueChanged(object sender, EventArgs e)
        {

        }

        private void ucbDocFilterSearchMode_ValueChanged(object sender, EventArgs e)
        {

        }

        private void uchkShowLineGridByDefault_CheckedChanged(object sender, EventArgs e)
        {

        }

        private void uchkFlattenDuplex_CheckedChanged_1(object sender, EventArgs e)
        {

        }

        #region DbcState
        private void ubtnStateMoveUp_Click(object sender, EventArgs e)
        {
            MoveGridActiveRowUp(gvStates);
        }

        private void ubtnStateMoveDown_Click(object sender, EventArgs e)
        {
            MoveGridActiveRowDown(gvStates);
        }
        #region ubtnStateEdit_Click
        private void ubtnStateEdit_Click(object sender, EventArgs e)
        {
            EditState(gvStates);
        }
        #endregion
        #region EditState()
        /// <summary>
        /// Opens the state entry form for the active row, prefilled from its three cells, and
        /// writes the results back into the same cells on OK. The reserved map leaves this row out,
        /// so its current state stays allowed.
        /// </summary>
        private void EditState(UltraGrid ultragrid)
        {
            int rowidx = 0;
            if (ultragrid.ActiveRow == null)
                return;

            UltraGridRow ultragridrow = ultragrid.ActiveRow;
            rowidx = ultragridrow.Index;

            
            frmdbcpStateEntry db_stateentry = new frmdbcpStateEntry();
            db_stateentry.Caption = MessageFactory.GetString("DbCapProfiles_Profile_EditDbcState", "Edit State");
            db_stateentry.MinimumState = m_minimumstate;
            db_stateentry.MaximumState = m_maximumstate;

            Dictionary<int, bool> statesreserved;
            BuildReservedStates(m_minimumstate, m_maximumstate, ultragrid, rowidx, out statesreserved);

            int state_value = 0;
            // If cell 0 does not parse, StateValue is not set here and the form keeps its own
            // starting value. Cells 1 and 2 are also cast to string, so all three cells must hold
            // text or null.
            string state = (string)ultragridrow.Cells[0].Value;
            if (int.TryParse(state, out state_value))
            {
                db_stateentry.StateValue = state_value;
            }

            db_stateentry.TbcDescription = (string)ultragridrow.Cells[1].Value;
            db_stateentry.OnHoldDescription = (string)ultragridrow.Cells[2].Value;
            db_stateentry.Reserved = statesreserved;
            db_stateentry.ShowDialog();
            if (!db_stateentry.OKClicked)
                return;

            // The state goes back as text, the same way AddState stores it.
            ultragridrow.Cells[0].Value = db_stateentry.StateValue.ToString();
            ultragridrow.Cells[1].Value = db_stateentry.TbcDescription;
            ultragridrow.Cells[2].Value = db_stateentry.OnHoldDescription;
            TrySetActiveControl(ultragrid);
            DbcStateControlsEnabled();
        }
        #endregion

        #region MoveGridActiveRowUp()
        /// <summary>
        /// Moves the active row one place up in the grid's display order and scrolls it into view;
        /// the top row stays where it is. Errors from the move are swallowed, but focus and button
        /// states are refreshed either way.
        /// </summary>
        private void MoveGridActiveRowUp(UltraGrid ultragrid)
        {
            int rowidx = 0;
            int newrowidx = 0;
            if (ultragrid.ActiveRow == null)
                return;

            UltraGridRow currentactiverow = ultragrid.ActiveRow;
            rowidx = currentactiverow.Index;

            // If we are at the top of the grid, we cannot move up
            if (rowidx == 0)
                return;

            // Determine where we are moving to 
            newrowidx = rowidx - 1;

            // Move the row up the grid, and scroll it into view 
            
            try
            {
                ultragrid.Rows.Move(currentactiverow, newrowidx);
                ultragrid.ActiveRowScrollRegion.ScrollRowIntoView(currentactiverow);
            }
            catch { }
            TrySetActiveControl(ultragrid);
            DbcStateControlsEnabled();
        }
        #endregion

        #region MoveGridActiveRowDown()
        /// <summary>
        /// Mirror of MoveGridActiveRowUp, where the last row (index Count - 1) stays where it is.
        /// With 4 rows, only rows 0 to 2 can move down.
        /// </summary>
        private void MoveGridActiveRowDown(UltraGrid ultragrid)
        {
            int rowidx = 0;
            int newrowidx = 0;
            if (ultragrid.ActiveRow == null)
                return;

            UltraGridRow currentactiverow = ultragrid.ActiveRow;
            rowidx = currentactiverow.Index;

            // If we are at the bottom of the grid, we cannot move down 
            if (rowidx >= ultragrid.Rows.Count - 1)
                return;

            // Determine where we are moving to 
            newrowidx = rowidx + 1;

            // Move the row down the grid, and scroll it into view 
            
            try
            {
                ultragrid.Rows.Move(currentactiverow, newrowidx);
                ultragrid.ActiveRowScrollRegion.ScrollRowIntoView(currentactiverow);
            }
            catch { }

            TrySetActiveControl(ultragrid);
            DbcStateControlsEnabled();
        }
        #endregion

        #region DeleteGridActiveRow
        /// <summary>
        /// Deletes the active row without a confirmation prompt, then selects the same column in
        /// the row above, or in row 0 when the first row was deleted. For example, deleting row 3
        /// selects row 2. The indexes come from ActiveCell, so nothing happens when a row is active
        /// but no cell is.
        /// </summary>
        private void DeleteGridActiveRow(UltraGrid ultragrid)
        {
            if (ultragrid.ActiveCell == null)
                return;
            int rowidx = ultragrid.ActiveCell.Row.Index;
            int colidx = ultragrid.ActiveCell.Column.Index;

            ultragrid.ActiveRow.Delete(false);

            if (rowidx > 0)
            {
                rowidx--;
            }
            
            SelectGridCell(ultragrid, rowidx, colidx, false);
            TrySetActiveControl(ultragrid);
        }
        #endregion

        private void ubtnStateRemove_Click(object sender, EventArgs e)
        {
            DeleteGridActiveRow(gvStates);
            DbcStateControlsEnabled();
        }
        #region gvStates_BeforeExitEditMode()

        /// <summary>
        /// Checks a states grid cell before its editor closes, and setting e.Cancel keeps the user
        /// in the cell until the text passes. Column 0 must be a whole number from m_minimumstate
        /// to m_maximumstate that no other row uses; columns 1 and 2 must not be empty. With range
        /// 1 to 10 and another row at 3, typing "3" is refused as already allocated and "12" as out
        /// of range.
        /// </summary>
        private void gvStates_BeforeExitEditMode(object sender, Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventArgs e)
        {
            if (e.CancellingEditOperation)
                return;

            if (gvStates.ActiveCell == null)
                return;

            if (gvStates.ActiveCell.Column.Index == 0)
            {
                int state_value;
                Dictionary<int, bool> statesreserved;
                // The row being edited is excluded so that confirming its unchanged value is not
                // reported as a duplicate.
                BuildReservedStates(m_minimumstate, m_maximumstate, gvStates, gvStates.ActiveCell.Row.Index, out statesreserved);
                if (!int.TryParse(gvStates.ActiveCell.Text, out state_value))
                {
                    WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), string.Format(MessageFactory.GetString("DbCapProfiles_Profile_DbcState_Invalid", "Invalid state, use a number within the range of {0} to {1}"), m_minimumstate, m_maximumstate));
                    e.Cancel = true;
                    return;
                }

                // The range is checked before the reserved map, so the lookup below only sees
                // numbers that are keys of the map.
                if (state_value < m_minimumstate || state_value > m_maximumstate)
                {
                    WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), string.Format(MessageFactory.GetString("DbCapProfiles_Profile_DbcState_OutsideRange", "State is outside allowed range, use a number within the range of {0} to {1}"), m_minimumstate, m_maximumstate));
                    e.Cancel = true;
                    return;
                }

                // Now check if already reserved 
                if (StateAlreadyExists(statesreserved, state_value))
                {
                    WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), string.Format(MessageFactory.GetString("DbCapProfiles_Profile_DbcState_AllocatedAlready", "State is already allocated, use a number within the range of {0} to {1}"), m_minimumstate, m_maximumstate));
                    e.Cancel = true;
                    return;
                }
            }


            if ((gvStates.ActiveCell.Column.Index == 1) && (string.IsNullOrEmpty(gvStates.ActiveCell.Text)))
            {
                WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_Profile_DbcState_EnterTbcDesc", "Please enter state description to represent documents to be checked"));
                e.Cancel = true;
                return;
            }

            if ((gvStates.ActiveCell.Column.Index == 2) && (string.IsNullOrEmpty(gvStates.ActiveCell.Text)))
            {
                WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_Profile_DbcState_EnterOnHoldDesc", "Please enter state description to represent documents on hold"));
                e.Cancel = true;
            }
        }
        #endregion

        #region ErrorCellFound()
        /// <summary>
        /// Scans rows top to bottom and each row's columns left to right, and returns true at the
        /// first cell whose data row has a column error, leaving rowidx and colidx on that cell.
        /// Each row's ListObject must be a DataRowView, and the grid column index is used as the
        /// DataTable column index, so both must be in the same order. On false, rowidx equals
        /// Rows.Count and the pair is not a valid cell.
        /// </summary>
        private bool ErrorCellFound(UltraGrid ultragrid, ref int rowidx, ref int colidx)
        {
            DataTable dt = (DataTable)ultragrid.DataSource;

            rowidx = 0;
            while (rowidx < ultragrid.Rows.Count)
            {
                DataRowView rowview = (DataRowView)ultragrid.Rows[rowidx].ListObject;
                colidx = 0;
                while (colidx < ultragrid.Rows[rowidx].Cells.Count)
                {
                    string errorvalue = rowview.Row.GetColumnError(colidx);
                    if (!string.IsNullOrEmpty(errorvalue))
                        return true;
                    colidx++;
                }
                rowidx++;
            }
            return false;
        }
		#endregion

		#region SetValidationError()
        /// <summary>
        /// Stores the message as the column error of the cell's underlying DataRow. An empty
        /// message clears the error, which is how the property handlers mark a value as accepted,
        /// and ErrorCellFound looks for the non-empty ones.
        /// </summary>
        private void SetValidationError(UltraGridCell objcell, string strmsg)
        {
            DataRowView rowview = (DataRowView)objcell.Row.ListObject;

            rowview.Row.SetColumnError(objcell.Column.Index, strmsg);
        }
		#endregion

        #region StateAlreadyExists()
        /// <summary>
        /// Returns the map's entry for nvalue. A number with no entry counts as reserved, so a map
        /// lookup never reports a value outside the built range as free.
        /// </summary>
        private bool StateAlreadyExists(Dictionary<int, bool> reserved, int nvalue)
        {
            try
            {
                return reserved[nvalue];
            }
            catch
            {
                // if the value does not exist, then it is reserved
                return true;
            }
        }
        #endregion

        #endregion

        private void utabProperties_TabIndexChanged(object sender, EventArgs e)
        {
            Console.WriteLine("");
        }

        /// <summary>
        /// Moves focus to the main control of the tab just selected. On the reasons tab, the list
        /// named by m_selectedreasonslist gets focus, and any value other than DELETE_REASONS falls
        /// back to the on-hold list.
        /// </summary>
        private void utabProperties_SelectedTabChanged(object sender, SelectedTabChangedEventArgs e)
        {
            #region tree setting
            if (e.Tab.Index == (int)TabPosition.PROPERTIES)
            {
                TrySetActiveControl(tvSubProps);
            }
            #endregion
            #region DbcState tab setting
            if (e.Tab.Index == (int)TabPosition.DBCSTATUS)
            {
                TrySetActiveControl(gvStates);
            }
            #endregion

            #region Reasons setting
            if (e.Tab.Index == (int)TabPosition.REASONS)
            {
                if (m_selectedreasonslist == ReasonListSelected.DELETE_REASONS)
                {
                    TrySetActiveControl(lvDeleteReasons);
                }
                else
                {
                    TrySetActiveControl(lvOnHoldReasons);
                }
            }
            #endregion
        }

        /// <summary>
        /// Double-clicking a cell edits the active row, the same as the Edit button.
        /// </summary>
        private void gvStates_DoubleClickCell(object sender, DoubleClickCellEventArgs e)
        {
            EditState(gvStates);
        }

        #region DeleteLineHeader()
        /// <summary>
        /// Removes the line column under the active tree node from the profile, then activates a
        /// neighbour: the node at the same position, or the last one when the deleted column was
        /// last. For example, deleting position 1 of 3 activates position 1 of the remaining 2, and
        /// deleting the only column activates the line column root. Only a child of the line column
        /// root can be deleted here.
        /// </summary>
        private void DeleteLineHeader()
        {
            if (tvSubProps.ActiveNode == null)
                return;
            if (tvSubProps.ActiveNode.Parent == null)
                return;
            if (tvSubProps.ActiveNode.Parent.Key != "TVLINECOLUMNROOT")
                return;

            LineHeader linehdr = FindLineHeaderFromKey(tvSubProps.ActiveNode.Key);
            if (linehdr == null)
                return;

            // This is the node's position among its siblings, taken before removal and used below
            // to choose the node to activate.
            int deletedindex = tvSubProps.ActiveNode.Index;

            m_profile.LineHeaders.Remove(linehdr);
            int activeindex;
            if (deletedindex >= m_profile.LineHeaders.Count - 1)
            {
                activeindex = m_profile.LineHeaders.Count - 1;
            }
            else                
            {
                activeindex = deletedindex;
            }

            DisplayTVSubProps();
            if (activeindex >= 0)
            {
                SetActiveNode(tvSubProps.Nodes["TVLINECOLUMNROOT"].Nodes[activeindex]);
            }
            else
            {
                SetActiveNode(tvSubProps.Nodes["TVLINECOLUMNROOT"]);
            }
            NodeClick(true, null, null);
            m_lineheadersdirty = true;
        }
        #endregion

        #region AddLineHeaderFromLineColumnRoot()
        /// <summary>
        /// Only acts when the line column root itself is active, while DeleteLineHeader needs one
        /// of its children.
        /// </summary>
        private void AddLineHeaderFromLineColumnRoot()
        {
            if (tvSubProps.ActiveNode == null)
                return;
            if (tvSubProps.ActiveNode.Key != "TVLINECOLUMNROOT")
                return;

            AddLineHeader();
        }
        #endregion

        #region AddLineHeader()
        /// <summary>
        /// Opens the line column entry form on a new, empty LineHeader, passing the type and
        /// validation lists and the reserved names. On OK, it appends the header to the profile and
        /// activates its tree node. The node is found by the key m_nodelineheaderprefix followed by
        /// the header's name, so that key must match the keys the tree gives its line column nodes.
        /// </summary>
        private void AddLineHeader()
        {
            frmdbcpLineHeaderEntry linehdr_e = new frmdbcpLineHeaderEntry(new LineHeader());
            linehdr_e.OCRLicensed = m_ocrlicensed;
            linehdr_e.Text = MessageFactory.GetString("DbCapProfiles_Profile_AddLineColumn", "Add Line Level Column");

            linehdr_e.DataTypes = m_datatypes;
            linehdr_e.DataTypesDisplay = m_datatypesdisplay;
            linehdr_e.LineHeader_Validation = m_field_validation;
            linehdr_e.LineHeader_ValidationDisplay = m_field_validationdisplay;

            // Get reserved field names 
            List<LineHeader> reservedlinehdrnames;
            GetRevervedLineHeaderNames(out reservedlinehdrnames, -1);
            linehdr_e.Reserved = reservedlinehdrnames;

            linehdr_e.ShowDialog();
            if (linehdr_e.OKClicked == false)
                return;

            m_profile.LineHeaders.Add(linehdr_e.LineHeader);
            DisplayTVSubProps();
            SetActiveNode(tvSubProps.Nodes["TVLINECOLUMNROOT"].Nodes[m_nodelineheaderprefix + linehdr_e.LineHeader.Name]);
            NodeClick(true, null, null);
            m_lineheadersdirty = true;
        }
        #endregion
	}
}
