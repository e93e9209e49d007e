/*
 * Plain data holders for a named environment and its servers. An environment owns a list of
 * servers, and each server carries a host, a port and a description, all kept as strings. Nothing
 * here connects to anything or checks its values.
 */
using System.Collections.Generic;
using System.Data.SqlClient;
using COA;
using V1Registry;
using System.Security.Cryptography.X509Certificates;

using System.ServiceModel;
using System.Net.Security;
using System.Windows.Forms;



using System.Xml.Xsl;
using System.Xml.XPath;

using COA.Globalization;


namespace DbCapPerms
{
    public class DbLEnvironment
    {

        private string m_name = "";
		/// <summary>
		/// Has no initializer, so it is null until a list is assigned through Servers; callers must
		/// set it before adding servers.
		/// </summary>
		private List<Server> m_servers;
        public string Name
        {
            get { return m_name; }
            set { m_name = value; }
        }
        public List<Server> Servers
        {
            get { return m_servers; }
            set { m_servers = value; }
        }
    }
    public class Server
    {
        private string m_host ="";
        private string m_port="";
        private string m_description="";

        public string Host
        {
            get { return m_host; }
            set { m_host = value; }
        }
        public string Port
        {
            get { return m_port; }
            set { m_port = value; }
        }

        public string Description
        {
            get { return m_description; }
            set { m_description = value; }
        }
    }
}
