/*
 * Declares the controls, constants and private state of one WinForms dialog class, and releases
 * its component container when it is disposed. The state is typed lists of display strings with
 * matching value lists, three dirty flags, a selected entity and a session, all held as plain
 * fields. Dispose frees the container first and then hands over to the base form.
 */
#region Using Directives
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Security;
using System.Xml.Serialization;

using Infragistics.Win.UltraWinListView;



using DbCapCommon;

using System.ServiceModel;
#endregion

namespace DbCapProfiles {
	public partial class frmdbcpProfile : Form {

		#region Constants

		/// <summary>
		/// Neither prefix begins with the other, so a key built by prepending one of them can never
		/// be mistaken for a key built with the other.
		/// </summary>
		private const string m_nodefieldprefix = "FIELD:";
		private const string m_nodelineheaderprefix = "LINEHEADER:";
		
		
		#endregion

		#region Designer Fields

		/// <summary>
		/// Holds the components that Dispose releases; Dispose checks it for null first, so
		/// disposal still works if it was never assigned.
		/// </summary>
		private System.ComponentModel.IContainer components;
		private Infragistics.Win.Misc.UltraButton btnOK;
		private Infragistics.Win.Misc.UltraButton btnCancel;
		private System.Windows.Forms.ErrorProvider errorProvider1;
		private Infragistics.Win.UltraWinTabControl.UltraTabControl utabProperties;
		private Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage ultraTabSharedControlsPage1;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl1;
		private Infragistics.Win.Misc.UltraGroupBox ugpLineLevel;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor uchkShowLineGridByDefault;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor uchkLineLevelEnabled;
		private Infragistics.Win.Misc.UltraGroupBox ugpOCRProcessing;
		private Infragistics.Win.UltraWinEditors.UltraOptionSet uoptsOCRPages;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor uchkFlattenDuplex;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor uchkOCREnabled;
		private Infragistics.Win.Misc.UltraGroupBox ugpScripts;
		private Infragistics.Win.Misc.UltraLabel ulblRejectScript;
		private Infragistics.Win.Misc.UltraLabel ulblDeleteScript;
		private Infragistics.Win.Misc.UltraLabel ulblExportScript;
		private Infragistics.Win.Misc.UltraLabel ulblValidationScript;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl3;
		private Infragistics.Win.Misc.UltraButton ubtnStateRemove;
		private Infragistics.Win.Misc.UltraButton ubtnStateAdd;
		private Infragistics.Win.UltraWinGrid.UltraGrid gvStates;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl2;
		private Infragistics.Win.Misc.UltraGroupBox ugpFieldTree;
		private Infragistics.Win.UltraWinTree.UltraTree tvSubProps;
		private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtDisplayName;
		private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtName;
		private Infragistics.Win.Misc.UltraLabel ulblDisplayName;
		private Infragistics.Win.Misc.UltraLabel ulblName;
		private Infragistics.Win.Misc.UltraGroupBox ugpFieldProps;
		private Infragistics.Win.UltraWinGrid.UltraGrid gvSubProps;
		private Infragistics.Win.Misc.UltraLabel ulblDocFilterDocFilterSearchMode;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor uchkDocFilterInDocument;
		private System.Windows.Forms.Label ulblDocumentFilterDesc;
		private System.Windows.Forms.Label ulblOCRPagesDesc;
		private Infragistics.Win.Misc.UltraLabel ulblTemplateDetect;
		private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbTemplateDetect;
		private System.Windows.Forms.Label ulblTemplateIdSearchDesc;
		private Infragistics.Win.Misc.UltraButton ubtnDiscard;
		private Infragistics.Win.Misc.UltraLabel ulblInternalValidation;
		private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbInternalValidation;
		private Infragistics.Win.Misc.UltraButton ubtnStateMoveDown;
		private Infragistics.Win.Misc.UltraButton ubtnStateMoveUp;
		private Infragistics.Win.Misc.UltraButton ubtnStateEdit;
		private System.Windows.Forms.Panel frmProfile_Fill_Panel;
		/// <summary>
		/// The four dock areas and the toolbars manager between them are declared here, but their
		/// layout is set up elsewhere in the class.
		/// </summary>
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmdbcpProfile_Toolbars_Dock_Area_Left;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmdbcpProfile_Toolbars_Dock_Area_Right;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmdbcpProfile_Toolbars_Dock_Area_Top;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmdbcpProfile_Toolbars_Dock_Area_Bottom;
		private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbValidationScript;
		private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbExportScript;
		private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbRejectScript;
		private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbDeleteScript;
		private Infragistics.Win.Misc.UltraLabel ulblOtherDesc;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor uchkOutText;
		private Infragistics.Win.Misc.UltraLabel ulblOnEntryScript;
		private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbOnEntryScript;
		private Infragistics.Win.Misc.UltraButton ubtnDelete;
		private Infragistics.Win.Misc.UltraButton ubtnAppend;
		private Infragistics.Win.Misc.UltraButton ubtnOrder;
		private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbDocFilterSearchMode;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl4;
		private Infragistics.Win.Misc.UltraGroupBox ugpOnHoldReasons;
		private Infragistics.Win.UltraWinListView.UltraListView lvOnHoldReasons;
		private Infragistics.Win.Misc.UltraButton ubtnOnHoldReasonEdit;
		private Infragistics.Win.Misc.UltraButton ubtnOnHoldReasonMoveDown;
		private Infragistics.Win.Misc.UltraButton ubtnOnHoldReasonMoveUp;
		private Infragistics.Win.Misc.UltraButton ubtnOnHoldReasonDelete;
		private Infragistics.Win.Misc.UltraButton ubtnOnHoldReasonAdd;
		private Infragistics.Win.Misc.UltraGroupBox ugpDeleteReasons;
		private Infragistics.Win.UltraWinListView.UltraListView lvDeleteReasons;
		private Infragistics.Win.Misc.UltraButton ubtnDeleteReasonEdit;
		private Infragistics.Win.Misc.UltraButton ubtnDeleteReasonMoveDown;
		private Infragistics.Win.Misc.UltraButton ubtnDeleteReasonMoveUp;
		private Infragistics.Win.Misc.UltraButton ubtnDeleteReasonDelete;
		private Infragistics.Win.Misc.UltraButton ubtnDeleteReasonAdd;
		private Infragistics.Win.Misc.UltraButton ubtnInsert;
		private Infragistics.Win.Misc.UltraButton ubtnEdit;

