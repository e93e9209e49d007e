/*
 * Describes one configurable field: its name and display name, data type and location, hidden
 * setting, default value, caption search text, validation level, and a pattern with its mode and
 * override setting. GetData flattens part of this into a positional string array whose length
 * depends on the client version. Copy produces a separate duplicate.
 */
using System.Runtime.Serialization;

namespace DbCapCommon
{
    /// <summary>
    /// Patternmode and Catagory have no DataMember attribute, so DataContract serialization does
    /// not send them and they arrive as 0. For newer clients, GetData sends Patternmode separately.
    /// </summary>
    [DataContract]
    public class Field
    {
        string m_name = "";
        string m_displayname = "";
        int m_datatype = 0;
        int m_datalocation = 0;
        string m_candidate = "";
        int m_internalvalidatelevel = -100;
        string m_defaultvalue = "";
        string m_captionsearch = "";
        int m_catagory = 0;
        int m_hidden = 0;
        string m_pattern = "";
        int m_patternmode = 0;
        int m_patternallowoverride = 0;


        [DataMember(IsRequired = false)]
        public int PatternAllowOverride
        {
            get { return m_patternallowoverride; }
            set { m_patternallowoverride = value; }
        }
 
        public int Patternmode
        {
            get { return m_patternmode; }
            set { m_patternmode = value; }
        }

        [DataMember(IsRequired = false)]
        public string Pattern
        {
            get { return m_pattern; }
            set { m_pattern = value; }
        }

        [DataMember(IsRequired = false)]
        public int Hidden
        {
            get { return m_hidden; }
            set { m_hidden = value; }
        }

        [DataMember(IsRequired = false)]
        public string Name
        {
            get { return m_name; }
            set { m_name = value; }
        }
        [DataMember(IsRequired = false)]
        public string DisplayName
        {
            get { return m_displayname; }
            set { m_displayname = value; }
        }
        [DataMember(IsRequired = false)]
        public int DataType
        {
            get { return m_datatype; }
            set { m_datatype = value; }
        }

        [DataMember(IsRequired = false)]
        public int DataLocation
        {
            get { return m_datalocation; }
            set { m_datalocation = value; }
        }

        [DataMember(IsRequired = false)]
        public string Candidate
        {
            get { return m_candidate; }
            set { m_candidate = value; }
        }

        [DataMember(IsRequired = false)]
        public int InternalValidateLevel
        {
            get { return m_internalvalidatelevel; }
            set { m_internalvalidatelevel = value; }
        }


        [DataMember(IsRequired = false)]
        public string DefaultValue
        {
            get { return m_defaultvalue; }
            set { m_defaultvalue = value; }
        }
        [DataMember(IsRequired = false)]
        public string CaptionSearch
        {
            get { return m_captionsearch; }
            set { m_captionsearch = value; }
        }

        public int Catagory
        {
            get { return m_catagory; }
            set { m_catagory = value; }
        
        }

        /// <summary>
        /// Builds the positional array for one client. Below version 101 it holds 5 entries: name,
        /// display name, data location, data type and hidden. From 101 up, pattern, pattern mode
        /// and pattern override follow. Example: clientversion 100 yields 5 strings, 101 yields 8.
        /// Data location comes before data type here, the reverse of the property order, so the
        /// receiver must read the entries by this index order.
        /// </summary>
        public string[] GetData(int clientversion) 
        {
            int ncount = 0;
            string[] strdata = null;

            if (clientversion >= 101) 
            {
                 strdata = new string[8];
            }
            else 
            {
                strdata = new string[5];
            }

            // ncount advances once per write, so the version 101 entries land at indexes 5, 6 and
            // 7, right after the first five.
            strdata[ncount++] = m_name;
            strdata[ncount++] = m_displayname;
            strdata[ncount++] = m_datalocation.ToString();
            strdata[ncount++] = m_datatype.ToString();
            strdata[ncount++] = m_hidden.ToString();

            if (clientversion >= 101) 
            {
                strdata[ncount++] = m_pattern;
                strdata[ncount++] = m_patternmode.ToString();
                strdata[ncount++] = m_patternallowoverride.ToString();
            }
            return strdata;
        
        }

        /// <summary>
        /// Copies all thirteen backing values into a new instance, including Patternmode and
        /// Catagory, which are not serialized.
        /// </summary>
        public Field Copy()
        {
            Field objfield = new Field();
            objfield.Candidate = m_candidate;
            objfield.CaptionSearch = m_captionsearch;
            objfield.Catagory = m_catagory;
            objfield.DataLocation = m_datalocation;
            objfield.DataType = m_datatype;
            objfield.DefaultValue = m_defaultvalue;
            objfield.DisplayName = m_displayname;
            objfield.Hidden = m_hidden;
            objfield.InternalValidateLevel = m_internalvalidatelevel;
            objfield.Name = m_name;
            objfield.Pattern = m_pattern;
            objfield.PatternAllowOverride = m_patternallowoverride;
            objfield.Patternmode = m_patternmode;
            return objfield;
        }
    }
}
