/*
 * Runs a window that loads capture profiles from a server session, lets the user add, copy, edit,
 * delete, import and export them locally, and writes the changes back on Save. Startup is staged:
 * Load restores the window geometry, Shown builds the columns and starts timer1, and the first
 * tick runs OnFormShown, which connects, checks the server version and licence, and loads the
 * profiles and the support data used as templates. Every edit goes to m_profilesprops, where an
 * entry carries an Actioned mark (Clean, Edited or Deleted) instead of being removed, and each
 * change redraws the list through DisplayResults. Save validates and pushes Edited entries,
 * deletes Deleted ones that have no queued documents, re-tags queued documents for profiles whose
 * fields or line headers changed, and marks everything Clean only when that queue pass succeeds.
 */
using System;
using System.Collections.Generic;

using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.Threading;

using System.IO;

using System.Globalization;

using Microsoft.Win32;

using COA.Globalization;
using Infragistics;
using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinToolbars;
using Infragistics.Win.UltraWinListView;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinStatusBar;
using DbCapCommon;

namespace DbCapProfiles
{
    public partial class frmdbcpProfiles : System.Windows.Forms.Form
    {
        #region Windows Form Designer generated code
        /// <summary>
        /// Container for the components created with it, the toolbars manager and timer1; the
        /// Dispose override disposes it.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Address and port of the login service, read once when the type is initialised from the
        /// local-machine registry, with localhost and 32000 as defaults; only the standalone
        /// Connect in OnFormShown uses them.
        /// </summary>
        private static string m_dbliserver = V1Registry.RegEdit.GetSetting("HKEY_LOCAL_MACHINE\\Software\\ElviRa\\DbLogin", "ServerName", "localhost");
        private static string m_dbliport = V1Registry.RegEdit.GetSetting("HKEY_LOCAL_MACHINE\\Software\\ElviRa\\DbLogin", "ServerPort", "32000");

        /// <summary>
        /// Both values are passed unchanged to DbLoginCmdClient.Connect together with the login
        /// server address and port.
        /// </summary>
        private static uint m_cal = 66048u;
        private static uint m_key = 33024u;

        private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
        private System.Windows.Forms.Panel Form1_Fill_Panel;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmdbcpProfiles_Toolbars_Dock_Area_Left;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmdbcpProfiles_Toolbars_Dock_Area_Right;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmdbcpProfiles_Toolbars_Dock_Area_Top;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmdbcpProfiles_Toolbars_Dock_Area_Bottom;

        /// <summary>
        /// In this list each row's Key is the index of its entry in m_profilesprops and its Tag is
        /// that entry, as DisplayResults sets them.
        /// </summary>
        private Infragistics.Win.UltraWinListView.UltraListView lvProfiles;
        /// <summary>
        /// Started by the Shown handler and stopped on its first tick, so the slow connection work
        /// in OnFormShown runs after the window is on screen.
        /// </summary>
        private System.Windows.Forms.Timer timer1;
        private OpenFileDialog openFileDialog1;
        private SaveFileDialog saveFileDialog1;
        private UltraStatusBar sbMain;
        #endregion

        #region Constructor
        /// <summary>
        /// Registers the form with UIFactory and sets the Save button at once; m_profilesprops is
        /// still empty here, so IsDirty is false and Save starts disabled.
        /// </summary>
        public frmdbcpProfiles()
        {
            InitializeComponent();

            UIFactory.Instance.AddForm(this);

            SetToolbarButtonsEnabled();
        }
        #endregion

        #region Private declarations
        /// <summary>
        /// Filled by GetServerConnection; OnFormShown closes the form when it is below 107, and
        /// SetLogonToken picks its call by the same threshold.
        /// </summary>
        private int m_serverversion = 0;
        private string m_servername = "";
        private string m_serverport = "";
        /// <summary>
        /// Starts as "Live" but the Shown handler replaces it with DbLExtension.defaultEnv before
        /// any server connection is made.
        /// </summary>
        private string m_environment = "Live";
        /// <summary>
        /// Empty means standalone mode with this form's own login and logoff; a value set through
        /// SIDStr means integrated mode, which skips both.
        /// </summary>
        private string m_sidstr = "";
        /// <summary>
        /// Connection objects filled by GetServerConnection, replaced by ChangeServerConnection,
        /// and passed to Disconnect when the form closes.
        /// </summary>
        private DbCapCommon.wcfClientService m_wcfconnection = null;
        private object m_session = null;
        private object m_filetransfer = null;
        private bool m_dbliconnected = false;
        /// <summary>
        /// Set once GrantSession succeeds in standalone mode; FormClosed then calls LogOff.
        /// </summary>
        private bool m_dbliloggedon = false;
        /// <summary>
        /// Working list of every profile loaded, added or imported in this session. Deleted
        /// profiles stay in it with Actioned set to Deleted, so the indexes stored as list view
        /// keys keep pointing at the right entry until GetProfiles rebuilds the list.
        /// </summary>
        private List<ProfileProperties> m_profilesprops = new List<ProfileProperties>();
        /// <summary>
        /// Licence flags filled by LicenceValidation; the OCR and line-level flags are handed to
        /// every profile dialog.
        /// </summary>
        private bool m_pdfsupport = false;
        private bool m_linelevellicensed = false;
        private bool m_ocrlicensed = false;
        private string m_licensenumber = "";
        private string m_companyname = "";

        /// <summary>
        /// Server directories from TryGetSupportDataForProfileMgr; m_dbformdir also goes to the
        /// profile dialog, and SystemInfo shows the others.
        /// </summary>
        private string m_profilesdir = "";
        private string m_queuedir = "";
        private string m_templatedir = "";
        private string m_dbformdir = "";
        private string m_dbformcmd = "";
        private string m_postcapturedir = "";

        private bool m_bsaveincomplete = false;

        /// <summary>
        /// Template profiles and their template detections from the support data, matched by index;
        /// AddLocal requires equal counts, and ReadProfiles gives every import a copy of the first
        /// detection.
        /// </summary>
        private List<Profile> m_profiles_new = null;
        private List<TemplateDetectTypes> m_templatedetections_new = null;
        /// <summary>
        /// Candidate data from the support call, reduced at startup to the names in
        /// m_candidateslist; the profile dialog receives that list and FieldDataValidated checks
        /// candidate references against it.
        /// </summary>
        private Candidates m_candidatesrefs = null;
        private List<string> m_candidateslist = new List<string>();
        private List<string> m_dbformscriptnames = null;
        /// <summary>
        /// Filled by the support data call; startup closes the form when it comes back false.
        /// </summary>
        private bool m_usedbase = false;
        #endregion

        #region Public access properties
        /// <summary>
        /// Must be set before the form is shown, because OnFormShown reads it to choose between its
        /// own login and integrated mode.
        /// </summary>
        public string SIDStr
        {
            get { return m_sidstr; }
            set { m_sidstr = value; }
        }
        #endregion

        /// <summary>
        /// Applies the named culture to both the UI and message factories; the name must be one
        /// CultureInfo accepts, e.g. "en-GB".
        /// </summary>
        protected void ChangeLanguage(string LanguageName)
        {
            COA.Globalization.UIFactory.Instance.ApplyCulture(new CultureInfo(LanguageName));
            COA.Globalization.MessageFactory.Instance.ApplyCulture(new CultureInfo(LanguageName));
        }

        #region Form event handlers
        /// <summary>
        /// Disables the timer before anything else, so OnFormShown runs once even though it may
        /// show dialogs or close the form.
        /// </summary>
        private void timer1_Tick(object sender, System.EventArgs e)
        {
            timer1.Enabled = false;
            OnFormShown();
        }

        /// <summary>
        /// Must run before SetListViewColumns and DisplayResults, which index SubItemColumns[0] and
        /// SubItems[0]; the headers come from MessageFactory with English fallbacks.
        /// </summary>
        private void BuildColumns()
        {
            lvProfiles.SubItemColumns.Clear();

            lvProfiles.MainColumn.Text = MessageFactory.GetString("DbCapProfiles_MainForm_NameCol", "Name");
            lvProfiles.SubItemColumns.Add(MessageFactory.GetString("DbCapProfiles_MainForm_DisplayNameCol", "Display Name"));
        }

        /// <summary>
        /// Restores the two column widths saved by SaveListViewColumns, defaulting to 200 and 440
        /// pixels when nothing is stored.
        /// </summary>
        private void SetListViewColumns()
        {
            int nwidth;

            nwidth = V1Registry.RegEdit.GetSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "NameColWidth", 200);
            lvProfiles.MainColumn.Width = nwidth;

