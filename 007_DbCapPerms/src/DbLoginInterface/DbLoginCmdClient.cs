/*
 * Wraps the DbLoginIf calls a client uses with a DbLogin server. Connect starts the interface,
 * connects and sets the client ID; GrantSession logs on with a user name and password or with a
 * SID string. GetSID reads the session SID, LogOff ends the session, and Disconnect disconnects
 * and stops the interface. Each public method reports failure through its return value and a ref
 * message rather than by throwing. GetErrorMessage turns logon status codes into readable text.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;
using System.ServiceModel;

using System.Net.Sockets;


namespace DbLoginInterface
{
    public static class DbLoginCmdClient
    {
		/// <summary>
		/// Stops at the first failed step, under two success rules: ConnectToDbLoginServer fails
		/// with 0, while SetClientID fails with any nonzero code. strerrmsg is written only on
		/// failure.
		/// </summary>
		public static bool Connect(string servername, string port, uint cal, uint key, ref string strerrmsg)
		{
			if (string.IsNullOrEmpty(servername) || string.IsNullOrEmpty(port))
			{
				strerrmsg = "Incomplete DbLogin server details provided";
				return false;
			}
			try
			{
				DbLoginIf.StartIF();
			}
			catch (Exception ex)
			{
				strerrmsg = "DbLogin StartIF Failed. " + ex.Message;
				return false;
			}
			int nret = DbLoginIf.ConnectToDbLoginServer(servername,port);
			if (nret == 0)
			{
				strerrmsg = "Unable to connect to DbLogin server";
				return false;
			}
			nret = DbLoginIf.SetClientID(cal, key);
			if (nret != 0)
			{
				strerrmsg = "Client side DbLogin set client ID failed, error code " + nret;
				return false;
			}
			return true;
		}

		/// <summary>
		/// The disconnect call sits outside the try, so only StopIF exceptions are caught. Their
		/// message uses ex.ToString, which includes the stack trace.
		/// </summary>
		public static bool Disconnect(ref string strerrmsg)
		{
			DbLoginIf.DisconnectFromDbLoginServer();
			try
			{
				DbLoginIf.StopIF();
				return true;
			}
			catch (Exception ex)
			{
				strerrmsg = "dblogin stop " + ex.ToString();
				return false;
			}
		}

		public static void LogOff()
		{
			DbLoginIf.DbCSLogoff();
		}

		/// <summary>
		/// A user name with a password takes priority over a SID. A SID is used only when the user
		/// name is empty.
		/// </summary>
		public static bool GrantSession(string username, string password, string sid, ref string strerrmsg)
		{
			int nret = 0;

			if (string.IsNullOrEmpty(username) || string.IsNullOrEmpty(password))
			{
				if (string.IsNullOrEmpty(sid))
				{
					strerrmsg = "No parameters have been passed to grant session";
					return false;
				}
			}

			if ((!string.IsNullOrEmpty(username)) && (!string.IsNullOrEmpty(password)))
			{
				string strdomain = "";
				string strname = "";
				string strusername = "";
				int nindex = username.LastIndexOf("\\");
				if (nindex < 0)
				{
					strname = username;
				}
				else
				{
					strdomain = username.Substring(0, nindex);
					strname = username.Substring(nindex + 1, username.Length - (nindex + 1));
				}

				if (string.IsNullOrEmpty(strdomain))
				{
					strusername = username;

					nret = DbLoginIf.DbCSInternalLogon(username, password);
					if (nret != 0)
					{
						strerrmsg = GetErrorMessage(nret);
						return false;
					}
				}
				else
				{
					if (strdomain == ".")
					{
						strusername = strname;
					}
					else
					{
						strusername = username;
					}

					nret = DbLoginIf.DbCSADUPLogon(strusername, password);
					if (nret != 0)
					{
						strerrmsg = GetErrorMessage(nret);
						return false;
					}
				}
			}
			else if ((string.IsNullOrEmpty(username)) && (!string.IsNullOrEmpty(sid)))
			{
				nret = DbLoginIf.DbCSSIDStrLogon(sid);
				if (nret != 0)
				{
					strerrmsg = GetErrorMessage(nret);
					return false;
				}
			}
			else
			{
				// Reached only when a user name is given without a password while a SID is
				// present. The SID is not tried in that case.
				strerrmsg = "No password has been passed to grant session";
				return false;
			}
			return true;
		}

		/// <summary>
		/// Maps a status code to user-facing text. A code of 0 returns the success text. Branches
		/// are tested top to bottom and the first match wins. Any unmatched code gets the generic
		/// message with its number.
		/// </summary>
		private static string GetErrorMessage(int nret)
		{
			string strerrmsg = "Successful authentication status";
			if (nret == 0)
			{
				return strerrmsg;
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_FAIL)
			{
				strerrmsg = "DbLogin reported data error, error code " + nret;
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_COMMERR)
			{
				strerrmsg = "Communications error, contact administrator";
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_NOMEM)
			{
				strerrmsg = "Out of memory error, contact administrator";
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_NOTLICENSED)
			{
				strerrmsg = "You are not licensed to run application";
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_NODAYSREMAINING)
			{
				strerrmsg = "You have not connected to the licence server for 3 days. Please connect your integration server to the license server.";
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_EXPIRED)
			{
				strerrmsg = "Your license has expired";
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_PASTEXPIRATIONDATE)
			{
				strerrmsg = "Generation date id greater then current date. Your license has expired.";
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_ACTIVATIONFILENOTFOUND)
			{
				strerrmsg = "License Activation file not found.";
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_NODECONNECTFAIL)
			{
				strerrmsg = "Failed to communicate with node integration server.";
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_LICENSEDATAINCONSISTENT)
			{
				strerrmsg = "Not able to fetch license details. Please contact your administrator.";
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_NOLICENCES)
			{
				strerrmsg = "There are currently no application licenses available";
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_WRONGAUTHMETHOD)
			{
				strerrmsg = "DbLogin configuration error, authentication type not allowed";
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_COMMERR)
			{
				strerrmsg = "DbLogin communications error, error code " + nret;
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_NETUSERNOTFOUND)
			{
				strerrmsg = "User name has not been found";
			}
			else if (nret == (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_BADPASSWORD)
			{
				strerrmsg = "Unable to authenticate user, incorrect password";
			}
			else
			{
				strerrmsg = "DbLogin reported error code " + nret + ", contact administrator";
			}
			return strerrmsg;
		}

		/// <summary>
		/// Uses a 64-character buffer and returns null on a nonzero status, so callers detect
		/// failure by null.
		/// </summary>
		public static string GetSID(ref string strerrmsg)
		{
			int nlen = 64;
			StringBuilder sb = new StringBuilder(nlen);
			int nret = DbLoginIf.GetSIDStr(sb, nlen);
			if (nret != 0)
			{
				strerrmsg = "GetSID failed with error code " + nret;
				return null;
			}
			return sb.ToString();
		}
	} // end of DbLoginCmdClient class
} // end of DbLoginInterface namespace
