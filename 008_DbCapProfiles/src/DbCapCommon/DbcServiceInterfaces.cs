/*
 * Defines the contracts the service and its clients share: a streamed file message, a page image
 * request, an error text wrapper, a state record and a permission set. RemoteFileInfo sends its
 * file metadata as message headers and the file bytes as the single body stream, and closes that
 * stream when it is disposed. AccessLevel holds twenty boolean permission flags. Its preset
 * methods overwrite all of the flags at once, and PermissionCatagory classifies any combination as
 * read-only, full control or custom. Copy moves the flags, Name and Description from one instance
 * to another through the public properties.
 */
using System;
using System.IO;
using System.ServiceModel;
using System.Runtime.Serialization;
using System.Data.SqlClient;

namespace DbCapCommon
{
    #region---------DTC classes----------------------------
    /// <summary>
    /// WCF streaming lets the Stream be the only body member, so every other value travels as a
    /// header. MustUnderstand = true makes a receiver that does not process one of these headers
    /// reject the message.
    /// </summary>
    [MessageContract]
    public class RemoteFileInfo : IDisposable
    {
        [MessageHeader(MustUnderstand = true)]
        public string FileName;

        /// <summary>
        /// Length is sent as a header, so it is available before the body stream is read.
        /// </summary>
        [MessageHeader(MustUnderstand = true)]
        public long Length;

        [MessageBodyMember(Order = 1)]
        public System.IO.Stream FileByteStream;

        [MessageHeader(MustUnderstand = true)]
        public string UserData;

        /// <summary>
        /// Closes the stream and sets the field to null, so a second Dispose skips the close and
        /// only logs the completion event again.
        /// </summary>
        public void Dispose()
        {
            if (FileByteStream != null)
            {
                FileByteStream.Close();
                FileByteStream = null;
                Globals.LogServerEvent("Server file stream released", true, 1);
            }
            Globals.LogServerEvent("Server file operation complete", true, 1);
        }
    }

    [MessageContract]
    public class DocumentImageRequest
    {
        /// <summary>
        /// All three values are body members, unlike RemoteFileInfo, which puts its metadata in
        /// headers.
        /// </summary>
        [MessageBodyMember]
        public int PageIdx;
        [MessageBodyMember]
        public string DocIdx;
        [MessageBodyMember]
        public string FileName;
    }
    #endregion

    #region Exceptions
    /// <summary>
    /// The data contract serializer reads and writes the private strMessage field directly. The
    /// message text therefore reaches the other side even though the class exposes no property for
    /// it.
    /// </summary>
    [DataContractAttribute]
    public class DbCapWCFException
    {
        [DataMember]
        string strMessage;

        public DbCapWCFException(string s)
        {
            strMessage = s;
        }
    }
    #endregion //exceptions

    [DataContractAttribute]
    public class dbcState
    {
        private int m_state;
        /// <summary>
        /// The empty-string initializers apply only to instances created with new. The data
        /// contract serializer creates objects without running them, so a message that omits an
        /// optional string member yields null.
        /// </summary>
        private string m_tbcdisplaymessage = "";
        private string m_onholddisplaymessage = "";

        /// <summary>
        /// IsRequired = false lets a message without State deserialize, and State then stays at 0.
        /// </summary>
        [DataMemberAttribute(IsRequired = false)]
        public int State { get { return m_state; } set { m_state = value; } }

        [DataMemberAttribute(IsRequired = false)]
        public string TbcDisplayMessage { get { return m_tbcdisplaymessage; } set { m_tbcdisplaymessage = value; } }

        [DataMemberAttribute(IsRequired = false)]
        public string OnHoldDisplayMessage { get { return m_onholddisplaymessage; } set { m_onholddisplaymessage = value; } }
    }

    /// <summary>
    /// Every preset method and both tests in PermissionCatagory cover the same twenty flags, and
    /// Copy transfers them. A new permission flag must be added to ApplyOverallState, to each
    /// ApplyLevel method, to both branches of PermissionCatagory and to Copy to keep them
    /// consistent.
    /// </summary>
    [DataContractAttribute]
    public class AccessLevel
    {
        /// <summary>
        /// The values PermissionCatagory returns.
        /// </summary>
        public enum AccessLevelCategory { alcReadOnly = 0, alcFullControl = 1, alcCustom = 2 }

