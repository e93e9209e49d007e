/*
 * Holds a serializable set of twenty permission flags for one user level, plus a name and a
 * description. Flags are set one at a time through the properties, or all at once by a preset.
 * ApplyFullControl and ApplyReadOnly switch every flag together. ApplyLevel1 to ApplyLevel5 each
 * assign all twenty flags to a fixed pattern, so no earlier state carries over. PermissionCatagory
 * sums the flags up as none, all or mixed, and ReadOnlyAccess is computed from that result rather
 * than stored. Copy duplicates the flags, name and description onto another instance.
 */
using System.Runtime.Serialization;

namespace DbCapCommon
{
    /// <summary>
    /// Each property below is an optional DataMember, so data that omits one still deserializes.
    /// DataContractSerializer runs no constructor or field initializer, so an omitted flag reads
    /// false and an omitted Name or Description reads null rather than empty.
    /// </summary>
    [DataContract]
    public class AccessLevel
    {
        /// <summary>
        /// Every flag starts false, so a newly constructed instance has PermissionCatagory 0 and
        /// ReadOnlyAccess true until a preset or a setter turns a flag on.
        /// </summary>
        bool m_administrationaccess = false;    // enable Administration tab 
        bool m_deletedocument = false;      // delete document
        bool m_acceptdocument = false;
        bool m_changedbcstate = false;      // set document back to a previous state
        bool m_onholddocument = false;      // put document on hold
        bool m_reinstatedocument = false;   // reinstate document back to new after it has been deleted
        bool m_reprocessdocument = false;   // reprocess a document that has been on hold
        bool m_viewalldbcstates = false;    // view all states of document
        bool m_allowhiddenfields = false;   // view hidden fields
        /// <summary>
        /// Written by the ReadOnlyAccess setter, ApplyFullControl and ApplyReadOnly. The
        /// ReadOnlyAccess getter, PermissionCatagory and Copy do not read it; the other twenty
        /// flags decide the read-only result.
        /// </summary>
        bool m_readonlyaccess = false;      // User Access level UI controls
        bool m_templatemanager = false;     // Template Manager maintenance
        bool m_modifyheaderdata = false;    // Ability to change header data
        bool m_modifylinedata = false;      // modify linedata
        bool m_addlines = false;            // whether these operations are allowed for a user on a document
        bool m_deletelines = false;
        bool m_modifytemplateextraction = false; // whether user can modift the template queries
        bool m_edittemplates = false;       // whether user can edit existing templates
        bool m_documentlockmaintenance = false;
        bool m_showexporteddocuments = false;
		bool m_reorderlines = false;
		bool m_extractlines = false;

        [DataMember(IsRequired = false)]
        public bool AdministrationAccess
        {
            get { return m_administrationaccess; }
            set { m_administrationaccess = value; }
        }

        /// <summary>
        /// Computed, not stored: true only when PermissionCatagory is 0, meaning all twenty flags
        /// are false. One true flag, as after ApplyLevel2, makes it false.
        /// </summary>
        [DataMember(IsRequired = false)]
        public bool ReadOnlyAccess
        {
            get
            {
                int catagory = PermissionCatagory();
                if (catagory == 0)
                {
                    return true;
                }
                return false;
            }
            // Assigning this changes no flag, so the getter still reports the value derived from
            // the flags. On deserialization, an incoming ReadOnlyAccess value is likewise
            // outweighed by whatever flags arrive.
            set
            {
                m_readonlyaccess = value;

            }
        }

        [DataMember(IsRequired = false)]
        public bool TemplateManager
        {
            get { return m_templatemanager; }
            set { m_templatemanager = value; }
        }

        [DataMember(IsRequired = false)]
        public bool ModifyHeaderData
        {
            get { return m_modifyheaderdata; }
            set { m_modifyheaderdata = value; }
        }

        [DataMember(IsRequired = false)]
        public bool ModifyLineData
        {
            get { return m_modifylinedata; }
            set { m_modifylinedata = value; }
        }

