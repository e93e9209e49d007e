/*
 * Loads access levels from a server session, shows them in a three-column grid, lets the user add,
 * copy, edit, delete or reset their permissions in memory, and saves the whole list back on
 * request. Startup runs from a timer tick after Shown. It may connect and log on to the login
 * service, then finds and connects to the server, checks its version, sets the environment,
 * validates the licence and fetches the levels; any failure shows a message and closes the form.
 * m_acclevels is the model: DisplayResults rebuilds grid rows from it in list order, and
 * GetSelection maps selected rows back by ListIndex, so the two must keep the same order.
 * m_dataisdirty marks unsaved edits; it drives the Save button and the prompts on refresh and
 * close.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinToolbars;
using Infragistics.Win.UltraWinStatusBar;

using DbLoginInterface;
using ZALBEREN.Globalization;
using DbCapCommon;
using JALVERIA;

namespace DbCapPerms
{
    public partial class frmdbcaAccessLevels : Form
    {
        /// <summary>
        /// Read once per type load from the machine-wide registry, defaulting to "localhost". It is
        /// used only by the login-service Connect call in OnFormShown.
        /// </summary>
        private static string m_dbliserver = V1Registry.RegEdit.GetSetting(@"HKEY_LOCAL_MACHINE\Software\ElviRa\DbLogin", "ServerName", "localhost");
        private static string m_dbliport = V1Registry.RegEdit.GetSetting(@"HKEY_LOCAL_MACHINE\Software\ElviRa\DbLogin", "ServerPort", "32000");
        /// <summary>
        /// Passed unchanged, together with m_key, to DbLoginCmdClient.Connect.
        /// </summary>
        private static uint m_cal = 66048;
        private static uint m_key = 33024;

        /// <summary>
        /// Filled by GetServerConnection; OnFormShown closes the form when this is below 107.
        /// </summary>
        private int m_serverversion = 0;
        /// <summary>
        /// Server name and port kept as text. They are shown in the status bar, passed to the
        /// connection calls, and replaced when ChangeServerConnection succeeds.
        /// </summary>
        private string m_servername = "";
        private string m_serverport = "";
        /// <summary>
        /// Overwritten with DbLExtension.defaultEnv in the Shown handler, before any connection is
        /// attempted.
        /// </summary>
        private string m_environment = "Live";

        /// <summary>
        /// These connection objects are filled by ref through DbLExtension calls. They are
        /// disconnected on close and before each retry in ChangeServerConnection.
        /// </summary>
        private DbCapCommon.wcfClientService m_wcfconnection;

        private object m_session = null;
        private object m_filetransfer = null;
        /// <summary>
        /// When this is non-empty at startup, the form skips the login-service connect and session
        /// grant, finds the server through DbLExtension, and does not log off on close.
        /// </summary>
        private string m_sidstr = "";
        /// <summary>
        /// Both flags are checked on close, and only when no SID string is set, to decide whether
        /// to log off from and disconnect the login service.
        /// </summary>
        private bool m_dbliconnected = false;
        private bool m_dbliloggedon = false;

        /// <summary>
        /// In-memory model of the access levels; grid row i shows entry i.
        /// </summary>
        private List<AccessLevel> m_acclevels = new List<AccessLevel>();
        /// <summary>
        /// Set by every edit action and cleared after a successful save or any refresh. It enables
        /// the Save button and triggers the discard and save prompts.
        /// </summary>
        private bool m_dataisdirty = false;

        /// <summary>
        /// Licence details filled by LicenceValidation during startup.
        /// </summary>
        private string m_licensenumber = "";
        private string m_companyname = "";
        private bool m_linelevellicensed = false;
        private bool m_ocrlicensed = false;
        private bool m_pdfsupport = false;

        /// <summary>
        /// Must be set before the form is shown, because OnFormShown reads it to choose the startup
        /// path.
        /// </summary>
        public String SIDStr
        {
            set
            {
                m_sidstr = value;
            }
            get
            {
                return m_sidstr;
            }
        }

        /// <summary>
        /// Applies grid settings on top of the designer ones: single row selection, no group-by
        /// box, no in-grid delete or column moving, and fixed 20-pixel rows.
        /// SetToolbarButtonsEnabled then disables Save, since nothing is dirty yet.
        /// </summary>
        public frmdbcaAccessLevels()
        {
            InitializeComponent();
            UIFactory.Instance.AddForm(this);
            //
            UltraGrid iGrid = gvAccessLevels;
            iGrid.DisplayLayout.Override.SelectTypeRow = SelectType.Single;
            iGrid.DisplayLayout.GroupByBox.Hidden = true;
            iGrid.DisplayLayout.Override.AllowDelete = DefaultableBoolean.False;
            iGrid.DisplayLayout.Override.AllowColMoving = AllowColMoving.NotAllowed;
            // Replaces the designer's EditAndSelectText, so clicking a cell selects its row
            // instead of editing it; all edits go through the access-level dialog.
            iGrid.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect;
            iGrid.DisplayLayout.Override.RowSelectors = DefaultableBoolean.False;
            iGrid.DisplayLayout.ColumnChooserEnabled = DefaultableBoolean.False;
            iGrid.DisplayLayout.Override.RowSizing = RowSizing.Fixed;
            iGrid.DisplayLayout.Override.DefaultRowHeight = 20;
            //
            SetToolbarButtonsEnabled();
        }

        void UpdateStatusBar()
        {
            // Produces text such as "Live : server1(31455)".
            sbMain.Panels[0].Text = m_environment + " : " + m_servername + "(" + m_serverport + ")";
        }

        private void frmdbcaAccessLevels_Shown(Object sender, EventArgs e)
        {
            m_environment = DbLExtension.defaultEnv;
            // Startup runs from the timer tick rather than here, so it starts only after the Shown
            // event has returned.
            timer1.Enabled = true;
        }

        private void timer1_Tick(object sender, EventArgs e)
        {
            // The timer is disabled first so the startup sequence runs only once.
            timer1.Enabled = false;
            OnFormShown();
        }

        /// <summary>
        /// Runs the startup steps in order. Each failing step shows an error, where it has one, and
        /// closes the form. Any exception resets the cursor, is reported, and closes the form.
        /// </summary>
        void OnFormShown()
        {
            try
            {
                bool bsuccess = false;
                String strerrmsg = "";
                String username = "administrator";
                String password = "administrator";
                int serverport = 0;
                String servername = "";

                // The table must be bound before the widths are loaded, because
                // LoadLineGridColsFromReg indexes columns 0 to 2 of band 0.
                BuildColumns();
                LoadLineGridSettings();
                LoadLineGridColsFromReg();

                // With a SID string the fixed credentials are blanked. Otherwise the else branch
                // only turns a null SID into "", so the checks below treat null and empty alike.
                if (!String.IsNullOrEmpty(m_sidstr))
                {
                    username = "";
                    password = "";
                }
                else
                    m_sidstr = "";

                // Server access connection
                if (String.IsNullOrEmpty(m_sidstr))
                {
                    WaitCursorEnabled(true);
                    // Connects to the login service using the registry-read server, port and the
                    // two fixed numbers.
                    bsuccess = DbLoginCmdClient.Connect(m_dbliserver, m_dbliport, m_cal, m_key, ref strerrmsg);
                    WaitCursorEnabled(false);
                    if (!bsuccess)
                    {
                        ErrorAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), strerrmsg);
                        Close();
                        return;
                    }
                }
                else
                    m_dbliconnected = true;

                // Authenticate
                if (String.IsNullOrEmpty(m_sidstr))
                {
                    WaitCursorEnabled(true);
                    // Called only when m_sidstr is empty, so it always receives "" here. A failure
                    // closes the form without showing a message.
                    bsuccess = DbLoginCmdClient.GrantSession(username, password, m_sidstr, ref strerrmsg);
                    WaitCursorEnabled(false);
                    if (!bsuccess)
                    {
                        Close();
                        return;
                    }
                    // Recorded so that FormClosed calls LogOff only after a successful grant.
                    m_dbliloggedon = true;
                }

                // Locate DbCapture Utilites
                if (String.IsNullOrEmpty(m_sidstr))
                {
                    // Without a SID, the lookup uses the fixed environment name "Live". With a
                    // SID, DbLExtension does the lookup, and any exception is treated as "not
                    // found".
                    servername = DbLoginInterface.DbLoginIf.FindServer("Live", "DbCapture", "caputil", ref serverport);
                }
                else
                {
                    try
                    {
                        // Locate DbCapture Utilites
                        servername = DbLExtension.FindServer("DbCapture", "caputil", ref serverport);
                    }
                    catch
                    {
                        servername = "";
                    }
                }
                // A found server updates the status bar. The fallback takes stored details and
                // defaults each empty part separately, to "localhost" and "31455", without
                // updating the status bar.
                if (!String.IsNullOrEmpty(servername))
                {
                    m_servername = servername;
                    m_serverport = serverport.ToString();
                    UpdateStatusBar();
                }
                else
                {
                    DbLExtension.GetDbCaptureServerDetails(ref m_servername, ref m_serverport, ref strerrmsg);
                    if (String.IsNullOrEmpty(m_servername))
                        m_servername = "localhost";
                    if (String.IsNullOrEmpty(m_serverport))
                        m_serverport = "31455";
                }

                //
                WaitCursorEnabled(true);
                // If this fails, the user may pick another server through the dialog. A result of
                // 0 (cancelled) or -1 (cancelled after a failed try) closes the form.
                bsuccess = DbLExtension.GetServerConnection(m_servername, m_serverport, m_environment, ref m_wcfconnection, ref m_session, ref m_filetransfer, ref m_serverversion, ref strerrmsg);
                WaitCursorEnabled(false);
                if (!bsuccess)
                {
                    ErrorAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), strerrmsg);
                    if (ChangeServerConnection(ref m_servername, ref m_serverport, ref m_environment, ref m_wcfconnection, ref m_session, ref m_filetransfer, ref m_serverversion, ref strerrmsg) <= 0)
                    {
                        Close();
                        return;
                    }
                }
                //
                if (m_serverversion < 107)
                {
                    ErrorAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), MessageFactory.GetString("DbCapPerms_ServerVersion_NotSupported", "Server does not support functionality, please contact support."));
                    Close();
                    return;
                }
                //
                String user = DbLoginFcnWrap.GetUserName();
                // Sets the session environment for the current login user name. A failure uses the
                // Profiles message title.
                if (!ClientIf.TrySetEnvironment(m_session, user, ref strerrmsg))
                {
                    ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strerrmsg);
                    Close();
                    return;
                }
                //

                int licresult = 0;
                WaitCursorEnabled(true);
                // Any result of zero or below is treated as unlicensed and closes the form.
                licresult = DbLExtension.LicenceValidation(m_session, ref m_licensenumber, ref m_companyname, ref m_linelevellicensed, ref m_ocrlicensed, ref m_pdfsupport, ref strerrmsg);
                WaitCursorEnabled(false);
                if (licresult <= 0)
                {
                    ErrorAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), MessageFactory.GetString("DbCapPerms_NotLicensed", "You are not licensed to run this process, contact administrator."));
                    Close();
                    return;
                }
                //
                m_linelevellicensed = true;
                m_ocrlicensed = true;
                //

                bsuccess = GetAccessLevels(ref strerrmsg);
                if (!bsuccess || m_acclevels.Count == 0)
                {
                    DialogResult mbresult = MessageBox.Show(MessageFactory.GetString("DbCapPerms_NoAccessLevels_Configure", "Currently no access levels can be found. Do you wish to configure?"),
                                                                                      MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"),
                                                                                      MessageBoxButtons.YesNo,
                                                                                      MessageBoxIcon.Asterisk);
                    if (mbresult == DialogResult.No)
                    {
                        Close();
                        return;
                    }
                    Add();
                }
                //
                RefreshHeaders();

            }
            catch (Exception ex)
            {
                // The cursor is reset because the exception may have been thrown between a pair of
                // WaitCursorEnabled calls.
                WaitCursorEnabled(false);
                ErrorAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), ex.Message);
                Close();
               

            }
        }

        /// <summary>
        /// Returns false only when ChangeServerConnection returns a negative value and reconnecting
        /// to the previous server also fails; the caller then closes the form. A cancel (0) keeps
        /// the current connection. An exception shows a bare message box and still returns true.
        /// </summary>
        private bool ReconfigureServerConnection()
        {
            bool result = true;

            try
            {
                int res = 0;
                string strerrmsg = "";
                // The previous name and port are kept because a failed change overwrites the
                // connection fields.
                string oldservername = m_servername;
                string oldserverport = m_serverport;

                // Change Server connection
                res = ChangeServerConnection(ref m_servername, ref m_serverport, ref m_environment, ref m_wcfconnection, ref m_session, ref m_filetransfer, ref m_serverversion, ref strerrmsg);
                if (res < 0)
                {
                    if (!DbLExtension.GetServerConnection(oldservername, oldserverport, m_environment, ref m_wcfconnection, ref m_session, ref m_filetransfer, ref m_serverversion, ref strerrmsg))
                    {
                        ErrorAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), MessageFactory.GetString("DbCapPerms_NoServerConnection", "Unable to establish server connection"));
                        result = false;
                    }
                }
            }
            catch(Exception ex)
            {
                MessageBox.Show("ReconfigureServerConnection");
            }

            return result;
        }

        /// <summary>
        /// Shows the server dialog in a loop until a connection succeeds or the user cancels. It
        /// returns 0 when cancelled before any attempt, -1 when cancelled after a failed attempt
        /// (the original connection is already gone), and 1 on success and also after a caught
        /// exception. Each attempt uses the environment passed in; the dialog's environment is
        /// copied out only on success.
        /// </summary>
        private int ChangeServerConnection(ref String servername, ref String serverport, ref String environment, ref DbCapCommon.wcfClientService objwcfconnection, ref object session, ref object filetransfer, ref int version, ref String strerrmsg)
        {
            try
            {
                bool originaldisconnected = false;
                bool connectres = false;
                frmdbcaServerConnection frmconnection = new frmdbcaServerConnection();
                frmconnection.ServerName = servername;
                frmconnection.ServerPort = serverport;
                frmconnection.EnvironmentName = environment;
                frmconnection.DisplayConnectionData();
                while (true)
                {
                    // Reset on every pass so a value left from the previous dialog showing is not
                    // read as a new OK.
                    frmconnection.OKClicked = false;
                    frmconnection.ShowDialog();
                    if (!frmconnection.OKClicked)
                    {
                        if (originaldisconnected)
                            return -1;
                        return 0;
                    }
                    // Disconnect original connection
                    DbLExtension.Disconnect(m_wcfconnection, m_session);
                    // try new connection
                    WaitCursorEnabled(true);
                    connectres = DbLExtension.GetServerConnection(frmconnection.ServerName, frmconnection.ServerPort, environment, ref objwcfconnection, ref session, ref filetransfer, ref version, ref strerrmsg);
                    WaitCursorEnabled(false);
                    if (connectres) break;
                    originaldisconnected = true;
                    ErrorAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), strerrmsg);
                } //while
                // Server connection OK
                originaldisconnected = false;
                servername = frmconnection.ServerName;
                serverport = frmconnection.ServerPort;
                environment = frmconnection.EnvironmentName;
                // Only the name and port are saved to the per-user registry; the environment is
                // not.
                V1Registry.RegEdit.SaveSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\PluginsSettings", "servername", servername);
                V1Registry.RegEdit.SaveSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\PluginsSettings", "serverport", serverport);
            }
            catch (Exception ex)
            {
                MessageBox.Show("ChangeServerConnection");
            }
            return 1;
        }

        /// <summary>
        /// Asks before discarding unsaved edits, then reloads. The dirty flag is cleared even when
        /// the reload fails, because the list has been replaced either way.
        /// </summary>
        private void RefreshAccessLevels()
        {
            String strerrmsg = "";
            //
            if (m_dataisdirty)
            {
                DialogResult mbres = MessageBox.Show(MessageFactory.GetString("DbCapPerms_Refresh_ChangesDiscardPrompt", "You have unsaved changes. Do you wish to continue?"),
                                                                              MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"),
                                                                              MessageBoxButtons.YesNo,
                                                                              MessageBoxIcon.Asterisk);
                if (mbres == DialogResult.No) return;
            }
            //
            if (!GetAccessLevels(ref strerrmsg))
                ErrorAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), MessageFactory.GetString("DbCapPerms_Refresh_NoAccessLevels", "No access levels are available"));
            m_dataisdirty = false;
            SetToolbarButtonsEnabled();
        }

        /// <summary>
        /// Clears the list, then lets the service replace it through the out argument, so the field
        /// points to a new list object afterwards. The grid and the edit buttons are refreshed even
        /// when the call fails.
        /// </summary>
        private bool GetAccessLevels(ref string strerrmsg)
        {
            bool result = false;
            //
            m_acclevels.Clear();
            //
            WaitCursorEnabled(true);
            result = DbLExtension.GetAccessLevels(m_session, out m_acclevels, ref strerrmsg);
            WaitCursorEnabled(false);
            //
            DisplayResults(m_acclevels);
            SetAccessPermEditControlsEnabled();
            //
            return result;
        }


        /// <summary>
        /// Rebinds the grid to a new empty table with localized headers. Column order (name,
        /// description, permissions) is what the registry width code and DisplayResults rely on.
        /// </summary>
        private void BuildColumns()
        {
            gvAccessLevels.DataSource = null;
            //
            DataTable dt = new DataTable();
            dt.Columns.Add(MessageFactory.GetString("DbCapPerms_MainForm_NameCol", "Name"), typeof(string));
            dt.Columns.Add(MessageFactory.GetString("DbCapPerms_MainForm_DescCol", "Description"), typeof(string));
            dt.Columns.Add(MessageFactory.GetString("DbCapPerms_MainForm_PermsCol", "Permissions"), typeof(string));
            //
            gvAccessLevels.DataSource = dt;
        }

        /// <summary>
        /// Returns the active row's index, or -1 when no row is active.
        /// </summary>
        private int GetSelectedRow()
        {
            if (gvAccessLevels.ActiveRow != null)
                return gvAccessLevels.ActiveRow.Index;
            return -1;
        }

        /// <summary>
        /// Rebuilds every row from the list in order and maps each permission category to Read
        /// only, Full control or Custom. It then restores the selection, clamped to the last row.
        /// Example: 5 rows with row 4 active; deleting one leaves 4 rows, 4 &gt;= 4, so row 3 is
        /// selected. With no active row, row 0 is selected.
        /// </summary>
        private void DisplayResults(List<AccessLevel> objacclevels)
        {
            int selectedrow = GetSelectedRow();
            DataTable dt = (DataTable)gvAccessLevels.DataSource;
            dt.Rows.Clear();
            //
            foreach (AccessLevel acclevel in objacclevels)
            {
                object[] rowitems = new object[3];
                rowitems[0] = acclevel.Name;
                rowitems[1] = acclevel.Description;
                int acccatagory = acclevel.PermissionCatagory();
                String strperm = "";
                if (acccatagory == (int)AccessLevel.AccessLevelCategory.alcReadOnly)
                    strperm = MessageFactory.GetString("DbCapPerms_AccessLevel_ReadOnly", "Read only");
                else if (acccatagory == (int)AccessLevel.AccessLevelCategory.alcFullControl)
                    strperm = MessageFactory.GetString("DbCapPerms_AccessLevel_FullControl", "Full control");
                else
                    strperm = MessageFactory.GetString("DbCapPerms_AccessLevel_Custom", "Custom");
                rowitems[2] = strperm;
                dt.Rows.Add(rowitems);
            }
            //
            if (gvAccessLevels.Rows.Count > 0)
            {
                // The selection index is read before the rows are cleared, so it reflects the row
                // active before the rebuild.
                if (selectedrow >= gvAccessLevels.Rows.Count)
                    SelectSpecified(gvAccessLevels.Rows.Count - 1);
                else if (selectedrow == -1)
                    SelectSpecified(0);
                else
                    SelectSpecified(selectedrow);
            }
        }

        /// <summary>
        /// Clears the selection first, so an out-of-range index leaves no row selected and leaves
        /// the active row unchanged.
        /// </summary>
        private void SelectSpecified(int rowidx)
        {
            gvAccessLevels.Selected.Rows.Clear();
            if (rowidx >= 0 && rowidx < gvAccessLevels.Rows.Count)
            {
                gvAccessLevels.ActiveRow = gvAccessLevels.Rows[rowidx];
                gvAccessLevels.Selected.Rows.Add(gvAccessLevels.ActiveRow);
            }
        }

        /// <summary>
        /// Runs after the form has closed, so the save prompt can save but cannot cancel the close.
        /// Saving comes before Disconnect because it needs the live session.
        /// </summary>
        void frmdbcaAccessLevels_FormClosed(Object sender, FormClosedEventArgs e)
        {
            String strerrmsg = "";
            //
            if (m_dataisdirty)
            {
                DialogResult mbres = MessageBox.Show(MessageFactory.GetString("DbCapPerms_Close_ChangesDiscardPrompt", "Changes have been made that have not been saved, do you wish to save?"),
                                                                     MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"),
                                                                     MessageBoxButtons.YesNo,
                                                                     MessageBoxIcon.Asterisk);
                if (mbres == DialogResult.Yes)
                    SaveAccessLevels();
            }
            //
            SaveLineGridSettings();
            SaveLineGridColsToReg();
            SaveWindowSettings();
            //
            WaitCursorEnabled(true);
            DbLExtension.Disconnect(m_wcfconnection, m_session);
            WaitCursorEnabled(false);
            //
            if (String.IsNullOrEmpty(m_sidstr))
            {
                if (m_dbliloggedon)
                    DbLoginCmdClient.LogOff();
                if (m_dbliconnected)
                    DbLoginCmdClient.Disconnect(ref strerrmsg);
            }
        }

        private void LoadLineGridColsFromReg()
        {
            // Defaults are 200, 300 and 160 pixels when no widths are stored.
            gvAccessLevels.DisplayLayout.Bands[0].Columns[0].Width = V1Registry.RegEdit.GetSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "NameColWidth", 200);
            gvAccessLevels.DisplayLayout.Bands[0].Columns[1].Width = V1Registry.RegEdit.GetSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "DescriptionColWidth", 300);
            gvAccessLevels.DisplayLayout.Bands[0].Columns[2].Width = V1Registry.RegEdit.GetSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "PermissionsColWidth", 160);
        }

        private void SaveLineGridColsToReg()
        {
            // Skipped when the grid has fewer than three columns, for example when startup ended
            // before BuildColumns bound the table.
            if (gvAccessLevels.DisplayLayout.Bands[0].Columns.Count < 3)
                return;
            V1Registry.RegEdit.SaveSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "NameColWidth", gvAccessLevels.DisplayLayout.Bands[0].Columns[0].Width);
            V1Registry.RegEdit.SaveSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "DescriptionColWidth", gvAccessLevels.DisplayLayout.Bands[0].Columns[1].Width);
            V1Registry.RegEdit.SaveSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "PermissionsColWidth", gvAccessLevels.DisplayLayout.Bands[0].Columns[2].Width);
        }

        private void LoadLineGridSettings()
        {
        }

        private void SaveLineGridSettings()
        {
        }

        /// <summary>
        /// The two-message overloads join the texts with a newline. Error alerts use the
        /// exclamation icon and warnings use the asterisk icon.
        /// </summary>
        public static void ErrorAlert(String title, String msg1, String msg2)
        {
            MessageBox.Show(msg1 + "\n" + msg2, title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        public static void ErrorAlert(String title, String msg1)
        {
            MessageBox.Show(msg1, title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        public static void WarningAlert(String title, String msg1, String msg2)
        {
            MessageBox.Show(msg1 + "\n" + msg2, title, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }

        public static void WarningAlert(String title, String msg1)
        {
            MessageBox.Show(msg1, title, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }

        /// <summary>
        /// Sends the whole list in one call. On failure the error is shown and the dirty flag stays
        /// set, so Save remains enabled.
        /// </summary>
        private void SaveAccessLevels()
        {
            bool sucess = false;
            String errmsg = "";
            //
            WaitCursorEnabled(true);
            sucess = ClientIf.TrySaveAccessLevels(m_session, m_acclevels, ref errmsg);
            WaitCursorEnabled(false);
            if (!sucess)
            {
                ErrorAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), errmsg);
                return;
            }
            m_dataisdirty = false;
            SetToolbarButtonsEnabled();
        }

        private void SetToolbarButtonsEnabled()
        {
            // Only the toolbar Save button is gated here; the menu Save item is not changed and
            // always calls SaveAccessLevels.
            ultraToolbarsManager1.Tools["tbiSave"].SharedProps.Enabled = m_dataisdirty;
        }

        private void WaitCursorEnabled(bool enabled)
        {
            if (enabled)
                this.Cursor = Cursors.WaitCursor;
            else
                this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Toolbar buttons and their menu or context-menu counterparts share one handler through
        /// the key. Add has no context-menu entry.
        /// </summary>
        private void ultraToolbarsManager1_ToolClick(object sender, ToolClickEventArgs e)
        {
            switch (e.Tool.Key)
            {
                case "mniExit":
                    Close();
                    return;
                case "tbiRefresh":
                    RefreshAccessLevels();
                    return;
                case "tbiSave":
                case "mniSave":
                    SaveAccessLevels();
                    return;
                case "tbiEditAccessLevel":
                case "mnircEdit":
                    EditAccessLevel();
                    return;
                case "tbiFullControl":
                    ApplyFullControl();
                    return;
                case "tbiReadOnly":
                    ApplyReadOnly();
                    return;
                case "tbiDelete":
                case "mnircDelete":
                    Delete();
                    return;
                case "tbiAdd":
                    Add();
                    return;
                case "tbiCopy":
                case "mnircCopy":
                    Copy();
                    return;
                case "mniChangeServer":
                    // A false result means no server connection could be restored, so the form
                    // closes.
                    if (!ReconfigureServerConnection())
                    {
                        Close();
                        return;
                    }
                    return;
                case "mniAbout":
                case "tbiAbout":
                    DbCapPerms.frmdbcaAboutBox about = new DbCapPerms.frmdbcaAboutBox();
                    about.ShowDialog();
                    // The About dialog is disposed explicitly because a dialog shown with
                    // ShowDialog is not disposed on close.
                    about.Dispose();
                    return;
            }
        }

        private void RefreshHeaders()
        {
            int idx = 0;
            //
            for (idx = 0; idx < gvAccessLevels.DisplayLayout.Bands[0].Columns.Count; idx++)
            {
                // The switch has only a default branch, so every column gets middle vertical
                // alignment for text and images.
                switch (idx)
                {
                    default:
                        gvAccessLevels.DisplayLayout.Bands[0].Columns[idx].CellAppearance.TextVAlign = VAlign.Middle;
                        gvAccessLevels.DisplayLayout.Bands[0].Columns[idx].CellAppearance.ImageVAlign = VAlign.Middle;
                        break;
                }
            }
        }

        private void SaveWindowSettings()
        {
            // Bounds are saved only in the Normal state, so a maximized window does not overwrite
            // the restore size. The state is saved unless the window is minimized.
            if (WindowState == FormWindowState.Normal)
            {
                V1Registry.RegEdit.SaveSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "Left", this.Left);
                V1Registry.RegEdit.SaveSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "Top", this.Top);
                V1Registry.RegEdit.SaveSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "Width", this.Width);
                V1Registry.RegEdit.SaveSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "Height", this.Height);
            }
            if (WindowState != FormWindowState.Minimized)
                V1Registry.RegEdit.SaveSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "State", (int)WindowState);
        }

        private void GetWindowSettings()
        {
            //
            int defaultwidth = 680;
            int defaultheight = 430;
            // Centres a 680 by 430 window by default. Example: a working area 1920 wide at left 0
            // gives 960 - 340 = 620; 1040 high at top 0 gives 520 - 215 = 305.
            int defaultleft = (Screen.PrimaryScreen.WorkingArea.Width - Screen.PrimaryScreen.WorkingArea.Left) / 2 - defaultwidth / 2;
            int defaulttop = (Screen.PrimaryScreen.WorkingArea.Height - Screen.PrimaryScreen.WorkingArea.Top) / 2 - defaultheight / 2;
            //
            Left = V1Registry.RegEdit.GetSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "Left", defaultleft);
            Top = V1Registry.RegEdit.GetSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "Top", defaulttop);
            Width = V1Registry.RegEdit.GetSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "Width", defaultwidth);
            Height = V1Registry.RegEdit.GetSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "Height", defaultheight);
            FormWindowState state = (FormWindowState)V1Registry.RegEdit.GetSetting(@"HKEY_CURRENT_USER\Software\ElviRa\DbCapture\Forms\DbCapPermsMainForm", "State", 0);
            // Only a stored Maximized state is reapplied; any other stored state leaves the form
            // in its default state.
            if (state == FormWindowState.Maximized)
                WindowState = state;
        }

        private void frmdbcaAccessLevels_Load(object sender, EventArgs e)
        {
            // The change-server menu item is hidden on load, so the mniChangeServer case in
            // ToolClick is not reachable from the menu.
            ultraToolbarsManager1.Tools["mniChangeServer"].SharedProps.Visible = false;
            //
            GetWindowSettings();
        }

        private void gvAccessLevels_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
            foreach (UltraGridColumn iColumn in e.Layout.Bands[0].Columns)
            {
                // Sort indicators are disabled on every column, so header clicks do not show sort
                // arrows.
                iColumn.SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled;
            }
        }

        /// <summary>
        /// Edits a copy, so a cancelled dialog leaves the stored level untouched. On OK the edited
        /// copy is written back into the original object, which keeps its place in the list.
        /// </summary>
        private void EditAccessLevel()
        {
            List<AccessLevel> accesslevels = GetSelection();
            if (accesslevels.Count == 0)
            {
                WarningAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), "There currently is no access level selected");
                return;
            }
            //
            frmdbcaAccessLevel frmacclevel = new frmdbcaAccessLevel(accesslevels[0].Copy());
            BuildProhibitedNames(frmacclevel.ProhibitedNames);
            frmacclevel.OperationMode = frmdbcaAccessLevel.Operation_Mode.Edit;
            frmacclevel.ShowDialog();
            if (!frmacclevel.OKClicked)
                return;
            frmacclevel.AccessLevel.Copy(accesslevels[0]);
            m_dataisdirty = true;
            SetToolbarButtonsEnabled();
            DisplayResults(m_acclevels);
            SetAccessPermEditControlsEnabled();
        }

        /// <summary>
        /// Lists every current name, including the level being edited; the dialog receives the list
        /// through its ProhibitedNames property.
        /// </summary>
        private void BuildProhibitedNames(List<String> prohibitednames)
        {
            prohibitednames.Clear();
            foreach (AccessLevel accesslevel in m_acclevels)
            {
                prohibitednames.Add(accesslevel.Name);
            }
        }

        private void ApplyFullControl()
        {
            List<AccessLevel> accesslevels = GetSelection();
            if (accesslevels.Count == 0)
            {
                WarningAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), "There currently is no access level selected");
                return;
            }
            // Only the first selected level changes; the grid allows single row selection anyway.
            accesslevels[0].ApplyFullControl();
            m_dataisdirty = true;
            SetToolbarButtonsEnabled();
            DisplayResults(m_acclevels);
            SetAccessPermEditControlsEnabled();
        }

        private void ApplyReadOnly()
        {
            List<AccessLevel> accesslevels = GetSelection();
            if (accesslevels.Count == 0)
            {
                WarningAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), "There currently is no access level selected");
                return;
            }
            accesslevels[0].ApplyReadOnly();
            m_dataisdirty = true;
            SetToolbarButtonsEnabled();
            DisplayResults(m_acclevels);
            SetAccessPermEditControlsEnabled();
        }

        private void Add()
        {
            AccessLevel acclevel = new AccessLevel();
            frmdbcaAccessLevel frmacclevel = new frmdbcaAccessLevel(acclevel);
            BuildProhibitedNames(frmacclevel.ProhibitedNames);
            frmacclevel.OperationMode = frmdbcaAccessLevel.Operation_Mode.Add;
            frmacclevel.ShowDialog();
            if (!frmacclevel.OKClicked)
                return;
            // The new level is appended, so after the rebuild it is the last row, which is then
            // selected.
            m_acclevels.Add(frmacclevel.AccessLevel);
            m_dataisdirty = true;
            SetToolbarButtonsEnabled();
            DisplayResults(m_acclevels);
            SelectSpecified(gvAccessLevels.Rows.Count - 1);
            SetAccessPermEditControlsEnabled();
        }

        private void Copy()
        {
            List<AccessLevel> accesslevels = GetSelection();
            if (accesslevels.Count == 0)
            {
                WarningAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), "There currently is no access level selected");
                return;
            }
            AccessLevel acclevel = accesslevels[0].Copy();
            // For example "Clerks" becomes "Clerks (Copy)". The dialog opens in Add mode and the
            // copy is appended, but the selection stays on the previously selected row.
            acclevel.Name = acclevel.Name + " (Copy)";
            frmdbcaAccessLevel frmacclevel = new frmdbcaAccessLevel(acclevel);
            BuildProhibitedNames(frmacclevel.ProhibitedNames);
            frmacclevel.OperationMode = frmdbcaAccessLevel.Operation_Mode.Add;
            frmacclevel.ShowDialog();
            if (!frmacclevel.OKClicked)
                return;
            m_acclevels.Add(frmacclevel.AccessLevel);
            m_dataisdirty = true;
            SetToolbarButtonsEnabled();
            DisplayResults(m_acclevels);
            SetAccessPermEditControlsEnabled();
        }

        /// <summary>
        /// Delete, read-only, full control, edit and copy buttons are enabled only while a level is
        /// selected. The context-menu items are not changed here.
        /// </summary>
        private void SetAccessPermEditControlsEnabled()
        {
            List<AccessLevel> accesslevels = GetSelection();
            ultraToolbarsManager1.Tools["tbiDelete"].SharedProps.Enabled = accesslevels.Count > 0;
            ultraToolbarsManager1.Tools["tbiReadOnly"].SharedProps.Enabled = accesslevels.Count > 0;
            ultraToolbarsManager1.Tools["tbiFullControl"].SharedProps.Enabled = accesslevels.Count > 0;
            ultraToolbarsManager1.Tools["tbiEditAccessLevel"].SharedProps.Enabled = accesslevels.Count > 0;
            ultraToolbarsManager1.Tools["tbiCopy"].SharedProps.Enabled = accesslevels.Count > 0;
        }

        private void Delete()
        {
            List<AccessLevel> accesslevels = GetSelection();
            if (accesslevels.Count == 0)
            {
                WarningAlert(MessageFactory.GetString("DbCapPerms_MessageBox_Title", "Permissions"), "There currently is no access level selected");
                return;
            }
            // The level is set to read-only and then removed from the list; the server is updated
            // only on the next save.
            accesslevels[0].ApplyReadOnly();
            m_acclevels.Remove(accesslevels[0]);
            m_dataisdirty = true;
            SetToolbarButtonsEnabled();
            DisplayResults(m_acclevels);
            SetAccessPermEditControlsEnabled();
        }

        /// <summary>
        /// Maps each selected row back to the list by ListIndex. A row whose index is beyond the
        /// list is skipped, giving an empty result rather than an exception.
        /// </summary>
        private List<AccessLevel> GetSelection()
        {
            List<AccessLevel> accesslevels = new List<AccessLevel>();
            int listidx = 0;
            //
            for (int iRow = 0; iRow < gvAccessLevels.Selected.Rows.Count; iRow++)
            {
                UltraGridRow iRW = gvAccessLevels.Selected.Rows[iRow];
                listidx = iRW.ListIndex;
                if (listidx < m_acclevels.Count)
                    accesslevels.Add(m_acclevels[listidx]);
            }
            return accesslevels;
        }

        private void gvAccessLevels_DoubleClickCell(object sender, DoubleClickCellEventArgs e)
        {
            // A double click runs the same edit as the toolbar and context menu.
            EditAccessLevel();
        }

        private void gvAccessLevels_MouseUp(object sender, MouseEventArgs e)
        {
            // Hit-tests the mouse-up point. Clicks outside any cell, such as headers or empty
            // space, are ignored.
            UIElement aUIElement = ((UltraGrid)sender).DisplayLayout.UIElement.ElementFromPoint(new Point(e.X, e.Y));
            if (aUIElement == null) { return; }

            UltraGridCell aCell = aUIElement.GetContext(typeof(UltraGridCell)) as UltraGridCell;
            if (aCell == null) { return; }

            if (e.Button == System.Windows.Forms.MouseButtons.Right)
            {
                // A right click first selects the clicked row, so the context menu's Edit, Copy
                // and Delete act on that row.
                SelectSpecified(aCell.Row.Index);
                ultraToolbarsManager1.ShowPopup("PopupMenuTool1");
                return;
            }
        }
    }
}
