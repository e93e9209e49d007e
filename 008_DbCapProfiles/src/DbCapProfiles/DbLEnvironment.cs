using System.Collections.Generic;

namespace DbCapProfiles
{
    /// <summary>
    /// A DbLogin environment and the DbCapture servers listed for it. Servers stays null until
    /// assigned.
    /// </summary>
    public class DbLEnvironment
    {
        private string m_name = "";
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
}
