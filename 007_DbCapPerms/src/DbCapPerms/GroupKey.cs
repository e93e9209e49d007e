/*
 * Holds a group name and a list of property names as settable properties; both start empty rather
 * than null, but the setters accept any value, including null.
 */
using System.Collections.Generic;

namespace DbCapPerms
{
    public class GroupKey
    {
        private string m_groupname = "";
        private List<string> m_propertynames = new List<string>();

        public  List<string> PropertyNames
        {
            get { return m_propertynames; }
            set { m_propertynames = value; }
        }

        public string GroupName
        {
            get { return m_groupname; }
            set { m_groupname = value; }
        }
        
    }
}
