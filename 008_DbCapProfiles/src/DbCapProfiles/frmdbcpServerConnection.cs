/*
 * Dialog that lets the user pick a server from an environment's list, or type one, and hands the
 * result back through ServerName, ServerPort, EnvironmentName and OKClicked. The caller sets the
 * current values and calls DisplayConnectionData. That method fetches the environment names from
 * the login interface, selects the matching environment (or the first), and fills the description
 * combo from that environment's servers. Each environment's server list is fetched as XML and
 * parsed on first use, then cached on the environment. Choosing an environment or description
 * rewrites the name and port boxes, and OK validates them before copying them back into the
 * fields.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;

namespace DbCapProfiles
{
    public partial class frmdbcpServerConnection : System.Windows.Forms.Form
    {
        private string m_servername = "";
        private string m_serverport = "";
        /// <summary>
        /// Matched case-insensitively by FindEnvironment. It is replaced by the combo text when OK
        /// is accepted.
        /// </summary>
        private string m_environmentname = "Live";
        private bool m_okclicked;
        /// <summary>
        /// Environments in the order returned by GetEnvironmentDetails. Combo indexes in
        /// ucbEnvironment are indexes into this list. Each entry's Servers is filled by
        /// PopulateServerList while it is null.
        /// </summary>
        private System.Collections.Generic.List<DbLEnvironment> m_environments;

        public frmdbcpServerConnection()
        {
            InitializeComponent();

            COA.Globalization.UIFactory.Instance.AddForm(this);
        }

        public string EnvironmentName
        {
            get { return m_environmentname; }
            set { m_environmentname = value; }
        }

        public string ServerName
        {
            get { return m_servername; }
            set { m_servername = value; }
        }

        public string ServerPort
        {
            get { return m_serverport; }
            set { m_serverport = value; }
        }

        public bool OKClicked
        {
            get { return m_okclicked; }
            set { m_okclicked = value; }
        }

        public void TrySetFocus(System.Windows.Forms.Control ctl)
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
        /// The caller must set EnvironmentName, ServerName and ServerPort first, since those decide
        /// what gets preselected. With no environments, both combos are disabled and the text boxes
        /// show the caller's name and port.
        /// </summary>
        public void DisplayConnectionData()
        {
            int pos = 0;
            int serverpos = -1;
            System.Collections.Generic.List<DbLEnvironment> envs = new System.Collections.Generic.List<DbLEnvironment>();

            // Check the environments //
            envs = GetEnvironmentDetails();
            if (envs == null)
            {
                m_environments = new List<DbLEnvironment>();
            }
            else
            {
                m_environments = envs;
            }
            if (m_environments.Count == 0)
            {
                ucbEnvironment.Enabled = false;
                ucbDescription.Enabled = false;
                PopulateServerDetails(null, -1);
                return;
            }
            ucbEnvironment.Enabled = true;
            // An unknown name falls back to index 0. For example, with environments DEV and Live,
            // an EnvironmentName of "live" gives pos 1.
            pos = FindEnvironment(m_environmentname);
            if (pos < 0)
            {
                PopulateEnvironmentList(0);
                pos = 0;
            }
            else
            {
                PopulateEnvironmentList(Convert.ToInt32(pos));
            }

            // Servers is loaded lazily by PopulateServerList. While it is still null this
            // returns -1.
            serverpos = FindFirstApplicableServer(pos, m_servername, m_serverport);
            // With no match the first server is selected. If the environment has servers, that
            // server's host and port then replace the caller's values in the text boxes.
            if (serverpos == -1)
            {
                PopulateServerList(pos, 0);
                return;
            }
            else
            {
                PopulateServerList(pos, serverpos);
            }
        }

        /// <summary>
        /// The host is compared case-insensitively and the port as exact text, so a stored port
        /// "01433" does not match "1433". It returns -1 for an out-of-range environment index or a
        /// null server list.
        /// </summary>
        private int FindFirstApplicableServer(int envidx, string servername, string serverport)
        {
            DbLEnvironment tmpenv = null;

            if ((envidx < 0) || envidx >= m_environments.Count)
            {
                return -1;
            }

            tmpenv = m_environments[envidx];
            if (tmpenv.Servers == null)
            {
                return -1;
            }

            for (int i = 0; i < tmpenv.Servers.Count; ++i)
            {
                if ((tmpenv.Servers[i].Host.ToUpper() == servername.ToUpper()) &&
                    (tmpenv.Servers[i].Port == serverport))
                {
                    return i;
                }
            }

            return -1;
        }


        /// <summary>
        /// Upper-cases both sides and returns the first matching index, or -1.
        /// </summary>
        private int FindEnvironment(string name)
        {
            for (int i=0; i<m_environments.Count; i++)
            {
                if (m_environments[i].Name.ToUpper() == name.ToUpper())
                {
                    return i;
                }
            }
            return -1;
        }

        private void frmdbcpServerConnection_Shown(object sender, EventArgs e)
        {
            TrySetFocus(utxtServerName);
        }

        /// <summary>
        /// An invalid environment, list or index falls back to the stored fields. The boxes then
        /// show what the caller supplied, or what OK last saved.
        /// </summary>
        private void PopulateServerDetails(DbLEnvironment env, int serverindex)
        {
            if ((env == null) ||
                (env.Servers == null) ||
                (env.Servers.Count == 0) ||
                (serverindex < 0) ||
                (serverindex >= env.Servers.Count))
            {
                utxtServerName.Text = m_servername;
                utxtServerPort.Text = m_serverport;
                return;
            }
            else
            {
                utxtServerName.Text = env.Servers[serverindex].Host;
                utxtServerPort.Text = env.Servers[serverindex].Port;
            }
        }

        /// <summary>
        /// Servers is fetched only while it is null. GetEnvServerDetails always returns a list,
        /// even an empty one, so an empty or failed lookup is cached too and not retried.
        /// </summary>
        private void PopulateServerList(int envindex, int serverindex)
        {
            if (m_environments[envindex].Servers == null)
            {
                m_environments[envindex].Servers = GetEnvServerDetails(m_environments[envindex].Name);
            }

            ucbDescription.Items.Clear();
            if ((m_environments[envindex].Servers == null) || (m_environments[envindex].Servers.Count == 0))
            {
                ucbDescription.Enabled = false;
            }
            else
            {
                ucbDescription.Enabled = true;
                // Entries keep the order of Servers, so a description index is a server index.
                // Each entry is the description, or host:port when there is none; for example,
                // host db1, port 5000 and no description shows as "db1:5000".
                foreach (Server s in m_environments[envindex].Servers)
                {
                    if (!string.IsNullOrEmpty(s.Description))
                    {
                        ucbDescription.Items.Add(s.Description);
                    }
                    else
                    {
                        ucbDescription.Items.Add(s.Host + ":" + s.Port);
                    }
                }
            }

            if (ucbDescription.Items.Count > 0)
            {
                ucbDescription.SelectedIndex = serverindex;
                PopulateServerDetails(m_environments[envindex], serverindex);
            }
            else
            {
                PopulateServerDetails(null, -1);
            }
        }

        /// <summary>
        /// Rebuilds the combo in m_environments order so combo and list indexes agree. An
        /// out-of-range envidx selects the first entry.
        /// </summary>
        private void PopulateEnvironmentList(int envidx)
        {
            ucbEnvironment.Items.Clear();
            foreach (DbLEnvironment env in m_environments)
            {
                ucbEnvironment.Items.Add(env.Name);
            }

            if ((envidx >= 0) && (envidx < ucbEnvironment.Items.Count))
            {
                ucbEnvironment.SelectedIndex = envidx;
            }
            else
            {
                ucbEnvironment.SelectedIndex = 0;
            }
        }

        #region "LOGIN"
        /// <summary>
        /// Asks the login interface for newline-separated environment names, written into a
        /// 50000-character buffer whose capacity is passed by reference. On a non-OK return code, a
        /// warning shows the code and the list stays empty. An empty list is replaced by a single
        /// "Live" environment, so the result always has at least one entry.
        /// </summary>
        private System.Collections.Generic.List<DbLEnvironment> GetEnvironmentDetails()
        {
            System.Text.StringBuilder strenvlist = new System.Text.StringBuilder(50000);
            int capacity = 0;
            int rc = 0;
            System.Collections.Generic.List<DbLEnvironment> envs = new System.Collections.Generic.List<DbLEnvironment>();
            DbLEnvironment tmpenv;
            DbLEnvironment liveenv;

            capacity = strenvlist.Capacity;
            rc = V1Common.DbLoginIf.DbCSGetEnvNameList(strenvlist, ref capacity);
            if (rc != V1Common.Returns.enumOk)
            {
                System.Windows.Forms.MessageBox.Show(string.Format("Error getting environment list, error {0}", rc), 
                                                COA.Globalization.MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), 
                                                MessageBoxButtons.OK, 
                                                MessageBoxIcon.Warning);
            }
            else
            {
                // For example, "DEV\nLive" yields two environments, DEV and Live, each with
                // Servers not yet loaded.
                string[] envlist = (strenvlist.ToString().Split('\n'));

                foreach (string s in envlist)
                {
                    tmpenv = new DbLEnvironment();
                    tmpenv.Name = s;
                    envs.Add(tmpenv);
                }
            }

            if (envs.Count == 0)
            {
                liveenv = new DbLEnvironment();
                liveenv.Name = "Live";
                envs.Add(liveenv);
            }

            return envs;
        }

        /// <summary>
        /// Fetches one environment's DbCapture server list as XML. It keeps only SERVER elements
        /// under SERVERLIST that have both a non-empty HOST and PORT; DESCRIPTION is optional, and
        /// PORT is read only when HOST exists. Any parse or query error empties the list, so a bad
        /// document yields no servers rather than a partial list.
        /// </summary>
        private System.Collections.Generic.List<Server> GetEnvServerDetails(string strenv)
        {
            XmlDocument doc = new XmlDocument();
            XmlNodeList xmlnlist = null;
            System.Collections.Generic.List<Server> servers = new System.Collections.Generic.List<Server>();
            string tmpserverlist;
            Server tmpserver = null;

            // With no resolver, LoadXml does not fetch external DTDs or entities referenced by the
            // returned text.
            doc.XmlResolver = null;
            servers.Clear();
            tmpserverlist = V1Common.DbLoginIf.GetAppServerListXML(strenv, "DbCapture");
            if (string.IsNullOrEmpty(tmpserverlist))
            {
                // An empty reply becomes an empty root element, so parsing succeeds and yields an
                // empty list.
                tmpserverlist = "<SERVERLIST/>";
            }
            try
            {
                doc.LoadXml(tmpserverlist);
                xmlnlist = doc.SelectNodes(@"/SERVERLIST/SERVER");
                if (xmlnlist.Count > 0)
                {
                    foreach (System.Xml.XmlNode node in xmlnlist)
                    {
                        tmpserver = new Server();
                        XmlNode node2 = node.SelectSingleNode("HOST");
                        if (node2 != null)
                        {
                            tmpserver.Host = node2.InnerText.Trim();
                            XmlNode node3 = node.SelectSingleNode("PORT");
                            if (node3 != null)
                            {
                                tmpserver.Port = node3.InnerText.Trim();
                            }
                        }
                        XmlNode node4 = node.SelectSingleNode("DESCRIPTION");
                        if (node4 != null)
                        {
                            tmpserver.Description = node4.InnerText.Trim();
                        }
                        // For example, <SERVER><HOST> db1 </HOST><PORT>5000</PORT></SERVER> is
                        // kept as host db1, port 5000 after trimming, while a SERVER without PORT
                        // is dropped.
                        if (!string.IsNullOrEmpty(tmpserver.Host) && !string.IsNullOrEmpty(tmpserver.Port))
                        {
                            servers.Add(tmpserver);
                        }
                    }
                }
            }
            catch
            {
                servers.Clear();
            }

            return servers;
        }
        #endregion

        #region "EVENTS"
        /// <summary>
        /// Validation stops at the first bad field, marks it with the error provider and focuses
        /// it. The name only has to be non-empty. The port must parse with int.TryParse, so "5000"
        /// passes, while "50a0" and an empty box fail. The box text, not the parsed number, is what
        /// gets stored.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            int svrport = 0;

            errorProvider1.Clear();
            if (string.IsNullOrEmpty(utxtServerName.Text))
            {
                errorProvider1.SetError(utxtServerName, "You must enter a valid server name");
                TrySetFocus(utxtServerName);
                return;
            }

            if (!int.TryParse(utxtServerPort.Text, out svrport))
            {
                errorProvider1.SetError(utxtServerPort, "You must enter a valid server port");
                TrySetFocus(utxtServerPort);
                return;
            }

            m_servername = utxtServerName.Text;
            m_serverport = utxtServerPort.Text;
            // Taking the combo text means the next DisplayConnectionData call reselects the
            // environment chosen here.
            m_environmentname = ucbEnvironment.Text;
            m_okclicked = true;
            // DialogResult rather than Hide(): under Mono only the former enables the owner again.
            this.DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Nothing is copied back, so OKClicked and the stored name, port and environment keep
        /// their earlier values and edits in the boxes are dropped.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Hide();
        }

        /// <summary>
        /// PopulateServerList fills the text boxes itself. The description handler is
        /// detached so clearing and reselecting descriptions does not run it midway.
        /// </summary>
        private void ucbEnvironment_ValueChanged(object sender, EventArgs e)
        {
            ucbDescription.ValueChanged -= new EventHandler(this.ucbDescription_ValueChanged);
            PopulateServerList(ucbEnvironment.SelectedIndex, 0);
            ucbDescription.ValueChanged += new EventHandler(this.ucbDescription_ValueChanged);
        }

        /// <summary>
        /// Because description indexes match server indexes, the chosen entry maps straight to a
        /// server. A -1 index falls back to the stored name and port.
        /// </summary>
        private void ucbDescription_ValueChanged(object sender, EventArgs e)
        {
            PopulateServerDetails(m_environments[ucbEnvironment.SelectedIndex], ucbDescription.SelectedIndex);
        }
        #endregion
    }
}
