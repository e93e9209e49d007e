/*
 * Wraps every call on a DbCapture service session in a try/catch, so callers get a status value
 * instead of an exception. Each method casts the session object, which wcfClientService.Connect
 * set to the IWCFClient channel, and forwards its arguments. When the call throws, Failed copies
 * the message into strerrmsg and decides whether the connection is lost; bool methods then return
 * false and int methods return -1. ConnectionFaulted is static, so it is shared by every session,
 * and nothing in this class sets it back to false.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.ServiceModel;

namespace DbCapCommon
{
    /// <summary>
    /// Calls on the session opened by wcfClientService. A failed call puts its reason in
    /// strerrmsg and returns false (or -1); a lost connection also sets ConnectionFaulted, so
    /// the caller skips closing it.
    /// </summary>
    public static class ClientIf
    {
        /// <summary>
        /// Only Failed sets this, and only to true. A caller that reconnects has to clear it
        /// itself, or a later session will look lost too.
        /// </summary>
        public static bool ConnectionFaulted { get; set; }

        /// <summary>
        /// Sorts a caught exception. A FaultException is an answer from the service, so the channel
        /// may still work. Anything else counts as a lost connection, including an
        /// InvalidCastException from a session that is not an IWCFClient. Example: a FaultException
        /// on a channel in state Opened leaves ConnectionFaulted as it was. The same fault on a
        /// Faulted channel, or on a session that is not an ICommunicationObject, sets it.
        /// </summary>
        private static void Failed(object session, Exception ex, ref string strerrmsg)
        {
            strerrmsg = ex.Message;
            // The channel proxy made by ChannelFactory implements ICommunicationObject. Any other
            // session object gives null here, and the error then counts as a lost connection.
            ICommunicationObject channel = session as ICommunicationObject;
            if (!(ex is FaultException) || channel == null || channel.State == CommunicationState.Faulted)
                ConnectionFaulted = true;
        }

        public static bool TryCloseSession(object session, ref string strerrmsg)
        {
            // wcfCloseSession returns nothing, so getting past it is the only sign of success.
            try { ((IWCFClient)session).wcfCloseSession(); return true; }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return false; }
        }

        public static bool TrySetEnvironment(object session, string username, ref string strerrmsg)
        {
            // On success, strerrmsg is overwritten by the service's out value, so any text the
            // caller left in it is lost.
            try { return ((IWCFClient)session).wcfSetEnvironment(username, out strerrmsg); }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return false; }
        }

        /// <summary>
        /// Greater than 0: licensed; 0: not licensed; less than 0: error.
        /// </summary>
        public static int TryLicenceValidation3(object session, ref string licensenumber, ref string companyname, ref bool linelevellicensed, ref bool ocrlicensed, ref bool pdfsupport, ref string strerrmsg)
        {
            // The ref arguments bring the licence details back. If the call throws, they keep the
            // values the caller passed in.
            try { return ((IWCFClient)session).wcfLicenceValidation3(ref licensenumber, ref companyname, ref linelevellicensed, ref ocrlicensed, ref pdfsupport, out strerrmsg); }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return -1; }
        }

        public static bool TrySetLogonToken(object session, string token, string dbliservername, string dbliserverport, string sid, int nparam1, int nparam2, ref int retval, ref string strerrmsg)
        {
            // retval goes to the service and comes back filled by it; its meaning is set there.
            try { return ((IWCFClient)session).wcfSetLogonToken(token, dbliservername, dbliserverport, sid, nparam1, nparam2, ref retval, out strerrmsg); }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return false; }
        }

        /// <summary>
        /// accesslevel is passed by ref, so the service can return an access level through it. The
        /// SystemMaintenance variant below has the same shape.
        /// </summary>
        public static bool TrySetLogonTokenEx(object session, string token, string dbliservername, string dbliserverport, string sid, int nparam1, int nparam2, ref AccessLevel accesslevel, ref string strerrmsg)
        {
            try { return ((IWCFClient)session).wcfSetLogonTokenEx(token, dbliservername, dbliserverport, sid, nparam1, nparam2, ref accesslevel, out strerrmsg); }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return false; }
        }

        public static bool TrySetLogonTokenSystemMaintenance(object session, string token, string dbliservername, string dbliserverport, string sid, int nparam1, int nparam2, ref AccessLevel accesslevel, ref string strerrmsg)
        {
            try { return ((IWCFClient)session).wcfSetLogonTokenSystemMaintenance(token, dbliservername, dbliserverport, sid, nparam1, nparam2, ref accesslevel, out strerrmsg); }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return false; }
        }

        public static bool TryGetAccessLevels(object session, out List<AccessLevel> accesslevels, ref string strerrmsg)
        {
            // The out list gets a value before the try, so if the call throws before filling it,
            // the caller gets an empty list, not an unassigned one.
            accesslevels = new List<AccessLevel>();
            try { return ((IWCFClient)session).wcfGetAccessLevels(out accesslevels, out strerrmsg); }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return false; }
        }

        /// <summary>
        /// The list replaces every access level the service holds.
        /// </summary>
        public static bool TrySaveAccessLevels(object session, List<AccessLevel> accesslevels, ref string strerrmsg)
        {
            try { return ((IWCFClient)session).wcfSaveAccessLevels(accesslevels, out strerrmsg); }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return false; }
        }

        /// <summary>
        /// templatedetections[i] belongs to profiles[i].
        /// </summary>
        public static int TryGetProfiles(object session, out List<Profile> profiles, out List<TemplateDetectTypes> templatedetections, ref string strerrmsg)
        {
            // Both lists start empty, so after a failed call they are still equal in length and
            // paired by index.
            profiles = new List<Profile>();
            templatedetections = new List<TemplateDetectTypes>();
            try { return ((IWCFClient)session).wcfGetProfiles(out profiles, out templatedetections, out strerrmsg); }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return -1; }
        }

        public static int TryGetSupportDataForProfileMgr(object session, out string profilesdir, out string queuedir, out string templatedir, out string dbformdir, out string dbformcmd, out string postcapturedir,
            out List<Profile> profiles, out List<TemplateDetectTypes> templatedetections, out Candidates candidates, out List<string> scriptnames, out bool usedbase, ref string strerrmsg)
        {
            // Every out value gets a default first. A -1 result then comes with empty strings,
            // empty lists, a new Candidates and usedbase false.
            profilesdir = queuedir = templatedir = dbformdir = dbformcmd = postcapturedir = "";
            profiles = new List<Profile>();
            templatedetections = new List<TemplateDetectTypes>();
            candidates = new Candidates();
            scriptnames = new List<string>();
            usedbase = false;
            try
            {
                return ((IWCFClient)session).wcfGetSupportDataForProfileMgr(out profilesdir, out queuedir, out templatedir, out dbformdir, out dbformcmd, out postcapturedir,
                    out profiles, out templatedetections, out candidates, out scriptnames, out usedbase, out strerrmsg);
            }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return -1; }
        }

        public static int TrySQLExecuteQueryData(object session, string sql, ref DataSet dataset, ref string strerrmsg)
        {
            // The DataSet travels to the service and back because it is ref; the caller's variable
            // then holds the object from the reply.
            try { return ((IWCFClient)session).wcfSQLExecuteQueryData(sql, ref dataset, out strerrmsg); }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return -1; }
        }

        public static bool TrySaveProfile(object session, Profile profile, TemplateDetectTypes templatedetection, bool discardsdirty, ref string strerrmsg)
        {
            // discardsdirty is forwarded unchanged; its effect is decided by the service.
            try { return ((IWCFClient)session).wcfSaveProfile(profile, templatedetection, discardsdirty, out strerrmsg); }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return false; }
        }

        public static bool TryDeleteProfile(object session, Profile profile, ref string strerrmsg)
        {
            try { return ((IWCFClient)session).wcfDeleteProfile(profile, out strerrmsg); }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return false; }
        }

        public static int TryUpdateProfile(object session, Profile profile, ref string strerrmsg)
        {
            try { return ((IWCFClient)session).wcfUpdateProfile(profile, out strerrmsg); }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return -1; }
        }

        public static int TryUpdateDocumentAddTableTags(object session, Profile profile, string docid, ref string strerrmsg)
        {
            try { return ((IWCFClient)session).wcfUpdateDocumentAddTableTags(profile, docid, out strerrmsg); }
            catch (Exception ex) { Failed(session, ex, ref strerrmsg); return -1; }
        }
    }
}
