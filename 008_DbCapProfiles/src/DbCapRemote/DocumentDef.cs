/*
 * Declares the operations on one captured document that a concrete subclass must supply: tag and
 * line-item data, OCR and extraction, table and anchor setup, document state changes and template
 * rollback. Because the class derives from MarshalByRefObject, an instance passed to another
 * application domain or remoting client is used through a proxy, and each call runs where the
 * object lives. Many operations return a bool and take a ref strerrmsg; other results come back
 * through ref and out parameters.
 */
using System;
using System.Collections.Generic;
using DbCapCommon;
using Infragistics.Win;
using System.Windows.Forms;

namespace DbCapRemote
{
    public abstract class DocumentDef : MarshalByRefObject
    {
        #region available members and candidates
        /// <summary>
        /// TemplateDef is also a MarshalByRefObject, so the returned template reaches a remote
        /// caller as a proxy rather than a copy.
        /// </summary>
        public abstract TemplateDef GetTemplateRemote();
        #endregion

        #region tag/line cell member
        /// <summary>
        /// Every implementation must assign all out parameters before returning, even when no tag
        /// qualifies.
        /// </summary>
        public abstract int TagInMostError(bool bincludereadonly, out int state, out string name);
        public abstract void LineDataCellInMostError(out int state, out int rowidx, out int colidx, out string name);
        /// <summary>
        /// This overload also takes a row and column index as input; both overloads report the
        /// chosen cell only through out parameters.
        /// </summary>
        public abstract void LineDataCellInMostError(int rowidxin, int colidxin, out int state, out int rowidx, out int colidx, out string name);
        #endregion

        #region utility members
        /// <summary>
        /// All four lists are passed by ref, so an implementation may fill the caller's lists or
        /// assign new ones. Through a remoting proxy, the lists are serialized out and copied back
        /// after the call.
        /// </summary>
        public abstract void GetLineData(ref List<string[]> rownames, ref List<string[]> rowvalues, ref List<int[]> rowcellstatus, ref List<int> rowstatus);
        /// <summary>
        /// Takes seventeen ref lists. Adding or removing one changes the signature that every
        /// subclass and every caller must match.
        /// </summary>
        public abstract void GetLineData(ref List<string[]> rownames, ref List<string[]> rowvalues, ref List<int[]> rowcellstatus, ref List<string[]> rowcellstatusmessage, ref List<int[]> rowcelldataentrytype, ref List<int> rowstatus, ref List<string> rowstatusmessage, ref List<int> rowlocation, ref List<int> rowleft, ref List<int> rowtop, ref List<int> rowwidth, ref List<int> rowheight, ref List<int> rowindex, ref List<int[]> rowcelloptionsfrom, ref List<int[]> rowcelloptionsto, ref List<string> optionnames, ref List<string> optionvalues);
        /// <summary>
        /// The lists here are plain inputs. Through a remoting proxy, changes an implementation
        /// makes to them are not copied back to the caller.
        /// </summary>
        public abstract void SetLineDataCOMSupport(List<string[]> rownames, List<string[]> rowvalues);
        public abstract void SetLineDataCOMSupport(bool bsyncdotnet, List<string[]> rownames, List<string[]> rowvalues, List<int[]> rowcellstatuses, List<string[]> rowcellstatusmessages, List<int> rowstates, List<string> rowstatusmessages, List<int> rowlocations, List<int> rowlefts, List<int> rowtops, List<int> rowwidths, List<int> rowheights);

        public abstract bool RefreshOCR(ref string strerrmsg);
        public abstract bool SetDisambiguateFlag(bool enabled, ref string strerrmsg);
        public abstract bool SetDotMatrix(bool value, ref string strerrmsg);
        #endregion

