/*
 * Holds a capture profile as a WCF data contract, so the same object goes to the service and into
 * .dbcp files. Copy(Profile) is the one place that lists every member. Copy() builds a new profile
 * with it, and Read deserializes into a temporary instance and then copies that into this one. A
 * new DataMember therefore has to be added to Copy as well, or Read and Copy will drop it. Write
 * serializes the instance as it is, with indented XML. Candidates and CandidateProperties carry
 * the candidate list returned by wcfGetSupportDataForProfileMgr.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;
using System.Xml;

namespace DbCapCommon
{
    /// <summary>
    /// A capture profile: its header tags (Fields), line columns (LineHeaders), scripts, queue
    /// states, reasons and OCR settings. The 0/1 flags are ints as the server keeps them.
    /// </summary>
    [DataContract]
    public class Profile
    {
        /// <summary>
        /// IsRequired = false lets XML without this member still deserialize.
        /// DataContractSerializer builds the object without running constructors or initializers,
        /// so a member missing from the XML stays null or 0 rather than the default shown here.
        /// </summary>
        [DataMember(IsRequired = false)] public string Name { get; set; } = "";
        [DataMember(IsRequired = false)] public string DisplayName { get; set; } = "";
        [DataMember(IsRequired = false)] public List<Field> Fields { get; set; } = new List<Field>();
        [DataMember(IsRequired = false)] public List<LineHeader> LineHeaders { get; set; } = new List<LineHeader>();
        [DataMember(IsRequired = false)] public string ValidateScript { get; set; } = "";
        [DataMember(IsRequired = false)] public string ExportScript { get; set; } = "";
        [DataMember(IsRequired = false)] public string DeleteScript { get; set; } = "";
        [DataMember(IsRequired = false)] public string RejectScript { get; set; } = "";
        [DataMember(IsRequired = false)] public string OnEntryScript { get; set; } = "";
        [DataMember(IsRequired = false)] public List<dbcState> DbcStates { get; set; } = new List<dbcState>();
        [DataMember(IsRequired = false)] public List<string> OnHoldReasons { get; set; } = new List<string>();
        [DataMember(IsRequired = false)] public List<string> DeleteReasons { get; set; } = new List<string>();
        [DataMember(IsRequired = false)] public string TemplateDetectPages { get; set; } = "";
        [DataMember(IsRequired = false)] public int OCREnabled { get; set; }
        [DataMember(IsRequired = false)] public int OCRAllPages { get; set; }
        [DataMember(IsRequired = false)] public int FlattenDuplex { get; set; }
        [DataMember(IsRequired = false)] public int OutputPagesText { get; set; }
        [DataMember(IsRequired = false)] public int LineLevelEnabled { get; set; }
        [DataMember(IsRequired = false)] public int LineLevel { get; set; }
        [DataMember(IsRequired = false)] public int InternalValidateLevel { get; set; }
        [DataMember(IsRequired = false)] public int DocEndMarkSideMode { get; set; }
        [DataMember(IsRequired = false)] public int DocEndMarkInclusive { get; set; }

        /// <summary>
        /// Returns the new object, whereas Copy(Profile) returns the source.
        /// </summary>
        public Profile Copy()
        {
            Profile objnew = new Profile();
            Copy(objnew);
            return objnew;
        }

        /// <summary>
        /// Copies this profile into the argument (a deep copy of its lists) and returns this.
        /// </summary>
        public Profile Copy(Profile objprofileto)
        {
            objprofileto.Name = Name;
            objprofileto.DisplayName = DisplayName;
            // The target gets new lists filled with the results of each element's own Copy, not
            // the source's list objects.
            objprofileto.Fields = Fields.ConvertAll(f => f.Copy());
            objprofileto.LineHeaders = LineHeaders.ConvertAll(l => l.Copy());
            objprofileto.ValidateScript = ValidateScript;
            objprofileto.ExportScript = ExportScript;
            objprofileto.DeleteScript = DeleteScript;
            objprofileto.RejectScript = RejectScript;
            objprofileto.OnEntryScript = OnEntryScript;
            // dbcState is rebuilt from its three members here. A member added to dbcState must be
            // added here too, or copies will lose it.
            objprofileto.DbcStates = DbcStates.ConvertAll(s => new dbcState { State = s.State, TbcDisplayMessage = s.TbcDisplayMessage, OnHoldDisplayMessage = s.OnHoldDisplayMessage });
            // A new list over the same strings; strings cannot be changed, so editing either list
            // leaves the other as it was.
            objprofileto.OnHoldReasons = new List<string>(OnHoldReasons);
            objprofileto.DeleteReasons = new List<string>(DeleteReasons);
            objprofileto.TemplateDetectPages = TemplateDetectPages;
            objprofileto.OCREnabled = OCREnabled;
            objprofileto.OCRAllPages = OCRAllPages;
            objprofileto.FlattenDuplex = FlattenDuplex;
            objprofileto.OutputPagesText = OutputPagesText;
            objprofileto.LineLevelEnabled = LineLevelEnabled;
            objprofileto.LineLevel = LineLevel;
            objprofileto.InternalValidateLevel = InternalValidateLevel;
            objprofileto.DocEndMarkSideMode = DocEndMarkSideMode;
            objprofileto.DocEndMarkInclusive = DocEndMarkInclusive;
            // Returns this, not the target, so a caller can keep working with the source.
            return this;
        }

        /// <summary>
        /// A .dbcp file is the profile's data contract as XML. On failure strerrmsg holds the
        /// reason and this profile is unchanged.
        /// </summary>
        public bool Read(string filename, ref string strerrmsg)
        {
            try
            {
                // XmlReader.Create with a path opens the file, and the using closes it even when
                // ReadObject throws.
                using (XmlReader xr = XmlReader.Create(filename))
                {
                    ((Profile)new DataContractSerializer(typeof(Profile)).ReadObject(xr)).Copy(this);
                }
                return true;
            }
            catch (Exception ex)
            {
                // strerrmsg is written only on failure; a successful read leaves it as it was.
                strerrmsg = ex.Message;
                return false;
            }
        }

        public bool Write(string filename, ref string strerrmsg)
        {
            try
            {
                // XmlWriter.Create with a path creates the file, or overwrites an existing one of
                // that name.
                using (XmlWriter xw = XmlWriter.Create(filename, new XmlWriterSettings { Indent = true }))
                {
                    new DataContractSerializer(typeof(Profile)).WriteObject(xw, this);
                }
                return true;
            }
            catch (Exception ex)
            {
                strerrmsg = ex.Message;
                return false;
            }
        }
    }

    /// <summary>
    /// One candidate, identified only by its name.
    /// </summary>
    [DataContract]
    public class CandidateProperties
    {
        [DataMember(IsRequired = false)] public string Name { get; set; } = "";
    }

    [DataContract]
    public class Candidates
    {
        [DataMember(IsRequired = false)] public List<CandidateProperties> CandidatesProperties { get; set; } = new List<CandidateProperties>();
    }
}