        /// <summary>
        /// Name and Description start empty, and no Apply method changes them; only their setters
        /// and Copy do.
        /// </summary>
        private string m_name = "";
        private string m_description = "";

        #region DataMembers[]
        [DataMemberAttribute(IsRequired = false)]
        public bool AdministrationAccess { get { return m_administrationaccess; } set { m_administrationaccess = value; } }
        private bool m_administrationaccess;

        /// <summary>
        /// The getter derives its value from the flags: it returns true only when
        /// PermissionCatagory finds all twenty flags false, so it follows any later change to them.
        /// </summary>
        [DataMemberAttribute(IsRequired = false)]
        public bool ReadOnlyAccess { get { int icat = this.PermissionCatagory(); if (icat == (int)AccessLevelCategory.alcReadOnly) return true; else return false; } set { m_readonlyaccess = value; } }
        private bool m_readonlyaccess;

        [DataMemberAttribute(IsRequired = false)]
        public bool TemplateManager { get { return m_templatemanager; } set { m_templatemanager = value; } }
        private bool m_templatemanager;

        #region line and header sub permissions
        [DataMemberAttribute(IsRequired = false)]
        public bool ModifyHeaderData { get { return m_modifyheaderdata; } set { m_modifyheaderdata = value; } }
        private bool m_modifyheaderdata;

        [DataMemberAttribute(IsRequired = false)]
        public bool ModifyLineData { get { return m_modifylinedata; } set { m_modifylinedata = value; } }
        private bool m_modifylinedata;

        [DataMemberAttribute(IsRequired = false)]
        public bool AddLines { get { return m_addlines; } set { m_addlines = value; } }
        private bool m_addlines;

        [DataMemberAttribute(IsRequired = false)]
        public bool ReorderLines { get { return m_reorderlines; } set { m_reorderlines = value; } }
        private bool m_reorderlines;

        [DataMemberAttribute(IsRequired = false)]
        public bool ExtractLines { get { return m_extractlines; } set { m_extractlines = value; } }
        private bool m_extractlines;

        [DataMemberAttribute(IsRequired = false)]
        public bool DeleteLines { get { return m_deletelines; } set { m_deletelines = value; } }
        private bool m_deletelines;

        [DataMemberAttribute(IsRequired = false)]
        public bool ModifyTemplateExtraction { get { return m_modifytemplateextraction; } set { m_modifytemplateextraction = value; } }
        private bool m_modifytemplateextraction;

        [DataMemberAttribute(IsRequired = false)]
        public bool EditTemplate { get { return m_edittemplates; } set { m_edittemplates = value; } }
        private bool m_edittemplates;
        #endregion //line and header sub permissions

        [DataMemberAttribute(IsRequired = false)]
        public string Name { get { return m_name; } set { m_name = value; } }

        [DataMemberAttribute(IsRequired = false)]
        public string Description { get { return m_description; } set { m_description = value; } }

        [DataMemberAttribute(IsRequired = false)]
        public bool DeleteDocument { get { return m_deletedocument; } set { m_deletedocument = value; } }
        private bool m_deletedocument;

        [DataMemberAttribute(IsRequired = false)]
        public bool AcceptDocument { get { return m_acceptdocument; } set { m_acceptdocument = value; } }
        private bool m_acceptdocument;

        [DataMemberAttribute(IsRequired = false)]
        public bool ChangeDBCState { get { return m_changedbcstate; } set { m_changedbcstate = value; } }
        private bool m_changedbcstate;

        [DataMemberAttribute(IsRequired = false)]
        public bool OnHoldDocument { get { return m_onholddocument; } set { m_onholddocument = value; } }
        private bool m_onholddocument;

        [DataMemberAttribute(IsRequired = false)]
        public bool ReinstateDocument { get { return m_reinstatedocument; } set { m_reinstatedocument = value; } }
        private bool m_reinstatedocument;