        #region Default DocumentDef Members
        /// <summary>
        /// Returns an int rather than a bool, and writes back through two ref strings.
        /// </summary>
        public abstract int Accept(ref string strrejectmsg, int nstate, ref string strerrmsg);
        public abstract bool Validate(ref string strerrmsg);
        public abstract bool ExtractLineLevelData(ref string strerrmsg);
        public abstract bool OnHold(string message, ref string strerrmsg);
        public abstract bool Reinstate(ref string strerrmsg);
        /// <summary>
        /// deletestatus and deletestatusmsg are ref as well as strerrmsg, so an implementation can
        /// hand back a status together with the error text.
        /// </summary>
        public abstract bool Delete(string message, ref int deletestatus, ref string deletestatusmsg, ref string strerrmsg);
        public abstract bool SetUserData(ref string strerrmsg);
        #endregion

        #region Standard Extraction Members
        public abstract bool ProcessOCRData(ref string strerrmsg);
        public abstract bool ProcessOCRData(bool bpresavetemplate, ref string strerrmsg);
        public abstract bool ExtractTagData(string fieldname, bool validate, bool reset, ref string strerrmsg);

        /// <summary>
        /// The rectangle is given as left, top, width and height, and the ref value string receives
        /// what the implementation writes.
        /// </summary>
        public abstract bool ExtractPrimaryData(int datalocation, int left, int top, int width, int height, ref string value, ref string strerrmsg);
        public abstract bool ExtractSecondaryData(int datalocation, int left, int top, int width, int height, ref string value, ref string strerrmsg);
        /// <summary>
        /// Besides value, the four ref icept coordinates let the implementation return a second
        /// rectangle to the caller.
        /// </summary>
        public abstract bool ExtractToNonZonalTag(string name, int datalocation, int left, int top, int width, int height, ref int iceptleft, ref int icepttop, ref int iceptwidth, ref int iceptheight, ref string value, ref string strerrmsg);
        public abstract bool ExtractGenericData(int datalocation, int left, int top, int width, int height, ref int iceptleft, ref int icepttop, ref int iceptwidth, ref int iceptheight, ref string value, ref string strerrmsg);

        public abstract string[] GetPrimaryData();
        public abstract string[] GetSecondaryData();
        public abstract bool AddTagExtraction(string fieldname, int datalocation, int left, int top, int width, int height, ref string strerrmsg);
        public abstract bool SetRotation(int posidx, int value, ref string strerrmsg);
        #endregion //standard extraction mambers

        #region Table extraction  Admin members
        public abstract string[] GetAnchoredTableExtractData(int pos); //OUT data

        public abstract bool SaveTableExtractionBoundary(int pageidx, int left, int top, int width, int height, ref string strerrmsg);

        public abstract string[] GetMainProperties();

        public abstract string[] GetLineLevelProperties(ref string strerrmsg); //OUT data

        public abstract bool SaveTableExtractionColumnBoundary(int pageidx, string name, int left, int top, int width, int height, ref string strerrmsg);

        public abstract string[] GetExtractTableAvailableAnchors(int pageidx, ref string strerrmsg);
        public abstract string[] GetExtractTableAvailableAnchors(int pageidx, bool btop, ref string strerrmsg);

        public abstract string[] GetTableAnchorData(int pageidx, bool btop, ref string strerrmsg); //OUT data 

        /// <summary>
        /// CreateTableAnchor and UpdateTableAnchor have identical parameter lists: a page, the btop
        /// flag, a caption, two rectangles and the error text.
        /// </summary>
        public abstract bool CreateTableAnchor(int pageidx, bool btop, string caption, int left, int top, int width, int height, int iceptleft, int icepttop, int iceptwidth, int iceptheight, ref string strerrmsg);

        public abstract bool UpdateTableAnchor(int pageidx, bool btop, string caption, int left, int top, int width, int height, int iceptleft, int icepttop, int iceptwidth, int iceptheight, ref string strerrmsg);

        public abstract bool SetTableAnchor(int pageidx, bool btop, string name, ref string strerrmsg);

        public abstract bool DeleteTableExtractionBoundary(int pageidx, ref string strerrmsg);

        public abstract bool DeleteTableExtractionBoundaryColumn(int pageidx, string name, ref string strerrmsg);

        public abstract bool DeleteTableAnchor(int pageidx, bool btop, ref string strerrmsg);

