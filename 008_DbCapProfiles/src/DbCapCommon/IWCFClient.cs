/*
 * Declares the WCF contract that ClientIf and wcfClientService call through. Every method is an
 * OperationContract, so ref and out parameters are carried back in the reply message. Results are
 * either a bool or an int; ClientIf turns a thrown exception into false or -1. wcfClientService
 * calls wcfGetVersion as soon as it creates the channel, so it is the first call on every
 * connection.
 */
using System.Collections.Generic;
using System.Data;
using System.ServiceModel;

namespace DbCapCommon
{
    /// <summary>
    /// The DbCapture service contract: one session per connection, opened by wcfGetVersion and
    /// ended by wcfCloseSession. Errors come back in strerrmsg.
    /// </summary>
    [ServiceContract]
    public interface IWCFClient
    {
        /// <summary>
        /// The returned number is what wcfClientService.Connect passes back to its caller as
        /// version.
        /// </summary>
        [OperationContract]
        int wcfGetVersion();

        [OperationContract]
        void wcfCloseSession();

        [OperationContract]
        bool wcfSetEnvironment(string username, out string strerrmsg);

        [OperationContract]
        int wcfLicenceValidation3(ref string licensenumber, ref string companyname, ref bool linelevellicensed, ref bool ocrlicensed, ref bool pdfsupport, out string strerrmsg);

        [OperationContract]
        bool wcfSetLogonToken(string token, string dbliservername, string dbliserverport, string sid, int nparam1, int nparam2, ref int retval, out string strerrmsg);

        [OperationContract]
        bool wcfSetLogonTokenEx(string token, string dbliservername, string dbliserverport, string sid, int nparam1, int nparam2, ref AccessLevel accesslevel, out string strerrmsg);

        [OperationContract]
        bool wcfSetLogonTokenSystemMaintenance(string token, string dbliservername, string dbliserverport, string sid, int nparam1, int nparam2, ref AccessLevel accesslevel, out string strerrmsg);

        [OperationContract]
        bool wcfGetAccessLevels(out List<AccessLevel> accesslevels, out string strerrmsg);

        [OperationContract]
        bool wcfSaveAccessLevels(List<AccessLevel> accesslevels, out string strerrmsg);

        [OperationContract]
        int wcfGetProfiles(out List<Profile> profiles, out List<TemplateDetectTypes> templatedetections, out string strerrmsg);

        [OperationContract]
        int wcfGetSupportDataForProfileMgr(out string profilesdir, out string queuedir, out string templatedir, out string dbformdir, out string dbformcmd, out string postcapturedir,
            out List<Profile> profiles, out List<TemplateDetectTypes> templatedetections, out Candidates candidates, out List<string> scriptnames, out bool usedbase, out string strerrmsg);

        /// <summary>
        /// sql runs on the service side. The DataSet is sent with the request and replaced from the
        /// reply, because it is ref.
        /// </summary>
        [OperationContract]
        int wcfSQLExecuteQueryData(string sql, ref DataSet dataset, out string strerrmsg);

        [OperationContract]
        bool wcfSaveProfile(Profile profile, TemplateDetectTypes templatedetection, bool discardsdirty, out string strerrmsg);

        [OperationContract]
        bool wcfDeleteProfile(Profile profile, out string strerrmsg);

        [OperationContract]
        int wcfUpdateProfile(Profile profile, out string strerrmsg);

        [OperationContract]
        int wcfUpdateDocumentAddTableTags(Profile profile, string docid, out string strerrmsg);

        /// <summary>
        /// Takes no arguments and returns no error text, so a failure shows only as an exception
        /// from the channel.
        /// </summary>
        [OperationContract]
        int wcfGetTemplateExtractType();
    }
}
