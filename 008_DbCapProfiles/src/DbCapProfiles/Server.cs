/*
 * Holds a server's host, port and description as plain strings, each returned exactly as last
 * assigned.
 */
using System.Windows.Forms;

namespace DbCapProfiles
{
    public class Server
	{
		/// <summary>
		/// Empty defaults make a new instance return empty strings rather than null until set.
		/// </summary>
		private string m_host		= "";
		private string m_port		= "";
		private string m_description = "";

		public Server()
		{
		}

		public string Host {
			get { return m_host; }
			set { m_host = value; }
		}
		public string Port {
			get { return m_port; }
			set { m_port = value; }
		}
		public string Description {
			get { return m_description; }
			set { m_description = value; }
		}
	}
}
