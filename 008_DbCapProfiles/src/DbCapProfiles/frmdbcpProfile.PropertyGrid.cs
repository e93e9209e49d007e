/*
 * Builds and refreshes the two-column property grid (gvSubProps) for whichever field or line
 * header is active in the tvSubProps tree. It also maps between stored codes and localized display
 * strings through parallel value and display lists. Selecting a node runs NodeClick, which
 * resolves the node key to a profile entity, fills the grid rows and records each row's fixed
 * English key in m_gvtagpropkeys or m_gvlinehdrpropkeys. The refresh methods use those keys to
 * find rows by name and enable or disable the Pattern, Pattern Override and Candidate Reference
 * rows from the chosen data type and data location. Field validation helpers then mark invalid
 * data location or candidate cells with an error message.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using DbCapCommon;
using Infragistics.Win.UltraWinTree;
using Infragistics.Win.UltraWinListView;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win;
using Infragistics.Win.UltraWinToolbars;
using System.Text;
using Infragistics.Win.Misc;
using COA.Globalization;

namespace DbCapProfiles
{
    public partial class frmdbcpProfile : Form
    {
        /// <summary>
        /// Fills the display list for the field validation level drop-down; each entry lines up by
        /// index with the code list from GetFieldValidationValues, so both lists must keep the same
        /// order and length.
        /// </summary>
        private void GetFieldValidationDisplay(out List<string> strfield_validationdisp)
        {
            strfield_validationdisp = new List<string>();
            strfield_validationdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_ValidErr_Default", "Default"));
            strfield_validationdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_ValidErr_Ignore", "Ignore"));
            strfield_validationdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_ValidErr_Warning", "Warning"));
            strfield_validationdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_ValidErr_WarningEmpty", "Warning, ignore empty field"));
            strfield_validationdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_ValidErr_Error", "Error"));
            strfield_validationdisp.Add(MessageFactory.GetString("DbCapProfiles_Profile_ValidErr_ErrorEmpty", "Error, ignore empty field"));
        }

        /// <summary>
        /// Codes pair with the display list by index: "Default" is -100, "Ignore" 0, "Warning" 1,
        /// "Warning, ignore empty field" 257, "Error" 2 and "Error, ignore empty field" 258.
        /// </summary>
        private void GetFieldValidationValues(out List<int> nfield_validation)
        {
            nfield_validation = new List<int>();
            nfield_validation.Add(-100);
            nfield_validation.Add(0);
            nfield_validation.Add(1);
            nfield_validation.Add(257);
            nfield_validation.Add(2);
            nfield_validation.Add(258);
        }

        /// <summary>
        /// Localized data location choices, paired by index with GetDataLocationsValues; the order
        /// here decides which code each display string stands for.
        /// </summary>
        private void GetDataLocationsDisplay(out List<string> strdisplaylist)
        {
            strdisplaylist = new List<string>();
            strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataLoc_FirstFromFront", "First page (Front if duplex)"));
            strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataLoc_LastFromFront", "Last page (Front if duplex)"));
            strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataLoc_FirstFromBack", "First page (Back if duplex)"));
            strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataLoc_LastFromBack", "Last page (Back if duplex)"));
            strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataLoc_Minus2", "External or keyed"));
            strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataLoc_Minus3", "Predefined key user data (-3)"));
            strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataLoc_Minus4", "Predefined key user data (-4)"));
            strdisplaylist.Add(MessageFactory.GetString("DbCapProfiles_Profile_DataLoc_Minus5", "External or keyed. Read only"));
        }

        /// <summary>
        /// By index, "First page (Front if duplex)" maps to 0, "Last page (Front if duplex)" to -1,
        /// "First page (Back if duplex)" to -10, "Last page (Back if duplex)" to -11, and the next
        /// four entries to -2 through -5.
        /// </summary>
        private void GetDataLocationsValues(out List<int> nlist)
        {
            nlist = new List<int>();
            nlist.Add(0);
            nlist.Add(-1);
            nlist.Add(-10);
            nlist.Add(-11);
            nlist.Add(-2);
            nlist.Add(-3);
            nlist.Add(-4);
            nlist.Add(-5);
        }
        /// <summary>
        /// Reports only whether the display string appears in listdisplays; the matched value is
        /// discarded.
        /// </summary>
        private bool TemplateDetectExists(string strdisplay, List<string> listvalues, List<string> listdisplays)
        {
            string strout = "";
            return TemplateDetectValueFromDisplay(strdisplay, listvalues, listdisplays, out strout);
        }

        /// <summary>
        /// Finds the first exact, case-sensitive match in listdisplays and returns the value at the
        /// same index in listvalues, so listvalues needs at least as many entries as listdisplays.
        /// When nothing matches, the out value is an empty string and the result is false.
        /// </summary>
        private bool TemplateDetectValueFromDisplay(string strdisplay, List<string> listvalues, List<string> listdisplays, out string stroutvalue)
        {
            stroutvalue = "";
            for (int iloop = 0; iloop < listdisplays.Count; iloop++)
            {
                if (strdisplay == listdisplays[iloop])
                {
                    stroutvalue = listvalues[iloop];
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Returns null rather than an empty string when no display can be found, so callers can
        /// tell "not found" from a match.
        /// </summary>
        private string TemplateDetectDisplayFromValue(string strvalue, List<string> listvalues, List<string> listdisplays)
        {
            string strout = "";
            bool bret = TemplateDetectDisplayFromValue(strvalue, listvalues, listdisplays, out strout);
            if (!bret)
            {
                return null;
            }
            return strout;
        }

        /// <summary>
        /// First tries a case-insensitive match against listvalues and returns the display at the
        /// same index. When that fails, a numeric string from 0 to 15 may still map to a fixed
        /// page-range name. For example, "11" with no list match parses to 11 and yields
        /// "FRONT_BACK_REVERSE".
        /// </summary>
        private bool TemplateDetectDisplayFromValue(string strvalue, List<string> listvalues, List<string> listdisplays, out string stroutdisplay)
        {
            stroutdisplay = "";
            for (int iloop = 0; iloop < listvalues.Count; iloop++)
            {
                if (strvalue.ToUpper() == listvalues[iloop].ToUpper())
                {
                    stroutdisplay = listdisplays[iloop];
                    return true;
                }
            }
            // Only reached when no list entry matched; a string that is not an integer ends the
            // lookup with false.
            int nvalue = 0;
            bool btrysetval = int.TryParse(strvalue, out nvalue);
            if (!btrysetval)
            {
                return false;
            }
            // Numbers outside 0..15, and numbers inside that range with no branch below (for
            // example 4), fall through to false.
            if (nvalue < 0 || nvalue > 15)
            {
                return false;
            }
            else if (nvalue == 3 /*front_back*/)
            {
                stroutdisplay = "FRONT_BACK";
                return true;
            }
            else if (nvalue == 11 /*front_back, reverse*/)
            {
                stroutdisplay = "FRONT_BACK_REVERSE";
                return true;
            }
            else if (nvalue == (int)PageRangeConsts.CONST_FRONT_PAGE)
            {
                stroutdisplay = "FRONT";
                return true;
            }
            else if (nvalue == 9 /*front,reverse*/)
            {
                stroutdisplay = "FRONT_REVERSE";
                return true;
            }
            else if (nvalue == (int)PageRangeConsts.CONST_BACK_PAGE)
            {
                stroutdisplay = "BACK";
                return true;
            }
            else if (nvalue == 10 /*back,reverse*/)
            {
                stroutdisplay = "BACK_REVERSE";
                return true;
            }
            else if (nvalue == 7 /*front_back_mid*/)
            {
                stroutdisplay = "FRONT_BACK_MID";
                return true;
            }
            else if (nvalue == 15 /*front_back_mid,reverse*/)
            {
                stroutdisplay = "FRONT_BACK_MID_REVERSE";
                return true;
            }
            // The out display stays empty whenever false is returned.
            return false;
        }


        /// <summary>
        /// Rebuilds the grid for a line header. Rows are added in a fixed order and the cell
        /// editors are attached by row index, so the order here must match those indices: 0 Display
        /// Name, 1 Data Type, 2 Read only, 3 Hidden, 4 Data Format Error, 5 Pattern, 6 Pattern
        /// Override.
        /// </summary>
        private void LoadGVSubPropsRows(LineHeader objlineheader)
        {
            // The stored flags are integers, and only the value 1 counts as true; the resulting
            // bools feed the checkbox cells.
            bool bpatternallowoverride = (objlineheader.PatternAllowOverride == 1);
            bool bhidden = (objlineheader.Hidden == 1);
            bool breadonly = (objlineheader.ReadOnlyData == 1);
            // The key list is cleared together with the table rows so that row N in the grid
            // always lines up with entry N in m_gvlinehdrpropkeys.
            m_gvlinehdrpropkeys.Clear();
            DataTable dt = (DataTable)this.gvSubProps.DataSource;
            dt.Rows.Clear();
            // The first cell is the localized label, while the key list below stores a fixed
            // English name, so lookups by FindSubProbKey do not depend on the UI language.
            dt.Rows.Add(new object[] { MessageFactory.GetString("DbCapProfiles_Profile_Prop_DisplayName", "Display Name"), objlineheader.DisplayName });
            m_gvlinehdrpropkeys.Add("Display Name");
            //data type
            string strdatatypedisplay = CommonProps.PropertyListItemDisplayFromValue(objlineheader.DataType, m_datatypes, m_datatypesdisplay);
            // A data type code with no entry in m_datatypes falls back to the display for code 1,
            // the same code the refresh methods test to enable Pattern.
            if (String.IsNullOrEmpty(strdatatypedisplay))
            {//set to default
                strdatatypedisplay = CommonProps.PropertyListItemDisplayFromValue(1 /*character*/, m_datatypes, m_datatypesdisplay);
            }
            dt.Rows.Add(new object[] { MessageFactory.GetString("DbCapProfiles_Profile_Prop_DataType", "Data Type"), strdatatypedisplay });
            m_gvlinehdrpropkeys.Add("Data Type");
            // Row 1 is the Data Type row just added; the index must change if rows are reordered.
            SetValueCellValueList(1, 1, m_datatypesdisplay);
            //read only flag
            dt.Rows.Add(new object[] { MessageFactory.GetString("DbCapProfiles_Profile_Prop_ReadOnly", "Read only"),breadonly});
            m_gvlinehdrpropkeys.Add("Read only");
            // Rows 2 and 3 hold bools, so they get checkbox editors instead of text.
            SetValueCellCheckboxEditor(2, 1);
            //hidden flag
            dt.Rows.Add(new object[] { MessageFactory.GetString("DbCapProfiles_Profile_Prop_Hidden", "Hidden"),bhidden});
            m_gvlinehdrpropkeys.Add("Hidden");
            SetValueCellCheckboxEditor(3, 1);
            //field format error
            string strvalidationdisplay = CommonProps.PropertyListItemDisplayFromValue(objlineheader.InternalValidationLevel, m_field_validation, m_field_validationdisplay);
            // An unknown validation level falls back to the first display entry, which pairs with
            // -100 ("Default").
            if (String.IsNullOrEmpty(strvalidationdisplay))
            {//set to default
                strvalidationdisplay = m_field_validationdisplay[0];
            }
            dt.Rows.Add(new object[] { MessageFactory.GetString("DbCapProfiles_Profile_Prop_DataFormatError", "Data Format Error"), strvalidationdisplay });
            m_gvlinehdrpropkeys.Add("Data Format Error");
            SetValueCellValueList(4, 1, m_field_validationdisplay);
            //pattern
            if (m_ocrlicensed)
            {
                // Pattern rows exist only when OCR is licensed; without them the grid has five
                // rows, and RefreshLineHdrsGvSubProps finds no "Pattern" key and changes nothing.
                dt.Rows.Add(new object[] { MessageFactory.GetString("DbCapProfiles_Profile_Prop_Pattern", "Pattern"), objlineheader.Pattern });
                m_gvlinehdrpropkeys.Add("Pattern");
                dt.Rows.Add(new object[] { MessageFactory.GetString("DbCapProfiles_Profile_Prop_PatternOverride", "Pattern Override"), bpatternallowoverride });
                m_gvlinehdrpropkeys.Add("Pattern Override");
                // Row 6 is Pattern Override, because Pattern occupies row 5.
                SetValueCellCheckboxEditor(6, 1);
            }
        }

        /// <summary>
        /// Splits the client width evenly between the label and value columns, minus one pixel
        /// each. For example, a 401-pixel-wide grid gives 200 / 2 halves of 200, so each column is
        /// 199 pixels wide.
        /// </summary>
        private void RefreshGVSubPropsColumns()
        {
            int nwidth = gvSubProps.ClientRectangle.Width / 2;
            gvSubProps.DisplayLayout.Bands[0].Columns[0].CellAppearance.TextVAlign = VAlign.Middle;
            gvSubProps.DisplayLayout.Bands[0].Columns[0].CellAppearance.ImageVAlign = VAlign.Middle;
            gvSubProps.DisplayLayout.Bands[0].Columns[0].SortIndicator = SortIndicator.Disabled;
            // The label column is read-only; only the value column can be edited.
            gvSubProps.DisplayLayout.Bands[0].Columns[0].CellActivation = Activation.NoEdit;
            gvSubProps.DisplayLayout.Bands[0].Columns[0].Width = nwidth - 1;
            //
            gvSubProps.DisplayLayout.Bands[0].Columns[1].CellAppearance.TextVAlign = VAlign.Middle;
            gvSubProps.DisplayLayout.Bands[0].Columns[1].CellAppearance.ImageVAlign = VAlign.Middle;
            // Keeps the drop-down and editor buttons visible in value cells at all times, not only
            // while a cell is active.
            gvSubProps.DisplayLayout.Bands[0].Columns[1].ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always;
            gvSubProps.DisplayLayout.Bands[0].Columns[1].SortIndicator = SortIndicator.Disabled;
            gvSubProps.DisplayLayout.Bands[0].Columns[1].Width = nwidth - 1;
        }

        /// <summary>
        /// Empties the grid without touching either key list, so the key lists may still hold
        /// entries from the last load.
        /// </summary>
        private void ClearGVSubPropsRows()
        {
            DataTable dt = (DataTable)this.gvSubProps.DataSource;
            dt.Rows.Clear();
        }

        /// <summary>
        /// Does nothing; all selection handling happens in tvSubProps_AfterSelect.
        /// </summary>
        private void tvSubProps_BeforeSelect(object sender, BeforeSelectEventArgs e)
        {

        }

        /// <summary>
        /// Passes false so that reselecting the entity that is already shown keeps the grid as it
        /// is.
        /// </summary>
        private void tvSubProps_AfterSelect(object sender, SelectEventArgs e)
        {
            NodeClick(false, sender, e);
        }

        /// <summary>
        /// Treats two entities as the same only when both are the same type and their names match
        /// exactly (case-sensitive); a Field and a LineHeader with the same name count as
        /// different, and null on either side returns false.
        /// </summary>
        private bool NodeEntityIsCurrentlySelected(object newentity, object curentity)
        {
            if (newentity == null || curentity == null)
            {
                return false;
            }
            if (newentity is Field && curentity is Field)
            {
                if (((Field)newentity).Name == ((Field)curentity).Name)
                {
                    return true;
                }
            }
            else if (newentity is LineHeader && curentity is LineHeader)
            {
                if (((LineHeader)newentity).Name == ((LineHeader)curentity).Name)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Resolves the active tree node to a Field or LineHeader and reloads the grid only when it
        /// differs from m_selectedentity. Nodes that are not direct children of the two root nodes,
        /// or whose key has no matching entity, clear the grid and the selection.
        /// </summary>
        private void NodeClick(bool bforce, object sender, SelectEventArgs e)
        {
            // Forcing clears the remembered entity, so the comparison below always fails and the
            // grid reloads even for the same entity.
            if (bforce)
            {
                m_selectedentity = null;
            }
            // The button and caption setters treat a missing active node like a node without a
            // parent, so they are safe to call before the null check below.
            SetCommandButtonsEnabled();
            SetPropertiesCaption();

            // The active node is read from the tree itself rather than from the event args, so the
            // method also works when called with a null SelectEventArgs.
            UltraTreeNode clickednode = tvSubProps.ActiveNode;
            if (clickednode == null)
            {
                ClearGVSubPropsRows();
                m_selectedentity = null;
                return;
            }
            if (clickednode.Parent == null)
            {
                ClearGVSubPropsRows();
                m_selectedentity = null;
                return;
            }
            // Only direct children of the header root and the line column root carry editable
            // properties; the root nodes themselves and deeper nodes end here.
            if (clickednode.Parent.Key != "TVHEADERROOT" && clickednode.Parent.Key != "TVLINECOLUMNROOT")
            {
                ClearGVSubPropsRows();
                m_selectedentity = null;
                return;
            }
            if (clickednode.Parent.Key == "TVHEADERROOT")
            {//field click
                // Tree keys carry a prefix; FindFieldFromKey removes it before the name lookup.
                Field objfield = FindFieldFromKey(clickednode.Key);
                if (objfield == null)
                {
                    ClearGVSubPropsRows();
                    m_selectedentity = null;
                    return;
                }
                // After loading, the activation refresh runs against the field key list so the
                // Pattern and Candidate rows match the loaded values.
                if (!NodeEntityIsCurrentlySelected(objfield, m_selectedentity))
                {//load the data rows and columns.
                    LoadGVSubPropsRows(objfield);
                    RefreshTagsGvSubProps(m_gvtagpropkeys);
                    //not currently selected
                    m_selectedentity = objfield;
                }
            }
            else
            {//line header click
                // Line header nodes follow the same steps as fields, but use the line header
                // prefix, loader and key list.
                LineHeader objlineheader = FindLineHeaderFromKey(clickednode.Key);
                if (objlineheader == null)
                {
                    ClearGVSubPropsRows();
                    m_selectedentity = null;
                    return;
                }
                // RefreshLineHdrsGvSubProps relies on m_gvlinehdrpropkeys, which
                // LoadGVSubPropsRows has just rebuilt.
                if (!NodeEntityIsCurrentlySelected(objlineheader, m_selectedentity))
                {//load the data rows and columns.
                    LoadGVSubPropsRows(objlineheader);
                    RefreshLineHdrsGvSubProps(m_gvlinehdrpropkeys);
                    //not currently selected
                    m_selectedentity = objlineheader;
                }
            }
        }

        /// <summary>
        /// Append and Order stay enabled whatever is selected; Delete and Edit depend on the active
        /// node being a field or a line header.
        /// </summary>
        private void SetCommandButtonsEnabled()
        {
            bool benabledelete_edit = false;
            ubtnAppend.Enabled = true;
            ubtnOrder.Enabled = true;
            if (tvSubProps.ActiveNode != null && tvSubProps.ActiveNode.Parent != null)
            {
                if (tvSubProps.ActiveNode.Parent.Key == "TVHEADERROOT")
                {
                    benabledelete_edit = true;
                }
                else if (tvSubProps.ActiveNode.Parent.Key == "TVLINECOLUMNROOT")
                {
                    benabledelete_edit = true;
                }
            }
            // With no active node, or a root node selected, both buttons end up disabled.
            ubtnDelete.Enabled = benabledelete_edit;
            ubtnEdit.Enabled = benabledelete_edit;
        }

        /// <summary>
        /// Names the selected entity in the group box caption, and uses the generic "Properties"
        /// caption when the node is not an entity or its key no longer resolves.
        /// </summary>
        private void SetPropertiesCaption()
        {
            if (tvSubProps.ActiveNode != null && tvSubProps.ActiveNode.Parent != null && tvSubProps.ActiveNode.Parent.Key == "TVHEADERROOT")
            {
                Field objfield = FindFieldFromKey(tvSubProps.ActiveNode.Key);
                if (objfield == null)
                {
                    ugpFieldProps.Text = MessageFactory.GetString("DbCapProfiles_Profile_GenPropsLabel", "Properties");
                    return;
                }
                ugpFieldProps.Text = String.Format(MessageFactory.GetString("DbCapProfiles_Profile_FieldPropsLabel", "Field properties for {0}"), objfield.Name);
            }
            else if (tvSubProps.ActiveNode != null && tvSubProps.ActiveNode.Parent != null && tvSubProps.ActiveNode.Parent.Key == "TVLINECOLUMNROOT")
            {
                LineHeader objlinehdr = FindLineHeaderFromKey(tvSubProps.ActiveNode.Key);
                if (objlinehdr == null)
                {
                    ugpFieldProps.Text = MessageFactory.GetString("DbCapProfiles_Profile_GenPropsLabel", "Properties");
                    return;
                }
                ugpFieldProps.Text = String.Format(MessageFactory.GetString("DbCapProfiles_Profile_LineHdrPropsLabel", "Line header properties for {0}"), objlinehdr.Name);
            }
            else
            {
                ugpFieldProps.Text = MessageFactory.GetString("DbCapProfiles_Profile_GenPropsLabel", "Properties");
            }
        }

        /// <summary>
        /// Expects a key made of m_nodefieldprefix followed by the field name. For example, the
        /// prefix followed by "Amount" looks up "Amount". The prefix check is case-sensitive, but
        /// the name lookup is not.
        /// </summary>
        private Field FindFieldFromKey(string key)
        {
            string strprefix = "";
            string strundecoratedkey = key;
            if (String.IsNullOrEmpty(key))
            {
                return null;
            }
            int nlen = key.Length;
            int nprefixlen = m_nodefieldprefix.Length;
            // A key no longer than the prefix has no name part and cannot match.
            if (nlen <= nprefixlen)
            {
                return null;
            }
            strprefix = key.Substring(0, nprefixlen);
            if (strprefix != m_nodefieldprefix)
            {
                return null;
            }
            // What follows the prefix is the field name that FindField looks up.
            strundecoratedkey = key.Substring(nprefixlen);
            return this.FindField(strundecoratedkey);
        }

        /// <summary>
        /// Same scheme as FindFieldFromKey, but with the line header prefix and the line header
        /// collection.
        /// </summary>
        private LineHeader FindLineHeaderFromKey(string key)
        {
            string strprefix = "";
            string strundecoratedkey = key;
            if (String.IsNullOrEmpty(key))
            {
                return null;
            }
            int nlen = key.Length;
            int nprefixlen = m_nodelineheaderprefix.Length;
            if (nlen <= nprefixlen)
            {
                return null;
            }
            strprefix = key.Substring(0, nprefixlen);
            if (strprefix != m_nodelineheaderprefix)
            {
                return null;
            }
            strundecoratedkey = key.Substring(nprefixlen);
            return this.FindLineHeader(strundecoratedkey);
        }

        /// <summary>
        /// Compares names after upper-casing both sides, so "amount" finds "Amount"; the first
        /// match in m_profile.Fields wins, and null means no match.
        /// </summary>
        private Field FindField(string name)
        {
            foreach (Field objfield in m_profile.Fields)
            {
                if (name.ToUpper() == objfield.Name.ToUpper())
                {
                    return objfield;
                }
            }
            return null;
        }

        /// <summary>
        /// Case-insensitive lookup in m_profile.LineHeaders; returns the first match or null.
        /// </summary>
        private LineHeader FindLineHeader(string name)
        {
            foreach (LineHeader objlinhdr in m_profile.LineHeaders)
            {
                if (name.ToUpper() == objlinhdr.Name.ToUpper())
                {
                    return objlinhdr;
                }
            }
            return null;
        }


        /// <summary>
        /// Runs when a value is picked from a grid drop-down. It re-derives which entity is active
        /// from the tree and maps the active row index to its fixed key name through the matching
        /// key list.
        /// </summary>
        private void gvSubProps_CellListSelect(object sender, CellEventArgs e)
        {
            if (gvSubProps.ActiveCell == null)
            {
                return;
            }
            UltraTreeNode activenode = tvSubProps.ActiveNode;
            if (activenode == null)
            {
                return;
            }
            if (activenode.Parent == null)
            {
                return;
            }
            if (activenode.Parent.Key != "TVHEADERROOT" && activenode.Parent.Key != "TVLINECOLUMNROOT")
            {
                return;
            }
            if (activenode.Parent.Key == "TVHEADERROOT")
            {//field click
                Field objfield = FindFieldFromKey(activenode.Key);
                if (objfield == null)
                {
                    return;
                }
                // The row index is bounds-checked against the key list, because the grid and the
                // key list are filled together but read separately.
                int nrow = gvSubProps.ActiveCell.Row.Index;
                if (nrow < 0 || nrow >= m_gvtagpropkeys.Count)
                {
                    return;
                }
                string strkeyname = m_gvtagpropkeys[nrow];
                // A data type or data location change can alter whether the Pattern and Candidate
                // Reference rows may be edited, so activation is recomputed.
                if (strkeyname == "Data Type")
                {
                    RefreshTagsGvSubProps(m_gvtagpropkeys);
                    return;
                }
                else if (strkeyname == "Data Location")
                {
                    RefreshTagsGvSubProps(m_gvtagpropkeys);
                    return;
                }
            }
            else if (activenode.Parent.Key == "TVLINECOLUMNROOT")
            {//line column click
                LineHeader objlineheader = FindLineHeaderFromKey(activenode.Key);
                if (objlineheader == null)
                {
                    return;
                }
                int nrow = gvSubProps.ActiveCell.Row.Index;
                if (nrow < 0 || nrow >= m_gvlinehdrpropkeys.Count)
                {
                    return;
                }
                string strkeyname = m_gvlinehdrpropkeys[nrow];
                if (strkeyname == "Data Type")
                {
                    int ndatatype = 0;
                    // A display text not found in m_datatypes leaves activation unchanged.
                    bool bret = CommonProps.PropertyListItemValueFromDisplay(gvSubProps.ActiveCell.Text, m_datatypes, m_datatypesdisplay, out ndatatype);
                    if (!bret)
                    {
                        return;
                    }
                    //refresh
                    RefreshLineHdrsGvSubProps(m_gvlinehdrpropkeys);
                }
            }
        }

        /// <summary>
        /// Returns the index of the first exact, case-sensitive match, or -1. That index doubles as
        /// the grid row number, because each key list is filled in row order.
        /// </summary>
        int FindSubProbKey(string name, List<string> subpropkeys)
        {
            for (int iloop = 0; iloop < subpropkeys.Count; iloop++)
            {
                if (name == subpropkeys[iloop])
                {
                    return iloop;
                }
            }
            return -1;
        }

        /// <summary>
        /// Sets which field rows may be edited. Every one of the five named rows must exist within
        /// the grid, or the method returns without changing anything. Values are read from the
        /// current cell text and converted back to codes through the display lists.
        /// </summary>
        private void RefreshTagsGvSubProps(List<string> subpropkeys)
        {
            int ndatalocrow = FindSubProbKey("Data Location", subpropkeys);
            int ndatatyperow = FindSubProbKey("Data Type", subpropkeys);
            int npatternrow = FindSubProbKey("Pattern", subpropkeys);
            int npatternoverriderow = FindSubProbKey("Pattern Override", subpropkeys);
            int ncandidaterefrow = FindSubProbKey("Candidate Reference", subpropkeys);
            int ndatalocationvalue = 0;
            bool bdatalocationvaluesetok = false;
            bool bdatatypevaluesetok = false;
            int ndatatypevalue = 0;
            bool bpatternenabled = false;

            // Row indices come from the key list, so each one is also checked against the grid's
            // real row count before use.
            if (ndatalocrow < 0 || ndatalocrow > this.gvSubProps.Rows.Count - 1)
            {
                return;
            }
            if (ndatatyperow < 0 || ndatatyperow > this.gvSubProps.Rows.Count - 1)
            {
                return;
            }
            if (npatternrow < 0 || npatternrow > this.gvSubProps.Rows.Count - 1)
            {
                return;
            }
            if (npatternoverriderow < 0 || npatternoverriderow > this.gvSubProps.Rows.Count - 1)
            {
                return;
            }
            if (ncandidaterefrow < 0 || ncandidaterefrow > this.gvSubProps.Rows.Count - 1)
            {
                return;
            }
            //get the data location value
            if (CommonProps.DataLocationValueFromDisplay(this.gvSubProps.Rows[ndatalocrow].Cells[1].Text, m_datalocations, m_datalocationsdisplay, out ndatalocationvalue))
            {
                bdatalocationvaluesetok = true;
            }
            //get the data type
            if (CommonProps.PropertyListItemValueFromDisplay(this.gvSubProps.Rows[ndatatyperow].Cells[1].Text, m_datatypes, m_datatypesdisplay, out ndatatypevalue))
            {
                bdatatypevaluesetok = true;
            }
            // Pattern is editable only for data type 1 with a page-based location: -10, -11, -1, 0
            // or any positive code. For example, "External or keyed" maps to -2 and leaves Pattern
            // disabled even for data type 1.
            if (bdatalocationvaluesetok)
            {
                if (bdatatypevaluesetok && ndatatypevalue == 1 /*character*/ )
                {
                    if (ndatalocationvalue == -10 || ndatalocationvalue == -11 ||
                        ndatalocationvalue == -1 || ndatalocationvalue == 0 || ndatalocationvalue > 0)
                    {
                        bpatternenabled = true;
                    }
                }
            }
            if (bpatternenabled)
            {
                this.gvSubProps.Rows[npatternrow].Activation = Activation.AllowEdit;
                this.gvSubProps.Rows[npatternoverriderow].Activation = Activation.AllowEdit;
            }
            else
            {
                //defaults
                this.gvSubProps.Rows[npatternrow].Activation = Activation.Disabled;
                this.gvSubProps.Rows[npatternoverriderow].Activation = Activation.Disabled;
            }
            // With no candidates to choose from, Candidate Reference is always disabled, whatever
            // the location.
            if (m_candidateslist.Count == 0)
            {
                this.gvSubProps.Rows[ncandidaterefrow].Activation = Activation.Disabled;
                return;
            }
            // Candidate Reference uses the same location set as Pattern but ignores the data type;
            // an unreadable location disables it.
            if (bdatalocationvaluesetok)
            {
                if (ndatalocationvalue == -10 || ndatalocationvalue == -11 ||
                   ndatalocationvalue == -1 || ndatalocationvalue == 0 || ndatalocationvalue > 0)
                {
                    this.gvSubProps.Rows[ncandidaterefrow].Activation = Activation.AllowEdit;
                    return;
                }
            }
            //defaults
            this.gvSubProps.Rows[ncandidaterefrow].Activation = Activation.Disabled;
        }

        /// <summary>
        /// Line header version: there is no location, so only data type 1 enables Pattern and
        /// Pattern Override, and if either row is missing nothing changes.
        /// </summary>
        private void RefreshLineHdrsGvSubProps(List<string> subpropkeys)
        {
            int ndatatyperow = FindSubProbKey("Data Type", subpropkeys);
            int npatternrow = FindSubProbKey("Pattern", subpropkeys);
            int npatternoverriderow = FindSubProbKey("Pattern Override", subpropkeys);
            bool bdatatypevaluesetok = false;
            int ndatatypevalue = 0;

            if (ndatatyperow < 0 || ndatatyperow > this.gvSubProps.Rows.Count - 1)
            {
                return;
            }
            if (npatternrow < 0 || npatternrow > this.gvSubProps.Rows.Count - 1)
            {
                return;
            }
            if (npatternoverriderow < 0 || npatternoverriderow > this.gvSubProps.Rows.Count - 1)
            {
                return;
            }
            //get the data type
            if (CommonProps.PropertyListItemValueFromDisplay(this.gvSubProps.Rows[ndatatyperow].Cells[1].Text, m_datatypes, m_datatypesdisplay, out ndatatypevalue))
            {
                bdatatypevaluesetok = true;
            }
            // A data type text that cannot be converted back to a code disables both rows.
            if (bdatatypevaluesetok && ndatatypevalue == 1 /*character*/)
            {
                this.gvSubProps.Rows[npatternrow].Activation = Activation.AllowEdit;
                this.gvSubProps.Rows[npatternoverriderow].Activation = Activation.AllowEdit;
                return;
            }
            this.gvSubProps.Rows[npatternrow].Activation = Activation.Disabled;
            this.gvSubProps.Rows[npatternoverriderow].Activation = Activation.Disabled;
        }

        /// <summary>
        /// Takes the data type code directly instead of parsing the Data Type cell text, and
        /// enables both pattern rows only for code 1.
        /// </summary>
        private void RefreshLineHdrsGvSubProps(int datatype, List<string> subpropkeys)
        {
            int npatternrow = FindSubProbKey("Pattern", subpropkeys);
            int npatternoverriderow = FindSubProbKey("Pattern Override", subpropkeys);
            if (npatternrow < 0 || npatternrow > this.gvSubProps.Rows.Count - 1)
            {
                return;
            }
            if (datatype != 1 /*character*/)
            {
                this.gvSubProps.Rows[npatternrow].Activation = Activation.Disabled;
                this.gvSubProps.Rows[npatternoverriderow].Activation = Activation.Disabled;
                return;
            }
            this.gvSubProps.Rows[npatternrow].Activation = Activation.AllowEdit;
            this.gvSubProps.Rows[npatternoverriderow].Activation = Activation.AllowEdit;
        }

        /// <summary>
        /// Checks the field's stored DataLocation and, on failure, shows the error on the Data
        /// Location value cell found through m_gvtagpropkeys.
        /// </summary>
        private void SetFieldDataLocationValidation(Field objfield)
        {
            bool bret = false;
            int ndlocrow = 0;
            string strerrmsg = "";
            ndlocrow = FindSubProbKey("Data Location", m_gvtagpropkeys);
            bret = ValidateFieldDataLocation(objfield.DataLocation, objfield, ref strerrmsg);
            // The index is checked against the key list, not the grid rows; an exception while
            // marking the cell is caught and dropped, so the caller goes on.
            if (!bret && ndlocrow >= 0 && ndlocrow < m_gvtagpropkeys.Count)
            {
                try
                {
                    SetValidationError(this.gvSubProps.Rows[ndlocrow].Cells[1], strerrmsg);
                }
                catch { }
            }
        }

        /// <summary>
        /// Candidate checks apply only when candidates exist; an empty Candidate is always
        /// accepted.
        /// </summary>
        private void SetFieldCandidateValidation(Field objfield)
        {
            bool bret = false;
            int ncandrow = 0;
            string strerrmsg = "";
            if (m_candidateslist.Count > 0)
            {
                ncandrow = FindSubProbKey("Candidate Reference", m_gvtagpropkeys);
                if (String.IsNullOrEmpty(objfield.Candidate))
                {
                    bret = true;
                }
                else
                {
                    bret = ValidateFieldCandidateRef(objfield.Candidate, ref strerrmsg);
                }
                if (!bret && ncandrow >= 0 && ncandrow < m_gvtagpropkeys.Count)
                {
                    // The error is shown only for locations where RefreshTagsGvSubProps makes the
                    // Candidate Reference row editable, so a disabled row never shows a candidate
                    // error.
                    if (objfield.DataLocation == -10 || objfield.DataLocation == -11 ||
                       objfield.DataLocation == -1 || objfield.DataLocation == 0 || objfield.DataLocation > 0)
                    {
                        try
                        {
                            SetValidationError(this.gvSubProps.Rows[ncandrow].Cells[1], strerrmsg);
                        }
                        catch { }
                    }
                }
            }
        }

        /// <summary>
        /// Negative codes must appear in m_datalocations; for example, -7 has no display and is
        /// rejected as illegal. Zero and positive codes pass this check, and then the user data
        /// codes must not occur on another field in the profile.
        /// </summary>
        private bool ValidateFieldDataLocation(int nvalue, Field objfield, ref string strerrmsg)
        {
            if (nvalue < 0 && String.IsNullOrEmpty(CommonProps.PropertyListItemDisplayFromValue(nvalue, m_datalocations, m_datalocationsdisplay)))
            {
                strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_DataLocationIllegal", "Illegal data source specified");
                return false;
            }
            // Both the user and eform locations count as predefined user data, and the profile may
            // hold only one such field.
            if (nvalue == (int)DataLocation.location_user || nvalue == (int)DataLocation.location_eform)
            {//only one predefined user data field is allowed
                if (Common.FieldUserDataAlreadyExists(objfield, m_profile))
                {
                    strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_MultiUserData", "It is illegal to have multiple user data fields");
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Accepts a value only when FindFromList finds it in m_candidateslist; a negative index
        /// sets the "select from list" message.
        /// </summary>
        private bool ValidateFieldCandidateRef(string value, ref string strerrmsg)
        {
            int nfound = FindFromList(value, m_candidateslist);
            if (nfound < 0)
            {
                strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_InvalidCandidate", "Invalid candidate reference, please select from list.");
                return false;
            }
            return true;
        }
    }
}