        [DataMemberAttribute(IsRequired = false)]
        public bool ReprocessDocument { get { return m_reprocessdocument; } set { m_reprocessdocument = value; } }
        private bool m_reprocessdocument;

        [DataMemberAttribute(IsRequired = false)]
        public bool ViewAllDBCStates { get { return m_viewalldbcstates; } set { m_viewalldbcstates = value; } }
        private bool m_viewalldbcstates;

        [DataMemberAttribute(IsRequired = false)]
        public bool AllowHiddenFields { get { return m_allowhiddenfields; } set { m_allowhiddenfields = value; } }
        private bool m_allowhiddenfields;

        [DataMemberAttribute(IsRequired = false)]
        public bool DocumentLockMaintenance { get { return m_documentlockmaintenance; } set { m_documentlockmaintenance = value; } }
        private bool m_documentlockmaintenance;

        [DataMemberAttribute(IsRequired = false)]
        public bool ShowExportedDocuments { get { return m_showexporteddocuments; } set { m_showexporteddocuments = value; } }
        private bool m_showexporteddocuments;
        #endregion

        /// <summary>
        /// Sets every flag true, so PermissionCatagory then returns alcFullControl (1). Name and
        /// Description are unchanged.
        /// </summary>
        public void ApplyFullControl()
        {
            m_readonlyaccess = false;
            ApplyOverallState(true);
        }

        /// <summary>
        /// Clears every flag, so PermissionCatagory then returns alcReadOnly (0) and ReadOnlyAccess
        /// reads true.
        /// </summary>
        public void ApplyReadOnly()
        {
            m_readonlyaccess = true;
            ApplyOverallState(false);
        }

        /// <summary>
        /// Writes one value to all twenty permission flags. It leaves Name, Description and
        /// m_readonlyaccess alone.
        /// </summary>
        private void ApplyOverallState(bool benabled)
        {
            m_acceptdocument = benabled;
            m_addlines = benabled;
            m_administrationaccess = benabled;
            m_allowhiddenfields = benabled;
            m_changedbcstate = benabled;
            m_deletedocument = benabled;
            m_deletelines = benabled;
            m_documentlockmaintenance = benabled;
            m_modifyheaderdata = benabled;
            m_modifylinedata = benabled;
            m_modifytemplateextraction = benabled;
            m_edittemplates = benabled;
            m_onholddocument = benabled;
            m_reinstatedocument = benabled;
            m_reprocessdocument = benabled;
            m_templatemanager = benabled;
            m_viewalldbcstates = benabled;
            m_reorderlines = benabled;
            m_extractlines = benabled;
            m_showexporteddocuments = benabled;
        }

        /// <summary>
        /// Produces the same flag values as ApplyReadOnly, so the category becomes alcReadOnly, but
        /// m_readonlyaccess keeps its previous value.
        /// </summary>
        public void ApplyLevel1()
        {
            m_acceptdocument = false;
            m_addlines = false;
            m_reorderlines = false;
            m_extractlines = false;
            m_administrationaccess = false;              
            m_allowhiddenfields = false;                 
            m_changedbcstate = false;                    
            m_deletedocument = false;                    
            m_deletelines = false;
            m_documentlockmaintenance = false;
            m_modifyheaderdata = false;                  
            m_modifylinedata = false;                    
            m_modifytemplateextraction = false;         
            m_edittemplates = false;
            m_onholddocument = false;                   
            m_reinstatedocument = false;                
            m_reprocessdocument = false;                
            m_templatemanager = false;                  
            m_viewalldbcstates = false;                 
            m_showexporteddocuments = false;            
        }

        /// <summary>
        /// Allows adding, reordering, extracting and deleting lines, header and line data changes,
        /// template extraction changes and on-hold. Every other flag is false, and this mix puts
        /// the set in alcCustom (2).
        /// </summary>
        public void ApplyLevel2()
        {
            m_acceptdocument = false;
            m_addlines = true;
            m_reorderlines = true;
            m_extractlines = true;
            m_administrationaccess = false;              
            m_allowhiddenfields = false;                 
            m_changedbcstate = false;                    
            m_deletedocument = false;                    
            m_deletelines = true;
            m_documentlockmaintenance = false;
            m_modifyheaderdata = true;                  
            m_modifylinedata = true;                    
            m_modifytemplateextraction = true;          
            m_edittemplates = false;
            m_onholddocument = true;                   
            m_reinstatedocument = false;                
            m_reprocessdocument = false;                
            m_templatemanager = false;                  
            m_viewalldbcstates = false;                 
            m_showexporteddocuments = false;            
        }

