/*
 * Acts as a static plugin that a host login application loads to list and edit capture-server
 * access levels. The host calls InitIF first, passing its session id and an interface object; this
 * stores both and adds a toolbar button whose click opens the permissions form.
 * GetAllowedParamValues connects to the login server unless a session id is already held. It then
 * locates the capture server through the host, the registry or built-in defaults, opens a WCF
 * connection, reads the access levels and disconnects. The helpers share the static session id and
 * the ClientIf.ConnectionFaulted flag.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Security.Cryptography;
using System.Text;
using System.Data;
using System.Data.SqlClient;
using System.Net;
using System.Net.Sockets;
using System.Data.OleDb;
using System.ServiceModel;

using Microsoft.Win32;
using System.Configuration;
using DbCapRemote;
using V1Registry;
using COA.Globalization;

namespace JALVERIA
{
	public class DbLExtension
		{	
		/// <summary>
		/// Session id from the host. While it is empty, GetAllowedParamValues opens and closes its
		/// own login session.
		/// </summary>
		private static string m_sidstr = "";
		/// <summary>
		/// Read from the local machine registry once, when the type is first used; later registry
		/// changes are not seen.
		/// </summary>
		private static string m_dbliserver = RegEdit.GetSetting(@"HKEY_LOCAL_MACHINE\Software\ElviRa\DbLogin", "ServerName", "localhost");
        private static string m_dbliport = RegEdit.GetSetting(@"HKEY_LOCAL_MACHINE\Software\ElviRa\DbLogin", "ServerPort", "32000");
		private static uint m_cal = 66048;
		private static uint m_key = 33024;

		/// <summary>
		/// Set by InitIF. Until then FindServer dereferences null and throws.
		/// </summary>
		private static DbLIF m_dblif = null;

        public static string defaultEnv = "";

		// used by DbLongin to get the name of this plugin
		public static string GetName()
			{
			return "DbCapPerms"; 
			}
		
		// Retrieves the specified value.
		public static string GetAllowedParamValues(string envname, string appname, string username, string paramname)
			{
			// Caller has permssion to this plugin. 
			// Determine permissions specified by our plugin for the specified username
			string errmsg = "";
			string retseatstr = "";
			object session = null;
			object filetransfer = null;
			DbCapCommon.wcfClientService objwcfconnection = null;
			int serverversion = 0;
			List<DbCapCommon.AccessLevel> objaccesslevels = null;
			string servername = "";
			string serverport = "";
			string SYSTEM_ADMIN_USER = "administrator";
			string SYSTEM_ADMIN_PASS = "<system-admin-password>";
			string strlicensenumber = "";
			string strlicensecompanyname = "";
			string strdbliservername = "";
			bool bstatus = false;
			bool bservconnection = false;
			bool bstatusrequestsupported = false;
			bool blinelevellicensed = false;
			bool bocrlicensed = false;
			bool bPDFsupport = false;
			int nserverport = 0;
		
			// Clear our login details
			if (!String.IsNullOrEmpty(m_sidstr))
				{
				SYSTEM_ADMIN_USER = "";
				SYSTEM_ADMIN_PASS = "";
				}
			else
				m_sidstr = "";
			
			// Connect to the DbLogin server if necessary
			if (String.IsNullOrEmpty(m_sidstr))
				bstatus = DbLoginInterface.DbLoginCmdClient.Connect(m_dbliserver, m_dbliport, m_cal, m_key, ref errmsg);
			else
				bstatus = true;

			// Log into the DbLogin server as the System Administrator if necessary
			if (String.IsNullOrEmpty(m_sidstr))
				{
				// GrantSession runs only if Connect succeeded, so one bstatus check covers both
				// steps.
				if (bstatus)
					bstatus = DbLoginInterface.DbLoginCmdClient.GrantSession(SYSTEM_ADMIN_USER, SYSTEM_ADMIN_PASS, m_sidstr, ref errmsg);
				}
			else
				bstatus = true;
			
			// Cannot access DbLogin server - return an empty string
			if (!bstatus)
				return "";

			// A throw here, such as FindServer running before InitIF, falls back to the registry
			// lookup instead of failing the call.
			try
				{
				strdbliservername = FindServer("DbCapture", "caputil", ref nserverport);
				}
			catch
				{
				strdbliservername = "";
				}

			if (!String.IsNullOrEmpty(strdbliservername))
				{
				servername = strdbliservername;
				serverport = nserverport.ToString();
				}
			else
				{
				// Establish the connection details for the DbCapture server
				GetDbCaptureServerDetails(ref servername, ref serverport, ref errmsg);

				// Set default IP address for DbCapture server
				if (string.IsNullOrEmpty(servername))
					servername = "localhost";

				// Applies defaults for anything still empty. GetDbCaptureServerDetails' false
				// result is ignored because these defaults take its place.
				if (string.IsNullOrEmpty(serverport))
					serverport = "31450";
				}

			// retseatstr is still empty here and is passed as the environment argument.
			bservconnection = GetServerConnection(servername, serverport, retseatstr, ref objwcfconnection, ref session, ref filetransfer, ref serverversion, ref errmsg);

			// Licence validation needs server version 107 or later; an older or failed connection
			// skips it.
			if (bservconnection)
				bstatusrequestsupported = serverversion >= 107;
			
			if (bstatusrequestsupported)
				{
				LicenceValidation(session, ref strlicensenumber, ref strlicensecompanyname, ref blinelevellicensed, ref bocrlicensed, ref bPDFsupport,ref errmsg);
				}

			// Retrieve the access levels of the current user
			GetAccessLevels(session, out objaccesslevels, ref errmsg);

			// Disconnect from DbCapture server.
			if (bservconnection)
				Disconnect(objwcfconnection, session);
		
			// Log out of DbLogin if this plugin established the session itself
			if (String.IsNullOrEmpty(m_sidstr))
				{
				// bstatus is always true at this point, since the method returned earlier when it
				// was false.
				if (bstatus)
					DbLoginInterface.DbLoginCmdClient.LogOff();

				if (bstatus)
					DbLoginInterface.DbLoginCmdClient.Disconnect(ref errmsg);
				}
				
			if (objaccesslevels != null)
				{
				// Joins level names with newlines and no trailing separator: "Admin" and "Clerk"
				// give "Admin\nClerk". With no levels the result is "".
				for(int i=0; i < objaccesslevels.Count;i++)
					{
					if (i >0)
						retseatstr += "\n";
					retseatstr += objaccesslevels[i].Name;	
					}
				}
			
			return retseatstr;
			}
		
		public static string GetStringParamValue(string fullxml, string username, string paramname, string curvalue)
			{
			return "";
			}
	
	
		// called by dblogin when the userlogin button is clicked 
		public static void ButtonClick(string key)
			{
		    // Every plugin's click handler receives the key, so this one ignores keys other than
		    // its own name.
		    if (key != GetName() )
				 return;	
		    
		    // Shows the form modally with the current session id and disposes it once the dialog
		    // closes.
		    DbCapPerms.frmdbcaAccessLevels accesslevelfrm = new DbCapPerms.frmdbcaAccessLevels();
		    accesslevelfrm.SIDStr = m_sidstr;
		    accesslevelfrm.ShowDialog();
		    accesslevelfrm.Dispose();	
			}

		// sets the default env for the plugin
		public static void SetDefaultEnv(string newEnv)
			{
			defaultEnv = newEnv;
			}

		public static string FindServer(string appname, string tags, ref int serverport)
			{
			return m_dblif.FindServer(defaultEnv, appname, tags, ref serverport);
			}
		
		public static string FindServer(string envname,  string appname, string tags, ref int serverport)
			{
			return m_dblif.FindServer(envname, appname, tags, ref serverport);
			}
	
		public static void InitIF(string parentsidstr, Form parentform, Object parentif)
			{
			Infragistics.Win.UltraWinToolbars.ButtonTool objbutton; 
			// The session id is stored before the try, so it is kept even if the cast or button
			// creation throws.
			m_sidstr = parentsidstr;
			try
				{
				// A failed cast or toolbar call is swallowed, leaving the plugin loaded without a
				// button and possibly without m_dblif.
				m_dblif = (DbLIF)parentif;
				objbutton = (Infragistics.Win.UltraWinToolbars.ButtonTool)m_dblif.AddButton(GetName(), "", "",Properties.Resources.Brickwall32); 
				if (objbutton != null)
					objbutton.SharedProps.ToolTipText = MessageFactory.GetString("DbCapPerms_Title", "DbCapture Permissions Editor");
				}
			catch (Exception)
				{
					
				}
			}
	
		// Get the DbCapture plugin version
		public static int GetVersion()
			{
			return 2020500;
			}	
		
		public static void SetSIDStr(string newsidstr)
			{
			m_sidstr = newsidstr;
			}

		public static string GetServerListXML()
			{
			return "";
			}
		
		internal static void Disconnect(DbCapCommon.wcfClientService objwcfconnection, Object session)
			{
			string strlocalerrmsg = "";
			// Closes the server session before the channel. The channel is not closed when
			// ClientIf reports it faulted.
			if (session !=null)
				DbCapCommon.ClientIf.TryCloseSession(session, ref strlocalerrmsg);
			if (objwcfconnection != null && !DbCapCommon.ClientIf.ConnectionFaulted )
				objwcfconnection.Close();
			// These assignments change only this method's copies of the arguments; the caller's
			// references are untouched.
			objwcfconnection = null;
			session = null;
			}

		internal static bool SetLogonToken(Object session, string dbliservername, string dbliserverport, int serverversion, ref string strerrmsg)
			{
			DbCapCommon.AccessLevel objaccesslevel = null;

			strerrmsg = "";

			// Extract DbLogin SID
			string strdblogincmdclientsid = DbLoginInterface.DbLoginCmdClient.GetSID(ref strerrmsg);
		
			// Check server version and API support
			if (serverversion < 107)
				{
				strerrmsg = "SetLogonTokenSystemMaintenance is not supported";
				return false;
				}

			// Set logon in DbCapture server
			if (!DbCapCommon.ClientIf.TrySetLogonTokenSystemMaintenance(session, "", dbliservername, dbliserverport, strdblogincmdclientsid, 0 , 0, ref objaccesslevel, ref strerrmsg))
				return false;
			return true;
			}
		internal static int LicenceValidation(Object objsession, ref string licensenumber,ref string companyname,ref bool linelevellicensed, ref bool ocrlicensed, ref bool pdfsupport,ref string strerrmsg)
			{
			int iReturnflag = 0;
			strerrmsg = "";
			// A null session returns 0 without calling the server and sets an explanatory message.
			if (objsession == null)
				{
				strerrmsg = "DbCapture server connection not available";
				return 0;
				}

			iReturnflag = DbCapCommon.ClientIf.TryLicenceValidation3(objsession, ref licensenumber,
														 ref companyname, ref linelevellicensed,
														ref ocrlicensed, ref pdfsupport, ref strerrmsg);
			return iReturnflag;
			}

		internal static bool GetServerConnection(string servername, string serverport, string environment, ref DbCapCommon.wcfClientService objwcfconnection, ref Object session, ref Object filetransfer, ref int version, ref string strerrmsg)
			{
#pragma warning disable 618
			int iserverport = 0;
	
			// A non-numeric port fails before any network setup.
			if (!(int.TryParse(serverport, out iserverport)))
				{
				strerrmsg = "Illegal port value specified";
				return false;
				}
			
			try
				{
				// OR-ing adds TLS 1.1 and 1.2 to the process-wide protocol set without removing
				// protocols already enabled. A failure is only written to the console and the
				// connection attempt continues.
				System.Net.ServicePointManager.SecurityProtocol = System.Net.ServicePointManager.SecurityProtocol | System.Net.SecurityProtocolType.Tls11;
				System.Net.ServicePointManager.SecurityProtocol = System.Net.ServicePointManager.SecurityProtocol | System.Net.SecurityProtocolType.Tls12;
						}
			catch (System.Exception exception)
				{
				Console.WriteLine("Failed to add TLS 1.2 as security protocol: " + exception.Message);
				}

			// Cleared before each attempt, so Disconnect's fault check reflects only this
			// connection.
			DbCapCommon.ClientIf.ConnectionFaulted = false;

			objwcfconnection = new DbCapCommon.wcfClientService();

		
			// The "protocol" app setting is matched ignoring case to tcp, http or https. A missing
			// setting becomes "" and falls through to the message box.
			if ((ConfigurationSettings.AppSettings["protocol"] ?? "").ToLower() == "TCP".ToLower())
				{
				if (!objwcfconnection.ConnectWcf(servername, ref session, ref filetransfer, iserverport, ref version, ref strerrmsg))
					{
					// On a failed connect both outputs are nulled, so the caller disconnects
					// nothing.
					objwcfconnection = null;
					session = null;
					return false;
					}
				}
			else if ((ConfigurationSettings.AppSettings["protocol"] ?? "").ToLower() == "HTTP".ToLower())
				{
				if (!objwcfconnection.ConnectWcfHttp(servername, ref session, ref filetransfer, iserverport, ref version, ref strerrmsg))
					{
					objwcfconnection = null;
					session = null;
					return false;
					}
				}
			else if ((ConfigurationSettings.AppSettings["protocol"] ?? "").ToLower() == "HTTPS".ToLower())
				{
				if (!objwcfconnection.ConnectWcfHttps(servername,ref session, ref filetransfer, iserverport, ref version, ref strerrmsg))
					{
					objwcfconnection = null;
					session = null;
					return false;
					}
				}
			else
				{
				// This path shows a dialog and returns false without setting strerrmsg, and
				// objwcfconnection stays a new, unconnected instance.
				System.Windows.Forms.MessageBox.Show("Please enter valid protocol.");
				return false;
				}

#pragma warning restore 618
			return true;
			}

		internal static bool GetDbCaptureServerDetails(ref string servername, ref string serverport, ref string strerrmsg)
			{
			string strvalue = "";

			// Assign local variables
			strvalue = GetSettingFromRegistry("Software\\ElviRa\\DbCapture\\PluginsSettings", "servername");

			if (string.IsNullOrEmpty(strvalue))
				strvalue = GetSettingFromRegistry("Software\\ElviRa\\DbCaptureAdmin\\Settings", "servername");

			if (string.IsNullOrEmpty(strvalue))
				strvalue = GetSettingFromRegistry("Software\\ElviRa\\DbCapture\\Settings", "servername");

			servername = strvalue;

			strvalue = GetSettingFromRegistry("Software\\ElviRa\\DbCapture\\PluginsSettings", "serverport");

			if (string.IsNullOrEmpty(strvalue))
				strvalue = GetSettingFromRegistry("Software\\ElviRa\\DbCaptureAdmin\\Settings", "serverport");

			if (string.IsNullOrEmpty(strvalue))
				strvalue = GetSettingFromRegistry("Software\\ElviRa\\DbCapture\\Settings", "serverport");

			serverport = strvalue;

			// Check that variables have a value
			if (string.IsNullOrEmpty(servername) || string.IsNullOrEmpty(serverport))
				{
				strerrmsg = "Unable to access DbCapture server connection details.";
				return false;
				}

			return true;
			}

		private static  string GetSettingFromRegistry(string key, string name)
			{
			string strvalue = "";

			strvalue = RegEdit.GetSetting(@"HKEY_CURRENT_USER\" + key, name, "");
			// An empty current-user value counts as absent, so an empty string there does not hide
			// a machine-wide setting.
			if (strvalue == "")
				strvalue = RegEdit.GetSetting(@"HKEY_LOCAL_MACHINE\" + key, name, "");

			return strvalue;
			}

		internal static bool GetAccessLevels(Object objsession, out List<DbCapCommon.AccessLevel> accesslevels, ref string strerrmsg)
			{
			// Clear result
			accesslevels = new List<DbCapCommon.AccessLevel>();

			if (!DbCapCommon.ClientIf.TryGetAccessLevels(objsession, out accesslevels, ref strerrmsg))
				return false;

			return true;
			}
	}
}
