/*
 * Converts between dates and whole-second Unix offsets, and defines the message, data contracts
 * and remoting base classes that client and server share. The WCF contracts describe how data
 * crosses the service boundary. RemoteFileInfo carries a file stream with its name, length and
 * settings text in headers. DocumentImageRequest addresses one page of a document, and dbcState
 * reports a document state with display texts. TemplateDef and DocumentDef derive from
 * MarshalByRefObject, so remoting hands callers a proxy and calls run where the object lives. Most
 * DocumentDef operations pair a bool result with a ref error-message string.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;

using Microsoft.Win32;

using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;
using System.Runtime.Remoting;
using System.Runtime.Serialization;
using System.ServiceModel;

using DbCapRemote;

using Infragistics.Win.UltraWinGrid;
using V1Registry;
using V1TcpChannel;


namespace DbCapCommon
{
	public class V1Date
	{
		/// <summary>
		/// Parses with the current culture. When parsing fails it returns the current local time,
		/// so callers cannot tell a bad string from one that parsed to "now".
		/// </summary>
		public static DateTime SetDateTime(string strvalue)
		{
			DateTime dt;
			if (DateTime.TryParse(strvalue, out dt))
				return dt;

			dt = DateTime.Now;

			return dt;
		}

		/// <summary>
		/// Subtracts the date from midnight 1 January 1970 and divides ticks (100 ns each) by
		/// 10,000,000. This is integer division, so fractions are cut toward zero: 00:00:01.9 gives
		/// 19,000,000 ticks and returns 1. Dates before 1970 give negative values. The DateTime
		/// Kind is ignored, so a local time is counted as if it were UTC.
		/// </summary>
		public static  double ConvertDateToSeconds(DateTime objdate)
		{
			DateTime d1970 = new DateTime(1970, 1, 1, 0, 0, 0);

			TimeSpan t = objdate - d1970;

			return t.Ticks / 10000000; // Convert to seconds
		}

		/// <summary>
		/// Reverses ConvertDateToSeconds but keeps fractions: 1.5 becomes 15,000,000 ticks, giving
		/// 1970-01-01 00:00:01.5. Convert.ToInt64 rounds to the nearest tick rather than cutting.
		/// The result has an unspecified Kind.
		/// </summary>
		public static DateTime ConvertSecondsToDate(double dateseconds)
		{
			
			DateTime d1970 = new DateTime(1970, 1, 1, 0, 0, 0);
			long ticks = Convert.ToInt64(dateseconds * 10000000);

			TimeSpan newtime = new TimeSpan(ticks);

			return d1970.Add(newtime);
		}

		/// <summary>
		/// Out-of-range parts such as 30 February make the DateTime constructor throw. The
		/// exception is caught, objdate is set to the current time and false is returned, so the
		/// out value must be ignored on false.
		/// </summary>
		public static bool TryCreate(int year, int month, int day, int hour, int min, int second, out DateTime objdate)
		{
			try
			{
				objdate = new DateTime(year, month, day , hour ,min, second);
				return true;
			}
			catch(Exception)
			{
				objdate = DateTime.Now;
				return false;
			}
		}
	}

    /// <summary>
    /// The FileName, Length and UserData headers travel beside the body. In WCF streaming the
    /// Stream must be the only body member, which is why everything else is a header.
    /// </summary>
    [System.ServiceModel.MessageContract]

    public class RemoteFileInfo : IDisposable

        {
            [System.ServiceModel.MessageHeaderAttribute(MustUnderstand=true)]
            public string FileName;
            [System.ServiceModel.MessageHeaderAttribute(MustUnderstand=true)]
            public long Length;
            [System.ServiceModel.MessageBodyMember(Order=1)]
            public System.IO.Stream FileByteStream;

            // Used to pass XML settings between client and server
            [System.ServiceModel.MessageHeaderAttribute(MustUnderstand = true)]
            public string UserData;

            /// <summary>
            /// Closes the stream once and nulls it, so a second Dispose skips the close and logs
            /// only the completion event.
            /// </summary>
            public void Dispose()
                {
                if (FileByteStream != null)
                    {
                    FileByteStream.Close();
                    FileByteStream = null;
                    Globals.LogServerEvent("Server file stream released",true, 1);
                    }
                Globals.LogServerEvent("Server file operation complete", true, 1);
                }
        }

    /// <summary>
    /// Request message naming a page index, a document index held as a string, and a file name, all
    /// sent in the message body.
    /// </summary>
    [System.ServiceModel.MessageContract]

    public class DocumentImageRequest
        {
        [System.ServiceModel.MessageBodyMember]
        public int PageIdx;
        [System.ServiceModel.MessageBodyMember]
        public string DocIdx;
        [System.ServiceModel.MessageBodyMember]
        public string FileName;

        }

    /// <summary>
    /// strMessage is private but marked DataMember, so DataContractSerializer still sends it. The
    /// constructor is the only way to set it.
    /// </summary>
    [DataContract]

    public class DbCapWCFException
        {
       [DataMember]
        string strMessage;
        // Default
        public DbCapWCFException(string s)
            {
                strMessage = s;
            }
        }

	/// <summary>
	/// All three members are optional on the wire. DataContractSerializer builds instances without
	/// running field initialisers, so a string left out by the sender can arrive as null rather
	/// than "".
	/// </summary>
	[DataContract]
		
	public class dbcState
		{
		int m_state;

		[DataMember(IsRequired=false)]
		public int State
			{
			get{return m_state;}
			set{m_state = value;}
			}

		string m_tbcdisplaymessage = "";

		[DataMember(IsRequired=false)]
		public string TbcDisplayMessage
			{
			get{return m_tbcdisplaymessage;}
			set{m_tbcdisplaymessage = value;}
			}

		string m_onholddisplaymessage = "";

		[DataMember(IsRequired=false)]
		public string OnHoldDisplayMessage
			{
			get{return m_onholddisplaymessage;}
			set{m_onholddisplaymessage = value;}
			}
		}
}

namespace DbCapRemote
{
	/// <summary>
	/// Callers receive a proxy for this object, so reading or setting ExtractType makes a call to
	/// the process that owns it.
	/// </summary>
	public abstract class TemplateDef : MarshalByRefObject
	{
		#region "Properties"
		public abstract int ExtractType
		{
			get; set;
		}
		#endregion
	}


    //Abstract class
    public abstract class DocumentDef : MarshalByRefObject
        {
        #region COM_SUPPORT_FUNCTIONS
        /// <summary>
        /// Returns the template as a TemplateDef; being MarshalByRefObject it comes back by
        /// reference, not as a copy.
        /// </summary>
        public abstract TemplateDef GetTemplateRemote();
        /// <summary>
        /// The two LineDataCellInMostError overloads differ only in taking a starting row and
        /// column; both report state, position and name through out parameters.
        /// </summary>
        public abstract int TagInMostError(bool bincludereadonly, out int state, out string name);
        public abstract void LineDataCellInMostError(out int state, out int rowidx, out int colidx, out string name);
        public abstract void LineDataCellInMostError(int rowidxin, int colidxin, out int state, out int rowidx, out int colidx, out string name);
        
		/// <summary>
		/// Results come back by filling the caller's ref lists. The overload below uses the same
		/// pattern with more per-row and per-cell lists.
		/// </summary>
		public abstract void GetLineData(ref List<String[]> rownames, ref List<String[]> rowvalues, ref List<int[]> rowcellstatus, ref List<int>rowstatus);
// Modified for 3.1
		public abstract void GetLineData(ref List<String[]> rownames, 
													ref List<String[]> rowvalues, 
													ref List<int[]> rowcellstatus, 
													ref List<String[]> rowcellstatusmessage,
													ref List<int[]> rowcelldataentrytype, 
													ref List<int>rowstatus,
													ref List<String> rowstatusmessage,
													ref List<int>rowlocation, 
													ref List<int>rowleft, 
													ref List<int>rowtop, 
													ref List<int>rowwidth, 
													ref List<int>rowheight,
													ref List<int>rowindex,
													ref List<int[]> rowcelloptionsfrom, 
													ref List<int[]> rowcelloptionsto,
													ref List<string> optionnames,
													ref List<string> optionvalues);


        /// <summary>
        /// Write-side counterpart of GetLineData: names and values per row, with the longer
        /// overload also passing statuses, messages and row geometry plus a bool flag.
        /// </summary>
        public abstract void SetLineDataCOMSupport(List<String[]> rownames, List<String[]> rowvalues);
// Modified for 3.1
		public abstract void SetLineDataCOMSupport(bool bsyncdotnet,List<String[]> rownames, 
													List<String[]> rowvalues, 
													List<int[]> rowcellstatuses, 
													List<String[]> rowcellstatusmessages,
													List<int>rowstates, 
													List<String> rowstatusmessages,
													List<int>rowlocations, 
													List<int>rowlefts, 
													List<int>rowtops, 
													List<int>rowwidths, 
													List<int>rowheights);

        #endregion
		public abstract bool RefreshOCR(ref string strerrmsg);
		public abstract bool SetDisambiguateFlag(bool enabled, ref string strerrmsg);
		public abstract bool SetDotMatrix(bool value, ref string strerrmsg);
		/// <summary>
		/// Unlike most members, this returns an int and passes a reject message and a state in as
		/// well as the error text.
		/// </summary>
		public abstract int Accept(ref string strrejectmsg, int nstate, ref string strerrmsg);
		public abstract bool Validate(ref string strerrmsg);
		public abstract bool ExtractLineLevelData(ref string strerrmsg);
		public abstract bool OnHold(string message, ref string strerrmsg);
		public abstract bool Reinstate(ref string strerrmsg);
		/// <summary>
		/// Reports a deletion status code and message separately from the bool result and the error
		/// text.
		/// </summary>
		public abstract bool Delete(string message, ref int deletestatus, ref string deletestatusmsg, ref string strerrmsg);
		public abstract bool SetUserData(ref string strerrmsg);
		public abstract bool ProcessOCRData(ref string strerrmsg);
		public abstract bool ProcessOCRData(bool bpresavetemplate, ref string strerrmsg);
		public abstract bool ExtractTagData(string fieldname, bool validate, bool reset, ref string strerrmsg);
		public abstract bool ExtractPrimaryData(int datalocation, int left, int top, int width, int height, ref string value, ref string strerrmsg);
		public abstract bool ExtractSecondaryData(int datalocation, int left, int top, int width, int height, ref string value, ref string strerrmsg);
		public abstract bool ExtractToNonZonalTag(string name, int datalocation, int left, int top, int width, int height, ref int iceptleft, ref int icepttop, ref int iceptwidth, ref int iceptheight, ref string value, ref string strerrmsg);
		public abstract bool ExtractGenericData(int datalocation, int left, int top, int width, int height, ref int iceptleft, ref int icepttop, ref int iceptwidth, ref int iceptheight, ref string value, ref string strerrmsg);
		public abstract string[] GetPrimaryData();
		public abstract string[] GetSecondaryData();
		public abstract bool AddTagExtraction(string fieldname, int datalocation, int left, int top, int width, int height, ref string strerrmsg);
		public abstract bool SetRotation(int posidx, int value, ref string strerrmsg);
		public abstract string[] GetAnchoredTableExtractData(int pos);
		public abstract bool SaveTableExtractionBoundary(int pageidx, int left, int top, int width, int height, ref string strerrmsg);
		public abstract string[] GetMainProperties();
		public abstract string[] GetLineLevelProperties(ref string strerrmsg);
		public abstract bool SaveTableExtractionColumnBoundary(int pageidx, string name, int left, int top, int width, int height, ref string strerrmsg);
		public abstract string[] GetExtractTableAvailableAnchors(int pageidx, ref string strerrmsg);
		public abstract string[] GetExtractTableAvailableAnchors(int pageidx, bool btop, ref string strerrmsg);
		public abstract string[] GetTableAnchorData(int pageidx, bool btop, ref string strerrmsg);
		public abstract bool CreateTableAnchor(int pageidx, bool btop, string caption, int left, int top, int width, int height, int iceptleft, int icepttop, int iceptwidth, int iceptheight, ref string strerrmsg);
		public abstract bool UpdateTableAnchor(int pageidx, bool btop, string caption, int left, int top, int width, int height, int iceptleft, int icepttop, int iceptwidth, int iceptheight, ref string strerrmsg);
		public abstract bool SetTableAnchor(int pageidx, bool btop, string name, ref string strerrmsg);
		public abstract bool DeleteTableExtractionBoundary(int pageidx, ref string strerrmsg);
		public abstract bool DeleteTableExtractionBoundaryColumn(int pageidx, string name, ref string strerrmsg);
		public abstract bool DeleteTableAnchor(int pageidx, bool btop, ref string strerrmsg);
		public abstract bool SetTableExtractLocation(int pos, int newdatalocation,int newsheetidx, int newpageextract,  ref string strerrmsg);
		public abstract bool SaveMainProperties(int ocrpages, int flattenduplex, int linelevel, ref string strerrmsg);
		public abstract bool SaveLineLevelProperties(int rowpartitionmode, int discardheader, int discardfooter, string entityspacemax, string subrowspacemax, List<String[]> headerconditions, List<String[]> footerconditions, List<String[]> rules, ref string strerrmsg);
		public abstract string[] GetDocumentFilterMark();
		public abstract bool UpdateDocumentFilterMark(int pageidx, string caption, int left, int top, int width, int height, int iceptleft, int icepttop, int iceptwidth, int iceptheight, int docinclusive, int pageextract, ref int lastsheetidx, ref string strerrmsg);
		public abstract bool DeleteDocumentFilterMark(ref int lastsheetidx, ref string strerrmsg);


		public abstract string[] GetDataEx();
		public abstract string[] GetLineItemData(int colidx, int rowidx);
		public abstract bool RollBackTemplate(ref string strerrmsg);
		public abstract bool ResetTagExtractions(ref string strerrmsg);
		public abstract bool ResetLineLevelExtractions(ref string strerrmsg);
		public abstract bool ResetExtractions(ref string strerrmsg);
		public abstract bool GetCandidates(ref string[] arrcandidates, ref string strerrmsg);
		/// <summary>
		/// The Tag* members address a tag by integer index; the index range is set by the
		/// implementing class.
		/// </summary>
		public abstract void TagSetValue(int tagidx, string strvalue);
		public abstract void TagsSetValues(string[] strdata);
		public abstract List<string[]> TagGetOptionItems(int tagidx);
		public abstract string[] TagGetData(int tagidx);
		public abstract String[] TagGetAvailableAnchors(int tagidx);
		public abstract bool TagApplyAutoTemplate(int tagidx, int value, ref string strerrmsg);
		public abstract bool TagDeleteExtraction(int tagidx, ref string strerrmsg);
		public abstract bool TagSetAnchor(int tagidx, string name, ref string strerrmsg);
		public abstract bool TagCreateAnchor(int tagidx, string caption, int datalocation, int left, int top, int width, int height, int iceptleft, int icepttop, int iceptwidth, int iceptheight, ref string strerrmsg);
		public abstract bool TagUpdateAnchor(int tagidx, string caption, int datalocation, int left, int top, int width, int height, int iceptleft, int icepttop, int iceptwidth, int iceptheight, ref string strerrmsg);
		public abstract bool TagDeleteAnchor(int tagidx, ref string strerrmsg);
		public abstract string[] TagGetAnchorData(int tagidx);
		public abstract void TagSetDataType(int tagidx, int value);
		public abstract int TagSetPattern(int tagidx, string pattern, int patternmode, ref string strerrmsg);
		public abstract void SetLineHeadersProperties(string[] lineheadersdata);
		public abstract int GetReprocessImageMode();
		public abstract bool SetImageMode(bool value, ref string strerrmsg);

        }
}
