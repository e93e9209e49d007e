// Stands in for the DbCapture service: the IWCFClient contract over net.tcp on 127.0.0.1, state in memory and a data folder.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Runtime.Serialization;
using System.ServiceModel;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml;
using DbCapCommon;

namespace DbCapServer
{
    /// <summary>
    /// Everything the service holds. Profiles[i] goes with TemplateDetections[i]; NewProfiles and
    /// NewTemplateDetections are the templates a new profile starts from. Tables holds Queue
    /// (doc_id, profile) and Tags (doc_id, tag): the table tags each queued document has.
    /// </summary>
    [DataContract(Namespace = "")]
    public class CaptureData
    {
        [DataMember] public List<AccessLevel> AccessLevels = new List<AccessLevel>();
        [DataMember] public List<Profile> Profiles = new List<Profile>();
        [DataMember] public List<TemplateDetectTypes> TemplateDetections = new List<TemplateDetectTypes>();
        [DataMember] public List<Profile> NewProfiles = new List<Profile>();
        [DataMember] public List<TemplateDetectTypes> NewTemplateDetections = new List<TemplateDetectTypes>();
        [DataMember] public Candidates Candidates = new Candidates();
        [DataMember] public List<string> ScriptNames = new List<string>();
        [DataMember] public string ProfilesDir, QueueDir, TemplateDir, DbFormDir, DbFormCmd, PostCaptureDir;
        [DataMember] public DataSet Tables;

        static DataContractSerializer Serializer() { return new DataContractSerializer(typeof(CaptureData)); }

        public static CaptureData Load(string filename)
        {
            using (XmlReader xr = XmlReader.Create(filename))
                return (CaptureData)Serializer().ReadObject(xr);
        }

        public void Save(string filename)
        {
            using (XmlWriter xw = XmlWriter.Create(filename, new XmlWriterSettings { Indent = true }))
                Serializer().WriteObject(xw, this);
        }
    }

    [ServiceBehavior(InstanceContextMode = InstanceContextMode.PerSession, IncludeExceptionDetailInFaults = true)]
    public class CaptureService : IWCFClient
    {
        public const int Version = 107;
        internal static CaptureData Data;
        internal static string DataFile;
        static readonly object m_lock = new object();

        string m_username = "";
        string m_sid = "";

        static void Persist()
        {
            Data.Save(DataFile);
        }

        static int FindProfile(string name)
        {
            return Data.Profiles.FindIndex(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));
        }

        static DataRow[] QueuedDocuments(string profilename)
        {
            DataTable queue = Data.Tables.Tables["Queue"];
            return Array.FindAll(queue.Select(), r => string.Equals((string)r["profile"], profilename, StringComparison.OrdinalIgnoreCase));
        }

        public int wcfGetVersion()
        {
            Globals.LogServerEvent("Session opened", true, 1);
            return Version;
        }

        public void wcfCloseSession()
        {
            Globals.LogServerEvent("Session closed for " + m_username, true, 1);
            m_username = "";
            m_sid = "";
        }

        public bool wcfSetEnvironment(string username, out string strerrmsg)
        {
            strerrmsg = "";
            if (string.IsNullOrEmpty(username))
            {
                strerrmsg = "No user name given";
                return false;
            }
            m_username = username;
            Globals.LogServerEvent("Environment set for " + username, true, 1);
            return true;
        }

        /// <summary>
        /// This service holds no licence: it refuses whatever it is sent.
        /// </summary>
        public int wcfLicenceValidation3(ref string licensenumber, ref string companyname, ref bool linelevellicensed, ref bool ocrlicensed, ref bool pdfsupport, out string strerrmsg)
        {
            licensenumber = "";
            companyname = "";
            linelevellicensed = ocrlicensed = pdfsupport = false;
            strerrmsg = "not licensed";
            Globals.LogServerEvent("Licence validation refused", false, 1);
            return 0;
        }

        bool SetToken(string sid, string dbliservername, string dbliserverport, out string strerrmsg)
        {
            strerrmsg = "";
            if (string.IsNullOrEmpty(sid))
            {
                strerrmsg = "No logon token given";
                return false;
            }
            m_sid = sid;
            Globals.LogServerEvent("Logon token " + sid + " from DbLogin " + dbliservername + ":" + dbliserverport, true, 1);
            return true;
        }

        public bool wcfSetLogonToken(string token, string dbliservername, string dbliserverport, string sid, int nparam1, int nparam2, ref int retval, out string strerrmsg)
        {
            return SetToken(sid, dbliservername, dbliserverport, out strerrmsg);
        }

