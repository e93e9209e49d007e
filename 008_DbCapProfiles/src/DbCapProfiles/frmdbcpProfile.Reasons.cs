/*
 * Handles the profile editor's event-driven editing. Right-click and toolbar handlers on the
 * sub-property tree call the add, append, insert, edit, reorder and delete helpers, and which one
 * runs depends on whether the active node is the header root, the line-column root or a direct
 * child of one of them. The on-hold and delete reason lists share one set of list-view helpers.
 * These read the first selected item's index, clamp a new selection into range and move items by
 * removing and reinserting them. After each change the matching ...ButtonsEnabled method works out
 * again from the selection which buttons are enabled. Enter and activation handlers record in
 * m_selectedreasonslist which reason list was last used. Script combo boxes are refilled from the
 * server just before they drop down, and the text already in them is kept.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using Infragistics.Win.UltraWinTree;
using Infragistics.Win.UltraWinListView;
using Infragistics.Win.UltraWinGrid;

namespace DbCapProfiles
{
  public partial class frmdbcpProfile : System.Windows.Forms.Form
  {
    public enum Operation_Mode
    {
      Add,
      Edit,
      ReadOnly
    }

    /// <summary>
    /// Only a right-click on an actual tree node shows the context menu. NodeClick runs first so
    /// the rest of the form shows that node before the menu opens. The roots TVHEADERROOT and
    /// TVLINECOLUMNROOT get only Reorder and Append-at-bottom, while their direct children get
    /// Append, Insert, Edit and Delete. Any other node, such as a grandchild or a root with another
    /// key, shows no menu.
    /// </summary>
    private void tvSubProps_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
    {
      Infragistics.Win.UIElement uielement = ((Infragistics.Win.UltraWinTree.UltraTree)sender).UIElement.ElementFromPoint(new Point(e.X, e.Y));
      if (uielement == null)
      {
        return;
      }
      UltraTreeNode node = uielement.GetContext(typeof(UltraTreeNode)) as UltraTreeNode;
      if (node == null)
      {
        return;
      }
      if (e.Button != MouseButtons.Right)
      {
        return;
      }

      // Clearing the multi-selection first means the menu actions apply to this node alone.
      tvSubProps.SelectedNodes.Clear();
      SetActiveNode(node);
      NodeClick(false, null, null);

      if(node.Parent == null)
      {
        if(node.Key == "TVHEADERROOT" || node.Key == "TVLINECOLUMNROOT")
        {
          ultraToolbarsManager1.Tools["mnircReorder"].SharedProps.Visible = true;
          ultraToolbarsManager1.Tools["mnircAppendAtBottom"].SharedProps.Visible = true;
          ultraToolbarsManager1.Tools["mnircAppend"].SharedProps.Visible = false;
          ultraToolbarsManager1.Tools["mnircInsert"].SharedProps.Visible = false;
          ultraToolbarsManager1.Tools["mnircEdit"].SharedProps.Visible = false;
          ultraToolbarsManager1.Tools["mnircDelete"].SharedProps.Visible = false;
          ultraToolbarsManager1.ShowPopup("PopupMenuTool1");
          return;
        }
      }
      if(node.Parent != null)
      {
        if(node.Parent.Key == "TVHEADERROOT" || node.Parent.Key == "TVLINECOLUMNROOT")
        {
          ultraToolbarsManager1.Tools["mnircReorder"].SharedProps.Visible = false;
          ultraToolbarsManager1.Tools["mnircAppendAtBottom"].SharedProps.Visible = false;
          ultraToolbarsManager1.Tools["mnircAppend"].SharedProps.Visible = true;
          ultraToolbarsManager1.Tools["mnircInsert"].SharedProps.Visible = true;
          ultraToolbarsManager1.Tools["mnircEdit"].SharedProps.Visible = true;
          ultraToolbarsManager1.Tools["mnircDelete"].SharedProps.Visible = true;
          ultraToolbarsManager1.ShowPopup("PopupMenuTool1");
        }
      }
    }

    /// <summary>
    /// Double-clicking anywhere on the tree calls Edit, without checking which node, if any, is
    /// under the pointer.
    /// </summary>
    private void tvSubProps_MouseDoubleClick(object sender, System.Windows.Forms.MouseEventArgs e)
    {
      Edit();
    }

    private void gvSubProps_AfterCellUpdate(object sender, CellEventArgs e)
    {
      System.Console.WriteLine("gvSubProps_AfterCellUpdate");
    }

    /// <summary>
    /// Turning OCR off also clears the out-text option; turning OCR back on does not check it
    /// again.
    /// </summary>
    private void uchkOCREnabled_CheckedChanged(object sender, EventArgs e)
    {
      OCRControlsEnabled(uchkOCREnabled.Checked);
      if(!uchkOCREnabled.Checked)
        uchkOutText.Checked = false;
    }

    private void uchkLineLevelEnabled_CheckedChanged(object sender, EventArgs e)
    {
      LineLevelControlsEnabled(uchkLineLevelEnabled.Checked);
      // The show-line-grid default follows the line-level checkbox both ways, so any manual
      // setting of it is overwritten each time line-level is toggled.
      uchkShowLineGridByDefault.Checked = uchkLineLevelEnabled.Checked;
    }

    /// <summary>
    /// Case-insensitive match against every profile in m_reserved, so for example "abc" and "ABC"
    /// count as the same name. Returns false when m_reserved is empty.
    /// </summary>
    private bool NameReserved(string strinput)
    {
      foreach(DbCapCommon.Profile p in m_reserved)
      {
        if(p.Name.ToUpper() == strinput.ToUpper())
          return true;
      }
      return false;
    }

    private void ubtnDiscard_Click(object sender, EventArgs e)
    {
      EditDiscardList();
    }

    /// <summary>
    /// Copies the discard identifiers into a word-list dialog. Only when OK is clicked is the whole
    /// collection replaced by the edited words and m_discardsdirty set; cancelling leaves both the
    /// list and the flag unchanged.
    /// </summary>
    private void EditDiscardList()
    {
      frmdbcpWordList frmdbcplist = new frmdbcpWordList();
      frmdbcplist.Caption = COA.Globalization.MessageFactory.GetString("DbCapProfiles_Profile_DiscardTitle", "Discard Identifiers");
      foreach (string str in m_templatedetection.DiscardIndentifiers)
      {
        frmdbcplist.Words.Add(str);
      }

      frmdbcplist.ShowDialog();
      if (!frmdbcplist.OKClicked)
        return;

      m_templatedetection.DiscardIndentifiers.Clear();
      foreach (string str in frmdbcplist.Words)
      {
        m_templatedetection.DiscardIndentifiers.Add(str);
      }
      m_discardsdirty = true;
    }

    private void ulblOnEntryScript_Click(object sender, EventArgs e)
    {

    }

    private void ucbRejectScript_ValueChanged(object sender, EventArgs e)
    {

    }

    private void ubtnOrder_Click(object sender, System.EventArgs e)
    {
      Reorder();
      // Focus goes back to the tree after reorder and delete, as it does after append and insert.
      TrySetActiveControl(tvSubProps);
    }

    private void ubtnDelete_Click(object sender, System.EventArgs e)
    {
      Delete();
      TrySetActiveControl(tvSubProps);
    }

    /// <summary>
    /// With no active node, or on an empty root, the first item is added with AddField or
    /// AddLineHeader. On a non-empty root or one of its direct children, AppendField or
    /// AppendLineHeader is called instead. No active node always means the header side. Nodes
    /// deeper than one level under a root do nothing, apart from getting focus back.
    /// </summary>
    private void AppendHandler()
    {
      if(tvSubProps.ActiveNode == null)
      {
        AddField();
        return;
      }

      UltraTreeNode node = tvSubProps.ActiveNode;
      if(node.Key == "TVHEADERROOT")
      {
        if(node.Nodes.Count == 0)
          AddField();
        else
          AppendField();
      }
      else
      {
        if(node.Parent != null && node.Parent.Key == "TVHEADERROOT")
          AppendField();
        else
        {
          if(node.Key == "TVLINECOLUMNROOT")
          {
            if(node.Nodes.Count == 0)
              AddLineHeader();
            else
              AppendLineHeader();
          }
          else
          {
            if(node.Parent != null  && node.Parent.Key == "TVLINECOLUMNROOT")
              AppendLineHeader();
          }
        }
      }
      TrySetActiveControl(tvSubProps);
    }

    private void ubtnAppend_Click(object sender, System.EventArgs e)
    {
      AppendHandler();
    }

    private void ultraTabPageControl1_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
    {

    }

    /// <summary>
    /// Single-bit flags, so values can be OR-combined and tested one by one; for example front and
    /// back together give 0x1 | 0x2 = 3.
    /// </summary>
    private enum PageRangeConsts
    {
        CONST_FRONT_PAGE = 0x1,
        CONST_BACK_PAGE = 0x2,
        CONST_MID_PAGE = 0x4,
        CONST_REVERSE_SIDE = 0x8
    }

    private void gvSubProps_InitializeLayout(object sender, Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs e)
    {

    }

    private void ubtnOnHoldReasonAdd_Click(object sender, EventArgs e)
    {
      AddOnHoldReason();
    }

    /// <summary>
    /// Focus returns to the list whether or not the dialog was confirmed. A confirmed reason is
    /// added at the end as an item with a null key and then selected, which enables the Edit,
    /// Delete and Move buttons.
    /// </summary>
    private void AddOnHoldReason()
    {
      frmdbcpEnterReason frmdbcpenterreason = new frmdbcpEnterReason(COA.Globalization.MessageFactory.GetString("DbCapProfiles_Add_Reason", "Add Reason"));

      frmdbcpenterreason.ShowDialog();
      TrySetActiveControl(lvOnHoldReasons);

      if(!frmdbcpenterreason.OkClicked)
        return;
      
      lvOnHoldReasons.Items.Add(null, frmdbcpenterreason.Reason);

      SelectListViewItem(lvOnHoldReasons, lvOnHoldReasons.Items.Count - 1);
      OnHoldReasonButtonsEnabled();
    }

    /// <summary>
    /// Same flow as AddOnHoldReason, applied to the delete-reason list.
    /// </summary>
    private void AddDeleteReason()
    {
      frmdbcpEnterReason frmdbcpenterreason = new frmdbcpEnterReason(COA.Globalization.MessageFactory.GetString("DbCapProfiles_Add_Reason", "Add Reason"));

      frmdbcpenterreason.ShowDialog();
      TrySetActiveControl(lvDeleteReasons);

      if(!frmdbcpenterreason.OkClicked)
        return;
      
      lvDeleteReasons.Items.Add(null, frmdbcpenterreason.Reason);

      SelectListViewItem(lvDeleteReasons, lvDeleteReasons.Items.Count - 1);
      DeleteReasonButtonsEnabled();
    }

    /// <summary>
    /// Edit, Delete, Move up and Move down all need a selected item, so they are enabled together
    /// exactly when one exists. The Move buttons stay enabled at the top and bottom of the list,
    /// where MoveListViewItemUp and MoveListViewItemDown just leave the item in place.
    /// </summary>
    private void OnHoldReasonButtonsEnabled()
    {
      bool bsel = (GetListViewSelectionIndex(lvOnHoldReasons) >= 0);

      ubtnOnHoldReasonEdit.Enabled = bsel;
      ubtnOnHoldReasonDelete.Enabled = bsel;
      ubtnOnHoldReasonMoveUp.Enabled = bsel;
      ubtnOnHoldReasonMoveDown.Enabled = bsel;
    }

    private void DeleteReasonButtonsEnabled()
    {
      bool bsel = (GetListViewSelectionIndex(lvDeleteReasons) >= 0);

      ubtnDeleteReasonEdit.Enabled = bsel;
      ubtnDeleteReasonDelete.Enabled = bsel;
      ubtnDeleteReasonMoveUp.Enabled = bsel;
      ubtnDeleteReasonMoveDown.Enabled = bsel;
    }

    /// <summary>
    /// State buttons depend on the grid's active row rather than on a list selection.
    /// </summary>
    private void DbcStateControlsEnabled()
    {
      bool bsel = (gvStates.ActiveRow != null);

      ubtnStateRemove.Enabled = bsel;
      ubtnStateEdit.Enabled = bsel;
      ubtnStateMoveUp.Enabled = bsel;
      ubtnStateMoveDown.Enabled = bsel;
    }

    private void ubtnOnHoldReasonEdit_Click(object sender, System.EventArgs e)
    {
      EditOnHoldReason();
    }

    /// <summary>
    /// Works on the first selected item; with nothing selected it only refocuses the list. The
    /// item's value goes into the dialog through ToString and is overwritten only when OK is
    /// clicked. The item keeps its position and is selected again.
    /// </summary>
    private void EditOnHoldReason()
    {
      int displayidx = GetListViewSelectionIndex(lvOnHoldReasons);
      if(displayidx < 0)
      {
        TrySetActiveControl(lvOnHoldReasons);
        return;
      }

      frmdbcpEnterReason frmdbcpenterreason = new frmdbcpEnterReason(COA.Globalization.MessageFactory.GetString("DbCapProfiles_Edit_Reason", "Edit Reason"));
      frmdbcpenterreason.Reason = lvOnHoldReasons.Items[displayidx].Value.ToString();
      frmdbcpenterreason.ShowDialog();
      TrySetActiveControl(lvOnHoldReasons);

      if(!frmdbcpenterreason.OkClicked)
        return;

      lvOnHoldReasons.Items[displayidx].Value = frmdbcpenterreason.Reason;
      SelectListViewItem(lvOnHoldReasons, displayidx);
      TrySetActiveControl(lvOnHoldReasons);
      OnHoldReasonButtonsEnabled();
    }

    /// <summary>
    /// Same flow as EditOnHoldReason, applied to the delete-reason list.
    /// </summary>
    private void EditDeleteReason()
    {
      int displayidx = GetListViewSelectionIndex(lvDeleteReasons);
      if(displayidx < 0)
      {
        TrySetActiveControl(lvDeleteReasons);
        return;
      }

      frmdbcpEnterReason frmdbcpenterreason = new frmdbcpEnterReason(COA.Globalization.MessageFactory.GetString("DbCapProfiles_Edit_Reason", "Edit Reason"));
      frmdbcpenterreason.Reason = lvDeleteReasons.Items[displayidx].Value.ToString();
      frmdbcpenterreason.ShowDialog();
      TrySetActiveControl(lvDeleteReasons);

      if(!frmdbcpenterreason.OkClicked)
        return;

      lvDeleteReasons.Items[displayidx].Value = frmdbcpenterreason.Reason;
      SelectListViewItem(lvDeleteReasons, displayidx);
      TrySetActiveControl(lvDeleteReasons);
      DeleteReasonButtonsEnabled();
    }

    /// <summary>
    /// Removes the selected item and selects the same index again, which now holds the next item.
    /// SelectListViewItem clamps that index: deleting the last of three items (index 2) selects the
    /// new last item at index 1. Deleting the only item leaves nothing selected, so the buttons
    /// become disabled.
    /// </summary>
    private void DeleteOnHoldReason()
    {
      int displayidx = GetListViewSelectionIndex(lvOnHoldReasons);
      if(displayidx < 0)
      {
        TrySetActiveControl(lvOnHoldReasons);
        return;
      }

      lvOnHoldReasons.Items.RemoveAt(displayidx);
      SelectListViewItem(lvOnHoldReasons, displayidx);

      TrySetActiveControl(lvOnHoldReasons);
      OnHoldReasonButtonsEnabled();
    }

    /// <summary>
    /// Same as DeleteOnHoldReason, applied to the delete-reason list.
    /// </summary>
    private void DeleteDeleteReason()
    {
      int displayidx = GetListViewSelectionIndex(lvDeleteReasons);
      if(displayidx < 0)
      {
        TrySetActiveControl(lvDeleteReasons);
        return;
      }

      lvDeleteReasons.Items.RemoveAt(displayidx);
      SelectListViewItem(lvDeleteReasons, displayidx);

      TrySetActiveControl(lvDeleteReasons);
      DeleteReasonButtonsEnabled();
    }

    /// <summary>
    /// Which reason list was last entered or had an item activated; the Enter and ItemActivated
    /// handlers store it in m_selectedreasonslist.
    /// </summary>
    public enum ReasonListSelected
    {
      ONHOLD_REASONS,
      DELETE_REASONS
    }

    /// <summary>
    /// Returns the index of the first selected item, or -1 when nothing is selected; every caller
    /// treats a negative result as no selection.
    /// </summary>
    private int GetListViewSelectionIndex(Infragistics.Win.UltraWinListView.UltraListView lv)
    {
      if(lv.SelectedItems.Count <= 0)
        return -1;

      return lv.SelectedItems[0].Index;
    }

    /// <summary>
    /// Clamps the requested index into range before selecting: too high picks the last item and
    /// negative picks the first, so index 5 in a two-item list selects index 1. Does nothing on an
    /// empty list. Clearing the selection first makes the chosen item the only one selected, and
    /// Activate also makes it the active item.
    /// </summary>
    private void SelectListViewItem(Infragistics.Win.UltraWinListView.UltraListView lv, int nseldisplayidx)
    {
      if(lv.Items.Count <= 0)
        return;
  
      UltraListViewItem lvti = null;

      lv.SelectedItems.Clear();
      if(nseldisplayidx >= lv.Items.Count)
        lvti = lv.Items[lv.Items.Count - 1];
      else if(nseldisplayidx < 0)
        lvti = lv.Items[0];
      else
        lvti = lv.Items[nseldisplayidx];

      lv.SelectedItems.Add(lvti);
      lvti.Activate();
    }

    private void lvOnHoldReasons_ItemDoubleClick(object sender, ItemDoubleClickEventArgs e)
    {
      EditOnHoldReason();
    }

    private void ubtnOnHoldReasonDelete_Click(object sender, System.EventArgs e)
    {
      DeleteOnHoldReason();
    }

    private void ubtnOnHoldReasonMoveUp_Click(object sender, System.EventArgs e)
    {
      MoveOnHoldReasonUp();
    }

    private void ubtnOnHoldReasonMoveDown_Click(object sender, System.EventArgs e)
    {
      MoveOnHoldReasonDown();
    }

    private void MoveOnHoldReasonDown()
    {
      MoveListViewItemDown(lvOnHoldReasons);
      OnHoldReasonButtonsEnabled();
    }

    private void MoveOnHoldReasonUp()
    {
      MoveListViewItemUp(lvOnHoldReasons);
      OnHoldReasonButtonsEnabled();
    }

    private void MoveDeleteReasonDown()
    {
      MoveListViewItemDown(lvDeleteReasons);
      DeleteReasonButtonsEnabled();
    }

    private void MoveDeleteReasonUp()
    {
      MoveListViewItemUp(lvDeleteReasons);
      DeleteReasonButtonsEnabled();
    }

    /// <summary>
    /// Moves the selected item one place down by removing it and reinserting it at the next index,
    /// and the selection follows it. No selection, or the last item, changes nothing except focus.
    /// In a list of four, index 3 stays where it is and index 1 moves to 2.
    /// </summary>
    private void MoveListViewItemDown(Infragistics.Win.UltraWinListView.UltraListView lv)
    {
      int displayidx = GetListViewSelectionIndex(lv);
      if(displayidx < 0 || displayidx >= lv.Items.Count - 1)
      {
        TrySetActiveControl(lv);
        return;
      }

      UltraListViewItem lvto = lv.Items[displayidx];
      lv.Items.RemoveAt(displayidx);
      lv.Items.Insert(displayidx + 1, lvto);

      SelectListViewItem(lv, displayidx + 1);
      TrySetActiveControl(lv);
    }

    /// <summary>
    /// Counterpart of MoveListViewItemDown. With index 0 or -1 the list is left as it is; otherwise
    /// the item moves to displayidx - 1 and stays selected.
    /// </summary>
    private void MoveListViewItemUp(Infragistics.Win.UltraWinListView.UltraListView lv)
    {
      int displayidx = GetListViewSelectionIndex(lv);
      if(displayidx <= 0)
      {
        TrySetActiveControl(lv);
        return;
      }

      UltraListViewItem lvto = lv.Items[displayidx];
      lv.Items.RemoveAt(displayidx);
      lv.Items.Insert(displayidx - 1, lvto);

      SelectListViewItem(lv, displayidx - 1);
      TrySetActiveControl(lv);
    }

    private void ubtnDeleteReasonAdd_Click(object sender, System.EventArgs e)
    {
      AddDeleteReason();
    }

    private void ubtnDeleteReasonDelete_Click(object sender, System.EventArgs e)
    {
      DeleteDeleteReason();
    }

    private void ubtnDeleteReasonEdit_Click(object sender, System.EventArgs e)
    {
      EditDeleteReason();
    }

    private void ubtnDeleteReasonMoveUp_Click(object sender, System.EventArgs e)
    {
      MoveDeleteReasonUp();
    }

    private void ubtnDeleteReasonMoveDown_Click(object sender, System.EventArgs e)
    {
      MoveDeleteReasonDown();
    }

    private void lvDeleteReasons_ItemDoubleClick(object sender, ItemDoubleClickEventArgs e)
    {
      EditDeleteReason();
    }

    /// <summary>
    /// Both activating an item and entering the control mark the delete list as current. That way
    /// the flag is set even when focus arrives without an item being activated.
    /// </summary>
    private void lvDeleteReasons_ItemActivated(object sender, ItemActivatedEventArgs e)
    {
      m_selectedreasonslist = ReasonListSelected.DELETE_REASONS;
    }

    private void lvDeleteReasons_Enter(object sender, EventArgs e)
    {
      m_selectedreasonslist = ReasonListSelected.DELETE_REASONS;
    }

    private void lvOnHoldReasons_ItemActivated(object sender, ItemActivatedEventArgs e)
    {
      m_selectedreasonslist = ReasonListSelected.ONHOLD_REASONS;
    }

    private void lvOnHoldReasons_Enter(object sender, EventArgs e)
    {
      m_selectedreasonslist = ReasonListSelected.ONHOLD_REASONS;
    }
    private void ulblTemplateDetect_Click(object sender, EventArgs e)
    {

    }
    /// <summary>
    /// Routes the same way as AppendHandler but calls InsertField or InsertLineHeader for non-empty
    /// roots and their children. Empty roots, or no active node, still fall back to AddField or
    /// AddLineHeader.
    /// </summary>
    private void InsertHandler()
    {
      if(tvSubProps.ActiveNode == null)
      {
        AddField();
        return;
      }

      UltraTreeNode node = tvSubProps.ActiveNode;
      if(node.Key == "TVHEADERROOT")
      {
        if(node.Nodes.Count == 0)
          AddField();
        else
          InsertField();
      }
      else
      {
        if(node.Parent != null && node.Parent.Key == "TVHEADERROOT")
          InsertField();
        else
        {
          if(node.Key == "TVLINECOLUMNROOT")
          {
            if(node.Nodes.Count == 0)
              AddLineHeader();
            else
              InsertLineHeader();
          }
          else
          {
            if(node.Parent != null  && node.Parent.Key == "TVLINECOLUMNROOT")
              InsertLineHeader();
          }
        }
      }
      TrySetActiveControl(tvSubProps);
    }

    private void ubtnInsert_Click(object sender, System.EventArgs e)
    {
      InsertHandler();
    }

    private void ubtnEdit_Click(object sender, System.EventArgs e)
    {
      Edit();
    }

    /// <summary>
    /// Sets only the form's own cursor, and turning it off always goes back to Default rather than
    /// to whatever cursor was set before.
    /// </summary>
    private void WaitCursorEnabled(bool enabled)
    {
      if(enabled)
        Cursor = System.Windows.Forms.Cursors.WaitCursor;
      else
        Cursor = System.Windows.Forms.Cursors.Default;
    }

    /// <summary>
    /// Rebuilds the combo's items from the server's script list, always putting the localized
    /// not-enabled entry first. The current text is saved beforehand and written back afterwards,
    /// so clearing the items does not drop the value shown.
    /// </summary>
    private void RefreshScripts(Infragistics.Win.UltraWinEditors.UltraComboEditor ucb)
    {
      string curtext = ucb.Text;
      List<string> ls = Common.GetScriptsFromServer(m_session);
      ucb.Items.Clear();
      ucb.Items.Add(COA.Globalization.MessageFactory.GetString("DbCapProfiles_Profile_PropDisabled", "-- Not enabled --"));
      foreach(string curs in ls)
        ucb.Items.Add(curs);
      ucb.Text = curtext;
    }

    /// <summary>
    /// Each script combo refreshes just before its list opens, so scripts added on the server
    /// appear without reopening the form.
    /// </summary>
    private void ucbValidationScript_BeforeDropDown(object sender, System.ComponentModel.CancelEventArgs e)
    {
      RefreshScripts(ucbValidationScript);
    }

    private void ucbExportScript_BeforeDropDown(object sender, System.ComponentModel.CancelEventArgs e)
    {
      RefreshScripts(ucbExportScript);
    }

    private void ucbDeleteScript_BeforeDropDown(object sender, System.ComponentModel.CancelEventArgs e)
    {
      RefreshScripts(ucbDeleteScript);
    }


    private void ucbOnEntryScript_BeforeDropDown(object sender, System.ComponentModel.CancelEventArgs e)
    {
      RefreshScripts(ucbOnEntryScript);
    }

    private void ucbRejectScript_BeforeDropDown(object sender, System.ComponentModel.CancelEventArgs e)
    {
      RefreshScripts(ucbRejectScript);
    }

  }
}
