/*
 * Plug-in entry points for a host application. InitIF stores the host's session id string and
 * interface object and adds a toolbar button. A click on that button comes back through
 * ButtonClick with the same key and opens the profile-manager dialog modally. The other static
 * helpers read the server name and port from the registry and open a WCF connection over the
 * protocol named in the app settings. They also set a logon token, validate the licence, fetch
 * access levels and disconnect. Server lookup goes through the stored host interface, so InitIF
 * must have run before FindServer is called.
 */
using System;
using System.Windows.Forms;
using Infragistics.Win.UltraWinToolbars;
using Infragistics.Win.UltraWinListView;
using System.Data;
using System.Data.OleDb;
using System.Xml.XPath;
using System.Xml.Xsl;
using System.Text;
using COA;
using System.Collections.Generic;


namespace JALVERIA
{
	public class DbLExtension
	{
		public static string GetName()
		{
			return "DbCapProfiles";
		}

		/// <summary>
		/// Any failure is swallowed, including a parent interface that is not a DbLIF. m_sidstr is
		/// still set, but m_dblif stays null if the cast fails, and no button is added.
		/// </summary>
		public static void InitIF(string parentsidstr, Form parentform, object parentif)
		{
			ButtonTool buttontool = null;

			m_sidstr = parentsidstr;
			try
			{
				m_dblif = (DbLIF)(parentif);
				buttontool = (ButtonTool)m_dblif.AddButton("DbCapProfiles", "", "", global::JALVERIA.Properties.Resources.Settings_Edit32);
        if(buttontool != null)
        {
          buttontool.SharedProps.ToolTipText = COA.Globalization.MessageFactory.GetString("DbCapProfiles_Title", "DbCapture Profile Manager");
        }
      }
      catch( Exception )
			{
			}
		}

		public static string GetAllowedParamValues(string envname, string appname, string username, string paramname)
		{
			return "";
		}

		public static string GetStringParamValue(string fullxml, string username, string paramname, string curvalue)
		{
			return "";
		}

		/// <summary>
		/// Only the key registered by InitIF opens the dialog. The session id string is passed in
		/// before ShowDialog, and the form is disposed afterwards because a form shown modally is
		/// not disposed when it closes.
		/// </summary>
		public static void ButtonClick(string key)
		{
			DbCapProfiles.frmdbcpProfiles frmdbcp = null;

			if (key == "DbCapProfiles") 
			{
				frmdbcp = new DbCapProfiles.frmdbcpProfiles();
				frmdbcp.SIDStr = m_sidstr;
				frmdbcp.ShowDialog();
        frmdbcp.Dispose();
			}
		}

    public static void SetDefaultEnv(string newEnv)
    {
      defaultEnv = newEnv;
    }

    /// <summary>
    /// Uses defaultEnv, which is empty until SetDefaultEnv is called.
    /// </summary>
    public static string FindServer(string appname, string tags, ref int serverport)
    {
      return m_dblif.FindServer(defaultEnv, appname, tags, ref serverport);
    }

    public static string FindServer(string envname, string appname, string tags, ref int serverport)
    {
      return m_dblif.FindServer(envname, appname, tags, ref serverport);
    }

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
    /// <summary>
    /// The session is closed first. The WCF channel is then closed only when it has not been marked
    /// faulted, because closing a faulted channel throws.
    /// </summary>
    internal static void Disconnect(DbCapCommon.wcfClientService objwcfconnection, object session)
    {
      string strerrmsg = "";
      if(session != null)
        DbCapCommon.ClientIf.TryCloseSession(session, ref strerrmsg);
      if(objwcfconnection != null && !DbCapCommon.ClientIf.ConnectionFaulted)
        objwcfconnection.Close();
      objwcfconnection = null;
      session = null;
    }

    /// <summary>
    /// Servers older than version 107 are rejected before the logon call. Otherwise the user's SID
    /// from the login client is sent along with the server name and port, and the access level that
    /// comes back is not used.
    /// </summary>
    internal static bool SetLogonToken(object session, string dbliservername, string dbliserverport, int serverversion, ref string strerrmsg)
    {
      DbCapCommon.AccessLevel accesslevel = null;
      strerrmsg = "";
      string userSID = DbLoginInterface.DbLoginCmdClient.GetSID(ref strerrmsg);
      if(serverversion < 107)
      {
        strerrmsg = "SetLogonTokenSystemMaintenance is not supported";
        return false;
      }
      if (!DbCapCommon.ClientIf.TrySetLogonTokenSystemMaintenance(session, "", dbliservername, dbliserverport, userSID, 0, 0, ref accesslevel, ref strerrmsg))
      {
        return false;
      }

      return true;
    }

    /// <summary>
    /// Returns 0 with a message when there is no session. Otherwise it returns the server's result,
    /// with the licence details written into the ref parameters.
    /// </summary>
    internal static int LicenceValidation(object objsession, ref string licensenumber, ref string companyname, ref bool linelevellicensed, ref bool ocrlicensed, ref bool pdfsupport, ref string strerrmsg)
    {
      int ret = 0;
      strerrmsg = "";
      if(objsession == null)
      {
        strerrmsg = "DbCapture server connection not available";
        return ret;
      }
      ret = DbCapCommon.ClientIf.TryLicenceValidation3(objsession, ref licensenumber, ref companyname, ref linelevellicensed, ref ocrlicensed, ref pdfsupport, ref strerrmsg);
      return ret;
    }