        [DataMember(IsRequired = false)]
        public bool AddLines
        {
            get { return m_addlines; }
            set { m_addlines = value; }
        }

		[DataMember(IsRequired = false)]
		public bool ReorderLines
		{
			get { return m_reorderlines; }
			set { m_reorderlines = value; }
		}

		[DataMember(IsRequired = false)]
		public bool ExtractLines
		{
			get { return m_extractlines; }
			set { m_extractlines = value; }
		}

        [DataMember(IsRequired = false)]
        public bool DeleteLines
        {
            get { return m_deletelines; }
            set { m_deletelines = value; }
        }

        [DataMember(IsRequired = false)]
        public bool ModifyTemplateExtraction
        {
            get { return m_modifytemplateextraction; }
            set { m_modifytemplateextraction = value; }
        }

        [DataMember(IsRequired = false)]
        public bool EditTemplate
        {
            get { return m_edittemplates; }
            set { m_edittemplates = value; }
        }

        string m_name = "";
        [DataMember(IsRequired = false)]
        public string Name
        {
            get { return m_name; }
            set { m_name = value; }
        }

        string m_description = "";
        [DataMember(IsRequired = false)]
        public string Description
        {
            get { return m_description; }
            set { m_description = value; }
        }


        [DataMember(IsRequired = false)]
        public bool DeleteDocument
        {
            get { return m_deletedocument; }
            set { m_deletedocument = value; }
        }


        [DataMember(IsRequired = false)]
        public bool AcceptDocument
        {
            get { return m_acceptdocument; }
            set { m_acceptdocument = value; }
        }
           
        [DataMember(IsRequired = false)]
        public bool ChangeDBCState
        {
            get { return m_changedbcstate; }
            set { m_changedbcstate = value; }
        }

        [DataMember(IsRequired = false)]
        public bool OnHoldDocument
        {
            get { return m_onholddocument; }
            set { m_onholddocument = value; }
        }

        [DataMember(IsRequired = false)]
        public bool ReinstateDocument
        {
            get { return m_reinstatedocument; }
            set { m_reinstatedocument = value; }
        }

        [DataMember(IsRequired = false)]
        public bool ReprocessDocument
        {
            get { return m_reprocessdocument; }
            set { m_reprocessdocument = value; }
        }

        [DataMember(IsRequired = false)]
        public bool ViewAllDBCStates
        {
            get { return m_viewalldbcstates; }
            set { m_viewalldbcstates = value; }
        }





        [DataMember(IsRequired = false)]
        public bool AllowHiddenFields
        {
            get { return m_allowhiddenfields; }
            set { m_allowhiddenfields = value; }
        }

        [DataMember(IsRequired = false)]
        public bool DocumentLockMaintenance
        {
            get { return m_documentlockmaintenance; }
            set { m_documentlockmaintenance = value; }
        }

        [DataMember(IsRequired = false)]
        public bool ShowExportedDocuments
        {
            get { return m_showexporteddocuments; }
            set { m_showexporteddocuments = value; }
        }
 
        /// <summary>
        /// Turns all twenty flags on, so PermissionCatagory returns 1 and ReadOnlyAccess reads
        /// false.
        /// </summary>
        public void ApplyFullControl()
        {
            m_readonlyaccess = false;
            ApplyOverallState(true);
        }

        /// <summary>
        /// Clears all twenty flags, so PermissionCatagory returns 0 and ReadOnlyAccess reads true,
        /// in line with the m_readonlyaccess value stored here.
        /// </summary>
        public void ApplyReadOnly()
        {
            m_readonlyaccess = true;
            ApplyOverallState(false);
        }