        /// <summary>
        /// Differs from level 2 by allowing AcceptDocument and withholding
        /// ModifyTemplateExtraction. The set is still alcCustom.
        /// </summary>
        public void ApplyLevel3()
        {
            m_acceptdocument = true;
            m_addlines = true;
            m_reorderlines = true;
            m_extractlines = true;
            m_administrationaccess = false;              
            m_allowhiddenfields = false;                 
            m_changedbcstate = false;                    
            m_deletedocument = false;                    
            m_deletelines = true;
            m_documentlockmaintenance = false;
            m_modifyheaderdata = true;                  
            m_modifylinedata = true;                    
            m_modifytemplateextraction = false;         
            m_edittemplates = false;
            m_onholddocument = true;                    
            m_reinstatedocument = false;                
            m_reprocessdocument = false;                
            m_templatemanager = false;                  
            m_viewalldbcstates = false;                 
            m_showexporteddocuments = false;            
        }

        /// <summary>
        /// Level 3 plus ModifyTemplateExtraction, EditTemplate and ReprocessDocument.
        /// Administration, deletion, reinstate, view-all and template manager stay false, so the
        /// category remains alcCustom.
        /// </summary>
        public void ApplyLevel4()
        {
            m_acceptdocument = true;
            m_addlines = true;
            m_reorderlines = true;
            m_extractlines = true;
            m_administrationaccess = false;              
            m_allowhiddenfields = false;                 
            m_changedbcstate = false;                    
            m_deletedocument = false;                    
            m_deletelines = true;
            m_documentlockmaintenance = false;
            m_modifyheaderdata = true;                  
            m_modifylinedata = true;                     
            m_modifytemplateextraction = true;           
            m_edittemplates = true;
            m_onholddocument = true;            
            m_reinstatedocument = false;        
            m_reprocessdocument = true;         
            m_templatemanager = false;          
            m_viewalldbcstates = false;         
            m_showexporteddocuments = false;    
        }

        /// <summary>
        /// Sets all twenty flags true, the same flag state that ApplyFullControl gives
        /// (alcFullControl), but it does not change m_readonlyaccess.
        /// </summary>
        public void ApplyLevel5()
        {
            m_acceptdocument = true;
            m_addlines = true;
            m_reorderlines = true;
            m_extractlines = true;
            m_administrationaccess = true;              
            m_allowhiddenfields = true;                 
            m_changedbcstate = true;                    
            m_deletedocument = true;                    
            m_deletelines = true;
            m_documentlockmaintenance = true;
            m_modifyheaderdata = true;                  
            m_modifylinedata = true;                    
            m_modifytemplateextraction = true;          
            m_edittemplates = true;
            m_onholddocument = true;                   
            m_reinstatedocument = true;                
            m_reprocessdocument = true;                
            m_templatemanager = true;                  
            m_viewalldbcstates = true;                 
            m_showexporteddocuments = true;            
        }