		#endregion

		#region Private Fields

		/// <summary>
		/// Typed as Profile, unlike the entity and session fields below, which are plain objects.
		/// </summary>
		private Profile m_profile;

		/// <summary>
		/// The null initializer is the same as the default for a reference field, so the field
		/// reads null until something assigns it.
		/// </summary>
		private TemplateDetectTypes m_templatedetection = null;

		/// <summary>
		/// Each display list is declared next to a value list as a pair; the types do not tie the
		/// two together, so if entries are matched by index, both lists must be kept the same
		/// length and order.
		/// </summary>
		private List<string> m_datatypesdisplay;
		private List<int> m_datatypes;

		private List<string> m_datalocationsdisplay;
		private List<int> m_datalocations;

		private List<string> m_profile_validationdisplay;
		private List<int> m_profile_validation;

		private List<string> m_field_validationdisplay;
		private List<int> m_field_validation;

		private List<string> m_docfiltermodesdisplay;
		private List<int> m_docfiltermodes;

		private List<string> m_templatedetectionsdisplay;
		/// <summary>
		/// Unlike the other pairs, the values here are strings rather than ints.
		/// </summary>
		private List<string> m_templatedetections;

		/// <summary>
		/// Starts false and so reads as not clicked until code sets it.
		/// </summary>
		private bool m_okclicked = false;

		/// <summary>
		/// These three dirty flags are independent and each starts false, so setting one says
		/// nothing about the other two.
		/// </summary>
		private bool m_discardsdirty = false;

		private bool m_fieldsdirty = false;

		private bool m_lineheadersdirty = false;

		/// <summary>
		/// Held as object, so any code reading it must cast to the concrete type it expects.
		/// </summary>
		private object m_selectedentity = null;

		/// <summary>
		/// Has no initializer and is typed object, so it stays null until assigned and must be cast
		/// before use.
		/// </summary>
		private object m_session;
		
		#endregion

		/// <summary>
		/// Private like the fields above, although it is declared outside that region.
		/// </summary>
		private ReasonListSelected m_selectedreasonslist;

		#region Protected Methods

		/// <summary>
		/// Standard dispose pattern: disposing is true when called through Dispose() and false from
		/// a finalizer, and only in the first case are managed components released.
		/// </summary>
		protected override void Dispose(bool disposing) {
			// Both conditions are needed, because on the finalizer path managed objects may
			// already be collected, and components may never have been set.
			if (disposing && components != null) {
				components.Dispose();
			}
			// Runs on both paths and after the components are freed, so the form's own handle and
			// resources are released whether or not disposing was true.
			base.Dispose(disposing);
		}

		#endregion

	}

}
