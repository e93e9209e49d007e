// Stand-in for the DbLogin client library DbLoginInterface.DbLoginIf: a plain sign-in against the users of the settings file, one session per process.
using System;
using System.Text;
using System.Xml;
using DbLoginLib;

namespace DbLoginInterface
{
    public enum DbLoginReturnStatus
    {
        DBLOGIN_RETSTAT_FAIL = 1,
        DBLOGIN_RETSTAT_COMMERR,
        DBLOGIN_RETSTAT_NOMEM,
        DBLOGIN_RETSTAT_NOTLICENSED,
        DBLOGIN_RETSTAT_NODAYSREMAINING,
        DBLOGIN_RETSTAT_EXPIRED,
        DBLOGIN_RETSTAT_PASTEXPIRATIONDATE,
        DBLOGIN_RETSTAT_ACTIVATIONFILENOTFOUND,
        DBLOGIN_RETSTAT_NODECONNECTFAIL,
        DBLOGIN_RETSTAT_LICENSEDATAINCONSISTENT,
        DBLOGIN_RETSTAT_NOLICENCES,
        DBLOGIN_RETSTAT_WRONGAUTHMETHOD,
        DBLOGIN_RETSTAT_NETUSERNOTFOUND,
        DBLOGIN_RETSTAT_BADPASSWORD
    }

    /// <summary>
    /// Calls answer 0 when done, else a DbLoginReturnStatus (ConnectToDbLoginServer: non-zero
    /// when done). The "server" is the settings file; the session is the SID of the user logged on.
    /// </summary>
    public static class DbLoginIf
    {
        private static bool m_started;
        private static bool m_connected;
        private static string m_sid;

        public static void StartIF()
        {
            m_started = true;
        }

        public static void StopIF()
        {
            m_started = false;
        }

        public static int ConnectToDbLoginServer(string server, string port)
        {
            if (!m_started || !System.IO.File.Exists(SettingsFile.FilePath))
                return 0;
            m_connected = true;
            return 1;
        }

        public static int DisconnectFromDbLoginServer()
        {
            m_connected = false;
            m_sid = null;
            return 0;
        }

        public static int SetClientID(uint cal, uint key)
        {
            return m_connected ? 0 : (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_COMMERR;
        }

        public static int DbCSInternalLogon(string user, string password)
        {
            return Logon("NAME", user, password);
        }

        public static int DbCSADUPLogon(string user, string password)
        {
            return Logon("NAME", user, password);
        }

        public static int DbCSSIDStrLogon(string sid)
        {
            return Logon("SID", sid, null);
        }

        public static int DbCSLogoff()
        {
            m_sid = null;
            return 0;
        }

        public static int GetSIDStr(StringBuilder sid, int size)
        {
            return DbCSGetCurUserField("SID", sid, size);
        }

        /// <summary>1 when the user logged on is the guest, else 0.</summary>
        public static int DbCSIsGuestUser()
        {
            XmlElement user = CurrentUser();
            return user != null && string.Equals(user.GetAttribute("NAME"), "guest", StringComparison.OrdinalIgnoreCase) ? 1 : 0;
        }

        /// <summary>An attribute of the current user's USER element (NAME, SID, FULLNAME, ACCESSLEVEL ...).</summary>
        public static int DbCSGetCurUserField(string name, StringBuilder value, int size)
        {
            XmlElement user = CurrentUser();
            if (user == null || !user.HasAttribute(name))
                return (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_FAIL;
            return Fill(value, size, user.GetAttribute(name));
        }

        /// <summary>The settings file keeps one set of fields per user, the same in every environment and application.</summary>
        public static int DbCSGetCurUserFieldEx(string envName, string appName, string name, StringBuilder value, int size)
        {
            return DbCSGetCurUserField(name, value, size);
        }

        /// <summary>The user name; both domains are empty (the file holds DbLogin's own users only).</summary>
        public static int DbCSGetCurUserDetails(StringBuilder user, int userSize, StringBuilder netDomain, int netDomainSize, StringBuilder dbLoginDomain, int dbLoginDomainSize)
        {
            int rc = DbCSGetCurUserField("NAME", user, userSize);
            if (rc == 0)
            {
                netDomain.Length = 0;
                dbLoginDomain.Length = 0;
            }
            return rc;
        }

        public static string FindServer(string envName, string appName, string tags, ref int serverPort)
        {
            return SettingsFile.FindServer(envName, appName, tags, ref serverPort);
        }

        private static int Logon(string attribute, string value, string password)
        {
            m_sid = null;
            if (!m_connected)
                return (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_COMMERR;
            XmlElement user = SettingsFile.FindUser(SettingsFile.Load(), attribute, value);
            if (user == null)
                return (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_NETUSERNOTFOUND;
            if (password != null && user.GetAttribute("PASSWORD") != password)
                return (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_BADPASSWORD;
            m_sid = user.GetAttribute("SID");
            return 0;
        }

        private static XmlElement CurrentUser()
        {
            return m_sid == null ? null : SettingsFile.FindUser(SettingsFile.Load(), "SID", m_sid);
        }

        private static int Fill(StringBuilder buffer, int size, string text)
        {
            return SettingsFile.Fill(buffer, size, text) ? 0 : (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_NOMEM;
        }
    }
}