    /// <summary>
    /// The port must parse as an integer before anything else happens. TLS 1.1 and 1.2 are OR-ed
    /// into the process-wide protocol set, adding to the protocols already enabled rather than
    /// replacing them, and a failure there is only logged. The protocol app setting, compared
    /// case-insensitively, picks TCP, HTTP or HTTPS; a missing or unknown value shows a message box
    /// and returns false. When a connect attempt fails, the connection and session are reset to
    /// null.
    /// </summary>
    internal static bool GetServerConnection(string servername, string serverport, string environment, ref DbCapCommon.wcfClientService objwcfconnection, ref object session, ref object filetransfer, ref int version, ref string strerrmsg)
    {
      try
      {
        int serverportnum;
        if(!Int32.TryParse(serverport, out serverportnum))
        {
          strerrmsg = "Illegal port value specified";
          return false;
        }

        try
        {
          System.Net.ServicePointManager.SecurityProtocol |= System.Net.SecurityProtocolType.Tls11;
          System.Net.ServicePointManager.SecurityProtocol |= System.Net.SecurityProtocolType.Tls12;
        }
        catch(Exception ex)
        {
          Console.WriteLine("Failed to add TLS 1.2 as security protocol: " + ex.Message);
        }

        // Connect wcf.
        DbCapCommon.ClientIf.ConnectionFaulted = false;
        objwcfconnection = new DbCapCommon.wcfClientService();
        if((System.Configuration.ConfigurationSettings.AppSettings["protocol"] ?? "").ToLower() == "TCP".ToLower())
        {
          if(!objwcfconnection.ConnectWcf(servername, ref session, ref filetransfer, serverportnum, ref version, ref strerrmsg))
          {
            objwcfconnection = null;
            session = null;
            return false;
          }
        }
        else if((System.Configuration.ConfigurationSettings.AppSettings["protocol"] ?? "").ToLower() == "HTTP".ToLower())
        {
          if(!objwcfconnection.ConnectWcfHttp(servername, ref session, ref filetransfer, serverportnum, ref version, ref strerrmsg))
          {
            objwcfconnection = null;
            session = null;
            return false;
          }

        }
        else if((System.Configuration.ConfigurationSettings.AppSettings["protocol"] ?? "").ToLower() == "HTTPS".ToLower())
        {
          if(!objwcfconnection.ConnectWcfHttps(servername, ref session, ref filetransfer, serverportnum, ref version, ref strerrmsg))
          {
            objwcfconnection = null;
            session = null;
            return false;
          }
        }
        else
        {
          System.Windows.Forms.MessageBox.Show("Please enter valid protocol.");
          return false;
        }

      }

      catch(Exception ex)
      {
        // Exceptions are shown in a message box and reported as a failed connection.
        System.Windows.Forms.MessageBox.Show(ex.ToString());
        strerrmsg = ex.Message;
        return false;
      }
      return true;
    }

    /// <summary>
    /// Each value is looked up in three registry keys in turn (plugin, admin, then base settings),
    /// taking the first non-empty one. Name and port are resolved separately and can come from
    /// different keys. Both are copied to the ref parameters even when the method fails.
    /// </summary>
    internal static bool GetDbCaptureServerDetails(ref string servername, ref string serverport, ref string strerrmsg)
    {
      string strservername;
      string strserverport;

      strservername = GetSettingFromRegistry("Software\\ElviRa\\DbCapturePlugins\\Settings", "servername");
      if(string.IsNullOrEmpty(strservername))
      {
        strservername = GetSettingFromRegistry("Software\\ElviRa\\DbCaptureAdmin\\Settings", "servername");
      }
      if(string.IsNullOrEmpty(strservername))
      {
        strservername = GetSettingFromRegistry("Software\\ElviRa\\DbCapture\\Settings", "servername");
      }
      servername = strservername;

      strserverport = GetSettingFromRegistry("Software\\ElviRa\\DbCapturePlugins\\Settings", "serverport");
      if(string.IsNullOrEmpty(strserverport))
      {
        strserverport = GetSettingFromRegistry("Software\\ElviRa\\DbCaptureAdmin\\Settings", "serverport");
      }
      if(string.IsNullOrEmpty(strserverport))
      {
        strserverport = GetSettingFromRegistry("Software\\ElviRa\\DbCapture\\Settings", "serverport");
      }
      serverport = strserverport;
      if(string.IsNullOrEmpty(servername) || string.IsNullOrEmpty(serverport))
      {
        strerrmsg = "Unable to access DbCapture server connection details.";
        return false;
      }

      return true;
    }

    /// <summary>
    /// Per-user settings take priority: the current-user hive is read first, and the local-machine
    /// hive only when that returns an empty string.
    /// </summary>
    private static string GetSettingFromRegistry(string key, string name)
    {
      string setting;

      setting = V1Registry.RegEdit.GetSetting("HKEY_CURRENT_USER\\" + key, name, "");
      if(setting == "")
      {
        setting = V1Registry.RegEdit.GetSetting("HKEY_LOCAL_MACHINE\\" + key, name, "");
      }
      return setting;
    }

    /// <summary>
    /// The list created here is replaced by the one the server call writes through its out
    /// parameter.
    /// </summary>
    internal static bool GetAccessLevels(object objsession, out List<DbCapCommon.AccessLevel> accesslevels, ref string strerrmsg)
    {
      accesslevels = new List<DbCapCommon.AccessLevel>();
      return DbCapCommon.ClientIf.TryGetAccessLevels(objsession, out accesslevels, ref strerrmsg);
    }

    /// <summary>
    /// Set by InitIF and SetSIDStr, and passed to each dialog opened from ButtonClick.
    /// </summary>
    private static string m_sidstr = "";
    /// <summary>
    /// Host interface stored by InitIF; both FindServer overloads call through it.
    /// </summary>
    private static DbLIF m_dblif = null;
    public static string defaultEnv = "";
  }
}
