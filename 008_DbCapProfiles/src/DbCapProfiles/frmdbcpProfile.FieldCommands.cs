/*
 * Runs the header-tag and line-level-column commands of the profile editor's property tree: add,
 * append, insert, edit, delete and reorder. The toolbar handler picks a command, and dispatchers
 * choose the field or line-header variant from the active tree node's key or its parent's key.
 * Each command resolves its model entry from the active node, opens an entry or reorder dialog
 * filled from the shared lookup lists, and on OK changes m_profile.Fields or
 * m_profile.LineHeaders. It then rebuilds the tree with DisplayTVSubProps, selects the affected
 * node by prefix plus name, calls NodeClick and sets the matching dirty flag. The position of a
 * child node in the tree is used directly as the index into the profile list, so tree order must
 * match list order.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

namespace DbCapProfiles
{
	public partial class frmdbcpProfile : System.Windows.Forms.Form
	{
		/// <summary>
		/// Adds a new line-level column before the selected one, or before the first column when
		/// the line-column root itself is selected.
		/// </summary>
		private void InsertLineHeader()
		{
			if ( tvSubProps.ActiveNode == null ) return;

			Infragistics.Win.UltraWinTree.UltraTreeNode activenode
				= tvSubProps.ActiveNode;

			// With the root selected, its first child becomes the reference. If the root has no
			// children, activenode stays the root and the lookup below decides whether anything
			// happens.
			if ( tvSubProps.ActiveNode.Key == "TVLINECOLUMNROOT" )
			{
				if ( tvSubProps.ActiveNode.Nodes.Count > 0 )
					activenode = tvSubProps.ActiveNode.Nodes[0];
			}
			else if ( tvSubProps.ActiveNode.Parent == null )
				return;

			// Only a node that resolves to an existing line header gives a position; if the lookup
			// yields null, the command ends without opening the dialog.
			DbCapCommon.LineHeader refline
				= FindLineHeaderFromKey( activenode.Key );
			if ( refline == null ) return;

			// The node's position among its siblings, used as the list index for the insert.
			int index = activenode.Index;

			frmdbcpLineHeaderEntry linehdrdlg
				= new frmdbcpLineHeaderEntry
				( new DbCapCommon.LineHeader() );
			linehdrdlg.OCRLicensed = m_ocrlicensed;

			linehdrdlg.Text = COA.Globalization.MessageFactory.GetString
				( "DbCapProfiles_Profile_AddLineColumn", "Add Line Level Column" );
			linehdrdlg.DataTypes = m_datatypes;
			linehdrdlg.DataTypesDisplay = m_datatypesdisplay;
			linehdrdlg.LineHeader_Validation = m_field_validation;
			linehdrdlg.LineHeader_ValidationDisplay = m_field_validationdisplay;
			List<DbCapCommon.LineHeader> reservedlineheaders
				= new List<DbCapCommon.LineHeader>();
			// Passing -1 keeps every existing line header in the reserved list, because the new
			// column may not reuse any of their names.
			GetRevervedLineHeaderNames( out reservedlineheaders, -1 );
			linehdrdlg.Reserved = reservedlineheaders;
			linehdrdlg.ShowDialog();

			// On cancel the profile and tree are left untouched.
			if ( linehdrdlg.OKClicked == false ) return;

			// Inserting at the reference's own index places the new column before it. For example,
			// with columns [A,B,C] and B selected (index 1), the result is [A,New,B,C].
			m_profile.LineHeaders.Insert( index, linehdrdlg.LineHeader );
			// The tree must be rebuilt before selecting, because the node for the new name does
			// not exist until DisplayTVSubProps recreates the children from the list.
			DisplayTVSubProps();

			SetActiveNode( tvSubProps.Nodes
					["TVLINECOLUMNROOT"].Nodes
					[m_nodelineheaderprefix+linehdrdlg.LineHeader.Name] );
			// Refreshes the detail view for the newly selected node; the dirty flag set below
			// marks the line headers for saving.
			NodeClick( true, null, null );
			m_lineheadersdirty = true;
		}
		
		/// <summary>
		/// Adds a new line-level column after the selected one, or after the last column when the
		/// line-column root is selected.
		/// </summary>
		private void AppendLineHeader()
		{
			if ( tvSubProps.ActiveNode == null ) return;

			Infragistics.Win.UltraWinTree.UltraTreeNode activenode
				= tvSubProps.ActiveNode;

			if ( tvSubProps.ActiveNode.Key == "TVLINECOLUMNROOT" )
			{
				// With the root selected, its last child is the reference, so the new column lands
				// at the end.
				if ( tvSubProps.ActiveNode.Nodes.Count > 0 )
					activenode = tvSubProps.ActiveNode.Nodes
						[ tvSubProps.ActiveNode.Nodes.Count - 1 ];
			}
			else if ( tvSubProps.ActiveNode.Parent == null )
				return;

			DbCapCommon.LineHeader refline
				= FindLineHeaderFromKey( activenode.Key );
			if ( refline == null ) return;

			int index = activenode.Index;

			frmdbcpLineHeaderEntry linehdrdlg
				= new frmdbcpLineHeaderEntry
				( new DbCapCommon.LineHeader() );
			linehdrdlg.OCRLicensed = m_ocrlicensed;

			linehdrdlg.Text = COA.Globalization.MessageFactory.GetString
				( "DbCapProfiles_Profile_AddLineColumn", "Add Line Level Column" );
			linehdrdlg.DataTypes = m_datatypes;
			linehdrdlg.DataTypesDisplay = m_datatypesdisplay;
			linehdrdlg.LineHeader_Validation = m_field_validation;
			linehdrdlg.LineHeader_ValidationDisplay = m_field_validationdisplay;
			List<DbCapCommon.LineHeader> reservedlineheaders
				= new List<DbCapCommon.LineHeader>();
			GetRevervedLineHeaderNames( out reservedlineheaders, -1 );
			linehdrdlg.Reserved = reservedlineheaders;
			linehdrdlg.ShowDialog();

			if ( linehdrdlg.OKClicked == false ) return;

			// When the reference is the last column, the new one is appended; otherwise it goes
			// just after the reference. With [A,B,C], selecting C (index 2 = Count-1) gives
			// [A,B,C,New], and selecting A (index 0) inserts at 1, giving [A,New,B,C].
			if ( index == (m_profile.LineHeaders.Count-1) )
				m_profile.LineHeaders.Add( linehdrdlg.LineHeader );
			else
				m_profile.LineHeaders.Insert( index+1, linehdrdlg.LineHeader );
			DisplayTVSubProps();

			SetActiveNode( tvSubProps.Nodes
					["TVLINECOLUMNROOT"].Nodes
					[m_nodelineheaderprefix+linehdrdlg.LineHeader.Name] );
			NodeClick( true, null, null );
			m_lineheadersdirty = true;
		}

		/// <summary>
		/// Edits the selected line-level column; the command applies only to a direct child of the
		/// line-column root.
		/// </summary>
		private void EditLineHeader()
		{
			if ( tvSubProps.ActiveNode == null ) return;

			if ( tvSubProps.ActiveNode.Parent == null ) return;
			if ( tvSubProps.ActiveNode.Parent.Key != "TVLINECOLUMNROOT" ) return;
			
			DbCapCommon.LineHeader line
				= FindLineHeaderFromKey( tvSubProps.ActiveNode.Key );
			if ( line == null ) return;

			int index = tvSubProps.ActiveNode.Index;

			// The dialog receives the result of line.Copy() instead of the stored entry. The list
			// slot is replaced only when OK is clicked.
			frmdbcpLineHeaderEntry linehdrdlg
				= new frmdbcpLineHeaderEntry
				( line.Copy() );
			linehdrdlg.OCRLicensed = m_ocrlicensed;

			linehdrdlg.Text = COA.Globalization.MessageFactory.GetString
				( "DbCapProfiles_Profile_EditLineColumn", "Edit Line Level Column" );
			linehdrdlg.DataTypes = m_datatypes;
			linehdrdlg.DataTypesDisplay = m_datatypesdisplay;
			linehdrdlg.LineHeader_Validation = m_field_validation;
			linehdrdlg.LineHeader_ValidationDisplay = m_field_validationdisplay;
			List<DbCapCommon.LineHeader> reservedlineheaders
				= new List<DbCapCommon.LineHeader>();
			// Leaving out the edited column's own index lets it keep its current name without
			// clashing with itself.
			GetRevervedLineHeaderNames( out reservedlineheaders, index );
			linehdrdlg.Reserved = reservedlineheaders;
			linehdrdlg.ShowDialog();

			if ( linehdrdlg.OKClicked == false ) return;

			// Replaces by position, which relies on the tree index matching the list index. A
			// renamed column is then found again by its new name.
			m_profile.LineHeaders[index] = linehdrdlg.LineHeader;
			DisplayTVSubProps();

			SetActiveNode( tvSubProps.Nodes
					["TVLINECOLUMNROOT"].Nodes
					[m_nodelineheaderprefix+linehdrdlg.LineHeader.Name] );
			NodeClick( true, null, null );
			m_lineheadersdirty = true;
		}


		/// <summary>
		/// Shows or hides the OCR and line-level control groups according to the two license flags.
		/// </summary>
		private void ControlVisibilityOnLicense( )
		{
			OCRControlsVisible( m_ocrlicensed );
			LineLevelControlsVisible( m_linelevellicensed );

			// When OCR is hidden but line level is shown, the line-level group moves up into the
			// OCR group's place, so no empty gap is left.
			if ( (m_ocrlicensed == false) && (m_linelevellicensed == true) )
			{
				ugpLineLevel.Top = ugpOCRProcessing.Top;
			}
		}

		/// <summary>
		/// Toggles every OCR-related label, option and button together, so they are never partly
		/// visible.
		/// </summary>
		private void OCRControlsVisible( bool bvisible )
		{
			this.ugpOCRProcessing.Visible = bvisible;
			this.uchkOCREnabled.Visible = bvisible;
			this.ulblOCRPagesDesc.Visible = bvisible;
			this.uoptsOCRPages.Visible = bvisible;
			this.uchkFlattenDuplex.Visible = bvisible;
			this.ulblTemplateIdSearchDesc.Visible = bvisible;

			this.ulblTemplateDetect.Visible = bvisible;
			this.ucbTemplateDetect.Visible = bvisible;
			this.ubtnDiscard.Visible = bvisible;

			this.ulblDocumentFilterDesc.Visible = bvisible;
			this.uchkDocFilterInDocument.Visible = bvisible;
			this.ulblDocFilterDocFilterSearchMode.Visible = bvisible;
			this.ucbDocFilterSearchMode.Visible = bvisible;
		}

		private void LineLevelControlsVisible( bool bvisible )
		{
			this.ugpLineLevel.Visible = bvisible;
			this.uchkLineLevelEnabled.Visible = bvisible;
			this.uchkShowLineGridByDefault.Visible = bvisible;
		}


		/// <summary>
		/// Removes the selected header tag without a dialog and then selects a neighbouring tag.
		/// </summary>
		private void DeleteField()
		{
			if ( tvSubProps.ActiveNode == null ) return;

			if ( tvSubProps.ActiveNode.Parent == null ) return;
			if ( tvSubProps.ActiveNode.Parent.Key != "TVHEADERROOT" ) return;
			
			DbCapCommon.Field field
				= FindFieldFromKey( tvSubProps.ActiveNode.Key );
			if ( field == null ) return;

			int index = tvSubProps.ActiveNode.Index;
			// Removes by object reference; index is kept only to pick the next selection.
			m_profile.Fields.Remove( field );

			int activeindex;
			// The next selection is clamped to the new last position. With three fields, deleting
			// index 2 leaves Count 2 and selects index 1. Deleting index 0 selects index 0, which
			// is the field that moved up. Deleting the only field gives -1.
			if ( index >= (m_profile.Fields.Count-1) ) 
				activeindex = m_profile.Fields.Count-1;
			else activeindex = index;

			DisplayTVSubProps();
			
			// A value of -1 means no fields remain, so the header root itself is selected.
			if ( activeindex >= 0 )
				SetActiveNode( tvSubProps.Nodes
					["TVHEADERROOT"].Nodes
					[activeindex] );
			else
				SetActiveNode( tvSubProps.Nodes
					["TVHEADERROOT"] );
			NodeClick( true, null, null );
			m_fieldsdirty = true;
		}

		/// <summary>
		/// Edits the selected header tag on a copy and writes the result back to the same list
		/// position on OK.
		/// </summary>
		private void EditField()
		{
			if ( tvSubProps.ActiveNode == null ) return;

			if ( tvSubProps.ActiveNode.Parent == null ) return;
			if ( tvSubProps.ActiveNode.Parent.Key != "TVHEADERROOT" ) return;
			
			DbCapCommon.Field field
				= FindFieldFromKey( tvSubProps.ActiveNode.Key );
			if ( field == null ) return;

			int index = tvSubProps.ActiveNode.Index;

			frmdbcpFieldEntry fildlg
				= new frmdbcpFieldEntry
				( field.Copy() );
			fildlg.EditMode = true;


			// The displayed data location is taken from the property grid row whose key is "Data
			// Location" when that row exists. This keeps the dialog consistent with what the grid
			// currently shows.
			int gvpropkeyindex
				= FindSubProbKey( "Data Location", m_gvtagpropkeys );
			if ( ( gvpropkeyindex >= 0 ) && 
				( gvpropkeyindex < gvSubProps.Rows.Count ) )
				fildlg.DspDataLocation = gvSubProps.Rows
					[gvpropkeyindex].Cells[1].Text;
			else
			{
				// Without a grid row, the stored value is mapped to its display text. If the
				// mapping yields an empty string, the raw enum-style value is shown instead.
				fildlg.DspDataLocation
					= CommonProps.PropertyListItemDisplayFromValue
					( field.DataLocation,
					m_datalocations, m_datalocationsdisplay );
				if ( string.IsNullOrEmpty( fildlg.DspDataLocation )== true )
					fildlg.DspDataLocation = field.DataLocation.ToString();
			}

			gvpropkeyindex
				= FindSubProbKey( "Candidate Reference", m_gvtagpropkeys );
			if ( ( gvpropkeyindex >= 0 ) && 
				( gvpropkeyindex < gvSubProps.Rows.Count ) )
				fildlg.DspCandidate = gvSubProps.Rows
					[gvpropkeyindex].Cells[1].Text;
			else
			{
				// The candidate falls back to the first display entry when the field has none, so
				// m_candidateslistdisplay must hold at least one item or the indexer throws.
				if ( string.IsNullOrEmpty( field.Candidate ) == false )
					fildlg.DspCandidate = field.Candidate;
				else
					fildlg.DspCandidate = m_candidateslistdisplay[0];
			}

			fildlg.OCRLicensed = m_ocrlicensed;
			fildlg.Candidateslist = m_candidateslist;

			fildlg.Text = COA.Globalization.MessageFactory.GetString
							( "DbCapProfiles_Profile_EditHdrTag", "Edit Header Tag" );
			fildlg.DataTypes = m_datatypes;
			fildlg.DataTypesDisplay = m_datatypesdisplay;
			fildlg.Field_Validation = m_field_validation;
			fildlg.Field_ValidationDisplay = m_field_validationdisplay;
			List<DbCapCommon.Field> reservedfields
				= new List<DbCapCommon.Field>();
			// Excludes this field's own index so its unchanged name is not treated as taken.
			GetRevervedFieldNames( out reservedfields, index );
			fildlg.Reserved = reservedfields;
			fildlg.DataLocations = m_datalocations;
			fildlg.DataLocationsDisplay = m_datalocationsdisplay;
			fildlg.ShowDialog();

			if ( fildlg.OKClicked == false ) return;

			// Positional replacement; the node is found again afterwards by the possibly new name.
			m_profile.Fields[index] = fildlg.Field;
			DisplayTVSubProps();

			SetActiveNode( tvSubProps.Nodes
					["TVHEADERROOT"].Nodes
					[m_nodefieldprefix+fildlg.Field.Name] );
			NodeClick( true, null, null );
			m_fieldsdirty = true;
		}

		/// <summary>
		/// Adds a new header tag after the selected tag, or after the last tag when the header root
		/// is selected.
		/// </summary>
		private void AppendField()
		{
			if ( tvSubProps.ActiveNode == null ) return;

			Infragistics.Win.UltraWinTree.UltraTreeNode activenode
				= tvSubProps.ActiveNode;

			if ( tvSubProps.ActiveNode.Key == "TVHEADERROOT" )
			{
				if ( tvSubProps.ActiveNode.Nodes.Count > 0 )
					activenode = tvSubProps.ActiveNode.Nodes
						[ tvSubProps.ActiveNode.Nodes.Count - 1 ];
			}
			else if ( tvSubProps.ActiveNode.Parent == null ) return;
			
			DbCapCommon.Field refField
				= FindFieldFromKey( activenode.Key );
			// With the header root selected and no tags present, there is no reference and the
			// method returns; the separate Add path handles an empty list.
			if ( refField == null ) return;

			int index = activenode.Index;

			DbCapCommon.Field field
				= new DbCapCommon.Field();
			frmdbcpFieldEntry fildlg
				= new frmdbcpFieldEntry
				( field );
			// A fresh Field is shown with its default data location translated to display text,
			// falling back to the raw value when no mapping exists.
			fildlg.DspDataLocation 
				= CommonProps.PropertyListItemDisplayFromValue
				( field.DataLocation,
				m_datalocations, m_datalocationsdisplay );
			if ( string.IsNullOrEmpty( fildlg.DspDataLocation ) == true )
				fildlg.DspDataLocation = field.DataLocation.ToString();
			fildlg.DspCandidate = m_candidateslistdisplay[0];
			
			fildlg.OCRLicensed = m_ocrlicensed;

			fildlg.Candidateslist = m_candidateslist;

			fildlg.Text = COA.Globalization.MessageFactory.GetString
							( "DbCapProfiles_Profile_AddHdrTag", "Add Header Tag" );
			fildlg.DataTypes = m_datatypes;
			fildlg.DataTypesDisplay = m_datatypesdisplay;
			fildlg.Field_Validation = m_field_validation;
			fildlg.Field_ValidationDisplay = m_field_validationdisplay;
			List<DbCapCommon.Field> reservedfields
				= new List<DbCapCommon.Field>();
			GetRevervedFieldNames( out reservedfields, -1 );
			fildlg.Reserved = reservedfields;
			fildlg.DataLocations = m_datalocations;
			fildlg.DataLocationsDisplay = m_datalocationsdisplay;
			fildlg.ShowDialog();

			if ( fildlg.OKClicked == false ) return;

			// Same placement rule as AppendLineHeader: append when the reference is last,
			// otherwise insert at index+1.
			if ( index == (m_profile.Fields.Count-1) )
				m_profile.Fields.Add( fildlg.Field );
			else
				m_profile.Fields.Insert( index+1, fildlg.Field );
			DisplayTVSubProps();

			SetActiveNode( tvSubProps.Nodes
					["TVHEADERROOT"].Nodes
					[m_nodefieldprefix+fildlg.Field.Name] );
			NodeClick( true, null, null );
			m_fieldsdirty = true;
		}

		/// <summary>
		/// Adds a new header tag before the selected tag, or before the first tag when the header
		/// root is selected.
		/// </summary>
		private void InsertField()
		{
			if ( tvSubProps.ActiveNode == null ) return;

			Infragistics.Win.UltraWinTree.UltraTreeNode activenode
				= tvSubProps.ActiveNode;

			if ( tvSubProps.ActiveNode.Key == "TVHEADERROOT" )
			{
				if ( tvSubProps.ActiveNode.Nodes.Count > 0 )
					activenode = tvSubProps.ActiveNode.Nodes[0];
			}
			else if ( tvSubProps.ActiveNode.Parent == null ) return;
			
			DbCapCommon.Field refField
				= FindFieldFromKey( activenode.Key );
			if ( refField == null ) return;

			int index = activenode.Index;

			DbCapCommon.Field field
				= new DbCapCommon.Field();
			frmdbcpFieldEntry fildlg
				= new frmdbcpFieldEntry
				( field );
			fildlg.DspDataLocation 
				= CommonProps.PropertyListItemDisplayFromValue
				( field.DataLocation,
				m_datalocations, m_datalocationsdisplay );
			if ( string.IsNullOrEmpty( fildlg.DspDataLocation ) == true )
				fildlg.DspDataLocation = field.DataLocation.ToString();
			fildlg.DspCandidate = m_candidateslistdisplay[0];

			fildlg.OCRLicensed = m_ocrlicensed;

			fildlg.Candidateslist = m_candidateslist;

			fildlg.Text = COA.Globalization.MessageFactory.GetString
							( "DbCapProfiles_Profile_AddHdrTag", "Add Header Tag" );
			fildlg.DataTypes = m_datatypes;
			fildlg.DataTypesDisplay = m_datatypesdisplay;
			fildlg.Field_Validation = m_field_validation;
			fildlg.Field_ValidationDisplay = m_field_validationdisplay;
			List<DbCapCommon.Field> reservedfields
				= new List<DbCapCommon.Field>();
			GetRevervedFieldNames( out reservedfields, -1 );
			fildlg.Reserved = reservedfields;
			fildlg.DataLocations = m_datalocations;
			fildlg.DataLocationsDisplay = m_datalocationsdisplay;
			fildlg.ShowDialog();

			if ( fildlg.OKClicked == false ) return;

			// Inserting at the reference's index pushes the reference and everything after it down
			// by one.
			m_profile.Fields.Insert( index, fildlg.Field );
			DisplayTVSubProps();

			SetActiveNode( tvSubProps.Nodes
					["TVHEADERROOT"].Nodes
					[m_nodefieldprefix+fildlg.Field.Name] );
			NodeClick( true, null, null );
			m_fieldsdirty = true;
		}

		/// <summary>
		/// Appends a new header tag at the end of the list without needing a reference node, so it
		/// also works when no tags exist. Returns true only when the dialog was confirmed and the
		/// field was added.
		/// </summary>
		private bool AddField()
		{
			DbCapCommon.Field field
				= new DbCapCommon.Field();
			frmdbcpFieldEntry fildlg
				= new frmdbcpFieldEntry
				( field );
			fildlg.DspDataLocation 
				= CommonProps.PropertyListItemDisplayFromValue
				( field.DataLocation,
				m_datalocations, m_datalocationsdisplay );
			if ( string.IsNullOrEmpty( fildlg.DspDataLocation ) == true )
				fildlg.DspDataLocation = field.DataLocation.ToString();
			fildlg.DspCandidate = m_candidateslistdisplay[0];

			fildlg.OCRLicensed = m_ocrlicensed;

			fildlg.Candidateslist = m_candidateslist;

			fildlg.Text = COA.Globalization.MessageFactory.GetString
							( "DbCapProfiles_Profile_AddHdrTag", "Add Header Tag" );
			fildlg.DataTypes = m_datatypes;
			fildlg.DataTypesDisplay = m_datatypesdisplay;
			fildlg.Field_Validation = m_field_validation;
			fildlg.Field_ValidationDisplay = m_field_validationdisplay;
			List<DbCapCommon.Field> reservedfields
				= new List<DbCapCommon.Field>();
			GetRevervedFieldNames( out reservedfields, -1 );
			fildlg.Reserved = reservedfields;
			fildlg.DataLocations = m_datalocations;
			fildlg.DataLocationsDisplay = m_datalocationsdisplay;
			fildlg.ShowDialog();

			if ( fildlg.OKClicked == false ) return( false );

			m_profile.Fields.Add( fildlg.Field );
			DisplayTVSubProps();

			SetActiveNode( tvSubProps.Nodes
					["TVHEADERROOT"].Nodes
					[m_nodefieldprefix+fildlg.Field.Name] );
			NodeClick( true, null, null );
			m_fieldsdirty = true;
			return( true );
		}

		/// <summary>
		/// Acts only when the header root is selected; the result of AddField is not used here.
		/// </summary>
		private void AddFieldFromHeaderNode()
		{
			if ( tvSubProps.ActiveNode == null ) return;

			if ( tvSubProps.ActiveNode.Key != "TVHEADERROOT" ) return;

			AddField();
		}

		/// <summary>
		/// Builds the list of existing fields whose names a new or edited field may not reuse. The
		/// entry at nindextoignore is skipped, and a negative index keeps every field. For example,
		/// with [A,B,C] and nindextoignore 1, the list is [A,C].
		/// </summary>
		private void GetRevervedFieldNames 
			( out List<DbCapCommon.Field  > fields, 
			 int nindextoignore )
		{
			fields = new List<DbCapCommon.Field>();

			for ( int fieldindex=0; fieldindex < m_profile.Fields.Count; 
				fieldindex++ )
			{
				// The index check only applies for non-negative values, so -1 never matches a
				// position.
				if ( nindextoignore >= 0 )
					if ( nindextoignore == fieldindex ) continue;
				fields.Add( m_profile.Fields[fieldindex] );
			}
			return;
		}
		
		/// <summary>
		/// Line-header counterpart of GetRevervedFieldNames, with the same rule for skipping
		/// nindextoignore.
		/// </summary>
		private void GetRevervedLineHeaderNames 
			( out List<DbCapCommon.LineHeader  > lineheaders, 
			int nindextoignore )
		{
			lineheaders = new List<DbCapCommon.LineHeader>();

			for ( int lineheaderindex=0; lineheaderindex < m_profile.LineHeaders.Count; 
				lineheaderindex++ )
			{
				if ( nindextoignore >= 0 )
					if ( nindextoignore == lineheaderindex ) continue;
				lineheaders.Add( m_profile.LineHeaders[lineheaderindex] );
			}
			return;
		}
		
		private void tvSubProps_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{

		}

		/// <summary>
		/// Maps each context-menu tool key to a command. Unknown keys fall through and do nothing.
		/// </summary>
		private void ultraToolbarsManager1_ToolClick(object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e)
		{
			switch ( e.Tool.Key )
			{
				// "Append at bottom" goes to Add, which acts only when one of the two root nodes
				// is selected.
				case "mnircAppendAtBottom":
					Add();
					break;
				
				case "mnircAppend":
					Append();
					break;

				case "mnircInsert":
					Insert();
					break;
				
				case "mnircDelete":
					Delete();
					break;

				case "mnircEdit":
					Edit();
					break;

				case "mnircReorder":
					Reorder();
					break;
			}

			return;
		}

		/// <summary>
		/// Chooses which list to reorder. With nothing selected, or with the header root or one of
		/// its tags selected, fields are reordered. With the line-column root or one of its columns
		/// selected, line headers are reordered. Any other node does nothing.
		/// </summary>
		private void Reorder()
		{
			if ( this.tvSubProps.ActiveNode == null )
			{ ReorderFields(); return; }
			Infragistics.Win.UltraWinTree.UltraTreeNode treenode 
				= this.tvSubProps.ActiveNode;
			if ( ( treenode.Key == "TVHEADERROOT" ) ||
				( ( treenode.Parent != null ) && 
				( treenode.Parent.Key == "TVHEADERROOT" ) ) )
			{ ReorderFields(); return; }
			if ( ( treenode.Key == "TVLINECOLUMNROOT" ) ||
				( ( treenode.Parent != null ) && 
				( treenode.Parent.Key == "TVLINECOLUMNROOT" ) ) )
			{ ReorderLineColumns(); return; }
		}

		/// <summary>
		/// Lets the user reorder header tags, then rebuilds the list in the chosen order and keeps
		/// the previously selected tag selected.
		/// </summary>
		private void ReorderFields()
		{
			// Stays null when nothing is selected or the header root is selected, which leads to
			// selecting the first tag afterwards.
			DbCapCommon.Field activefield = null;
			if ( this.tvSubProps.ActiveNode != null )
				activefield = FindFieldFromKey
					( this.tvSubProps.ActiveNode.Key );

			frmdbcpReorder reorder = new frmdbcpReorder();
			reorder.Caption = COA.Globalization.MessageFactory.GetString
							( "DbCapProfiles_Profile_HdrTags_ReOrderTitle", "Re-order Fields" );
			for ( int fieldindex = 0;
				fieldindex < m_profile.Fields.Count;
				fieldindex++ )
				reorder.Values.Add( m_profile.Fields[fieldindex].Name );
			reorder.ShowDialog();
			if ( reorder.OKClicked == false ) return;
			//rearrange
			List<DbCapCommon.Field> fields
				= new List<DbCapCommon.Field>();
			// reorder.Indexes holds original positions in their new order. With [A,B,C] and
			// Indexes [2,0,1], the new list is [C,A,B]. Out-of-range positions are skipped, and
			// positions not listed are not carried over.
			for ( int rindex = 0;
				rindex < reorder.Indexes.Count;
				rindex++ )
				if ( ( reorder.Indexes[rindex] >= 0 ) &&
					( reorder.Indexes[rindex] < m_profile.Fields.Count ) )
					fields.Add( m_profile.Fields[reorder.Indexes[rindex]] );
			// The list is cleared and refilled instead of reassigned, so m_profile keeps the same
			// list instance.
			m_profile.Fields.Clear();
			for ( int fieldindex = 0; fieldindex < fields.Count;
				fieldindex++ )
				m_profile.Fields.Add( fields[fieldindex] );

			try
			{
				DisplayTVSubProps();
				// After rebuilding, the root is selected if the list is empty, else the remembered
				// tag by name, else the first tag.
				if ( this.tvSubProps.Nodes["TVHEADERROOT"].Nodes.Count == 0 )
					SetActiveNode( this.tvSubProps.Nodes["TVHEADERROOT"] );
				else if ( activefield != null )
					SetActiveNode( this.tvSubProps.Nodes
						["TVHEADERROOT"].Nodes[m_nodefieldprefix+activefield.Name] );
				else SetActiveNode( this.tvSubProps.Nodes
					["TVHEADERROOT"].Nodes[0] );
				NodeClick( true, null, null );
				m_fieldsdirty = true;
			}
			finally
			{
			}
		}

		/// <summary>
		/// Reorders line-level columns the same way ReorderFields reorders header tags.
		/// </summary>
		private void ReorderLineColumns()
		{
			// Dereferences ActiveNode without a null check. Reorder only calls this when an active
			// node exists on the line-column branch.
			DbCapCommon.LineHeader activeline = FindLineHeaderFromKey
				( this.tvSubProps.ActiveNode.Key );

			frmdbcpReorder reorder = new frmdbcpReorder();
			reorder.Caption = COA.Globalization.MessageFactory.GetString
							( "DbCapProfiles_Profile_LineLevelCols_ReOrderTitle", "Re-order Line Headers" );
			for ( int lineheaderindex = 0;
				lineheaderindex < m_profile.LineHeaders.Count;
				lineheaderindex++ )
				reorder.Values.Add( m_profile.LineHeaders[lineheaderindex].Name );
			reorder.ShowDialog();
			if ( reorder.OKClicked == false ) return;
			//rearrange
			List<DbCapCommon.LineHeader> lineheaders
				= new List<DbCapCommon.LineHeader>();
			for ( int rindex = 0;
				rindex < reorder.Indexes.Count;
				rindex++ )
				if ( ( reorder.Indexes[rindex] >= 0 ) &&
					( reorder.Indexes[rindex] < m_profile.LineHeaders.Count ) )
					lineheaders.Add( m_profile.LineHeaders[reorder.Indexes[rindex]] );
			m_profile.LineHeaders.Clear();
			for ( int lineheaderindex = 0; lineheaderindex < lineheaders.Count;
				lineheaderindex++ )
				m_profile.LineHeaders.Add( lineheaders[lineheaderindex] );

			try
			{
				DisplayTVSubProps();
				if ( this.tvSubProps.Nodes["TVLINECOLUMNROOT"].Nodes.Count == 0 )
					SetActiveNode( this.tvSubProps.Nodes["TVLINECOLUMNROOT"] );
				else if ( activeline != null )
					SetActiveNode( this.tvSubProps.Nodes
						["TVLINECOLUMNROOT"].Nodes
						[m_nodelineheaderprefix+activeline.Name] );
				else SetActiveNode( this.tvSubProps.Nodes
					["TVLINECOLUMNROOT"].Nodes[0] );
				NodeClick( true, null, null );
				m_lineheadersdirty = true;
			}
			finally
			{
			}
		}

		/// <summary>
		/// Adds at the end of a list, and only when a root node is selected. Field and line-column
		/// roots go to their own add routines.
		/// </summary>
		private void Add()
		{
			if ( this.tvSubProps.ActiveNode == null ) return;
			if ( tvSubProps.ActiveNode.Key == "TVHEADERROOT" )
			{
				AddFieldFromHeaderNode();
				return;
			}
			if ( tvSubProps.ActiveNode.Key == "TVLINECOLUMNROOT" )
			{
				AddLineHeaderFromLineColumnRoot();
				return;
			}
		}

		/// <summary>
		/// Append, Insert, Edit and Delete all require a selected child node and dispatch on the
		/// parent's key. A root node or an unrelated node does nothing.
		/// </summary>
		private void Append()
		{
			if ( tvSubProps.ActiveNode == null ) return;
			if ( tvSubProps.ActiveNode.Parent == null ) return;
			if ( tvSubProps.ActiveNode.Parent.Key == "TVHEADERROOT" )
				AppendField();
			else if ( tvSubProps.ActiveNode.Parent.Key == "TVLINECOLUMNROOT" )
				AppendLineHeader();
		}

		private void Insert()
		{
			if ( tvSubProps.ActiveNode == null ) return;
			if ( tvSubProps.ActiveNode.Parent == null ) return;
			if ( tvSubProps.ActiveNode.Parent.Key == "TVHEADERROOT" )
				InsertField();
			else if ( tvSubProps.ActiveNode.Parent.Key == "TVLINECOLUMNROOT" )
				InsertLineHeader();
		}

		private void Edit()
		{
			if ( tvSubProps.ActiveNode == null ) return;
			if ( tvSubProps.ActiveNode.Parent == null ) return;
			if ( tvSubProps.ActiveNode.Parent.Key == "TVHEADERROOT" )
				EditField();
			else if ( tvSubProps.ActiveNode.Parent.Key == "TVLINECOLUMNROOT" )
				EditLineHeader();
		}

		private void Delete()
		{
			if ( tvSubProps.ActiveNode == null ) return;
			if ( tvSubProps.ActiveNode.Parent == null ) return;
			if ( tvSubProps.ActiveNode.Parent.Key == "TVHEADERROOT" )
				DeleteField();
			else if ( tvSubProps.ActiveNode.Parent.Key == "TVLINECOLUMNROOT" )
				DeleteLineHeader();
		}
	}
}
