/*
 * Lets the user pick a DbCapture server for an environment and returns the choice through its
 * properties. DisplayConnectionData fetches environment names through V1Common.DbLoginIf and
 * selects the one matching EnvironmentName, or the first. PopulateServerList loads that
 * environment's servers from an XML list on first use and fills the description combo and the host
 * and port boxes. Changing either combo refreshes the boxes. The values held in ServerName,
 * ServerPort and EnvironmentName when DisplayConnectionData runs decide what is preselected. OK
 * copies the boxes and the environment combo text back into those properties.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Text;
using System.Windows.Forms;
using Infragistics.Win.Misc;
using COA.Globalization;
using DbCapCommon;
using System.ServiceModel;
using System.Xml;

namespace DbCapPerms
{
  public partial class frmdbcaServerConnection : Form
  {
    private string m_servername = "";
    private string m_serverport ="";
    private string m_environmentname = "Live";
    private bool m_okclicked;
    /// <summary>
    /// Each entry's Servers stays null until PopulateServerList fetches it, so null means not yet
    /// fetched, while an empty list means fetched with no usable server.
    /// </summary>
    private List<DbLEnvironment> m_environments;

    #region "properties"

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
    #endregion

    public frmdbcaServerConnection()
    {
      InitializeComponent();
      UIFactory.Instance.AddForm(this);
    }
    
    /// <summary>
    /// Swallows any exception from setting ActiveControl, so a focus failure cannot stop validation
    /// or the Shown handler.
    /// </summary>
    public void TrySetFocus(Control ctl)
    {
      try
      {
        ActiveControl = ctl;
      }
      catch { }
    }
 
    public void DisplayConnectionData()
    {
      int envidx = 0;
      List<DbLEnvironment> envs = new List<DbLEnvironment>();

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

      // Matching ignores case, so a held name of "test" selects an entry "Test". An unknown name
      // falls back to index 0 without changing m_environmentname; OK later reads the combo text
      // instead.
      envidx = FindEnvironment(m_environmentname);
      if (envidx < 0)
      {
        envidx = 0;
        PopulateEnvironmentList(0);
      }
      else
      {
        PopulateEnvironmentList(envidx);
      }

      // Host is compared ignoring case but port exactly as text. For example, host "hosta" port
      // "1234" matches held "HOSTA"/"1234", but port "01234" does not.
      int serveridx = FindFirstApplicableServer(envidx, m_servername, m_serverport);
      if (serveridx == -1)
      {
        // With no match the first server is selected. If the list is empty, PopulateServerList
        // shows the held name and port instead.
        PopulateServerList(envidx, 0);
        return;
      }
      PopulateServerList(envidx, serveridx);

    }

    /// <summary>
    /// Returns -1 when the index is out of range or the environment's servers have not been fetched
    /// yet. Servers are only fetched in PopulateServerList, which selecting the environment
    /// above has already triggered.
    /// </summary>
    private int FindFirstApplicableServer(int envidx, string servername, string serverport)
    {
      DbLEnvironment env;

      if (envidx < 0 ||envidx >= m_environments.Count)
      {
        return -1;
      }
      env = m_environments[envidx];

      if (env.Servers == null)
      {
        return -1;
      }

      for (int i = 0; i < env.Servers.Count; i++)
      {
        if (env.Servers[i].Host.ToUpper() == servername.ToUpper() &&
            env.Servers[i].Port == serverport)
        {
          return i;
        }
      }

      return -1;
    }

    /// <summary>
    /// Returns the earliest case-insensitive match, so a duplicated name always resolves to its
    /// first position.
    /// </summary>
    private int FindEnvironment(string name)
    {
      for (int i = 0; i < m_environments.Count; i++)
      {
        if (m_environments[i].Name.ToUpper() == name.ToUpper())
        {
          return i;
        }
      }
      return -1;
    }

    private void frmdbcaServerConnection_Shown(object sender, EventArgs e)
    {
      TrySetFocus(utxtServerName);
    }

    /// <summary>
    /// Any missing environment, empty list or out-of-range index shows the held ServerName and
    /// ServerPort. For example, index 3 against two servers keeps what the caller set rather than
    /// clearing the boxes.
    /// </summary>
    private void PopulateServerDetails(DbLEnvironment env, int serverindex)
    {
      if (env == null || env.Servers == null || env.Servers.Count == 0 || serverindex < 0 || serverindex >= env.Servers.Count)
      {
        //display selected details
        utxtServerName.Text = m_servername;
        utxtServerPort.Text = m_serverport;
        return;
      }

      //display corresponding env server details
      utxtServerName.Text = env.Servers[serverindex].Host;
      utxtServerPort.Text = env.Servers[serverindex].Port;
    }

    /// <summary>
    /// Combo items are added in the same order as Servers, so a combo position is also a Servers
    /// index. Each item shows the server's description or, without one, host and port, for example
    /// "db1:5000".
    /// </summary>
    private void PopulateServerList(int envindex, int serverindex)
    {
      //get servers which are set up for this environment, if not already got
      if(m_environments[envindex].Servers == null)
      {
        m_environments[envindex].Servers = GetEnvServerDetails(m_environments[envindex].Name);
      }

      ucbDescription.Items.Clear();
      if (m_environments[envindex].Servers == null ||
        m_environments[envindex].Servers.Count == 0)
      {
        ucbDescription.Enabled = false;
      }
      else
      {
        ucbDescription.Enabled = true;
        foreach(Server server in m_environments[envindex].Servers)
        {
          if (!string.IsNullOrEmpty(server.Description))
          {
            ucbDescription.Items.Add(server.Description);
          }
          else
          {
            ucbDescription.Items.Add(server.Host +":"+server.Port);
          }
        }
      }

      if (ucbDescription.Items.Count > 0)
      {
        // serverindex is 0 or a position found by FindFirstApplicableServer, and both fall within
        // Items because Items has one entry per server.
        ucbDescription.SelectedIndex = serverindex;
        PopulateServerDetails(m_environments[envindex], serverindex);
      }
      else
      {
        PopulateServerDetails(null, -1);
      }
    }

    /// <summary>
    /// Combo positions follow m_environments order. An out-of-range envidx selects the first entry.
    /// </summary>
    private void PopulateEnvironmentList(int envidx)
    {
      ucbEnvironment.Items.Clear();
      foreach (DbLEnvironment env in m_environments)
      {
        ucbEnvironment.Items.Add(env.Name);
      }
      if (envidx >= 0 && envidx < ucbEnvironment.Items.Count )
      {
        ucbEnvironment.SelectedIndex = envidx;
      }
      else
      {
       ucbEnvironment.SelectedIndex = 0;
      }

    }

    private List<DbLEnvironment> GetEnvironmentDetails()
    {
      const int maxbuf = 50000;
      int buflen = 0;
      int rtn = 0;
      List<DbLEnvironment> listenvs = new List<DbLEnvironment>();

      // The buffer's capacity is passed by reference as its length. The returned text is split on
      // newlines, and each piece becomes one environment.
      StringBuilder buf = new StringBuilder(maxbuf);
      buflen = buf.Capacity;
      rtn = V1Common.DbLoginIf.DbCSGetEnvNameList(buf, ref buflen);
      if (rtn != V1Common.Returns.enumOk)
      {
        MessageBox.Show(string.Format("Error getting environment list, error {0}", rtn), MessageFactory.GetString("DbCapProfiles_MessageBox_Title", "Profiles"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
      }
      else
      {
        string[] names = buf.ToString().Split('\n');
        foreach (string name in names)
        {
          DbLEnvironment newenv = new DbLEnvironment();
          newenv.Name = name;
          listenvs.Add(newenv);
        }
      }

      // Adds a single "Live" environment when the call failed or returned nothing, so callers
      // always get at least one entry.
      if (listenvs.Count == 0)
      {
        DbLEnvironment newenv = new DbLEnvironment();
        newenv.Name = "Live";
        listenvs.Add(newenv);
      }
      return listenvs;
    }

    private List<Server> GetEnvServerDetails(string strenv)
    {
      XmlDocument xmldoc = new XmlDocument();
      XmlNodeList serverlist=null;
      List<Server> servers = new List<Server>();

      servers.Clear();

      //get application and services
      string xmlstring = V1Common.DbLoginIf.GetAppServerListXML(strenv, "DbCapture");

      // An empty response is treated as an empty SERVERLIST, so parsing gives zero servers instead
      // of throwing.
      if (string.IsNullOrEmpty(xmlstring))
      {
        xmlstring = "<SERVERLIST/>";
      }

      try
      {
        xmldoc.LoadXml(xmlstring);
        serverlist = xmldoc.SelectNodes("/SERVERLIST/SERVER");
        if (serverlist.Count > 0)
        {
          foreach (XmlNode node in serverlist)
          {
            Server server = new Server();
            //host
            XmlNode host = node.SelectSingleNode("HOST");
            // PORT is read only when HOST exists, so a SERVER with a port but no host is dropped
            // by the check below.
            if (host != null)
            {
              server.Host = host.InnerText.Trim();
              XmlNode port = node.SelectSingleNode("PORT");
              if (port != null)
              {
                server.Port = port.InnerText.Trim();
              }
            }

            //description
            XmlNode desc = node.SelectSingleNode("DESCRIPTION");
            if (desc != null)
            {
              server.Description = desc.InnerText.Trim();
            }

            // Both values are trimmed first, so a host or port of only spaces also excludes the
            // server.
            if (!string.IsNullOrEmpty(server.Host) &&
                !string.IsNullOrEmpty(server.Port))
            { 
              servers.Add(server);
            }
          }
        }
      }
      catch
      {
        // Any XML failure discards servers parsed so far, and the environment gets an empty list.
        servers.Clear();
      }

      return servers;
    }


    #region "Event Handlers"

    /// <summary>
    /// Checks the name first and then the port. Only the first failing field gets an error and
    /// focus, and the earlier error is cleared on each click.
    /// </summary>
    private void btnOK_Click(object sender, EventArgs e)
    {
      errorProvider1.Clear();

      if (string.IsNullOrEmpty(utxtServerName.Text))
      {
        errorProvider1.SetError(this.utxtServerName, MessageFactory.GetString("DbCapPerms_Server_InvalidName", "You must enter a valid server name"));
        TrySetFocus(utxtServerName);
        return;
      }

      int port;
      // The parsed number is discarded; the text is stored exactly as typed.
      if (!int.TryParse(utxtServerPort.Text, out port))
      {
        errorProvider1.SetError(this.utxtServerPort, MessageFactory.GetString("DbCapPerms_Server_InvalidPort", "You must enter a valid server port"));
        TrySetFocus(utxtServerPort);
        return;
      }


      m_servername = utxtServerName.Text;
      m_serverport = utxtServerPort.Text;
      // Read from the combo text rather than m_environments, because the DropDown style lets the
      // text differ from every list entry.
      m_environmentname = ucbEnvironment.Text;
      m_okclicked = true;
      // Hides instead of closing so the caller can read the properties afterwards. Cancel leaves
      // OKClicked and the held values untouched.
      // DialogResult rather than Hide(): under Mono only the former enables the owner again.
      DialogResult = DialogResult.OK;
    }

    private void btnCancel_Click(object sender, EventArgs e)
    {
      // The designer also gives this button DialogResult.Cancel and makes it the form's
      // CancelButton.
      Hide();
    }

    private void ucbEnvironment_ValueChanged(object sender, EventArgs e)
    {
      // Detached while the list is rebuilt, so clearing and reselecting items does not run
      // PopulateServerDetails part way through. PopulateServerList fills the boxes itself.
      ucbDescription.ValueChanged-=ucbDescription_ValueChanged;

      PopulateServerList(ucbEnvironment.SelectedIndex,0);

      ucbDescription.ValueChanged+=ucbDescription_ValueChanged;

    }

    private void ucbDescription_ValueChanged(object sender, EventArgs e)
    {
       // Indexes m_environments by the environment combo's position, which
       // PopulateEnvironmentList keeps in step with the list.
       PopulateServerDetails(m_environments[ucbEnvironment.SelectedIndex], ucbDescription.SelectedIndex);
    }

    #endregion

  }
}
