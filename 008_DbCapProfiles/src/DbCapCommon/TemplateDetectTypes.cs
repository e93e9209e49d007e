/*
 * Loads and saves a template detection configuration held as a plain text file of bracketed
 * sections containing Label:value lines. Read first splits the file into a dictionary that maps
 * uppercased section names to their raw lines. It then fills the validate flag and discard list
 * from [MAIN], the numbered types from [TYPE1] upward, and finally the [TYPE256] entry, which is
 * appended after the numbered ones. Write emits the same layout from the in-memory lists, and Copy
 * builds an independent duplicate of them. Lookups by section name throw on a missing key, and
 * several methods use that exception to decide that a section is absent.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;

namespace DbCapCommon
{
    public class TemplateDetectTypes
    {
        #region Private Members
        /// <summary>
        /// Section cache filled by ReadFileSettings: the key is the header line uppercased with its
        /// brackets, such as "[TYPE2]", and the value is that section's trimmed non-empty lines in
        /// file order. Only the Read stages consult it.
        /// </summary>
        private Dictionary<string, List<string>> m_tpldtfilesections = new Dictionary<string,List<string>>();
        /// <summary>
        /// Written as Validate in [Main]; starts at 1 and keeps its current value across a Read
        /// when the file has no Validate line.
        /// </summary>
        private int m_validate = 1;
        /// <summary>
        /// Discard identifiers in Discard1..DiscardN order; cleared only when a DiscardCount line
        /// is parsed.
        /// </summary>
        private List<string> m_discardindentifiers = new List<string>();
        /// <summary>
        /// Detection types in file order, with the numbered types first and the 256 type last when
        /// present.
        /// </summary>
        private List<TemplateDetectType> m_templatedetecttypes = new List<TemplateDetectType>();
        #endregion
        #region Private Members

        /// <summary>
        /// Writes one type's lines in the order Format, DisplayName, optional fields, then the
        /// search list, using the same labels PopulateTemplateDetectType recognises, so the emitted
        /// fields read back to the same values.
        /// </summary>
        private void WriteTemplateDetectType(StreamWriter sw, TemplateDetectType objtemplatedetecttype)
        {
            sw.WriteLine(@"Format:" + objtemplatedetecttype.Format);
            sw.WriteLine(@"DisplayName:" + objtemplatedetecttype.DisplayName);
            // Zero is also the value the reader falls back to, so leaving the line out loses
            // nothing.
            if (objtemplatedetecttype.Locate != 0)
            {
                sw.WriteLine("Locate:" + objtemplatedetecttype.Locate);
            }
            // Only the floating 256 type carries a distance constant; other types do not write
            // one.
            if (objtemplatedetecttype.TemplateType == "256")
            {
                sw.WriteLine("DistanceConst:" + objtemplatedetecttype.FloatingDistanceConst);
            }
            // Country is left out for the 256 type and for the REG format, which is compared
            // without regard to case.
            if (objtemplatedetecttype.TemplateType != "256" 
                        && objtemplatedetecttype.Format.ToUpper() != "REG")
            {
                sw.WriteLine(@"Country:" + objtemplatedetecttype.Country);
            }
            // Length limits, delimiters and the space flag are written only for the custom country
            // marker, matched case-insensitively; for other countries the reader's defaults apply.
            if (objtemplatedetecttype.Country.ToUpper() == "##CUSTOM##")
            {
                sw.WriteLine("MinLength:" + objtemplatedetecttype.MinDigits);
                sw.WriteLine("MaxLength:" + objtemplatedetecttype.MaxDigits);
                if (String.IsNullOrEmpty(objtemplatedetecttype.DelimsAllowed) == false)
                {
                    sw.WriteLine(@"DelimitersAllowed:" + objtemplatedetecttype.DelimsAllowed);
                }
                // The bool prints as True or False, and the reader treats True (or 1) as set, so
                // the value survives a round trip.
                sw.WriteLine("SuppressSpaces:" + objtemplatedetecttype.SpacesAllowed);
            }
            if (String.IsNullOrEmpty(objtemplatedetecttype.CountryFormat) == false)
            {
                sw.WriteLine(@"CountryFormat:" + objtemplatedetecttype.CountryFormat);
            }
            // The count comes first and the strings are renumbered from 1, so gaps left by entries
            // skipped on read disappear.
            sw.WriteLine(@"SearchCount:" + objtemplatedetecttype.SearchStrings.Count);
            for (int i = 0; i < objtemplatedetecttype.SearchStrings.Count; i++)
            {
                sw.WriteLine(@"Search" + (i + 1) + ":" + objtemplatedetecttype.SearchStrings[i]);
            }
        }
        /// <summary>
        /// Emits the [Main] body: the validate value, then the discard count and each
        /// Discard&lt;n&gt; line numbered from 1.
        /// </summary>
        private void WriteRoot(StreamWriter sw)
        {
            sw.WriteLine("Validate:" + m_validate);
            sw.WriteLine("DiscardCount" + ":" + m_discardindentifiers.Count);
            for (int i = 0; i < m_discardindentifiers.Count; i++)
            {
                sw.WriteLine(@"Discard" + (i + 1) + ":" + m_discardindentifiers[i]);
            }

        }

        #endregion
        #region Public Methods
        public int Validate
        {
            get { return m_validate; }
            set { m_validate = value; }
        }
        /// <summary>
        /// These properties return the live lists, so callers edit this object's state directly;
        /// assigning replaces the list that Write and FindDetectType use.
        /// </summary>
        public List<TemplateDetectType> TemplateDetecTypes
        {
            get { return m_templatedetecttypes; }
            set { m_templatedetecttypes = value; }
        }
        public List<string> DiscardIndentifiers
        {
            get { return m_discardindentifiers; }
            set { m_discardindentifiers = value; }
        }

        /// <summary>
        /// Overwrites the file (append is false) using the system default encoding, which
        /// ReadFileSettings also uses. On any exception it returns false with the message in
        /// strerrmsg. The finally block closes the writer on both paths, including after the return
        /// true.
        /// </summary>
        public bool Write(string filename, ref string strerrmsg)
        {
            StreamWriter sw = null;
            try
            {
                sw = new StreamWriter(filename, false, Encoding.Default);
                sw.WriteLine("ver0.946"); //to allow for compatibility to older cots16c version
                sw.WriteLine("");
                sw.WriteLine("[Main]");
                WriteRoot(sw);
                sw.WriteLine("");
                for (int i = 0; i < m_templatedetecttypes.Count; i++)
                {
                    // The header uses each type's TemplateType, not its list position. Read finds
                    // numbered sections only from [TYPE1] upward without gaps, so types written as
                    // 1, 2 and 4 read back as 1 and 2, plus 256.
                    sw.WriteLine("[Type" + m_templatedetecttypes[i].TemplateType + "]");
                    WriteTemplateDetectType(sw, m_templatedetecttypes[i]);
                    sw.WriteLine("");
                }
                return true;
            }
            catch(Exception ex)
            {
                strerrmsg = ex.Message;
                return false;
            }
            finally
            {
                if (sw != null)
                {
                    sw.Close();
                }
            }
        }

        /// <summary>
        /// Runs the stages in a fixed order, and each stage stops the read with its message in
        /// strerrmsg: split into sections, then [MAIN], the numbered types, and the 256 type.
        /// Splitting must come first because every later stage reads from m_tpldtfilesections.
        /// </summary>
        public bool Read(string filename, ref string strerrmsg)
        {
            if (String.IsNullOrEmpty(filename) == true)
            {
                strerrmsg = @"Invalid template detection configuration file name";
                return false;
            }

            if (ReadFileSettings(filename, ref strerrmsg) == false)
            {
                return false;
            }
            if (ExtractRoot(ref strerrmsg) == false)
            {
                return false;
            }

            if (ExtractTemplateDetectTypes(ref strerrmsg) == false)
            {
                return false;
            }

            //the 256 is not numbered so dont expect to find it 
            //it is added to our list last
            if (ExtractFloatingTemplateDetectType(ref strerrmsg) == false)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// A missing [TYPE256] section makes the indexer throw, and the empty catch turns that into
        /// success with no type added. Any other exception inside the try is swallowed the same
        /// way, but a false from PopulateTemplateDetectType still fails the read.
        /// </summary>
        private bool ExtractFloatingTemplateDetectType(ref string strerrmsg)
        {
            List<string> lsttemplatedetecttype = null;

            try
            {
                lsttemplatedetecttype = m_tpldtfilesections["[TYPE256]"];
                if (lsttemplatedetecttype != null)
                {
                    TemplateDetectType objnew = new TemplateDetectType();
                    objnew.TemplateType = "256";

                    if (PopulateTemplateDetectType(objnew, lsttemplatedetecttype, ref strerrmsg) == false)
                    {
                        return false;
                    }
                    m_templatedetecttypes.Add(objnew);
                }
            }
            catch
            {
            }
            return true;
        }

        /// <summary>
        /// Clears the list, then asks for [TYPE1], [TYPE2] and so on in turn, and the first missing
        /// number throws and ends the loop. Each type's TemplateType is its section number as text.
        /// A type with no Format stops the whole read with false.
        /// </summary>
        private bool ExtractTemplateDetectTypes(ref string strerrmsg)
        {
            int nlistout = 0;
            List<string> lsttemplatedetecttype = null;
            m_templatedetecttypes.Clear();
            do
            {
                try
                {
                    lsttemplatedetecttype = m_tpldtfilesections["[TYPE" + (nlistout + 1) + "]"];
                }
                catch
                {
                    break;
                }
                if (lsttemplatedetecttype == null) //just in case
                {
                    break;
                }
                TemplateDetectType objnew = new TemplateDetectType();
                objnew.TemplateType = (nlistout + 1).ToString();

                if (PopulateTemplateDetectType(objnew, lsttemplatedetecttype, ref strerrmsg) == false)
                {
                    return false;
                }
                m_templatedetecttypes.Add(objnew);
                nlistout++;
            } while (true);

            return true;
        }

        private bool ExtractRoot(ref string strerrmsg)
        {
            try
            {
                // Throws KeyNotFoundException when the file had no [MAIN] section or that section
                // had no lines, because empty sections are not stored.
                List<string> mainsection = m_tpldtfilesections["[MAIN]"];
                PopulateRoot(mainsection, ref strerrmsg);
                return true;
            }
            catch
            {
                strerrmsg = "Main section missing";
                return false;
            }
        }

        /// <summary>
        /// Scans every Label:value line of [MAIN]. For DiscardCount it looks up Discard1..DiscardN
        /// by label anywhere in the section, so those lines may sit before or after the count. For
        /// example, DiscardCount:3 with Discard2 missing or empty adds two identifiers, and a
        /// non-numeric count gives 0 and leaves the list empty.
        /// </summary>
        private void PopulateRoot(List<string> lstrootdata, ref string strerrmsg)
        {
            int nindex;
            string strarg1;
            string strarg2;
            string strfoundarg;

            foreach (string strline in lstrootdata)
            {
                // Lines with no colon, or a colon at position 0, are skipped; this is how the
                // version line above [Main] is ignored after ReadFileSettings files it into the
                // first section.
                nindex = strline.IndexOf(':');
                if (nindex > 0)
                {
                    strarg1 = strline.Substring(0, nindex);
                    strarg2 = "";
                    // Everything after the first colon is the value, untrimmed, so 'Format: REG'
                    // yields ' REG'; a trailing colon leaves the value empty.
                    if (nindex < strline.Length - 1)
                    {
                        strarg2 = strline.Substring(nindex + 1);
                    }
                    if (strarg1.ToUpper() == @"VALIDATE")
                    {
                        // A non-numeric Validate falls back to 1.
                        m_validate = ApplySettingToNumeric(strarg2, 1);
                    }
                    else if (strarg1.ToUpper() == @"DISCARDCOUNT")
                    {
                        m_discardindentifiers.Clear();
                        int ndiscards = ApplySettingToNumeric(strarg2, 0);
                        for (int i = 0; i < ndiscards; i++)
                        {
                            strfoundarg = FindValue(@"DISCARD" + (i + 1), lstrootdata);
                            if (String.IsNullOrEmpty(strfoundarg) == false)
                            {
                                m_discardindentifiers.Add(strfoundarg);
                            }
                        }
                    }
                }
            }

        }
        /// <summary>
        /// Fills one type from its section lines. Labels match case-insensitively, unknown labels
        /// are ignored, and for single-valued fields a repeated label is applied again, so the
        /// later line wins. Fails only when no non-empty Format was found.
        /// </summary>
        private bool PopulateTemplateDetectType(TemplateDetectType objtemplatedetecttype, List<string> lsttemplatedetecttype, ref string strerrmsg)
        {
            string strtemp;
            int nindex;
            string strarg1;
            string strarg2;
            string strfoundarg;

                foreach (string strline in lsttemplatedetecttype)
                {
                    nindex = strline.IndexOf(':');
                    if (nindex > 0)
                    {
                        strarg1 = strline.Substring(0, nindex);
                        strarg2 = "";
                        if (nindex < strline.Length - 1)
                        {
                            strarg2 = strline.Substring(nindex + 1);
                        }

                        if (strarg1.ToUpper() == "FORMAT")
                        {
                            objtemplatedetecttype.Format = ApplySettingToString(strarg2, "");
                        }
                        else if (strarg1.ToUpper() == "DISPLAYNAME")
                        {
                            objtemplatedetecttype.DisplayName = ApplySettingToString(strarg2, "");
                        }
                        else if (strarg1.ToUpper() == "LOCATE")
                        {
                            // A non-numeric Locate becomes 0, the same value Write omits.
                            objtemplatedetecttype.Locate = ApplySettingToNumeric(strarg2, 0);
                        }
                        else if (strarg1.ToUpper() == "DISTANCECONST")
                        {
                            // A non-numeric DistanceConst becomes 100.
                            objtemplatedetecttype.FloatingDistanceConst = ApplySettingToNumeric(strarg2, 100);
                        }
                        else if (strarg1.ToUpper() == "COUNTRY")
                        {
                            objtemplatedetecttype.Country = ApplySettingToString(strarg2, "");
                        }
                        else if (strarg1.ToUpper() == "MINLENGTH")
                        {
                            // A non-numeric or negative MinLength becomes 5, so 'MinLength:-2' and
                            // 'MinLength:x' both give 5.
                            objtemplatedetecttype.MinDigits = ApplySettingToNumeric(strarg2, 5);
                            if (objtemplatedetecttype.MinDigits < 0)
                            {
                                objtemplatedetecttype.MinDigits = 5; //at least 
                            }
                        }
                        else if (strarg1.ToUpper() == "MAXLENGTH")
                        {
                            // MaxLength defaults to 9 and is raised to MinDigits when smaller, so
                            // MinLength:7 then MaxLength:4 gives 7. The comparison uses MinDigits
                            // as already parsed, so it relies on MinLength coming first, which is
                            // the order Write uses.
                            objtemplatedetecttype.MaxDigits = ApplySettingToNumeric(strarg2, 9);
                            if (objtemplatedetecttype.MaxDigits < objtemplatedetecttype.MinDigits)
                            {
                                objtemplatedetecttype.MaxDigits = objtemplatedetecttype.MinDigits;
                            }
                        }
                        else if (strarg1.ToUpper() == "DELIMITERSALLOWED")
                        {
                            objtemplatedetecttype.DelimsAllowed = ApplySettingToString(strarg2, "");
                        }
                        else if (strarg1.ToUpper() == "SUPPRESSSPACES")
                        {
                            strtemp = ApplySettingToString(strarg2, "");
                            // Only 1, or true in any case, sets the flag; any other text leaves
                            // SpacesAllowed as it was rather than clearing it.
                            if (strtemp == "1" || strtemp.ToUpper() == "TRUE")
                            {
                                objtemplatedetecttype.SpacesAllowed = true;
                            }
                        }
                        else if (strarg1.ToUpper() == "COUNTRYFORMAT")
                        {
                            objtemplatedetecttype.CountryFormat = ApplySettingToString(strarg2, "");
                        }
                        else if (strarg1.ToUpper() == "SEARCHCOUNT")
                        {
                            // Search1..SearchN are found by label anywhere in the section, and
                            // empty or missing ones are skipped, so the list can be shorter than
                            // the count.
                            int nsearches = ApplySettingToNumeric(strarg2, 0);
                            for (int i = 0; i < nsearches; i++)
                            {
                                strfoundarg = FindValue(@"SEARCH" + (i + 1), lsttemplatedetecttype);
                                if (String.IsNullOrEmpty(strfoundarg) == false)
                                {
                                    objtemplatedetecttype.SearchStrings.Add(strfoundarg);
                                }
                            }
                        }
                    }
                }

            // Format is the one required field; without it the message is also printed to the
            // console and Read returns false.
            if (String.IsNullOrEmpty(objtemplatedetecttype.Format) == true)
            {
                strerrmsg = "Data format error in template detection type section.";
                System.Console.WriteLine(strerrmsg);
                return false;
            }
            return true;
        }
        /// <summary>
        /// Null or empty text gives the default; any other text, including spaces, is returned
        /// unchanged.
        /// </summary>
        private string ApplySettingToString(string value, string strdefault)
        {
            if (String.IsNullOrEmpty(value))
            {
                return strdefault;
            }
            return value;
        }
        /// <summary>
        /// Returns the default whenever Int32.TryParse rejects the text, for example when it is
        /// empty or beyond the int range.
        /// </summary>
        private int ApplySettingToNumeric(string value, int ndefault)
        {
            int noutvalue = 0;
            if (Int32.TryParse(value, out noutvalue) == false)
            {
                return ndefault;
            }
            return noutvalue;
        }
        /// <summary>
        /// Returns the value of the first line whose uppercased label equals name, or an empty
        /// string. Only the label is uppercased, so callers must pass name already in upper case,
        /// as with DISCARD1 or SEARCH1.
        /// </summary>
        private string FindValue(string name, List<string> objsection)
        {
            string strlabel = "";
            string strvalue = "";
            int nindex = 0;

            foreach (string strline in objsection)
            {
                nindex = strline.IndexOf(':');
                if (nindex > 0)
                {
                    strlabel = strline.Substring(0, nindex);
                    strvalue = "";
                    if (nindex < strline.Length - 1)
                    {
                        strvalue = strline.Substring(nindex + 1);
                    }
                    if (strlabel.ToUpper() == name)
                    {
                        return strvalue;
                    }
                }
            }
            return "";
        }

        /// <summary>
        /// Splits the file into sections. Lines are trimmed and blanks skipped, and a line starting
        /// with [ and ending with ] becomes the current section name in upper case. A section is
        /// stored only when it has at least one line, and a repeated header makes Dictionary.Add
        /// throw, which returns false with that message.
        /// </summary>
        private bool ReadFileSettings(string filename, ref string strerrmsg)
        {
            StreamReader sr = null;
            string strline;
            string currentsection = "";

            // This list is replaced only after it is stored, so lines seen before the first
            // header, such as the version line, stay in it and end up in the first section's list.
            List<string> objsection = new List<string>();


            // Cleared first so a second Read does not keep sections from an earlier file.
            m_tpldtfilesections.Clear();
            if (File.Exists(filename) == false)
            {
                strerrmsg = "Template detection configuration does not exist";
                return false;
            }
            try
            {
				sr = new StreamReader(filename, Encoding.Default);
                while ((strline = sr.ReadLine()) != null)
                {
                    if (String.IsNullOrEmpty(strline) == false)
                    {
                        strline = strline.Trim();
                        int nlength = strline.Length;
                        if (nlength == 0)
                        {
                            continue;
                        }
                        if (strline.Substring(0, 1) == "[" && strline.Substring(nlength - 1) == "]")
                        {
                            if (String.IsNullOrEmpty(currentsection) == false && objsection.Count > 0)
                            {
                                m_tpldtfilesections.Add(currentsection, objsection);
                                objsection = new List<string>();
                            }
                            currentsection = strline.ToUpper();
                        }
                        else
                        {
                            objsection.Add(strline);
                        }
                    }
                }
                // Stores the last section, which no following header closes.
                if (String.IsNullOrEmpty(currentsection) == false && objsection.Count > 0)
                {
                    m_tpldtfilesections.Add(currentsection, objsection);
                }
                return true;
            }
            catch (Exception ex)
            {
                strerrmsg = ex.Message;
                return false;
            }
            finally
            {
                if (sr != null)
                {
                    sr.Close();
                }
            }
        }

        /// <summary>
        /// Returns the first type whose TemplateType equals name ignoring case, such as "256" or
        /// "3", or null if none does; name must not be null.
        /// </summary>
        public TemplateDetectType FindDetectType(string name)
        {
            for(int i = 0;i < m_templatedetecttypes.Count; i++)
            {
                if (name.ToUpper() == m_templatedetecttypes[i].TemplateType.ToUpper())
                {
                    return m_templatedetecttypes[i];
                }
            }
            return null;
        }

        /// <summary>
        /// Builds a new instance with fresh lists and new TemplateDetectType objects copied field
        /// by field, so editing the copy leaves this one unchanged. The section cache from Read is
        /// not carried over.
        /// </summary>
        public TemplateDetectTypes Copy()
        {
            return Copy(this);
        }

        private TemplateDetectTypes Copy(TemplateDetectTypes objtpldetecttypes)
        {
            TemplateDetectTypes objnew = new TemplateDetectTypes();
            objnew.Validate = m_validate;
            foreach (string strdiscard in m_discardindentifiers)
            {
                objnew.DiscardIndentifiers.Add(strdiscard);
            }
            foreach (TemplateDetectType objdetect in m_templatedetecttypes)
            {
                TemplateDetectType objtemp = new TemplateDetectType();
                objtemp.Country = objdetect.Country;
                objtemp.CountryFormat = objdetect.CountryFormat;
                objtemp.DelimsAllowed = objdetect.DelimsAllowed;
                objtemp.DisplayName = objdetect.DisplayName;
                objtemp.FloatingDistanceConst = objdetect.FloatingDistanceConst;
                objtemp.Format = objdetect.Format;
                objtemp.Locate = objdetect.Locate;
                objtemp.MaxDigits = objdetect.MaxDigits;
                objtemp.MinDigits = objdetect.MinDigits;
                foreach (string strline in objdetect.SearchStrings)
                {
                    objtemp.SearchStrings.Add(strline);
                }
                objtemp.SpacesAllowed = objdetect.SpacesAllowed;
                objtemp.TemplateType = objdetect.TemplateType;
                objnew.TemplateDetecTypes.Add(objtemp);
            }
            return objnew;
        }

        #endregion
    }
}