            nwidth = V1Registry.RegEdit.GetSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "DisplayNameColWidth", 440);
            lvProfiles.SubItemColumns[0].Width = nwidth;
        }

        /// <summary>
        /// Called from FormClosed, so the widths the user dragged are restored on the next start.
        /// </summary>
        private void SaveListViewColumns()
        {
            V1Registry.RegEdit.SaveSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "NameColWidth", lvProfiles.MainColumn.Width);
            V1Registry.RegEdit.SaveSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "DisplayNameColWidth", lvProfiles.SubItemColumns[0].Width);
        }

        /// <summary>
        /// With m_environment "Live", m_servername "localhost" and m_serverport "31450" the panel
        /// reads "Live : localhost(31450)".
        /// </summary>
        private void UpdateStatusBar()
        {
            sbMain.Panels[0].Text = m_environment + " : " + m_servername + "(" + m_serverport + ")";
        }

        /// <summary>
        /// Runs the startup chain in order: login, server lookup and connection, version check,
        /// environment, licence, profile load, support data. Each failing step shows a message,
        /// closes the form and returns, so later steps can rely on a live session, server version
        /// 107 or later, a licence, a loaded list and template data.
        /// </summary>
        private void OnFormShown()
        {
            int ncount = 0;
            bool bsuccess = false;
            string strerrmsg = "";

            #region Login to session
            string adminuser = "administrator";
            string adminpassword = "administrator";

            //If we have provided an SID we are an integrated module so we do not need to perform user authentication
            if (!string.IsNullOrEmpty(m_sidstr))
            {
                adminuser = "";
                adminpassword = "";
            }
            else
            {
                // Turns a null SID into an empty string, so the IsNullOrEmpty checks below and the
                // GrantSession call see the same value.
                m_sidstr = "";
            }

            //Only perform user authentication when started from the command line, DbLogin will otherwise initialise us from an integrated position
            if (string.IsNullOrEmpty(m_sidstr))
            {
                WaitCursorEnabled(true);
                // Standalone only: opens the login service connection with the registry address; a
                // failure message comes back in strerrmsg and ends startup.
                bsuccess = DbLoginInterface.DbLoginCmdClient.Connect(m_dbliserver, m_dbliport, m_cal, m_key, ref strerrmsg);
                WaitCursorEnabled(false);
                if (!bsuccess)
                {
                    ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strerrmsg);
                    Close();
                    return;
                }
            }
            else
            {
                m_dbliconnected = true;
            }

            if (string.IsNullOrEmpty(m_sidstr))
            {
                WaitCursorEnabled(true);
                // Called with the empty SID; success sets m_dbliloggedon so that FormClosed logs
                // off again.
                bsuccess = DbLoginInterface.DbLoginCmdClient.GrantSession(adminuser, adminpassword, m_sidstr, ref strerrmsg);
                WaitCursorEnabled(false);
                if (!bsuccess)
                {
                    ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strerrmsg);
                    Close();
                    return;
                }
                m_dbliloggedon = true;
            }
            #endregion

            #region Get DbCapture server connection
            //Either legacy setup in registry, or DbLogin.  Note Now that we are using DbLogin v5/v10/v15 the name must be set to DbCapture and the ordinal to Caputil
            int port = 0;
            string servername = "";
            if (string.IsNullOrEmpty(m_sidstr))//STANDALONE MODE
            {
                // Standalone mode asks the login interface for the server registered under "Live";
                // the port comes back through the ref argument.
                servername = DbLoginInterface.DbLoginIf.FindServer("Live", "DbCapture", "caputil", ref port);
            }
            else//DbLOGIN MODE
                try
                {
                    // Any exception from the integrated lookup is treated as no server found,
                    // which sends the code to the local setup below.
                    servername = JALVERIA.DbLExtension.FindServer("DbCapture", "caputil", ref port);
                }
                catch
                {
                    servername = "";
                }


            // A server found by the lookup wins over any local setup, and the status bar is
            // updated with it.
            if (!string.IsNullOrEmpty(servername))//DbLogin is the boss
            {
                m_servername = servername;
                m_serverport = port.ToString();
                UpdateStatusBar();
            }
            else//We may revert to DCP local setup as a last resort
            {
                // Fallback to locally stored server details; when they are empty the defaults
                // localhost and 31450 are used.
                JALVERIA.DbLExtension.GetDbCaptureServerDetails(ref m_servername, ref m_serverport, ref strerrmsg);
                if (string.IsNullOrEmpty(m_servername)) m_servername = "localhost";
                if (string.IsNullOrEmpty(m_serverport)) m_serverport = "31450";
            }


            WaitCursorEnabled(true);
            // Fills the connection, session, file transfer object and server version through the
            // ref arguments.
            bsuccess = JALVERIA.DbLExtension.GetServerConnection(m_servername, m_serverport, m_environment, ref m_wcfconnection, ref m_session, ref m_filetransfer, ref m_serverversion, ref strerrmsg);
            WaitCursorEnabled(false);
            if (!bsuccess)
            {
                ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strerrmsg);
                // On failure the user may pick another server; a result of 0 (cancelled at once)
                // or -1 (cancelled after failed attempts) ends startup.
                if (ChangeServerConnection(ref m_servername, ref m_serverport, ref m_environment, ref m_wcfconnection, ref m_session, ref m_filetransfer, ref m_serverversion, ref strerrmsg) <= 0)
                {
                    Close();
                    return;
                }
            }
            // Checked after the connection dialog too, so a server chosen there must also report
            // version 107 or later.
            if (m_serverversion < 107)
            {
                ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_ServerVersion_NotSupported", "Server does not support functionality, please contact support."));
                Close();
                return;
            }
            #endregion

            #region Set environment
            string strUserName = DbLoginInterface.DbLoginFcnWrap.GetUserName();
            // Registers the current login user name with the session; failure ends startup.
            if (!DbCapCommon.ClientIf.TrySetEnvironment(m_session, strUserName, ref strerrmsg))
            {
                ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strerrmsg);
                Close();
                return;
            }
            #endregion

            WaitCursorEnabled(true);
            // Returns a count and fills the licence number, company name and the three licence
            // flags through the ref arguments.
            ncount = JALVERIA.DbLExtension.LicenceValidation(m_session, ref m_licensenumber, ref m_companyname, ref m_linelevellicensed, ref m_ocrlicensed, ref m_pdfsupport, ref strerrmsg);
            WaitCursorEnabled(false);
            if (ncount <= 0)
            {
                //If ncount<0 then an error has occured with the call, but if ncount = 0 then the call succeeds but is not licensed
                ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_NotLicensed", "You are not licensed to run this process, contact administrator"));
                Close();
                return;
            }


            // Fills m_profilesprops and the list view; only a negative result is an error, so an
            // empty profile list is accepted.
            ncount = GetProfiles(ref strerrmsg);
            if (ncount < 0)
            {
                ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strerrmsg);
                Close();
                return;
            }

            WaitCursorEnabled(true);
            // Overwrites the directory fields, the templates, candidates, script names and
            // m_usedbase through out arguments.
            ncount = DbCapCommon.ClientIf.TryGetSupportDataForProfileMgr(m_session,
                                                                            out m_profilesdir,
                                                                            out m_queuedir,
                                                                            out m_templatedir,
                                                                            out m_dbformdir,
                                                                            out m_dbformcmd,
                                                                            out m_postcapturedir,
                                                                            out m_profiles_new,
                                                                            out m_templatedetections_new,
                                                                            out m_candidatesrefs,
                                                                            out m_dbformscriptnames,
                                                                            out m_usedbase,
                                                                            ref strerrmsg);
            WaitCursorEnabled(false);
            if (ncount < 0)
            {
                ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strerrmsg);
                Close();
                return;
            }
            if (!m_usedbase)
            {
                ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_SQLServerRequired", "Profile manager requires SQL Server system."));
                Close();
                return;
            }

            // Reduces the candidate records to their names for the profile dialog and
            // FieldDataValidated.
            foreach (CandidateProperties candidatesprops in m_candidatesrefs.CandidatesProperties)
            {
                m_candidateslist.Add(candidatesprops.Name);
            }


            // Selects the first row, or nothing when the list is empty, and then enables the
            // selection-dependent tools to match.
            SelectItem(lvProfiles, 0);
            SetProfileEditControlsEnabled();
        }
        #endregion

        #region Server interface
        /// <summary>
        /// Lets the user switch servers. It returns false only when the dialog was cancelled after
        /// failed attempts and reconnecting to the previous server also fails, and the caller then
        /// closes the form. A cancel before any attempt leaves the old connection untouched.
        /// </summary>
        private bool ReconfigureServerConnection()
        {
            string strerrmsg = "";
            int nret = 0;
            string oldservername = m_servername;
            string oldserverport = m_serverport;
            bool bsuccess = true;

            nret = ChangeServerConnection(ref m_servername, ref m_serverport, ref m_environment, ref m_wcfconnection, ref m_session, ref m_filetransfer, ref m_serverversion, ref strerrmsg);
            if (nret < 0)
            {
                // The old name and port were saved before the dialog ran, because
                // ChangeServerConnection only writes the ref arguments after a success.
                if (!JALVERIA.DbLExtension.GetServerConnection(oldservername, oldserverport, m_environment, ref m_wcfconnection, ref m_session, ref m_filetransfer, ref m_serverversion, ref strerrmsg))
                {
                    ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_NoServerConnection", "Unable to establish server connection"));
                    bsuccess = false;
                }
            }
            return bsuccess;
        }

        /// <summary>
        /// Shows the connection dialog until a connection succeeds or the user cancels. Returns 1
        /// on success, 0 when cancelled before any attempt, and -1 when cancelled after a failed
        /// attempt, since each attempt first disconnects the current session. On success the new
        /// name and port are stored in the current-user registry.
        /// </summary>
        private int ChangeServerConnection(ref string servername, ref string serverport, ref string environment, ref DbCapCommon.wcfClientService objwcfconnection, ref object session, ref object filetransfer, ref int version, ref string strerrmsg)
        {
            bool boriginaldisconnected = false;
            bool bsuccess = false;
            using (frmdbcpServerConnection frmserver = new frmdbcpServerConnection())
            {
                frmserver.ServerName = servername;
                frmserver.ServerPort = serverport;
                frmserver.EnvironmentName = environment;
                frmserver.DisplayConnectionData();
                while (true)
                {
                    // Reset before each showing, so a cancel after a failed attempt is not read as
                    // a new OK.
                    frmserver.OKClicked = false;
                    frmserver.ShowDialog();
                    if (!frmserver.OKClicked)
                    {
                        // A failed attempt has already dropped the original session, so the caller
                        // must reconnect or close.
                        if (boriginaldisconnected)
                        {
                            return -1;
                        }
                        return 0;
                    }

                    //Disconnect before attempting to connect with new data
                    JALVERIA.DbLExtension.Disconnect(m_wcfconnection, m_session);

                    WaitCursorEnabled(true);
                    // Uses the server and port typed in the dialog but the environment passed in;
                    // the dialog's environment is only copied back after success.
                    bsuccess = JALVERIA.DbLExtension.GetServerConnection(frmserver.ServerName, frmserver.ServerPort, environment, ref objwcfconnection, ref session, ref filetransfer, ref version, ref strerrmsg);
                    WaitCursorEnabled(false);
                    if (bsuccess)
                    {
                        break;
                    }
                    // Records that the original session is gone, then shows the error and loops
                    // back to the dialog.
                    boriginaldisconnected = true;
                    ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strerrmsg);
                }
                boriginaldisconnected = false;

                servername = frmserver.ServerName;
                serverport = frmserver.ServerPort;
                environment = frmserver.EnvironmentName;

                // The new server and port are written only after a working connection has been
                // made.
                V1Registry.RegEdit.SaveSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapturePlugins\\Settings", "servername", servername);
                V1Registry.RegEdit.SaveSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapturePlugins\\Settings", "serverport", serverport);

                return 1;
            }
        }
        #endregion

        #region Server connectivity interface
        /// <summary>
        /// Fetches the SID from DbLoginCmdClient and registers it with the session: servers at
        /// version 107 or later get the extended call, which also returns an access level, older
        /// ones the plain call. The first argument is passed empty and both numeric arguments as 0,
        /// and any failure message comes back in strerrmsg.
        /// </summary>
        private static bool SetLogonToken(object session, string dbliservername, string dbliserverport, int serverversion, ref string strerrmsg)
        {
            string sid;
            DbCapCommon.AccessLevel accesslevel = null;
            int retval = 0;

            strerrmsg = "";

            sid = DbLoginInterface.DbLoginCmdClient.GetSID(ref strerrmsg);

            if (serverversion >= 107)
            {
                if (!DbCapCommon.ClientIf.TrySetLogonTokenEx(session, "", dbliservername, dbliserverport, sid, 0, 0, ref accesslevel, ref strerrmsg))
                {
                    return false;
                }
            }
            else
            {

                if (!DbCapCommon.ClientIf.TrySetLogonToken(session, "", dbliservername, dbliserverport, sid, 0, 0, ref retval, ref strerrmsg))
                {
                    return false;
                }
            }
            return true;
        }
        #endregion

        #region Error handlers
        /// <summary>
        /// Shows a warning box; this overload puts the two messages on separate lines.
        /// </summary>
        public static void ErrorAlert(string title, string msg1, string msg2)
        {
            MessageBox.Show(msg1 + "\n" + msg2, title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        public static void ErrorAlert(string title, string msg1)
        {
            MessageBox.Show(msg1, title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        /// <summary>
        /// Same as ErrorAlert but with the information icon, used for notices such as SystemInfo
        /// and held-back deletions.
        /// </summary>
        public static void WarningAlert(string title, string msg1, string msg2)
        {
            MessageBox.Show(msg1 + "\n" + msg2, title, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        public static void WarningAlert(string title, string msg1)
        {
            MessageBox.Show(msg1, title, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        /// <summary>
        /// Callers bracket each blocking server call with true and false so the form shows a wait
        /// cursor while it runs.
        /// </summary>
        private void WaitCursorEnabled(bool enabled)
        {
            if (enabled)
            {
                this.Cursor = Cursors.WaitCursor;
            }
            else
            {
                this.Cursor = Cursors.Default;
            }
        }
        #endregion

        #region Profiles
        /// <summary>
        /// Any exception from setting ActiveControl is swallowed, leaving focus where it was.
        /// </summary>
        private void SetFocus(Control ctl)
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
        /// Fetches all profiles and their template detections from the server. On a negative result
        /// it returns before touching m_profilesprops, so the list and view stay as they were;
        /// otherwise both are rebuilt and every local mark is lost.
        /// </summary>
        private int GetProfiles(ref string strerrmsg)
        {
            int nret = 0;
            List<Profile> profiles = new List<Profile>();
            List<TemplateDetectTypes> templatedetections = new List<TemplateDetectTypes>();

            WaitCursorEnabled(true);
            nret = DbCapCommon.ClientIf.TryGetProfiles(m_session, out profiles, out templatedetections, ref strerrmsg);
            WaitCursorEnabled(false);
            if (nret < 0)
            {
                return nret;
            }
            RecordResults(profiles, templatedetections, ref m_profilesprops);
            DisplayResults(m_profilesprops);
            return nret;
        }

        /// <summary>
        /// Creates a new profile from a template and, when the dialog is confirmed, appends it to
        /// m_profilesprops marked Edited; nothing reaches the server until Save.
        /// </summary>
        private void AddLocal()
        {
            Profile pf = null;
            TemplateDetectTypes templatedetection = null;
            ProfileProperties profileprops = null;
            int ntemplateidx = 0;

            // Both template lists must be non-empty and of equal length. The template detection is
            // taken from the same index as the template profile that was picked.
            if (m_profiles_new.Count == 0)
            {
                ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), "No profile structure data has been provided.");
                return;
            }

            if (m_profiles_new.Count != m_templatedetections_new.Count)
            {
                ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), "Incorrect profile structure data has been provided.");
                return;
            }

            // With several templates the user picks one by display name, or by name when the
            // display name is empty.
            if (m_profiles_new.Count > 1)
            {
                using (frmCombo frmcombo = new frmCombo())
                {
                    frmcombo.Caption = "Select from profiles";
                    foreach (Profile pflocal in m_profiles_new)
                    {
                        string strdisplay = pflocal.Name;
                        if (!string.IsNullOrEmpty(pflocal.DisplayName))
                            strdisplay = pflocal.DisplayName;
                        frmcombo.ListItems.Add(strdisplay);
                    }
                    frmcombo.ShowDialog();
                    if (frmcombo.Okclicked)
                    {
                        // An index outside either bound leaves pf null, which ends the method like
                        // a cancel.
                        if (frmcombo.SelectedIndex >= 0)
                        {
                            if (frmcombo.SelectedIndex < m_profiles_new.Count)
                            {
                                pf = m_profiles_new[frmcombo.SelectedIndex].Copy();
                                ntemplateidx = frmcombo.SelectedIndex;
                            }
                        }
                    }
                }
            }
            else
            {
                // With a single template its index 0 is used, and ntemplateidx keeps its starting
                // value of 0.
                pf = m_profiles_new[0].Copy();
            }
            if (pf == null) 
                return;
            // Name and display name are cleared so the dialog starts the new profile unnamed.
            pf.Name = "";
            pf.DisplayName = "";
            // Taken from the same index as the chosen template, e.g. picking the second entry
            // copies m_templatedetections_new[1].
            templatedetection = m_templatedetections_new[ntemplateidx].Copy();

            profileprops = new ProfileProperties();
            profileprops.Profile = pf;
            profileprops.TemplateDetection = templatedetection;
            // The dialog receives the objects held by profileprops, and profileprops is added as
            // it stands afterwards; the dialog's own Profile and TemplateDetection properties are
            // not read back here.
            using (frmdbcpProfile frmprofile = new frmdbcpProfile(m_session, profileprops.Profile, profileprops.TemplateDetection))
            {
                frmprofile.DbFormDir = m_dbformdir;
                frmprofile.OCRLicensed = m_ocrlicensed;
                frmprofile.LineLevelLicensed = m_linelevellicensed;
                frmprofile.CandidatesList = m_candidateslist;
                frmprofile.DbformScriptNames = m_dbformscriptnames;
                // Fills the dialog's Reserved list with every profile not marked Deleted; the new
                // profile is not in m_profilesprops yet, so it is not included.
                BuildReserved(frmprofile.Reserved);

                frmprofile.OperationMode = frmdbcpProfile.Operation_Mode.Add;

                frmprofile.ShowDialog();
                if (!frmprofile.OKClicked)
                {
                    return;
                }
                m_profilesprops.Add(profileprops);


                // The new entry sits at Count-1; passing Count to SelectItem is one past the last
                // display row, so it clamps to the last row, the new profile.
                int noffset = m_profilesprops.Count;
                m_profilesprops[noffset - 1].Actioned = ProfileProperties.ActionedMode.Edited;
                m_profilesprops[noffset - 1].DiscardsDirty = frmprofile.DiscardsDirty;
                m_profilesprops[noffset - 1].FieldsDirty = frmprofile.FieldsDirty;
                m_profilesprops[noffset - 1].LineHeadersDirty = frmprofile.LineHeadersDirty;
                DisplayResults(m_profilesprops);
                SelectItem(lvProfiles, noffset);
                SetProfileEditControlsEnabled();
                SetToolbarButtonsEnabled();
            }
        }

        /// <summary>
        /// Duplicates the selected profile and its template detection, renames the copy, and runs
        /// the same Add-mode dialog and append steps as AddLocal.
        /// </summary>
        private void CopyLocal()
        {
            int nseldisplayidx = 0;
            int nselectactualidx = 0;

            if (!GetSelectionIndex(out nseldisplayidx, out nselectactualidx))
            {
                return;
            }

            ProfileProperties profileprops = new ProfileProperties();
            profileprops.Profile = m_profilesprops[nselectactualidx].Profile.Copy();
            profileprops.TemplateDetection = m_profilesprops[nselectactualidx].TemplateDetection.Copy();
            // A profile named "Invoice" produces "Invoice_copy" as both the name and the display
            // name.
            profileprops.Profile.Name += "_copy";
            profileprops.Profile.DisplayName = profileprops.Profile.Name;

            using (frmdbcpProfile frmprofile = new frmdbcpProfile(m_session, profileprops.Profile, profileprops.TemplateDetection))
            {
                frmprofile.DbFormDir = m_dbformdir;
                frmprofile.OCRLicensed = m_ocrlicensed;
                frmprofile.LineLevelLicensed = m_linelevellicensed;
                frmprofile.CandidatesList = m_candidateslist;
                frmprofile.DbformScriptNames = m_dbformscriptnames;
                BuildReserved(frmprofile.Reserved);

                frmprofile.OperationMode = frmdbcpProfile.Operation_Mode.Add;

                frmprofile.ShowDialog();
                if (!frmprofile.OKClicked)
                {
                    return;
                }

                m_profilesprops.Add(profileprops);
                int noffset = m_profilesprops.Count;
                m_profilesprops[noffset - 1].Actioned = ProfileProperties.ActionedMode.Edited;
                m_profilesprops[noffset - 1].DiscardsDirty = frmprofile.DiscardsDirty;
                m_profilesprops[noffset - 1].FieldsDirty = frmprofile.FieldsDirty;
                m_profilesprops[noffset - 1].LineHeadersDirty = frmprofile.LineHeadersDirty;
                DisplayResults(m_profilesprops);
                SelectItem(lvProfiles, noffset);
                SetProfileEditControlsEnabled();
                SetToolbarButtonsEnabled();
            }
        }

        /// <summary>
        /// Appends to the passed list rather than clearing it, and the entries are the same Profile
        /// objects held in m_profilesprops.
        /// </summary>
        private void BuildReserved(List<Profile> objprofiles)
        {
            foreach (ProfileProperties objprofileprops in m_profilesprops)
            {
                if (objprofileprops.Actioned != ProfileProperties.ActionedMode.Deleted)
                {
                    objprofiles.Add(objprofileprops.Profile);
                }
            }
        }

        /// <summary>
        /// Opens the dialog on Copy() results, so a cancel leaves the stored entry as it was. The
        /// dirty flags are passed in and read back, so flags set by an earlier edit that has not
        /// been saved are carried forward.
        /// </summary>
        private void EditLocal()
        {
            int nseldisplayidx = 0;
            int nselectactualidx = 0;

            if (!GetSelectionIndex(out nseldisplayidx, out nselectactualidx))
            {
                return;
            }
            using (frmdbcpProfile frmprofile = new frmdbcpProfile(m_session, m_profilesprops[nselectactualidx].Profile.Copy(), m_profilesprops[nselectactualidx].TemplateDetection.Copy()))
            {
                frmprofile.DbFormDir = m_dbformdir;
                frmprofile.OCRLicensed = m_ocrlicensed;
                frmprofile.LineLevelLicensed = m_linelevellicensed;
                frmprofile.CandidatesList = m_candidateslist;
                frmprofile.DbformScriptNames = m_dbformscriptnames;
                frmprofile.DiscardsDirty = m_profilesprops[nselectactualidx].DiscardsDirty;
                frmprofile.FieldsDirty = m_profilesprops[nselectactualidx].FieldsDirty;
                frmprofile.LineHeadersDirty = m_profilesprops[nselectactualidx].LineHeadersDirty;

                frmprofile.ShowDialog();
                if (!frmprofile.OKClicked)
                {
                    return;
                }

                // Hands the stored Profile object to the edited profile's Copy overload instead of
                // replacing it, so the object referenced by the list items' Tag stays the same.
                frmprofile.Profile.Copy(m_profilesprops[nselectactualidx].Profile);
                m_profilesprops[nselectactualidx].TemplateDetection = frmprofile.TemplateDetection.Copy();
                // The entry is marked Edited after any OK, even if nothing changed, which enables
                // Save.
                m_profilesprops[nselectactualidx].Actioned = ProfileProperties.ActionedMode.Edited;
                m_profilesprops[nselectactualidx].DiscardsDirty = frmprofile.DiscardsDirty;
                m_profilesprops[nselectactualidx].FieldsDirty = frmprofile.FieldsDirty;
                m_profilesprops[nselectactualidx].LineHeadersDirty = frmprofile.LineHeadersDirty;

                DisplayResults(m_profilesprops);
                // Reselects by display index, which stays valid because editing neither adds nor
                // hides a row.
                SelectItem(lvProfiles, nseldisplayidx);
                SetProfileEditControlsEnabled();
                SetToolbarButtonsEnabled();
            }
        }

        /// <summary>
        /// Marks the selected profile Deleted only when the server reports no queued documents for
        /// it; the server copy is removed later by Save, which checks the queue again.
        /// </summary>
        private void DeleteLocal()
        {
            int nseldisplayidx = 0;
            int nselectactualidx = 0;
            string strerrmsg = "";


            if (!GetSelectionIndex(out nseldisplayidx, out nselectactualidx))
            {
                return;
            }
            WaitCursorEnabled(true);
            int nnumfound = NumDocumentsQueuedForProfile(m_profilesprops[nselectactualidx].Profile.Name, ref strerrmsg);
            WaitCursorEnabled(false);

            // A count of zero is the only case that marks the entry; a query error and a positive
            // count each leave it untouched and only show a message.
            if (nnumfound == 0)
            {
                m_profilesprops[nselectactualidx].Actioned = ProfileProperties.ActionedMode.Deleted;
            }
            else if (nnumfound < 0)
            {
                ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strerrmsg);
            }
            else if (nnumfound > 0)
            {
                WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), string.Format(MessageFactory.GetString("DbCapProfiles_Delete_AbortDocsOnQueue", "There are currently documents on the queue owned by {0},\r\n please remove these documents from queue before deleting."), m_profilesprops[nselectactualidx].Profile.Name));
            }

            // The redraw hides a deleted row, so selecting the same display index lands on the row
            // that followed it, or on the last row when it was the last.
            DisplayResults(m_profilesprops);
            SelectItem(lvProfiles, nseldisplayidx);
            SetProfileEditControlsEnabled();
            SetToolbarButtonsEnabled();
        }

        /// <summary>
        /// Doubles single quotes so the value can sit inside a quoted SQL literal, e.g. O'Brien
        /// becomes O''Brien; null becomes an empty string.
        /// </summary>
        private static string SqlQuote(string value)
        {
            return (value ?? "").Replace("'", "''");
        }

        /// <summary>
        /// Counts Queue rows whose profile column equals the name. It returns -1 when the query
        /// fails or returns no tables (with strerrmsg set), otherwise the number of rows, which may
        /// be 0.
        /// </summary>
        private int NumDocumentsQueuedForProfile(string name, ref string strerrmsg)
        {
            DataSet dataset = null;
            int nret = DbCapCommon.ClientIf.TrySQLExecuteQueryData(m_session, "SELECT doc_id FROM Queue WHERE profile = '" + SqlQuote(name) + "'", ref dataset, ref strerrmsg);
            if (nret < 0)
            {
                return -1;
            }
            if (dataset.Tables.Count == 0)
            {
                strerrmsg = "Unable to query queue for affected documents.";
                return -1;
            }
            return dataset.Tables[0].Rows.Count;
        }

        /// <summary>
        /// Returns the selected row's display index and its entry index in m_profilesprops. With
        /// entries A, B (Deleted) and C, the list shows A with key "0" and C with key "2", so
        /// selecting C gives display index 1 and entry index 2. Any failure returns false, and only
        /// the first selected item is used.
        /// </summary>
        private bool GetSelectionIndex(out int nseldisplayidx, out int nselectactualidx)
        {
            nseldisplayidx = -1;
            nselectactualidx = -1;
            if (lvProfiles.SelectedItems.Count <= 0)
            {
                return false;
            }
            nseldisplayidx = lvProfiles.SelectedItems[0].Index;
            // A key that does not parse or falls outside m_profilesprops makes the selection count
            // as none.
            if (!int.TryParse(lvProfiles.SelectedItems[0].Key, out nselectactualidx))
            {
                return false;
            }
            if (nselectactualidx < 0 || nselectactualidx >= m_profilesprops.Count)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Clears the selection and selects one row, clamping the index: with three rows, 5 selects
        /// the last row and -1 the first; an empty list is left alone.
        /// </summary>
        private void SelectItem(UltraListView lv, int nseldisplayidx)
        {
            if (lv.Items.Count > 0)
            {
                UltraListViewItem lvi = null;
                lv.SelectedItems.Clear();
                if (nseldisplayidx >= lv.Items.Count)
                {
                    lvi = lv.Items[lv.Items.Count - 1];
                }
                else if (nseldisplayidx < 0)
                {
                    lvi = lv.Items[0];
                }
                else
                {
                    lvi = lv.Items[nseldisplayidx];
                }
                lv.SelectedItems.Add(lvi);
                lvi.Activate();
            }
        }

        /// <summary>
        /// Rebuilds the list from scratch, skipping Deleted entries. noffset grows for every entry,
        /// hidden ones included, so each row's key is its entry's index in m_profilesprops, as
        /// GetSelectionIndex expects.
        /// </summary>
        private void DisplayResults(List<ProfileProperties> objprofileprops)
        {
            int noffset = 0;
            UltraListViewItem item = null;

            lvProfiles.Items.Clear();

            for (int i = 0; i < objprofileprops.Count; i++)
            {
                if (objprofileprops[i].Actioned != ProfileProperties.ActionedMode.Deleted)
                {
                    item = lvProfiles.Items.Add(noffset.ToString());
                    item.Value = objprofileprops[i].Profile.Name;
                    item.SubItems[0].Value = objprofileprops[i].Profile.DisplayName;
                    // ExportProfile reads the entry from the Tag rather than from the key.
                    item.Tag = objprofileprops[i];
                }
                noffset += 1;
            }
        }

        /// <summary>
        /// Empties the working list and pairs profile i with template detection i, so the detection
        /// list must hold at least as many entries as the profile list. Entries start with the
        /// default Actioned mark.
        /// </summary>
        private void RecordResults(List<Profile> objprofiles, List<TemplateDetectTypes> objtemplatedetections, ref List<ProfileProperties> objprofilesprops)
        {
            objprofilesprops.Clear();
            for (int i = 0; i < objprofiles.Count; i++)
            {
                ProfileProperties prop = new ProfileProperties();
                prop.Profile = objprofiles[i];
                prop.TemplateDetection = objtemplatedetections[i];
                m_profilesprops.Add(prop);
            }
        }
        #endregion

        #region Details

        /// <summary>
        /// Sets the environment and columns, then leaves the connection work to the timer so the
        /// window appears first.
        /// </summary>
        private void frmdbcpProfiles_Shown(object sender, EventArgs e)
        {
            // Set here, before the timer fires, so every connection made in OnFormShown uses this
            // environment.
            m_environment = JALVERIA.DbLExtension.defaultEnv;
            BuildColumns();
            SetListViewColumns();

            timer1.Enabled = true;
        }

        /// <summary>
        /// Runs after the form has closed, so closing cannot be cancelled: Yes saves, No drops the
        /// local changes. A failing Save shows its message and the shutdown goes on. Columns and
        /// geometry are stored, the server session is disconnected, and in standalone mode the
        /// login service is logged off and disconnected.
        /// </summary>
        private void frmdbcpProfiles_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
        {
            DialogResult dlgresult = DialogResult.Yes;
            if (IsDirty())
            {
                dlgresult = MessageBox.Show(MessageFactory.GetString("DbCapProfiles_Close_ChangesDiscardPrompt", "Changes have been made that have not been saved, do you wish to save?"), MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                if (dlgresult == DialogResult.Yes)
                {
                    Save();
                }
            }

            string strerrmsg = "";
            // Both settings are stored whether or not the changes were saved.
            SaveListViewColumns();
            SaveWindowSettings();

            WaitCursorEnabled(true);
            JALVERIA.DbLExtension.Disconnect(m_wcfconnection, m_session);
            WaitCursorEnabled(false);

            //Only do logoff and disconnect from DbLogin when we are in a stand alone mode
            if (string.IsNullOrEmpty(m_sidstr))
            {
                if (m_dbliloggedon)
                {
                    DbLoginInterface.DbLoginCmdClient.LogOff();
                }
                if (m_dbliconnected)
                {
                    DbLoginInterface.DbLoginCmdClient.Disconnect(ref strerrmsg);
                }
            }
        }
        #endregion

        #region Toolbar + Menu Code
        /// <summary>
        /// Menu, toolbar and context menu tools that share an action are routed by their keys to
        /// the same method.
        /// </summary>
        private void ultraToolbarsManager1_ToolClick(object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e)
        {
            switch (e.Tool.Key)
            {
                case "mniExit":
                    Close();
                    break;

                case "tbiDelete":
                case "mnircDelete":
                    DeleteLocal();
                    break;

                case "tbiRefresh":
                    RefreshProfiles(true);
                    break;

                case "tbiSave":
                case "mniSave":
                    // Save is followed by a silent refresh: it reloads from the server only when
                    // Save left nothing dirty, so after a failed or partial Save the local marks
                    // survive.
                    Save();
                    RefreshProfiles(false);
                    break;

                case "tbiEditProfile":
                case "mnircEdit":
                    EditLocal();
                    break;

                case "tbiCopy":
                case "mnircCopy":
                    CopyLocal();
                    break;

                case "tbiAdd":
                    AddLocal();
                    break;

                case "mniSystemInfo":
                    SystemInfo();
                    break;

                case "mniChangeServer":
                    // A false result means no server session is left, so the form closes.
                    if (!ReconfigureServerConnection())
                    {
                        Close();
                    }
                    break;

                case "mniImportProfile":
                case "tbiImportProfile":
                    ImportProfiles();
                    break;

                case "mniExportProfile":
                case "tbiExportProfile":
                case "mnurcExportProfile":
                    ExportProfile();
                    break;

                case "mniAbout":
                case "tbiAbout":
                    // The about box is disposed as soon as it closes.
                    using (frmdbcpAboutBox frmabout = new frmdbcpAboutBox())
                    {
                        frmabout.ShowDialog();
                    }
                    break;
            }
        }

        /// <summary>
        /// Imports one or more .dbcp files as new Edited entries. Nothing is added unless every
        /// file reads and validates, and the folder of the first file is remembered for the next
        /// import.
        /// </summary>
        private void ImportProfiles()
        {
            // Empty when no folder has been stored yet, in which case the dialog keeps its default
            // folder.
            string strfilepath = V1Registry.RegEdit.GetSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Settings", "ProfileImportDir", "");

            openFileDialog1.Title = MessageFactory.GetString("DbCapProfiles_ImportProfiles", "Import Profiles");
            openFileDialog1.Filter = MessageFactory.GetString("DbCapProfiles_Profile_FileFilter", "Profile (.dbcp)") + "|" + "*.dbcp";
            openFileDialog1.FileName = "*.dbcp";
            openFileDialog1.Multiselect = true;

            if (!string.IsNullOrEmpty(strfilepath))
            {
                openFileDialog1.InitialDirectory = strfilepath;
            }

            DialogResult result = openFileDialog1.ShowDialog();
            if (result != DialogResult.OK)
            {
                return;
            }

            string[] strfilenames = openFileDialog1.FileNames;
            if (strfilenames.Length > 0)
            {
                // Only the first file's folder is kept; with multiselect all chosen files come
                // from the same dialog folder.
                strfilepath = Path.GetDirectoryName(strfilenames[0]);
            }

            List<ProfileProperties> objpropstoadd = null;
            // ReadProfiles stops at the first bad file and has already shown its message, so here
            // the whole batch is just dropped.
            if (!ReadProfiles(strfilenames, out objpropstoadd))
            {
                return;
            }

            foreach (ProfileProperties objpropstoadd_item in objpropstoadd)
            {
                m_profilesprops.Add(objpropstoadd_item);
            }

            DisplayResults(m_profilesprops);
            // Passing the item count is one past the last row, so SelectItem clamps to the last
            // row, the last imported profile.
            SelectItem(lvProfiles, lvProfiles.Items.Count);
            SetProfileEditControlsEnabled();
            SetToolbarButtonsEnabled();

            // The folder is stored only after a successful import.
            V1Registry.RegEdit.SaveSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Settings", "ProfileImportDir", strfilepath);
        }

        /// <summary>
        /// Reads each file into a new Profile. The file name without extension must pass
        /// Common.ProfileNameValid, the file must read, and the profile's name must not match any
        /// profile in m_profilesprops that is not Deleted. The first failure shows an error naming
        /// the file and returns false.
        /// </summary>
        private bool ReadProfiles(string[] filenames, out List<ProfileProperties> objpropstoadd)
        {
            string strerrmsg = "";
            objpropstoadd = new List<ProfileProperties>();
            foreach (string strfilepath in filenames)
            {
                Profile profile = new Profile();
                ProfileProperties prop = new ProfileProperties();

                string strprofilename = Path.GetFileNameWithoutExtension(strfilepath);
                if (!Common.ProfileNameValid(strprofilename, ref strerrmsg))
                {
                    ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), String.Format("Error importing {0}:{1}", strfilepath, strerrmsg));
                    return false;
                }
                if (!profile.Read(strfilepath, ref strerrmsg))
                {
                    ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), String.Format("Error importing {0}:{1}", strfilepath, strerrmsg));
                    return false;
                }
                if (GetProfileProperties(profile.Name) != null)
                {
                    ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), String.Format("Profile {0} already exists", profile.Name));
                    return false;
                }
                // Every imported profile gets a copy of the first template detection, which needs
                // at least one template from the support data.
                prop.TemplateDetection = m_templatedetections_new[0].Copy();
                prop.Profile = profile;
                // Marked Edited so Save validates and writes it to the server.
                prop.Actioned = ProfileProperties.ActionedMode.Edited;
                objpropstoadd.Add(prop);
            }
            return true;
        }

        /// <summary>
        /// Case-insensitive match on the upper-cased names, e.g. "invoice" finds "INVOICE". Deleted
        /// entries are skipped, so a name deleted locally can be imported again before saving.
        /// </summary>
        private ProfileProperties GetProfileProperties(string strname)
        {
            foreach (ProfileProperties objprofileprops in m_profilesprops)
            {
                if (objprofileprops.Actioned != ProfileProperties.ActionedMode.Deleted)
                {
                    if (strname.ToUpper() == objprofileprops.Profile.Name.ToUpper())
                    {
                        return objprofileprops;
                    }
                }
            }
            return null;
        }

        private void ExportProfile()
        {
            string strerrmsg = "";
            //Assuming one selection only!

            string strdefaultdir = V1Registry.RegEdit.GetSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Settings", "ProfileExportDir", "");

            if (lvProfiles.SelectedItems.Count <= 0)
            {
                return;
            }
            // The Tag holds the ProfileProperties entry that DisplayResults put there.
            ProfileProperties objprofileprops = (ProfileProperties)lvProfiles.SelectedItems[0].Tag;

            saveFileDialog1.Title = MessageFactory.GetString("DbCapProfiles_ExportProfile", "Export Profile");
            saveFileDialog1.Filter = MessageFactory.GetString("DbCapProfiles_Profile_FileFilter", "Profile (.dbcp)") + "|" + "*.dbcp";
            // Offers the profile name as the file name, e.g. Invoice.dbcp.
            saveFileDialog1.FileName = objprofileprops.Profile.Name + ".dbcp";
            DialogResult result = saveFileDialog1.ShowDialog();
            if (result != DialogResult.OK)
            {
                return;
            }
            // The folder comes from the chosen path but is stored only after the write succeeds.
            strdefaultdir = Path.GetDirectoryName(saveFileDialog1.FileName);
            if (!objprofileprops.Profile.Write(saveFileDialog1.FileName, ref strerrmsg))
            {
                ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), "Failed to export profile to " + objprofileprops.Profile.Name);
                return;
            }
            V1Registry.RegEdit.SaveSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Settings", "ProfileExportDir", strdefaultdir);
        }

        /// <summary>
        /// Builds a multi-line notice listing the server name and the directories returned by the
        /// support data call.
        /// </summary>
        private void SystemInfo()
        {
            string strmessage = "";

            strmessage = string.Format(MessageFactory.GetString("DbCapProfiles_About_DirInfoTitle", "Server Directories on {0}"), m_servername);
            strmessage += "\r\n";
            strmessage += string.Format(MessageFactory.GetString("DbCapProfiles_About_ProfileDir", "Profile directory:{0}"), m_profilesdir);
            strmessage += "\r\n";
            strmessage += string.Format(MessageFactory.GetString("DbCapProfiles_About_QueueDir", "Queue directory:{0}"), m_queuedir);
            strmessage += "\r\n";
            strmessage += string.Format(MessageFactory.GetString("DbCapProfiles_About_TemplateDir", "Template directory:{0}"), m_templatedir);
            strmessage += "\r\n";
            strmessage += string.Format(MessageFactory.GetString("DbCapProfiles_About_ScriptsDir", "Scripts directory:{0}"), m_dbformdir);
            strmessage += "\r\n";
            strmessage += string.Format(MessageFactory.GetString("DbCapProfiles_About_PostDir", "Post capture storage directory:{0}"), m_postcapturedir);
            strmessage += "\r\n";
            WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strmessage);
        }

        /// <summary>
        /// Reloads the profiles from the server. When there are local changes, bwarning true asks
        /// before dropping them, and false returns without asking or reloading.
        /// </summary>
        private void RefreshProfiles(bool bwarning)
        {
            string strerrmsg = "";

            if (IsDirty())
            {
                if (!bwarning)                    
                    return;
                if (MessageBox.Show(MessageFactory.GetString("DbCapProfiles_Refresh_ChangesDiscardPrompt", "You have unsaved changes. Do you wish to continue?"), MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageBoxButtons.YesNo, MessageBoxIcon.Information) == DialogResult.No)
                    return;
            }

            int nseldisplayidx = 0;
            int nselectidx = 0;
            // Keeps the display index of the current selection; with no selection -1 makes
            // SelectItem pick the first row.
            if (!GetSelectionIndex(out nseldisplayidx, out nselectidx))
            {
                nseldisplayidx = -1;
            }
            // On failure GetProfiles leaves the list unchanged, and this message is shown instead
            // of the server's error text.
            int nret = GetProfiles(ref strerrmsg);
            if (nret < 0)
            {
                ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_Refresh_NoAccessLevels", "No access levels are available"));
            }
            SelectItem(lvProfiles, nseldisplayidx);
            SetProfileEditControlsEnabled();
            SetToolbarButtonsEnabled();
        }

        /// <summary>
        /// Enables delete, edit, copy and both export tools only while a selection resolves to a
        /// valid entry.
        /// </summary>
        private void SetProfileEditControlsEnabled()
        {
            int nseldisplayidx = 0;
            int nselectidx = 0;
            if (!GetSelectionIndex(out nseldisplayidx, out nselectidx))
            {
                nseldisplayidx = -1;
            }

            ultraToolbarsManager1.Tools["tbiDelete"].SharedProps.Enabled = nseldisplayidx >= 0;
            ultraToolbarsManager1.Tools["tbiEditProfile"].SharedProps.Enabled = nseldisplayidx >= 0;
            ultraToolbarsManager1.Tools["tbiCopy"].SharedProps.Enabled = nseldisplayidx >= 0;
            ultraToolbarsManager1.Tools["tbiExportProfile"].SharedProps.Enabled = nseldisplayidx >= 0;
            ultraToolbarsManager1.Tools["mniExportProfile"].SharedProps.Enabled = nseldisplayidx >= 0;
        }

        /// <summary>
        /// True when any entry, Deleted ones included, is marked anything other than Clean; this
        /// drives the Save button and the prompts on close and refresh.
        /// </summary>
        public bool IsDirty()
        {
            foreach (ProfileProperties objprofileprops in m_profilesprops)
            {
                if (objprofileprops.Actioned != ProfileProperties.ActionedMode.Clean)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Walks m_profilesprops in order: Edited entries are validated and saved, Deleted entries
        /// are removed on the server unless documents are queued for them. A validation or server
        /// error shows a message and returns at once, leaving every mark as it was. After the loop
        /// the queue is updated for the saved profiles.
        /// </summary>
        private void Save()
        {
            List<ProfileProperties> profilestoqueue = new List<ProfileProperties>();
            string strerrmsg = "";
            bool bdeleteabort = false;
            bool bsuccess = false;
            int nnumfound = 0;
            int noffset = 0;

            WaitCursorEnabled(true);
            // The script names are fetched once and reused for every profile's validation.
            List<string> scriptnames = Common.GetScriptsFromServer(m_session);
            WaitCursorEnabled(false);

            foreach (ProfileProperties objprofileprops in m_profilesprops)
            {
                if (objprofileprops.Actioned == ProfileProperties.ActionedMode.Edited)
                {
                    if (!ValidateProfile(objprofileprops, scriptnames, ref strerrmsg))
                    {
                        strerrmsg = objprofileprops.Profile.Name + ":- " + strerrmsg;
                        ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strerrmsg);
                        // noffset is the display row of the current entry, so the profile that
                        // failed validation is selected in the list.
                        if (noffset >= 0 && noffset < lvProfiles.Items.Count)
                        {
                            lvProfiles.SelectedItems.Clear();
                            lvProfiles.SelectedItems.Add(lvProfiles.Items[noffset]);
                        }
                        return;//'We abort if invalid
                    }
                    WaitCursorEnabled(true);
                    bsuccess = SaveProfileOnServer(objprofileprops, scriptnames, ref strerrmsg);
                    WaitCursorEnabled(false);
                    if (!bsuccess)
                    {
                        ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strerrmsg);
                        return;//'We abort if problem!
                    }
                    profilestoqueue.Add(objprofileprops);
                }
                else if (objprofileprops.Actioned == ProfileProperties.ActionedMode.Deleted)
                {
                    WaitCursorEnabled(true);
                    nnumfound = NumDocumentsQueuedForProfile(objprofileprops.Profile.Name, ref strerrmsg);
                    WaitCursorEnabled(false);

                    if (nnumfound < 0)
                    {
                        ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strerrmsg);
                        return;//'We abort if problem!
                    }
                    // A profile with queued documents is not deleted; the loop goes on and one
                    // notice is shown at the end.
                    if (nnumfound > 0)
                    {
                        bdeleteabort = true;
                    } 
                    else
                    {
                        WaitCursorEnabled(true);
                        bsuccess = DeleteProfileOnServer(objprofileprops, ref strerrmsg);
                        WaitCursorEnabled(false);
                        if (!bsuccess)
                        {
                            ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), strerrmsg);
                            return;//'We abort if problem!
                        }
                    }
                }
                // Counting only entries that are not Deleted keeps noffset equal to the display
                // row of the next entry, matching DisplayResults.
                if (objprofileprops.Actioned != ProfileProperties.ActionedMode.Deleted)
                {
                    noffset += 1;
                }
            }
            // Only when the queue pass succeeds is every entry marked Clean, including Deleted
            // entries that were held back by queued documents.
            bsuccess = UpdateQueue(profilestoqueue);
            if (bsuccess)
            {
                foreach (ProfileProperties objprofileprops in m_profilesprops)
                {
                    objprofileprops.Actioned = ProfileProperties.ActionedMode.Clean;
                }
            }

            SetToolbarButtonsEnabled();

            if (bdeleteabort)
            {
                WarningAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_Save_DeletesAborted_DocsOnQueue", "Deletion operations aborted due to queue documents\r\nbeing found for the underlying profile."));
            }
        }

        /// <summary>
        /// Pushes each profile whose fields or line headers changed to the server and re-tags every
        /// queued document of that profile. querytables runs parallel to profiles, with null for
        /// skipped or failed profiles, so index z always names the profile of querytables[z].
        /// Errors are collected, not fatal, and a single message is shown at the end.
        /// </summary>
        private bool UpdateQueue(List<ProfileProperties> profiles)
        {
            string strerrmsg = "";
            bool berror = false;
            int nnumdocs = 0;

            List<DataTable> querytables = new List<DataTable>();

            int n = 0;

            for (n = 0; n < profiles.Count; n++)
            {
                // Profiles whose only change is elsewhere get a null placeholder and no queue
                // work.
                if (profiles[n].FieldsDirty || profiles[n].LineHeadersDirty)
                {
                    // The profile is updated first; its queued documents are only queried when
                    // that succeeds.
                    if (DbCapCommon.ClientIf.TryUpdateProfile(m_session, profiles[n].Profile, ref strerrmsg) < 0)
                    {
                        berror = true;
                        querytables.Add(null);
                    }
                    else
                    {
                        DataSet dataset = null;
                        string qry = "SELECT doc_id FROM Queue" + " WHERE profile = '" + SqlQuote(profiles[n].Profile.Name) + "'";
                        int nret = DbCapCommon.ClientIf.TrySQLExecuteQueryData(m_session, qry, ref dataset, ref strerrmsg);
                        if (nret < 0)
                        {
                            berror = true;
                            querytables.Add(null);
                        }
                        else if (dataset.Tables.Count == 0)
                        {
                            berror = true;
                            querytables.Add(null);
                        }
                        else
                        {
                            DataTable datatable = dataset.Tables[0];
                            nnumdocs += datatable.Rows.Count;
                            querytables.Add(datatable);
                        }
                    }
                }
                else
                {
                    querytables.Add(null);
                }
            }

            // max is the total number of queued documents across all profiles, and the form is
            // shown only when there is at least one.
            frmdbcpProgress frmprogress = new frmdbcpProgress();
            frmprogress.min = 0;
            frmprogress.max = nnumdocs;
            frmprogress.Text = MessageFactory.GetString("DbCapProfiles_Progress_QueueUpdate_Caption", "Queue Update");
            if (nnumdocs > 0)
                frmprogress.Show();

            for (int z = 0; z < querytables.Count; z++)
            {
                if (querytables[z] != null)
                {
                    foreach (DataRow dr in querytables[z].Rows)
                    {
                        // The doc_id column must come back as an int, since it is unboxed
                        // directly.
                        int docid = (int)dr["doc_id"];
                        string strdocid = docid.ToString();
                        frmprogress.value += 1;
                        frmprogress.progtext = string.Format(MessageFactory.GetString("DbCapProfiles_Progress_QueueUpdate_Feedback", "Completed {0}%. Processing document {1}."), "[Percent]", strdocid);
                        frmprogress.Refresh();
                        // A failed document marks the run as failed but does not stop the
                        // remaining documents.
                        if (DbCapCommon.ClientIf.TryUpdateDocumentAddTableTags(m_session, profiles[z].Profile, strdocid, ref strerrmsg) < 0)
                        {
                            berror = true;
                        }
                    }
                }
            }
            frmprogress.Hide();
            if (berror)
            {
                ErrorAlert(MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageFactory.GetString("DbCapProfiles_QueueUpdate_Errors", "Errors were encountered during the queue update routine, check server logs."));
            }
            return !berror;
        }

        /// <summary>
        /// Queries every document in Queue without a profile filter, updates the profile, then
        /// re-tags each document; it stops at the first failure and returns false with strerrmsg
        /// set.
        /// </summary>
        private bool UpdateQueue(Profile objprofile, ref string strerrmsg)
        {
            DataSet dataset = null;
            int nret = DbCapCommon.ClientIf.TrySQLExecuteQueryData(m_session, "SELECT doc_id FROM Queue", ref dataset, ref strerrmsg);
            if (nret < 0)
            {
                return false;
            }
            if (dataset.Tables.Count == 0)
            {
                strerrmsg = "Incorrect SQL query failed to identify any tables.";
                return false;
            }
            if (DbCapCommon.ClientIf.TryUpdateProfile(m_session, objprofile, ref strerrmsg) < 0)
            {
                return false;
            }
            DataTable datatable = dataset.Tables[0];
            foreach (DataRow dr in datatable.Rows)
            {
                int docid = (int)dr["doc_id"];
                string strdocid = docid.ToString();
                if (DbCapCommon.ClientIf.TryUpdateDocumentAddTableTags(m_session, objprofile, strdocid, ref strerrmsg) < 0)
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Wraps TryDeleteProfile; the error text comes back through strerrmsg.
        /// </summary>
        private bool DeleteProfileOnServer(ProfileProperties objprofileprops, ref string strerrmsg)
        {
            if (!DbCapCommon.ClientIf.TryDeleteProfile(m_session, objprofileprops.Profile, ref strerrmsg))
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Checks in order that the profile has fields, that each field passes FieldDataValidated
        /// and that its scripts are known; the first failure sets strerrmsg and returns false.
        /// </summary>
        private bool ValidateProfile(ProfileProperties objprofileprops, List<string> dbformscriptnames, ref string strerrmsg)
        {
            if (objprofileprops.Profile.Fields.Count == 0)
            {
                strerrmsg = MessageFactory.GetString("DbCapProfiles_Profile_NoFieldsConfigure", "A profile must contain field specifications, please configure");
                return false;
            }
            if (!FieldDataValidated(objprofileprops.Profile, ref strerrmsg))
            {
                return false;
            }
            if (!ValidateScripts(objprofileprops.Profile, dbformscriptnames, ref strerrmsg))
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Checks each field in turn: not a reserved database keyword, not a reserved system
        /// keyword, a valid SQL name, a known candidate where one applies, and at most one
        /// user-data field. The first failure sets strerrmsg and returns false.
        /// </summary>
        private bool FieldDataValidated(Profile profile, ref string strerrmsg)
        {
            for (int noffset = 0; noffset < profile.Fields.Count; noffset++)
            {
                if (Globals.IsDBaseKeyword(profile.Fields[noffset].Name))
                {
                    strerrmsg = string.Format(MessageFactory.GetString("DbCapProfiles_FieldError_SpecifiedNameDBaseReserved", "Header tag '{0}' name is a reserved database keyword."), profile.Fields[noffset].Name);
                    return false;
                }
                if (Globals.IsDBCaptureKeyword(profile.Fields[noffset].Name))
                {
                    strerrmsg = string.Format(MessageFactory.GetString("DbCapProfiles_FieldError_SpecifiedNameSystemReserved", "Header tag '{0}' name is a reserved system keyword."), profile.Fields[noffset].Name);
                    return false;
                }
                if (!Globals.SQLNameSequenceIsValid(profile.Fields[noffset].Name))
                {
                    strerrmsg = string.Format(MessageFactory.GetString("DbCapProfiles_FieldError_SpecifiedNameIllegal", "Header tag '{0}' name is illegal, you must provide a valid name."), profile.Fields[noffset].Name);
                    return false;
                }
                // The candidate check runs only when candidates were loaded and the field names
                // one, and then only for the DataLocation codes listed or any positive code.
                if (m_candidateslist.Count > 0 && !string.IsNullOrEmpty(profile.Fields[noffset].Candidate))
                {
                    if (profile.Fields[noffset].DataLocation == -10 || profile.Fields[noffset].DataLocation == -11 ||
                        profile.Fields[noffset].DataLocation == -1 || profile.Fields[noffset].DataLocation == 0 ||
                        profile.Fields[noffset].DataLocation > 0)
                    {
                        if (FindFromList(profile.Fields[noffset].Candidate, m_candidateslist) < 0)
                        {
                            strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_InvalidCandidate", "Invalid candidate reference, please select from list.");
                            return false;
                        }
                    }
                }
                // Fields at the user or eform location are rejected when
                // Common.FieldUserDataAlreadyExists finds another such field in the profile.
                if (profile.Fields[noffset].DataLocation == (int)DataLocation.location_user || profile.Fields[noffset].DataLocation == (int)DataLocation.location_eform)
                {
                    if (Common.FieldUserDataAlreadyExists(profile.Fields[noffset], profile))
                    {
                        //User can have one or the other of type which will get copied to doc type or one of separator which goes to split
                        //that is assigned to the document once imported but it is illegal to have more than one of each
                        strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_MultiUserData", "It is illegal to have multiple user data fields");
                        return false;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// The validate and export scripts are required and must appear in the server list; the
        /// delete, reject and entry scripts may be empty, but when set they must appear too.
        /// </summary>
        private bool ValidateScripts(Profile profile, List<string> scripts, ref string strerrmsg)
        {
            if (string.IsNullOrEmpty(profile.ValidateScript))
            {
                strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_ValidationScriptMissing", "You must specify a validation script, please select from list.");
                return false;
            }
            if (FindFromList(profile.ValidateScript, scripts) < 0)
            {
                strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_ScriptInvalid", "Invalid script name specified, please select from list.");
                return false;
            }
            if (string.IsNullOrEmpty(profile.ExportScript))
            {
                strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_ExportScriptMissing", "You must specify an export script, please select from list.");
                return false;
            }
            if (FindFromList(profile.ExportScript, scripts) < 0)
            {
                strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_ScriptInvalid", "Invalid script name specified, please select from list.");
                return false;
            }
            if (!string.IsNullOrEmpty(profile.DeleteScript) && FindFromList(profile.DeleteScript, scripts) < 0)
            {
                strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_ScriptInvalid", "Invalid script name specified, please select from list.");
                return false;
            }
            if (!string.IsNullOrEmpty(profile.RejectScript) && FindFromList(profile.RejectScript, scripts) < 0)
            {
                strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_ScriptInvalid", "Invalid script name specified, please select from list.");
                return false;
            }
            if (!string.IsNullOrEmpty(profile.OnEntryScript) && FindFromList(profile.OnEntryScript, scripts) < 0)
            {
                strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_ScriptInvalid", "Invalid script name specified, please select from list.");
                return false;
            }
            return true;
        }

        /// <summary>
        /// Returns the index of the first case-insensitive match, e.g. "Export" finds "EXPORT", or
        /// -1 when there is none. strfind must not be null, which the callers ensure with their
        /// empty checks.
        /// </summary>
        private int FindFromList(string strfind, List<string> lstvalues)
        {
            for (int i = 0; i < lstvalues.Count; i++)
            {
                if (strfind.ToUpper() == lstvalues[i].ToUpper())
                {
                    return i;
                }
            }
            return -1;
        }

        /// <summary>
        /// Saves the profile and template detection together, passing the DiscardsDirty flag; on
        /// failure the profile name is put in front of the error text.
        /// </summary>
        private bool SaveProfileOnServer(ProfileProperties objprofileprops, List<string> dbformscriptnames, ref string strerrmsg)
        {
            if (!DbCapCommon.ClientIf.TrySaveProfile(m_session, objprofileprops.Profile, objprofileprops.TemplateDetection, objprofileprops.DiscardsDirty, ref strerrmsg))
            {
                strerrmsg = objprofileprops.Profile.Name + ":- " + strerrmsg;
                return false;
            }
            return true;
        }
        #endregion

        #region Toolbar enabling
        /// <summary>
        /// Save is enabled exactly when IsDirty is true; callers invoke this after every change to
        /// m_profilesprops.
        /// </summary>
        private void SetToolbarButtonsEnabled()
        {
            ultraToolbarsManager1.Tools["tbiSave"].SharedProps.Enabled = IsDirty();
        }
        #endregion

        #region Registry interface
        /// <summary>
        /// Bounds are stored only in the Normal state, so a maximized window keeps its last normal
        /// bounds; the state is stored unless minimized, so a minimized close keeps the previous
        /// state.
        /// </summary>
        private void SaveWindowSettings()
        {
            if (WindowState == FormWindowState.Normal)
            {
                V1Registry.RegEdit.SaveSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "Left", this.Left);
                V1Registry.RegEdit.SaveSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "Top", this.Top);

                V1Registry.RegEdit.SaveSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "Width", this.Width);
                V1Registry.RegEdit.SaveSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "Height", this.Height);
            }
            if (WindowState != FormWindowState.Minimized)
            {
                V1Registry.RegEdit.SaveSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "State", (int)WindowState);
            }
        }

        /// <summary>
        /// Restores the stored bounds, defaulting to a 680 by 430 window near the centre of the
        /// working area. For a 1920 by 1040 working area at 0,0 the default left is 1920/2 - 340 =
        /// 620 and the default top is 1040/2 - 215 = 305.
        /// </summary>
        private void GetWindowSettings()
        {
            Int32 ndefaultwidth = 680;
            Int32 ndefaultheight = 430;

            Int32 ndefaultleft = (SystemInformation.WorkingArea.Width - SystemInformation.WorkingArea.X) / 2 - ndefaultwidth / 2;
            Int32 ndefaulttop = (SystemInformation.WorkingArea.Height - SystemInformation.WorkingArea.Y) / 2 - ndefaultheight / 2;

            this.Left = V1Registry.RegEdit.GetSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "Left", ndefaultleft);
            this.Top = V1Registry.RegEdit.GetSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "Top", ndefaulttop);
            this.Width = V1Registry.RegEdit.GetSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "Width", ndefaultwidth);
            this.Height = V1Registry.RegEdit.GetSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "Height", ndefaultheight);

            FormWindowState state = (FormWindowState)V1Registry.RegEdit.GetSetting("HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Forms\\DbCapProfilesMainForm", "State", (int)FormWindowState.Normal);
            // Only a stored Maximized state is applied; any other value leaves the normal state
            // with the restored bounds.
            if (state == FormWindowState.Maximized)
            {
                WindowState = state;
            }
        }
        #endregion

        /// <summary>
        /// Hides the change-server menu item, so that tool cannot be clicked, and restores the
        /// geometry before the form is first shown.
        /// </summary>
        private void frmdbcpProfiles_Load(object sender, EventArgs e)
        {
            ultraToolbarsManager1.Tools["mniChangeServer"].SharedProps.Visible = false;
            GetWindowSettings();
        }

        /// <summary>
        /// Double-clicking a row opens it for editing, the same as the edit tool.
        /// </summary>
        private void lvProfiles_ItemDoubleClick(object sender, ItemDoubleClickEventArgs e)
        {
            EditLocal();
        }

        private void lvProfiles_MouseDoubleClick(object sender, MouseEventArgs e)
        {
        }

        /// <summary>
        /// Hit-tests the mouse position and acts only on a right click over an item; a click on
        /// empty space or with another button does nothing.
        /// </summary>
        private void lvProfiles_MouseUp(object sender, MouseEventArgs e)
        {
            UIElement lUIElement = ((UltraListView)sender).UIElement;
            lUIElement = lUIElement.ElementFromPoint(new System.Drawing.Point(e.X, e.Y));
            if (lUIElement == null) return;
            UltraListViewItem lItem = (lUIElement.GetContext(typeof(UltraListViewItem))) as UltraListViewItem;
            if (lItem == null) return;
            if (e.Button != MouseButtons.Right) return;

            // The clicked row becomes the only selection, so the context actions, which read the
            // first selected item, act on it.
            lvProfiles.SelectedItems.Clear();

            lvProfiles.SelectedItems.Add(lItem);

            lvProfiles.ActiveItem = lItem;

            // The key of the popup menu tool defined in the designer.
            ultraToolbarsManager1.ShowPopup("PopupMenuTool1");
        }


    }
}
