/*
 * Static helpers for the profile editor. They fetch the script list from the server, check whether
 * a profile has another user-data or eform field, and validate a profile name.
 */
using Infragistics.Win;
using System.Text;
using System.Windows.Forms;
using System.Data;
using COA.Globalization;
using System.Collections.Generic;
using DbCapCommon;

namespace DbCapProfiles
{
	public class Common
	{
        /// <summary>
        /// Only the scripts list from the support-data call is returned. The other outputs, the
        /// call's result and its error text are discarded.
        /// </summary>
        public static List<string> GetScriptsFromServer(object session)
        {
            string strerrmsg = "";
            string profilesdir = "";
            string queuedir = "";
            string templatedir = "";
            string dbformdir = "";
            string dbformcmd = "";
            string postcapturedir = "";
            List<Profile> profiles = new List<Profile>();
            List<TemplateDetectTypes> detecttypes = new List<TemplateDetectTypes>();
            Candidates candidates = new Candidates();
            List<string> scripts = new List<string>();
            bool usedbase = false;

            ClientIf.TryGetSupportDataForProfileMgr(session, out profilesdir, out queuedir, out templatedir, out dbformdir, out dbformcmd, out postcapturedir, out profiles, out detecttypes, out candidates, out scripts, out usedbase, ref strerrmsg);
            return scripts; 
        }

        /// <summary>
        /// Returns true as soon as any field other than selectedfield has location_user or
        /// location_eform. Casting both sides to object forces a reference comparison and bypasses
        /// any == overload on Field.
        /// </summary>
        public static bool FieldUserDataAlreadyExists(Field selectedfield, Profile objprofile)
        {
            foreach (Field field in objprofile.Fields)
            {
                if (field.DataLocation == (int)DataLocation.location_user || field.DataLocation == (int)DataLocation.location_eform)
                {
                    if ((object)field != (object)selectedfield) return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Checks run in order: empty, reserved keyword, then SQL prefix rules. The first failure
        /// sets strerrmsg and returns false; strerrmsg is left untouched when the name passes.
        /// </summary>
        public static bool ProfileNameValid(string profilename, ref string strerrmsg)
        {
            if (string.IsNullOrEmpty(profilename))
            {
                strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_NameMissing", "Name has not been specified, you must provide a valid name.");
                return false;
            }
            if (Globals.IsDBCaptureKeyword(profilename))
            {
                strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_NameSystemReserved", "Name is a reserved system keyword.");
                return false;
            }

            else if (!Globals.SQLTablePrefixSequenceIsValid(profilename))
            {
                strerrmsg = MessageFactory.GetString("DbCapProfiles_PropError_NameIllegal", "Illegal name, you must provide a valid name.");
                return false;
            }
            return true;
        }
	}
}
