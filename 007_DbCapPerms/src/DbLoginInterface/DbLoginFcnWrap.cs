/*
 * Internal helpers that read details of the current DbLogin session (SID, guest status, user data
 * fields, user name) and return plain values rather than throwing. Failures go to LogError, which
 * stamps them with the local date and time, writes them to the Application event log and echoes
 * them to the console.
 */
using System;
using System.Text;

namespace DbLoginInterface
{
	internal static class DbLoginFcnWrap
	{
		/// <summary>
		/// Unlike DbLoginCmdClient.GetSID, a failure here is only logged, and the buffer contents
		/// are returned anyway, never null.
		/// </summary>
		public static string GetSID()
		{
			int nlen = 64;
			StringBuilder sb = new StringBuilder(nlen);

			int nret = DbLoginIf.GetSIDStr(sb, nlen);
			if (nret != 0)
			{
				LogError("GetSID failed with error code " + nret);
			}

			return sb.ToString();
        }

		public static int IsGuestUser()
		{
			return DbLoginIf.DbCSIsGuestUser();
		}

		/// <summary>
		/// nlen sets the buffer capacity. On a nonzero status it logs and returns an empty string,
		/// so an empty result can mean either an empty field or an error.
		/// </summary>
		public static string GetUserDataField(string envname, string appname, string name, int nlen)
		{
			StringBuilder sb = new StringBuilder(nlen);
			int nret = 0;
			nret = DbLoginIf.DbCSGetCurUserFieldEx(envname, appname, name, sb, nlen);
			if (nret != 0)
			{
				LogError("GetUserDataField failed, env:" + envname + " app:" + appname + " field:" + name + ", error code " + nret);
				return "";
			}
			return sb.ToString();
		}

		public static string GetUserDataField(string name, int nlen)
		{
			StringBuilder sb = new StringBuilder(nlen);
			int nret = DbLoginIf.DbCSGetCurUserField(name, sb, nlen);
			if (nret != 0)
			{
				LogError("GetUserDataField failed on field " + name + " , error code " + nret);
				return "";
			}
			return sb.ToString();
		}

		public static string GetUserName()
		{
			int nret = 0;

			int nlen1 = 128;
			StringBuilder sbusername = new StringBuilder(nlen1);
			int nlen2 = 128;
			StringBuilder sbnetdomain = new StringBuilder(nlen2);
			int nlen3 = 128;
			StringBuilder sbdblogindomain = new StringBuilder(nlen3);

			// Fills 128-character buffers for user name, network domain and DbLogin domain in one
			// call, but returns only the user name.
			nret = DbLoginIf.DbCSGetCurUserDetails(sbusername, nlen1, sbnetdomain, nlen2, sbdblogindomain, nlen3);
			if (nret != 0)
			{
				LogError("DbLogin get current user details failed, error code " + nret);
				return "";
			}
			return sbusername.ToString();
		}

        private static void LogError(string msg)
        {
            DateTime now = DateTime.Now;
            string strDate = now.ToShortDateString();
            string strTime = now.ToLongTimeString();

            string strevt = strDate + " " + strTime + " " + msg;
            // The cast to EventLogEntryType in WriteWindowsEvent makes type 2 a Warning entry.
            WriteWindowsEvent(strevt, 0,2);
            Console.WriteLine(strevt);
        }

		/// <summary>
		/// Creates the source under the Application log on first use. Any exception, such as
		/// missing rights to create the source, is swallowed, so a logging failure never reaches
		/// the caller.
		/// </summary>
		public static void WriteWindowsEvent(string evt, int id, int type)
		{
			string strsrc = "DbLoginLib";
		    try
			{
				if (! System.Diagnostics.EventLog.SourceExists(strsrc))
				{
					System.Diagnostics.EventLog.CreateEventSource(strsrc, "Application" );
				}
				System.Diagnostics.EventLog.WriteEntry(strsrc, evt, (System.Diagnostics.EventLogEntryType) type, id);
			}
			catch
			{
			}
		}
	} // end of DbLoginFcnWrap

} // end of DbLoginInterface namespace