        public bool wcfSetLogonTokenEx(string token, string dbliservername, string dbliserverport, string sid, int nparam1, int nparam2, ref AccessLevel accesslevel, out string strerrmsg)
        {
            return SetToken(sid, dbliservername, dbliserverport, out strerrmsg);
        }

        public bool wcfSetLogonTokenSystemMaintenance(string token, string dbliservername, string dbliserverport, string sid, int nparam1, int nparam2, ref AccessLevel accesslevel, out string strerrmsg)
        {
            return SetToken(sid, dbliservername, dbliserverport, out strerrmsg);
        }

        public bool wcfGetAccessLevels(out List<AccessLevel> accesslevels, out string strerrmsg)
        {
            strerrmsg = "";
            lock (m_lock)
                accesslevels = Data.AccessLevels.ConvertAll(a => a.Copy());
            return true;
        }

        public bool wcfSaveAccessLevels(List<AccessLevel> accesslevels, out string strerrmsg)
        {
            strerrmsg = "";
            if (accesslevels == null)
            {
                strerrmsg = "No access levels given";
                return false;
            }
            lock (m_lock)
            {
                Data.AccessLevels = accesslevels;
                Persist();
            }
            Globals.LogServerEvent(accesslevels.Count + " access levels saved by " + m_username, true, 1);
            return true;
        }

        public int wcfGetProfiles(out List<Profile> profiles, out List<TemplateDetectTypes> templatedetections, out string strerrmsg)
        {
            strerrmsg = "";
            lock (m_lock)
            {
                profiles = new List<Profile>(Data.Profiles);
                templatedetections = new List<TemplateDetectTypes>(Data.TemplateDetections);
            }
            return profiles.Count;
        }

        public int wcfGetSupportDataForProfileMgr(out string profilesdir, out string queuedir, out string templatedir, out string dbformdir, out string dbformcmd, out string postcapturedir,
            out List<Profile> profiles, out List<TemplateDetectTypes> templatedetections, out Candidates candidates, out List<string> scriptnames, out bool usedbase, out string strerrmsg)
        {
            strerrmsg = "";
            lock (m_lock)
            {
                profilesdir = Data.ProfilesDir;
                queuedir = Data.QueueDir;
                templatedir = Data.TemplateDir;
                dbformdir = Data.DbFormDir;
                dbformcmd = Data.DbFormCmd;
                postcapturedir = Data.PostCaptureDir;
                profiles = new List<Profile>(Data.NewProfiles);
                templatedetections = new List<TemplateDetectTypes>(Data.NewTemplateDetections);
                candidates = Data.Candidates;
                scriptnames = new List<string>(Data.ScriptNames);
            }
            usedbase = true;
            return profiles.Count;
        }

