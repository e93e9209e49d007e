/*
 * Drives the profile dialog and the entry, reorder, word-list, state and reason dialogs it opens,
 * reaching controls through private fields found by name and raising tree, grid and mouse events
 * directly. Job tests save a profile on the server with Make, open the dialog modally from the
 * main window with Dialog, act inside a handler queued by Next, then read the main window's edited
 * ProfileProperties through Edited. Rules tests build a non-modal dialog with Show on a template
 * copy and read d.Profile and error texts at once. Each Next handler is queued before the press
 * that opens its dialog.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using DbCapCommon;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinListView;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinTree;
using Xunit;
using static DbCapProfiles.Tests.DbCapProfilesTests;
using static FormDriver;

namespace DbCapProfiles.Tests
{
    // The jobs of the profile dialog and the dialogs it opens, from the main window behind the licence check.
    public class DbCapProfileDialogTests
    {
        /// <summary>
        /// Casts whatever Field returns for the named member, so a member that exists with another
        /// type fails right here with an InvalidCastException rather than later in the test.
        /// </summary>
        static T Get<T>(object o, string name) { return (T)Field(o, name); }
        /// <summary>
        /// PerformClick raises Click only when the button can be selected, so a disabled or hidden
        /// button makes the press do nothing at all.
        /// </summary>
        static void Press(Form x, string button) { Get<Button>(x, button).PerformClick(); }
        /// <summary>
        /// Text is set directly, so handlers tied to text changes run but no key events do; combo
        /// boxes whose selection must follow the text go through TypeIn instead.
        /// </summary>
        static void Type(Form x, string control, string text) { Get<Control>(x, control).Text = text; }
        // Text typed into a combo box: as under Mono, text that is no item leaves no item selected.
        static void TypeIn(Control c, string text) { var cb = c as ComboBox; if (cb != null && cb.FindStringExact(text) < 0) cb.SelectedIndex = -1; c.Text = text; }
        /// <summary>
        /// Reads the message errorProvider1 holds for the named control; GetError gives an empty
        /// string when none is set, so tests read it after pressing OK to learn which check refused
        /// the input.
        /// </summary>
        static string Error(Form x, string control) { return Get<ErrorProvider>(x, "errorProvider1").GetError(Get<Control>(x, control)); }
        /// <summary>
        /// The handler fires for the next form shown that is a T, cast to T; it must be queued
        /// before the action that shows that form.
        /// </summary>
        static void Next<T>(Action<T> act) where T : Form { WhenShown(x => x is T, x => act((T)x)); }
        /// <summary>
        /// Selects the tab by index and pumps messages so the change is processed before its
        /// controls are read; the tests use 1 for OCR, script and word-list settings, 2 for queue
        /// states and 3 for reason messages.
        /// </summary>
        static void Tab(frmdbcpProfile d, int i) { var t = Get<UltraTabControl>(d, "utabProperties"); t.SelectedTab = t.Tabs[i]; Application.DoEvents(); }
        static UltraTree Tree(frmdbcpProfile d) { return Get<UltraTree>(d, "tvSubProps"); }
        static UltraGrid Props(frmdbcpProfile d) { return Get<UltraGrid>(d, "gvSubProps"); }
        /// <summary>
        /// The main window's m_profilesprops is where an accepted dialog's edits land; Single
        /// throws when the name is absent or listed twice, so a missing profile fails here.
        /// </summary>
        static ProfileProperties Edited(frmdbcpProfiles f, string name) { return ((List<ProfileProperties>)Field(f, "m_profilesprops")).Single(p => p.Profile.Name == name); }

        /// <summary>
        /// Keys starting with TV are root nodes; keys starting with FIELD: live under TVHEADERROOT;
        /// any other key, such as LINEHEADER:Qty, is looked up under TVLINECOLUMNROOT.
        /// </summary>
        static UltraTreeNode Node(frmdbcpProfile d, string key)
        {
            if (key.StartsWith("TV")) return Tree(d).Nodes[key];
            return Tree(d).Nodes[key.StartsWith("FIELD:") ? "TVHEADERROOT" : "TVLINECOLUMNROOT"].Nodes[key];
        }

        // Right-clicks the node and picks the tool from its context menu; with no tool, double-clicks it.
        static void Mouse(frmdbcpProfile d, string key, string tool = null)
        {
            // The point lies 5 pixels in from the node's left edge at half its height, so it falls
            // inside the node's bounds for the tree's hit test.
            var b = Node(d, key).Bounds;
            // A tool means one right-button event with a click count of 1; no tool means a
            // left-button event with a click count of 2.
            var e = new MouseEventArgs(tool == null ? MouseButtons.Left : MouseButtons.Right, tool == null ? 2 : 1, b.X + 5, b.Y + b.Height / 2, 0);
            // The right-button path raises only OnMouseUp, then picks the tool by name from the
            // menu, and returns without setting ActiveNode.
            if (tool != null) { Call(Tree(d), "OnMouseUp", e); Click(d, tool); return; }
            // Only the double-click path makes the node active before raising the event.
            Tree(d).ActiveNode = Node(d, key);
            Call(Tree(d), "OnMouseDoubleClick", e);
        }

        /// <summary>
        /// Scans the Properties grid for the first row whose column 0 text equals the option; First
        /// throws when no row carries that caption.
        /// </summary>
        static int Row(frmdbcpProfile d, string option) { var g = Props(d); return Enumerable.Range(0, g.Rows.Count).First(i => g.Rows[i].Cells[0].Text == option); }
        static string Property(frmdbcpProfile d, string option) { return Props(d).Rows[Row(d, option)].Cells[1].Text; }
        /// <summary>
        /// The DataGridView indexer takes the column first and the row second, so this is the Value
        /// cell's error text; an empty string means the last value was accepted, as the write-back
        /// assertions show.
        /// </summary>
        static string PropertyError(frmdbcpProfile d, string option) { return ((DataGridView)Props(d))[1, Row(d, option)].ErrorText; }

        // Types the value into the property's Value cell and leaves the cell.
        static void SetProperty(frmdbcpProfile d, string option, string text)
        {
            var g = Props(d);
            // The Value cell must be active before EnterEditMode, which opens the editor on the
            // active cell.
            g.ActiveCell = g.Rows[Row(d, option)].Cells[1];
            g.PerformAction(UltraGridAction.EnterEditMode);
            // TypeIn goes through the editing control, so a combo editor given text that matches
            // no item is left with no selection.
            TypeIn(g.EditingControl, text);
            // CommitRow ends the edit; the tests read the field and the cell's error text right
            // after this call, so it is the step that applies the typed text.
            g.PerformAction(UltraGridAction.CommitRow);
        }

        // A profile made on the server from the first template, shaped by the test, then listed and selected.
        static string Make(frmdbcpProfiles f, Action<Profile> shape)
        {
            // err carries the server's reason into the assertion message if the save fails.
            string name = Unique("dlg"), err = "";
            // A copy is shaped so the template in m_profiles_new stays as it was for later calls
            // in the same window.
            var p = ((List<Profile>)Field(f, "m_profiles_new"))[0].Copy();
            p.Name = name;
            if (shape != null) shape(p);
            // The profile is saved with element 0 of the detections, the one paired with the
            // template it was copied from.
            Assert.True(ClientIf.TrySaveProfile(Session(f), p, ((List<TemplateDetectTypes>)Field(f, "m_templatedetections_new"))[0], false, ref err), err);
            // Refresh reloads the list from the server so the new profile gets a row, and Select
            // then makes it the one the edit tool opens.
            Click(f, "tbiRefresh");
            Select(f, name);
            return name;
        }

        // Opens the profile dialog with the main window's tool, acts in it and clicks OK; an OK refused is cancelled and its message returned.
        static string Dialog(frmdbcpProfiles f, string tool, Action<frmdbcpProfile> act)
        {
            // ex and refused are written inside the handler and read only after Click returns.
            Exception ex = null;
            string refused = null;
            Next<frmdbcpProfile>(d =>
            {
                // A failure in act is kept rather than thrown, so the handler still goes on to
                // close the dialog; it is rethrown after Click returns.
                try { act(d); } catch (Exception e) { ex = e; }
                // A dialog left disabled counts as a failure and is re-enabled, since PerformClick
                // does nothing on a control that cannot be selected and the Cancel press below
                // would then be lost.
                if (!d.Enabled) { ex = ex ?? new Exception("The profile dialog was left disabled"); d.Enabled = true; }
                // The OK answer is held only around the OK press, so the message box of a refusal
                // is answered and its text is left in lastMessage, then disposed straight after.
                var box = Answer(DialogResult.OK);
                // When act failed, OK is skipped and the dialog goes straight to Cancel.
                if (ex == null) Press(d, "btnOK");
                box.Dispose();
                // An accepted dialog leaves refused null, which is what every Job test asserts.
                if (d.OKClicked) return;
                // A refusal with no recorded message still yields a non-null text, so Assert.Null
                // on the result fails.
                refused = lastMessage ?? "refused";
                Press(d, "btnCancel");
            });
            // tbiEditProfile opens the dialog on the selected profile; tbiAdd opens it for a new
            // one.
            Click(f, tool);
            // The exception from act is kept as the inner exception.
            if (ex != null) throw new Exception("In the profile dialog", ex);
            return refused;
        }

        // The dialog shown without ShowDialog for a copy of the first template, as the main window hands it over.
        static frmdbcpProfile Show(frmdbcpProfiles f, Action<Profile> shape)
        {
            // The copy is handed to the dialog as the profile to edit, and the dialog's own
            // Profile is what the Rules tests read afterwards.
            var p = ((List<Profile>)Field(f, "m_profiles_new"))[0].Copy();
            p.Name = Unique("rule");
            if (shape != null) shape(p);
            // An empty TemplateDetectTypes is passed, while the candidate and script name lists
            // come from the main window's fields as Open filled them.
            var d = new frmdbcpProfile(Session(f), p, new TemplateDetectTypes())
            {
                CandidatesList = (List<string>)Field(f, "m_candidateslist"),
                DbformScriptNames = (List<string>)Field(f, "m_dbformscriptnames")
            };
            // Show returns at once, so presses on the dialog run inside the test itself and the
            // dialog stays open after OK until the caller closes it in finally.
            d.Show();
            // DoEvents lets the load and first-show processing run before any control is read.
            Application.DoEvents();
            return d;
        }

        [Fact]
        public void Job1_TreeSelectionFillsThePropertiesGridAndEditsAreWrittenBack()
        {
            var f = Open();
            try
            {
                // The line column Qty starts with DataType 2, which the grid is expected to show
                // as Numeric (123.00).
                string name = Make(f, p => p.LineHeaders.Add(new LineHeader { Name = "Qty", DataType = 2 }));
                // Slot 0 of captions and types is for the header tag DocumentDate, slot 1 for the
                // line column Qty.
                string[] roots = null, captions = new string[2], types = new string[2];
                Assert.Null(Dialog(f, "tbiEditProfile", d =>
                {
                    // The root captions carry child counts: the template's two header tags and the
                    // one line column added above.
                    roots = new[] { Tree(d).Nodes[0].Text, Tree(d).Nodes[1].Text };
                    // Setting ActiveNode alone refills the Properties grid and its group caption
                    // for that node.
                    Tree(d).ActiveNode = Node(d, "FIELD:DocumentDate");
                    captions[0] = Get<Control>(d, "ugpFieldProps").Text;
                    types[0] = Property(d, "Data Type");
                    // The renamed display goes to DocumentDate, which the assertions below find as
                    // Fields[1].
                    SetProperty(d, "Display Name", "Date of issue");
                    Tree(d).ActiveNode = Node(d, "LINEHEADER:Qty");
                    captions[1] = Get<Control>(d, "ugpFieldProps").Text;
                    types[1] = Property(d, "Data Type");
                    // Choosing Amount for Qty is stored as DataType 4.
                    SetProperty(d, "Data Type", "Amount");
                }));
                Assert.Equal(new[] { "Header Tags (2)", "Line level columns (1)" }, roots);
                Assert.Equal(new[] { "Field properties for DocumentDate", "Line header properties for Qty" }, captions);
                Assert.Equal(new[] { "Date Default", "Numeric (123.00)" }, types);
                // The edits reach the main window only through OK, which also raises both dirty
                // flags checked below.
                var edited = Edited(f, name);
                Assert.Equal("Date of issue", edited.Profile.Fields[1].DisplayName);
                Assert.Equal(4, edited.Profile.LineHeaders[0].DataType);
                Assert.True(edited.FieldsDirty && edited.LineHeadersDirty);
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job2_HeaderTagsAppendInsertEditDeleteAndReorderByButtons()
        {
            var f = Open();
            try
            {
                string name = Make(f, null), shown = null;
                Assert.Null(Dialog(f, "tbiEditProfile", d =>
                {
                    // DocumentNo is the active tag when Append runs.
                    Tree(d).ActiveNode = Node(d, "FIELD:DocumentNo");
                    Next<frmdbcpFieldEntry>(x => { Type(x, "utxtName", "Reference"); Press(x, "btnOK"); });
                    Press(d, "ubtnAppend");
                    Next<frmdbcpFieldEntry>(x => { Type(x, "utxtName", "Supplier"); Press(x, "btnOK"); });
                    Press(d, "ubtnInsert");
                    // shown keeps the name the edit dialog opens with; Supplier here means Insert
                    // leaves its new tag active for Edit.
                    Next<frmdbcpFieldEntry>(x => { shown = Get<Control>(x, "utxtName").Text; Type(x, "utxtName", "Vendor"); Press(x, "btnOK"); });
                    Press(d, "ubtnEdit");
                    // DocumentNo is made active again so Delete removes it rather than the tag
                    // just renamed Vendor.
                    Tree(d).ActiveNode = Node(d, "FIELD:DocumentNo");
                    Press(d, "ubtnDelete");
                    // The reorder dialog moves one entry down and is accepted, giving the order
                    // Reference, Vendor, DocumentDate.
                    Next<frmdbcpReorder>(x => { Press(x, "ubtnWordDown"); Press(x, "btnOK"); });
                    Press(d, "ubtnOrder");
                }));
                Assert.Equal("Supplier", shown);
                Assert.Equal(new[] { "Reference", "Vendor", "DocumentDate" }, Edited(f, name).Profile.Fields.Select(x => x.Name));
                Assert.True(Edited(f, name).FieldsDirty);
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job2_LineColumnsByContextMenuAndDoubleClick()
        {
            var f = Open();
            try
            {
                string name = Make(f, p => p.LineHeaders.Add(new LineHeader { Name = "Qty", DataType = 2 }));
                Assert.Null(Dialog(f, "tbiEditProfile", d =>
                {
                    // The context-menu tools stand in for the buttons of the header tag test:
                    // Append at Bottom on the root, Insert on Qty, Delete on Qty and Reorder on
                    // the root.
                    Next<frmdbcpLineHeaderEntry>(x => { Type(x, "utxtName", "Price"); Press(x, "btnOK"); });
                    Mouse(d, "TVLINECOLUMNROOT", "mnircAppendAtBottom");
                    Next<frmdbcpLineHeaderEntry>(x => { Type(x, "utxtName", "Item"); Press(x, "btnOK"); });
                    Mouse(d, "LINEHEADER:Qty", "mnircInsert");
                    Next<frmdbcpLineHeaderEntry>(x => { Type(x, "utxtName", "ItemCode"); Press(x, "btnOK"); });
                    // The double-click on Item opens the entry dialog queued just above and
                    // renames it ItemCode; Item is absent from the final list.
                    Mouse(d, "LINEHEADER:Item");
                    Mouse(d, "LINEHEADER:Qty", "mnircDelete");
                    Next<frmdbcpReorder>(x => { Press(x, "ubtnWordDown"); Press(x, "btnOK"); });
                    Mouse(d, "TVLINECOLUMNROOT", "mnircReorder");
                }));
                // After Qty is deleted and one entry is moved down, Price comes before ItemCode.
                Assert.Equal(new[] { "Price", "ItemCode" }, Edited(f, name).Profile.LineHeaders.Select(x => x.Name));
                Assert.True(Edited(f, name).LineHeadersDirty);
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job3_MiscellaneousSettingsIgnoreIdentifiersAndScriptsFromTheServer()
        {
            var f = Open();
            try
            {
                // The three values start at 1 so the final assertion sees them cleared when OCR
                // and line level are switched off.
                string name = Make(f, p => { p.OutputPagesText = 1; p.LineLevelEnabled = 1; p.LineLevel = 1; }), duplicate = null;
                bool ocrControls = true, showGrid = true;
                string[] offered = null;
                // the script list the window holds lacks one the server has
                ((List<string>)Field(f, "m_dbformscriptnames")).Remove("delete_notify");
                Assert.Null(Dialog(f, "tbiEditProfile", d =>
                {
                    Tab(d, 1);
                    // The word list adds Statement once, then tries it again; the second input box
                    // reports the duplicate, is cancelled, and only one Statement reaches the
                    // discard identifiers.
                    Next<frmdbcpWordList>(x =>
                    {
                        Next<frmdbcpInputBox>(y => { Type(y, "utxtValue", "Statement"); Press(y, "btnOK"); });
                        Press(x, "ubtAdd");
                        Next<frmdbcpInputBox>(y =>
                        {
                            Type(y, "utxtValue", "Statement");
                            // The OK answer is held around the second add so its duplicate warning
                            // ends up in lastMessage.
                            var box = Answer(DialogResult.OK);
                            Press(y, "btnOK");
                            box.Dispose();
                            duplicate = lastMessage;
                            Press(y, "btnCancel");
                        });
                        Press(x, "ubtAdd");
                        Press(x, "btnOK");
                    });
                    // Discard opens the word list queued above; its handler closes it with OK
                    // before this press returns.
                    Press(d, "ubtnDiscard");
                    var script = Get<UltraComboEditor>(d, "ucbDeleteScript");
                    // The script list is read while dropped down; delete_notify must be offered
                    // even though the window's own list no longer has it.
                    script.DroppedDown = true;
                    Application.DoEvents();
                    offered = script.Items.Select(i => i.DisplayText).ToArray();
                    script.DroppedDown = false;
                    // IndexOf gives -1 when delete_notify is missing, leaving no script selected;
                    // the Contains assertion below reports that case.
                    script.SelectedIndex = Array.IndexOf(offered, "delete_notify");
                    // With OCR unchecked, both the template detection combo and the Discard button
                    // are expected to be disabled.
                    Get<CheckBox>(d, "uchkOCREnabled").Checked = false;
                    ocrControls = Get<Control>(d, "ucbTemplateDetect").Enabled || Get<Control>(d, "ubtnDiscard").Enabled;
                    // Unchecking line level is expected to clear the show-line-grid box as well.
                    Get<CheckBox>(d, "uchkLineLevelEnabled").Checked = false;
                    showGrid = Get<CheckBox>(d, "uchkShowLineGridByDefault").Checked;
                }));
                Assert.Equal("This value already exists.", duplicate);
                Assert.Contains("delete_notify", offered);
                Assert.False(ocrControls);
                Assert.False(showGrid);
                var edited = Edited(f, name);
                // Besides the two unchecked flags, OutputPagesText and LineLevel, set to 1 by
                // Make, also end at 0.
                Assert.Equal(new[] { 0, 0, 0, 0 }, new[] { edited.Profile.OCREnabled, edited.Profile.OutputPagesText, edited.Profile.LineLevelEnabled, edited.Profile.LineLevel });
                Assert.Equal("delete_notify", edited.Profile.DeleteScript);
                Assert.Equal(new[] { "Statement" }, edited.TemplateDetection.DiscardIndentifiers);
                Assert.True(edited.DiscardsDirty);
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job4_QueueStatesAddEditMoveAndDelete()
        {
            var f = Open();
            try
            {
                string name = Make(f, null), suggested = null;
                Assert.Null(Dialog(f, "tbiEditProfile", d =>
                {
                    Tab(d, 2);
                    var g = Get<UltraGrid>(d, "gvStates");
                    // The entry dialog offers 101, the lowest free state above the template's 100,
                    // and the new state gets both messages.
                    Next<frmdbcpStateEntry>(x => { suggested = Get<Control>(x, "utxtstate").Text; Type(x, "utxttbc", "Awaiting audit"); Type(x, "utxtonhold", "Audit on hold"); Press(x, "btnOK"); });
                    Press(d, "ubtnStateAdd");
                    // With the template's 100, the steps lead to [150]: 101 is added, Move Up
                    // gives [101, 100], the row 0 double-click renames 101 to 150, Move Down gives
                    // [100, 150], and removing row 0 leaves [150].
                    Press(d, "ubtnStateMoveUp");
                    Next<frmdbcpStateEntry>(x => { Type(x, "utxtstate", "150"); Press(x, "btnOK"); });
                    g.ActiveRow = g.Rows[0];
                    // The double-click is raised on column 1 of row 0, the row just made active,
                    // and opens the entry dialog queued above.
                    Call(g, "OnCellDoubleClick", new DataGridViewCellEventArgs(1, 0));
                    Press(d, "ubtnStateMoveDown");
                    g.ActiveRow = g.Rows[0];
                    // Row 0 is made active again before Remove, so the state removed is the one
                    // then at the top.
                    Press(d, "ubtnStateRemove");
                }));
                Assert.Equal("101", suggested);
                Assert.Equal(new[] { "150 Awaiting audit Audit on hold" }, Edited(f, name).Profile.DbcStates.Select(s => s.State + " " + s.TbcDisplayMessage + " " + s.OnHoldDisplayMessage));
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job5_ReasonMessagesAddEditMoveAndDelete()
        {
            var f = Open();
            try
            {
                string name = Make(f, p => p.OnHoldReasons.Add("Price query"));
                Assert.Null(Dialog(f, "tbiEditProfile", d =>
                {
                    Tab(d, 3);
                    // [Price query] gains Credit note, Move Up puts it first, Edit renames it
                    // Credit note due, Move Down puts it last, and deleting item 0 removes Price
                    // query.
                    Next<frmdbcpEnterReason>(x => { Type(x, "utxtReason", "Credit note"); Press(x, "btnOK"); });
                    Press(d, "ubtnOnHoldReasonAdd");
                    Press(d, "ubtnOnHoldReasonMoveUp");
                    Next<frmdbcpEnterReason>(x => { Type(x, "utxtReason", "Credit note due"); Press(x, "btnOK"); });
                    Press(d, "ubtnOnHoldReasonEdit");
                    Press(d, "ubtnOnHoldReasonMoveDown");
                    var list = Get<UltraListView>(d, "lvOnHoldReasons");
                    // The selection is reset to item 0 so Delete acts on Price query.
                    list.SelectedItems.Clear();
                    list.SelectedItems.Add(list.Items[0]);
                    Press(d, "ubtnOnHoldReasonDelete");
                    Next<frmdbcpEnterReason>(x => { Type(x, "utxtReason", "Wrong supplier"); Press(x, "btnOK"); });
                    // The delete reasons have their own Add button and end with only Wrong
                    // supplier, apart from the on-hold list.
                    Press(d, "ubtnDeleteReasonAdd");
                }));
                Assert.Equal(new[] { "Credit note due" }, Edited(f, name).Profile.OnHoldReasons);
                Assert.Equal(new[] { "Wrong supplier" }, Edited(f, name).Profile.DeleteReasons);
            }
            finally { CloseDiscarding(f); }
        }

        // The one run with both licence flags off: no line columns, no OCR settings, yet OK passes.
        [Fact]
        public void Job6_AddWithoutOcrOrLineLevelLicence()
        {
            var f = Open();
            try
            {
                // Both flags are set before tbiAdd, so the new dialog opens without the licensed
                // features.
                SetField(f, "m_ocrlicensed", false);
                SetField(f, "m_linelevellicensed", false);
                string name = Unique("nolicence");
                bool lineRoot = true, ocrGroup = true, scripts = false, pattern = true;
                Assert.Null(Dialog(f, "tbiAdd", d =>
                {
                    Type(d, "utxtName", name);
                    // More than one root node would mean the line column root is present.
                    lineRoot = Tree(d).Nodes.Count > 1;
                    Tab(d, 1);
                    ocrGroup = Get<Control>(d, "ugpOCRProcessing").Visible;
                    scripts = Get<Control>(d, "ugpScripts").Visible;
                    Tab(d, 0);
                    // The header tag entry dialog hides its pattern group without the licence, yet
                    // the tag is still added.
                    Next<frmdbcpFieldEntry>(x => { pattern = Get<Control>(x, "ugpPattern").Visible; Type(x, "utxtName", "Reference"); Press(x, "btnOK"); });
                    Press(d, "ubtnAppend");
                }));
                Assert.False(lineRoot);
                Assert.False(ocrGroup);
                // The script group stays visible; only the OCR group goes.
                Assert.True(scripts);
                Assert.False(pattern);
                Assert.Contains("Reference", Edited(f, name).Profile.Fields.Select(x => x.Name));
            }
            finally { CloseDiscarding(f); }
        }

        // Names, data type, data location, one user-data field, candidate and pattern in the header tag dialog.
        [Fact]
        public void Rules_HeaderTagEntryChecks()
        {
            var f = Open();
            // Batch at DataLocation -3 counts toward the rule that allows one user-data field, so
            // choosing -4 for the new tag below breaks it.
            var d = Show(f, p => p.Fields.Add(new DbCapCommon.Field { Name = "Batch", DataType = 1, DataLocation = -3 }));
            try
            {
                var names = new List<string>();
                string location = null, userdata = null, candidate = null;
                bool patternLocked = false;
                Next<frmdbcpFieldEntry>(x =>
                {
                    // Each name is refused in turn while the dialog stays open: documentno clashes
                    // with DocumentNo whatever the case, select is a database keyword, Queue a
                    // system keyword and 1st an illegal name.
                    foreach (var n in new[] { "documentno", "select", "Queue", "1st" }) { Type(x, "utxtName", n); Press(x, "btnOK"); names.Add(Error(x, "utxtName")); }
                    Type(x, "utxtName", "Ref");
                    var at = Get<ComboBox>(x, "ucbDataLocation");
                    // abc matches no location item, so TypeIn clears the selection and OK refuses
                    // it.
                    TypeIn(at, "abc");
                    Press(x, "btnOK");
                    location = Error(x, "ucbDataLocation");
                    // Setting Text to an item's text selects that item, so TypeIn is not needed
                    // here.
                    at.Text = "Predefined key user data (-4)";
                    Press(x, "btnOK");
                    userdata = Error(x, "ucbDataLocation");
                    // The plain number 3 is accepted, so the next refusal comes from the candidate
                    // Nobody.
                    TypeIn(at, "3");
                    TypeIn(Get<ComboBox>(x, "ucbCandidate"), "Nobody");
                    Press(x, "btnOK");
                    candidate = Error(x, "ucbCandidate");
                    Get<ComboBox>(x, "ucbCandidate").Text = "Customer";
                    Get<ComboBox>(x, "ucbDataType").Text = "Amount";
                    // Amount makes the pattern box read-only; the pattern typed after that is not
                    // kept, and the added tag has an empty pattern.
                    patternLocked = Get<TextBox>(x, "utxtPattern").ReadOnly;
                    Type(x, "utxtPattern", "[0-9]+");
                    Press(x, "btnOK");
                });
                // Append on the non-modal dialog runs the queued handler, which keeps pressing OK
                // until the tag is added.
                Press(d, "ubtnAppend");
                Assert.Equal(new[] { "Name is already used, please modify.", "Name is a reserved database keyword.", "Name is a reserved system keyword.", "Illegal name, you must provide a valid name." }, names);
                Assert.Equal("Illegal data source specified", location);
                Assert.Equal("It is illegal to have multiple user data fields", userdata);
                Assert.Equal("Invalid candidate reference, please select from list.", candidate);
                Assert.True(patternLocked);
                var added = d.Profile.Fields.Single(x => x.Name == "Ref");
                // DataLocation 3 and DataType 4 come from the typed 3 and the chosen Amount.
                Assert.Equal(new object[] { 3, 4, "Customer", "" }, new object[] { added.DataLocation, added.DataType, added.Candidate, added.Pattern });
            }
            finally { d.Close(); CloseDiscarding(f); }
        }

        // The line column dialog: names in use and the pattern, which only a string column takes.
        [Fact]
        public void Rules_LineColumnEntryChecks()
        {
            var f = Open();
            var d = Show(f, p => p.LineHeaders.Add(new LineHeader { Name = "Qty", DataType = 2 }));
            try
            {
                string used = null;
                bool patternGroup = true;
                Next<frmdbcpLineHeaderEntry>(x =>
                {
                    // QTY clashes with the existing Qty whatever the case.
                    Type(x, "utxtName", "QTY");
                    Press(x, "btnOK");
                    used = Error(x, "utxtName");
                    Type(x, "utxtName", "Price");
                    Get<ComboBox>(x, "ucbDataType").Text = "Amount";
                    // Amount disables the whole pattern group, and the pattern typed next is not
                    // stored.
                    patternGroup = Get<Control>(x, "ugpPattern").Enabled;
                    Type(x, "utxtPattern", "[0-9]+");
                    Press(x, "btnOK");
                });
                // Append from Qty's context menu puts Price at index 1, after Qty.
                Mouse(d, "LINEHEADER:Qty", "mnircAppend");
                Assert.Equal("Name is already used, please modify.", used);
                Assert.False(patternGroup);
                Assert.Equal(new object[] { "Price", 4, "" }, new object[] { d.Profile.LineHeaders[1].Name, d.Profile.LineHeaders[1].DataType, d.Profile.LineHeaders[1].Pattern });
            }
            finally { d.Close(); CloseDiscarding(f); }
        }

        // The Properties grid refuses bad values, keeps the field as it was, and writes good ones back.
        [Fact]
        public void Rules_PropertiesGridChecksAndWriteBack()
        {
            var f = Open();
            var d = Show(f, p => p.Fields.Add(new DbCapCommon.Field { Name = "Batch", DataType = 1, DataLocation = -3 }));
            try
            {
                // The edits below land on Fields[0], the field the grid shows when the dialog
                // opens.
                var field = d.Profile.Fields[0];
                SetProperty(d, "Data Location", "abc");
                Assert.Equal("Illegal data source specified", PropertyError(d, "Data Location"));
                SetProperty(d, "Data Location", "Predefined key user data (-4)");
                Assert.Equal("It is illegal to have multiple user data fields", PropertyError(d, "Data Location"));
                // The refused -4 leaves DataLocation at 0 rather than writing it back.
                Assert.Equal(0, field.DataLocation);
                // An accepted value is written back and the cell's error text is cleared to empty.
                SetProperty(d, "Data Location", "2");
                Assert.Equal(new object[] { 2, "" }, new object[] { field.DataLocation, PropertyError(d, "Data Location") });
                SetProperty(d, "Candidate Reference", "Nobody");
                Assert.Equal("Invalid candidate reference, please select from list.", PropertyError(d, "Candidate Reference"));
                SetProperty(d, "Candidate Reference", "Customer");
                Assert.Equal("Customer", field.Candidate);
                SetProperty(d, "Data Type", "Amount");
                // Amount disables the Pattern row; switching back to String makes it editable
                // again.
                Assert.Equal(new object[] { 4, Activation.Disabled }, new object[] { field.DataType, Props(d).Rows[Row(d, "Pattern")].Activation });
                SetProperty(d, "Data Type", "String");
                Assert.Equal(Activation.AllowEdit, Props(d).Rows[Row(d, "Pattern")].Activation);
            }
            finally { d.Close(); CloseDiscarding(f); }
        }

        // OK runs ValidateProfile: field names, the selected field's grid, every field's location and candidate, then the scripts.
        [Fact]
        public void Rules_OkChecksFieldsAndScripts()
        {
            var f = Open();
            try
            {
                // Each call builds a fresh dialog from the shaped template, runs act, presses OK
                // and closes it; it returns null when OK was accepted, otherwise the refusal's
                // message.
                Func<Action<Profile>, Action<frmdbcpProfile>, string> ok = (shape, act) =>
                {
                    var d = Show(f, shape);
                    if (act != null) act(d);
                    var box = Answer(DialogResult.OK);
                    Press(d, "btnOK");
                    box.Dispose();
                    string refused = d.OKClicked ? null : lastMessage;
                    d.Close();
                    return refused;
                };
                const string fields = "Data errors found in header tags section.";
                // The unchanged template passes, so each refusal below comes from the single
                // change made in that case.
                Assert.Null(ok(null, null));
                Assert.Equal("Header tag 'select' name is a reserved database keyword.", ok(p => p.Fields.Add(new DbCapCommon.Field { Name = "select", DataType = 1 }), null));
                // A bad value left in the grid for the selected field is refused as a header tag
                // error.
                Assert.Equal(fields, ok(null, d => SetProperty(d, "Data Location", "abc")));
                // Two fields carrying the user-data locations -3 and -4 are refused together.
                Assert.Equal(fields, ok(p => { p.Fields.Add(new DbCapCommon.Field { Name = "A", DataLocation = -3 }); p.Fields.Add(new DbCapCommon.Field { Name = "B", DataLocation = -4 }); }, null));
                Assert.Equal(fields, ok(p => p.Fields.Add(new DbCapCommon.Field { Name = "C", Candidate = "Nobody" }), null));
                // Picking the first export script entry is refused under general properties.
                Assert.Equal("Data errors found in general properties section.", ok(null, d => Get<UltraComboEditor>(d, "ucbExportScript").SelectedIndex = 0));
            }
            finally { CloseDiscarding(f); }
        }

        // States are 100 to 199: the lowest free one is offered, others out of range or taken are refused, and a full range adds none.
        [Fact]
        public void Rules_StateRangeAndNextFreeState()
        {
            var f = Open();
            var d = Show(f, p => p.DbcStates.Add(new dbcState { State = 102, TbcDisplayMessage = "Checking", OnHoldDisplayMessage = "Held" }));
            // full holds every state from 100 to 199 inclusive, 100 entries, so none is free.
            var full = Show(f, p => { p.DbcStates.Clear(); for (int s = 100; s <= 199; s++) p.DbcStates.Add(new dbcState { State = s, TbcDisplayMessage = "t", OnHoldDisplayMessage = "h" }); });
            try
            {
                string suggested = null;
                var refused = new List<string>();
                Tab(d, 2);
                Next<frmdbcpStateEntry>(x =>
                {
                    // 101 is offered: 100 belongs to the template and 102 was added, so 101 is the
                    // lowest free state.
                    suggested = Get<Control>(x, "utxtstate").Text;
                    Type(x, "utxttbc", "Checking");
                    Type(x, "utxtonhold", "Held");
                    // 99 and 200 fall outside 100 to 199, 102 is taken and x is no number, yet
                    // each gets the same message.
                    foreach (var s in new[] { "99", "200", "102", "x" }) { Type(x, "utxtstate", s); Press(x, "btnOK"); refused.Add(Error(x, "utxtstate")); }
                    Type(x, "utxtstate", "199");
                    Press(x, "btnOK");
                });
                Press(d, "ubtnStateAdd");
                // 199 ends up after 102, behind the two states already there.
                Press(d, "btnOK");
                Assert.Equal("101", suggested);
                Assert.All(refused, r => Assert.Equal("State is already allocated, use a number within the range of 100 to 199", r));
                Assert.Equal(new[] { 100, 102, 199 }, d.Profile.DbcStates.Select(s => s.State));
                Tab(full, 2);
                Answer(DialogResult.OK);
                // With no free state, Add shows a message and opens no entry dialog, so no Next
                // handler is queued.
                Press(full, "ubtnStateAdd");
                Assert.Equal("All available state identifiers have been allocated (100 to 199)", lastMessage);
            }
            finally { d.Close(); full.Close(); CloseDiscarding(f); }
        }

        // A reason at the top does not move up, nor one at the bottom down.
        [Fact]
        public void Rules_ReasonMovesStopAtTheEnds()
        {
            var f = Open();
            var d = Show(f, p => p.DeleteReasons.Add("Duplicate"));
            try
            {
                Tab(d, 3);
                Next<frmdbcpEnterReason>(x => { Type(x, "utxtReason", "Not ours"); Press(x, "btnOK"); });
                // Not ours is added after Duplicate; moving it down does nothing at the bottom.
                Press(d, "ubtnDeleteReasonAdd");
                Press(d, "ubtnDeleteReasonMoveDown");
                var list = Get<UltraListView>(d, "lvDeleteReasons");
                list.SelectedItems.Clear();
                list.SelectedItems.Add(list.Items[0]);
                // Item 0, Duplicate, is selected, and moving it up does nothing at the top, so the
                // order stays Duplicate, Not ours.
                Press(d, "ubtnDeleteReasonMoveUp");
                Press(d, "btnOK");
                Assert.Equal(new[] { "Duplicate", "Not ours" }, d.Profile.DeleteReasons);
            }
            finally { d.Close(); CloseDiscarding(f); }
        }
    }
}
