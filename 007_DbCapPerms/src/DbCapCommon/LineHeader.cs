using System;
using System.Runtime.Serialization;

namespace DbCapCommon
{
  [DataContract]
  public class LineHeader
  {
    private string m_name = ""; //pseudo field name i.e. 'svrlinkpname'
    private string m_displayname = ""; //display name i.e. 'Server Link Name'
    private int m_datatype; //classic db data type, ODBC mappings i.e. -100 is don't override
    /// <summary>
    /// Starts at -100, the "don't override" value, while DataType and PatternMode start at 0 and so
    /// count as overrides in OverrideCount.
    /// </summary>
    private int m_internalvalidationlevel = -100; //rarely used: 0 --> validate against raw text value 1-->val against value mapping
    private int m_flags = 0;
    private int m_hidden = 0;
    private int m_readonlydata = 0;
    private string m_pattern = ""; //RegEx filter

    /// <summary>
    /// PatternMode and Flags carry no DataMember, so the data contract serializer drops them and
    /// they come back as 0.
    /// </summary>
    private int m_patternmode; //RegEx overide mode -100->Don't overide 0->use default field (think it has to use the DB label field) 1->Override, 2->Append
    private int m_patternallowoverride; //means another piece of code, gui say can the user 'set' the override pattern value -1 --> use default 0 --> don't allow user to override, 1 --> allow

    #region properties
    [DataMember(IsRequired = false)]
    public string Pattern
    {
      get { return m_pattern; }
      set{ m_pattern = value; }
    }

    public int PatternMode
    {
      get { return m_patternmode;}
      set{m_patternmode = value;}
    }

    [DataMember(IsRequired=false)]
    public int PatternAllowOverride
    {
      get { return m_patternallowoverride; }
      set {m_patternallowoverride = value;}
    }
    [DataMember(IsRequired = false)]
    public int ReadOnlyData
    {
      get { return m_readonlydata; }
      set { m_readonlydata = value; }
    }
    [DataMember(IsRequired = false)]
    public int InternalValidationLevel
    {
      get { return m_internalvalidationlevel; }
      set { m_internalvalidationlevel = value; }
    }
    [DataMember(IsRequired=false)]
    public int Hidden
    {
      get { return m_hidden; }
      set { m_hidden = value; }
    }
    [DataMember(IsRequired=false)]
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
    public int Flags
    {
      get { return m_flags; }
      set { m_flags = value; }
    }
    #endregion

    /// <summary>
    /// Copies field by field, including PatternMode and Flags, which serialization would lose.
    /// </summary>
    public LineHeader Copy()
    {
      LineHeader c = new LineHeader();

      c.Name = m_name;
      c.DisplayName = m_displayname;
      c.DataType = m_datatype;
      c.Flags = m_flags;
      c.Hidden = m_hidden;
      c.ReadOnlyData = m_readonlydata;
      c.InternalValidationLevel = m_internalvalidationlevel;

      c.Pattern = m_pattern;
      c.PatternMode = m_patternmode;
      c.PatternAllowOverride = m_patternallowoverride;

      return c;
    }

    /// <summary>
    /// Counts the settings that differ from their "use default" markers: -100 for DataType and
    /// PatternMode, and "##USE_DEFAULT_PROPERTY##" for Pattern. A fresh instance returns 3, because
    /// the defaults are 0, 0 and "".
    /// </summary>
    public int OverrideCount()
    {
      int o = 0;

      if (m_datatype != -100)
      {
        o++;
      }
      if (m_patternmode != -100)
      {
        o++;
      }
      if (m_pattern != "##USE_DEFAULT_PROPERTY##")
      {
        o++;
      }
      return o;
    }

    public LineHeader()
    {
    }
  }

}