        public abstract bool SetTableExtractLocation(int pos, int newdatalocation, int newsheetidx, int newpageextract, ref string strerrmsg);

        public abstract bool SaveMainProperties(int ocrpages, int flattenduplex, int linelevel, ref string strerrmsg);

        /// <summary>
        /// Header conditions, footer conditions and rules are lists of string arrays, and the two
        /// space limits are passed as strings.
        /// </summary>
        public abstract bool SaveLineLevelProperties(int rowpartitionmode, int discardheader, int discardfooter, string entityspacemax, string subrowspacemax, List<string[]> headerconditions, List<string[]> footerconditions, List<string[]> rules, ref string strerrmsg);
        #endregion //Table extraction  Admin members

        #region Document level and data use filter mark
        public abstract string[] GetDocumentFilterMark();

        /// <summary>
        /// lastsheetidx is ref in both the update and the delete, so each can hand a sheet index
        /// back to the caller.
        /// </summary>
        public abstract bool UpdateDocumentFilterMark(int pageidx, string caption, int left, int top, int width, int height, int iceptleft, int icepttop, int iceptwidth, int iceptheight, int docinclusive, int pageextract, ref int lastsheetidx, ref string strerrmsg);

        public abstract bool DeleteDocumentFilterMark(ref int lastsheetidx, ref string strerrmsg);
        #endregion 

        #region data aware members
        public abstract string[] GetDataEx();

        public abstract string[] GetLineItemData(int colidx, int rowidx);
        #endregion //data aware members

        #region Template transaction mebers
        public abstract bool RollBackTemplate(ref string strerrmsg);
        #endregion

        #region Resets
        public abstract bool ResetTagExtractions(ref string strerrmsg);
        public abstract bool ResetLineLevelExtractions(ref string strerrmsg);
        public abstract bool ResetExtractions(ref string strerrmsg);
        #endregion //resets

        #region candidates
        /// <summary>
        /// arrcandidates is ref, so an implementation can assign a new array of any length to the
        /// caller's variable.
        /// </summary>
        public abstract bool GetCandidates(ref string[] arrcandidates, ref string strerrmsg);
        #endregion //candidates 

        #region tag members
        /// <summary>
        /// The tag members address a tag by its integer index tagidx.
        /// </summary>
        public abstract void TagSetValue(int tagidx, string strvalue);
        public abstract void TagsSetValues(string[] strdata);
        public abstract List<string[]> TagGetOptionItems(int tagidx);
        public abstract string[] TagGetData(int tagidx);
        public abstract string[] TagGetAvailableAnchors(int tagidx);
        public abstract bool TagApplyAutoTemplate(int tagidx, int value, ref string strerrmsg);
        public abstract bool TagDeleteExtraction(int tagidx, ref string strerrmsg);
        public abstract bool TagSetAnchor(int tagidx, string name, ref string strerrmsg);
        public abstract bool TagCreateAnchor(int tagidx, string caption, int datalocation, int left, int top, int width, int height, int iceptleft, int icepttop, int iceptwidth, int iceptheight, ref string strerrmsg);
        public abstract bool TagUpdateAnchor(int tagidx, string caption, int datalocation, int left, int top, int width, int height, int iceptleft, int icepttop, int iceptwidth, int iceptheight, ref string strerrmsg);
        public abstract bool TagDeleteAnchor(int tagidx, ref string strerrmsg);
        public abstract string[] TagGetAnchorData(int tagidx);
        public abstract void TagSetDataType(int tagidx, int value);
        /// <summary>
        /// Unlike the other tag setters, this one returns an int and also reports through
        /// strerrmsg.
        /// </summary>
        public abstract int TagSetPattern(int tagidx, string pattern, int patternmode, ref string strerrmsg);
        #endregion //tag members

        #region others

        public abstract void SetLineHeadersProperties(string[] lineheadersdata);

        public abstract int GetReprocessImageMode();

        public abstract bool SetImageMode(bool value, ref string strerrmsg);

        #endregion
    }
}