        /// <summary>
        /// Shared worker for ApplyFullControl and ApplyReadOnly. It writes every permission flag
        /// but leaves m_readonlyaccess, Name and Description alone, so each caller sets
        /// m_readonlyaccess itself.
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
        /// Gives the same flags as ApplyReadOnly (all twenty false, category 0) but leaves
        /// m_readonlyaccess as it was. Like every ApplyLevel method, it assigns all twenty flags
        /// and so fully replaces the earlier state.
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
         /// Grants line work (add, delete, reorder, extract), header and line edits, template
         /// extraction changes and putting documents on hold. Every other flag is cleared, so
         /// PermissionCatagory returns 2.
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
        /// Differs from ApplyLevel2 by granting AcceptDocument and withdrawing
        /// ModifyTemplateExtraction, so the levels are not strictly nested.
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
        /// ApplyLevel3 plus ModifyTemplateExtraction, EditTemplate and ReprocessDocument.
        /// Administration, hidden fields, state changes, document deletion, reinstatement, lock
        /// maintenance, template manager, viewing all states and exported documents stay off.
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
        /// Grants every flag, giving the same flags as ApplyFullControl (category 1), except that
        /// m_readonlyaccess is left unchanged.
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
        /// Returns 0 when all twenty flags are false, 1 when all twenty are true, and 2 for any
        /// mix; m_readonlyaccess is in neither test. For example, ApplyLevel1 gives 0, ApplyLevel5
        /// gives 1, and ApplyLevel2 through ApplyLevel4 give 2. A new flag must be added to both
        /// conditions, or an all-true or all-false set would be judged on the other nineteen only.
        /// </summary>
        public int PermissionCatagory()
        {
            if (
                       (m_acceptdocument == false)
                       &&  (m_addlines == false)
                        && (m_administrationaccess == false)
                       && (m_allowhiddenfields == false)
						&& (m_changedbcstate == false)
                        && (m_deletedocument == false)
                        && (m_deletelines == false)
						&& (m_reorderlines == false)
						&& (m_extractlines == false)
						&& (m_documentlockmaintenance == false)
                        && (m_modifyheaderdata == false)
                        && (m_modifylinedata == false)
                        && (m_modifytemplateextraction == false)
                        && (m_edittemplates == false)
                        && (m_onholddocument == false)
                        && (m_reinstatedocument == false)
                        && (m_reprocessdocument == false)
                        && (m_templatemanager == false)
                        && (m_viewalldbcstates == false)
                        && (m_showexporteddocuments == false)
                        )
            {
                return 0;
            }
            if (
                        (m_acceptdocument == true)
                       && (m_addlines == true)
                        && (m_administrationaccess == true)
                       && (m_allowhiddenfields == true)
						&& (m_changedbcstate == true)
                        && (m_deletedocument == true)
                        && (m_deletelines == true)
						&& (m_reorderlines == true)
						&& (m_extractlines == true)
						&& (m_documentlockmaintenance == true)
                        && (m_modifyheaderdata == true)
                        && (m_modifylinedata == true)
                        && (m_modifytemplateextraction == true)
                        && (m_edittemplates == true)
                        && (m_onholddocument == true)
                        && (m_reinstatedocument == true)
                        && (m_reprocessdocument == true)
                        && (m_templatemanager == true)
                        && (m_viewalldbcstates == true)
                        && (m_showexporteddocuments == true)
                        )
            {
                return 1;
            }
            return 2;
        }

        /// <summary>
        /// Copies this instance's values into the argument and returns this; this instance is
        /// not changed.
        /// </summary>
        public AccessLevel Copy(AccessLevel objaccesslevel)
        {
            // Chaining on the return value continues with this instance, so read the copied values
            // through the reference that was passed in. A null argument fails at the first
            // assignment in the private Copy.
            Copy(this, objaccesslevel);
            return this;
        }

        /// <summary>
        /// Returns a separate instance, so later flag changes on either object do not affect the
        /// other. The Name and Description strings are shared, and strings cannot be changed.
        /// </summary>
        public AccessLevel Copy()
        {
            AccessLevel objaccesslevel = new AccessLevel();
            Copy(this, objaccesslevel);
            return objaccesslevel;
        }
        /// <summary>
        /// Copies the twenty flags, Name and Description through the public setters. ReadOnlyAccess
        /// still matches on the target because its getter derives it from the copied flags. The
        /// target's m_readonlyaccess keeps whatever value it already had.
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