        static readonly Regex m_select = new Regex(@"^\s*SELECT\s+(?<cols>.+?)\s+FROM\s+(?<table>\w+)(\s+WHERE\s+(?<where>.+?))?\s*;?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        /// <summary>
        /// Runs "SELECT cols FROM table [WHERE condition]" on the service's tables; the result is
        /// the first table of dataset, the return value its row count.
        /// </summary>
        public int wcfSQLExecuteQueryData(string sql, ref DataSet dataset, out string strerrmsg)
        {
            strerrmsg = "";
            Match m = m_select.Match(sql ?? "");
            if (!m.Success)
            {
                strerrmsg = "Only SELECT statements are supported: " + sql;
                return -1;
            }
            try
            {
                lock (m_lock)
                {
                    DataTable table = Data.Tables.Tables[m.Groups["table"].Value];
                    if (table == null)
                    {
                        strerrmsg = "Invalid object name '" + m.Groups["table"].Value + "'";
                        return -1;
                    }
                    string cols = m.Groups["cols"].Value.Trim();
                    DataView view = new DataView(table, m.Groups["where"].Value, "", DataViewRowState.CurrentRows);
                    DataTable result = cols == "*" ? view.ToTable(table.TableName) : view.ToTable(table.TableName, false, Array.ConvertAll(cols.Split(','), c => c.Trim()));
                    dataset = new DataSet();
                    dataset.Tables.Add(result);
                    return result.Rows.Count;
                }
            }
            catch (Exception ex)
            {
                strerrmsg = ex.Message;
                return -1;
            }
        }

        /// <summary>
        /// Adds the profile or replaces the one of that name. The stored template detection is
        /// replaced for a new profile, or when its discard identifiers were changed.
        /// </summary>
        public bool wcfSaveProfile(Profile profile, TemplateDetectTypes templatedetection, bool discardsdirty, out string strerrmsg)
        {
            strerrmsg = "";
            if (profile == null || !Globals.SQLTablePrefixSequenceIsValid(profile.Name))
            {
                strerrmsg = "Invalid profile name";
                return false;
            }
            lock (m_lock)
            {
                int n = FindProfile(profile.Name);
                if (n < 0)
                {
                    Data.Profiles.Add(profile);
                    Data.TemplateDetections.Add(templatedetection ?? new TemplateDetectTypes());
                }
                else
                {
                    Data.Profiles[n] = profile;
                    if (discardsdirty && templatedetection != null)
                        Data.TemplateDetections[n] = templatedetection;
                }
                Persist();
            }
            Globals.LogServerEvent("Profile " + profile.Name + " saved by " + m_username, true, 1);
            return true;
        }

        public bool wcfDeleteProfile(Profile profile, out string strerrmsg)
        {
            strerrmsg = "";
            lock (m_lock)
            {
                int n = profile == null ? -1 : FindProfile(profile.Name);
                if (n < 0)
                    return true; // nothing to remove, as for a profile deleted before it was ever saved
                if (QueuedDocuments(profile.Name).Length > 0)
                {
                    strerrmsg = "Documents owned by " + profile.Name + " are on the queue";
                    return false;
                }
                Data.Profiles.RemoveAt(n);
                Data.TemplateDetections.RemoveAt(n);
                Persist();
            }
            Globals.LogServerEvent("Profile " + profile.Name + " deleted by " + m_username, true, 1);
            return true;
        }

        /// <summary>
        /// Takes the profile's fields and line columns into the stored profile; returns the
        /// number of its queued documents.
        /// </summary>
        public int wcfUpdateProfile(Profile profile, out string strerrmsg)
        {
            strerrmsg = "";
            lock (m_lock)
            {
                int n = profile == null ? -1 : FindProfile(profile.Name);
                if (n < 0)
                {
                    strerrmsg = "Profile does not exist";
                    return -1;
                }
                Data.Profiles[n].Fields = profile.Fields;
                Data.Profiles[n].LineHeaders = profile.LineHeaders;
                Persist();
                return QueuedDocuments(profile.Name).Length;
            }
        }

        /// <summary>
        /// Gives a queued document of the profile a table tag for each field it lacks; returns
        /// how many were added.
        /// </summary>
        public int wcfUpdateDocumentAddTableTags(Profile profile, string docid, out string strerrmsg)
        {
            strerrmsg = "";
            int ndocid;
            lock (m_lock)
            {
                if (profile == null || !int.TryParse(docid, out ndocid) || !Array.Exists(QueuedDocuments(profile.Name), r => (int)r["doc_id"] == ndocid))
                {
                    strerrmsg = "Document " + docid + " is not queued for this profile";
                    return -1;
                }
                DataTable tags = Data.Tables.Tables["Tags"];
                int nadded = 0;
                foreach (Field field in profile.Fields)
                {
                    if (Array.Exists(tags.Select(), r => (int)r["doc_id"] == ndocid && string.Equals((string)r["tag"], field.Name, StringComparison.OrdinalIgnoreCase)))
                        continue;
                    tags.Rows.Add(ndocid, field.Name);
                    nadded++;
                }
                Persist();
                return nadded;
            }
        }

        public int wcfGetTemplateExtractType()
        {
            throw new FaultException("No template is open in this session");
        }
    }

    static class Program
    {
        static void Main(string[] args)
        {
            string exedir = AppDomain.CurrentDomain.BaseDirectory;
            int port = args.Length > 0 ? int.Parse(args[0]) : 31450;
            string datafolder = args.Length > 1 ? args[1] : Path.Combine(exedir, "data");
            string seedfile = args.Length > 2 ? args[2] : Path.Combine(exedir, "seed.xml");

            Directory.CreateDirectory(datafolder);
            CaptureService.DataFile = Path.Combine(datafolder, "capture.xml");
            CaptureService.Data = CaptureData.Load(File.Exists(CaptureService.DataFile) ? CaptureService.DataFile : seedfile);

            ServiceHost host = new ServiceHost(typeof(CaptureService));
            host.AddServiceEndpoint(typeof(IWCFClient), wcfClientService.TcpBinding(), "net.tcp://127.0.0.1:" + port + "/DbCapture");
            host.Open();
            Globals.LogServerEvent("DbCapture stand-in listening on 127.0.0.1:" + port + ", data in " + datafolder, true, 1);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