        /// <summary>
        /// Returns 0 when all twenty flags are false, 1 when all are true and 2 for any mix. For
        /// example, ApplyLevel2 leaves AddLines true and AcceptDocument false, so the result is 2.
        /// Both tests must list the same flags.
        /// </summary>
        public int PermissionCatagory()
        {
            if (!m_acceptdocument
             && !m_addlines
             && !m_administrationaccess
             && !m_allowhiddenfields
             && !m_changedbcstate
             && !m_deletedocument
             && !m_deletelines
             && !m_reorderlines
             && !m_extractlines
             && !m_documentlockmaintenance
             && !m_modifyheaderdata
             && !m_modifylinedata
             && !m_modifytemplateextraction
             && !m_edittemplates
             && !m_onholddocument
             && !m_reinstatedocument
             && !m_reprocessdocument
             && !m_templatemanager
             && !m_viewalldbcstates
             && !m_showexporteddocuments
             )
                return (int)AccessLevelCategory.alcReadOnly;
            else if (m_acceptdocument
             && m_addlines
             && m_administrationaccess
             && m_allowhiddenfields
             && m_changedbcstate
             && m_deletedocument
             && m_deletelines
             && m_reorderlines
             && m_extractlines
             && m_documentlockmaintenance
             && m_modifyheaderdata
             && m_modifylinedata
             && m_modifytemplateextraction
             && m_edittemplates
             && m_onholddocument
             && m_reinstatedocument
             && m_reprocessdocument
             && m_templatemanager
             && m_viewalldbcstates
             && m_showexporteddocuments
                )
                return (int)AccessLevelCategory.alcFullControl;
            else return (int)AccessLevelCategory.alcCustom;
        }

        /// <summary>
        /// Copies this instance's values into the argument and then returns this instance, not the
        /// argument. A null argument fails, because the private Copy writes to it.
        /// </summary>
        public AccessLevel Copy(AccessLevel objaccesslevel)
        {
            Copy(this, objaccesslevel);
            return this;
        }

        /// <summary>
        /// Creates a new instance and fills it from this one. Every copied member is a bool or a
        /// string, so the result shares no mutable state with the source.
        /// </summary>
        public AccessLevel Copy()
        {
            AccessLevel objret = new AccessLevel();
            Copy(this, objret);
            return objret;
        }

        /// <summary>
        /// Copies through the public properties: the twenty flags plus Name and Description.
        /// ReadOnlyAccess is not copied because its getter derives from the flags, so the target
        /// reports the same value once the flags match.
        /// </summary>
        private void Copy(AccessLevel objaccesslevelfrom, AccessLevel objaccesslevelto)
        {
            objaccesslevelto.AcceptDocument = objaccesslevelfrom.AcceptDocument;                         
            objaccesslevelto.AddLines = objaccesslevelfrom.AddLines;                                     
            objaccesslevelto.ReorderLines = objaccesslevelfrom.ReorderLines;
            objaccesslevelto.ExtractLines = objaccesslevelfrom.ExtractLines;
            objaccesslevelto.AdministrationAccess = objaccesslevelfrom.AdministrationAccess;             
            objaccesslevelto.AllowHiddenFields = objaccesslevelfrom.AllowHiddenFields;                  
            objaccesslevelto.ChangeDBCState = objaccesslevelfrom.ChangeDBCState;                         
            objaccesslevelto.DeleteDocument = objaccesslevelfrom.DeleteDocument;                         
            objaccesslevelto.DeleteLines = objaccesslevelfrom.DeleteLines;                               
            objaccesslevelto.Description = objaccesslevelfrom.Description;
            objaccesslevelto.DocumentLockMaintenance = objaccesslevelfrom.DocumentLockMaintenance;       
            objaccesslevelto.ModifyHeaderData = objaccesslevelfrom.ModifyHeaderData;                        
            objaccesslevelto.ModifyLineData = objaccesslevelfrom.ModifyLineData;                          
            objaccesslevelto.ModifyTemplateExtraction = objaccesslevelfrom.ModifyTemplateExtraction;      
            objaccesslevelto.EditTemplate = objaccesslevelfrom.EditTemplate;                              
            objaccesslevelto.Name = objaccesslevelfrom.Name;                                             
            objaccesslevelto.OnHoldDocument = objaccesslevelfrom.OnHoldDocument;                         
            objaccesslevelto.ReinstateDocument = objaccesslevelfrom.ReinstateDocument;                   
            objaccesslevelto.ReprocessDocument = objaccesslevelfrom.ReprocessDocument;                   
            objaccesslevelto.TemplateManager = objaccesslevelfrom.TemplateManager;                       
            objaccesslevelto.ViewAllDBCStates = objaccesslevelfrom.ViewAllDBCStates;                     
            objaccesslevelto.ShowExportedDocuments = objaccesslevelfrom.ShowExportedDocuments;           
        }
    }
}
