/*
 * Drives the access level editor and its dialog through reflection and the FormDriver helpers,
 * against a running DbCapture service and DbLogin. Open repeats the form's start-up steps and
 * returns a connected form whose grid lists the levels. Each Job test then clicks tools, answers
 * message boxes and fills the level dialog through timers queued before the click, and reads the
 * grid back. Every Job test closes its form in a finally block, answering No to any save prompt.
 * The Rules tests use the dialog or AccessLevel alone, and the last test goes through the host's
 * plug-in button.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DbCapCommon;
using DbLoginInterface;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinToolbars;
using JALVERIA;
using Xunit;
using static FormDriver;

namespace DbCapPerms.Tests
{
    // The jobs of the DbCapture permissions editor, behind the licence check, against the DbCapture stand-in.
    public class DbCapPermsTests
    {
        /// <summary>
        /// Shared by all tests in the process and incremented by Unique, so two names made in the
        /// same millisecond still differ.
        /// </summary>
        static int serial;

        /// <summary>
        /// Ticks / 10000 gives milliseconds, kept to the last eight digits. For example, the third
        /// call at millisecond 1712345678 gives Unique("Add") = "T007 Add 12345678.3".
        /// </summary>
        static string Unique(string what) { return "T007 " + what + " " + (DateTime.Now.Ticks / 10000 % 100000000) + "." + (++serial); }


        // The main form as OnFormShown leaves it: its steps up to the licence check, then the code after the check.
        static frmdbcaAccessLevels Open()
        {
            var f = new frmdbcaAccessLevels();
            // ShowConnected also sets the form's session and server fields, which GetAccessLevels
            // and the Job tests read.
            ShowConnected(f);
            Call(f, "BuildColumns");
            Call(f, "LoadLineGridColsFromReg");
            // behind the check
            Assert.True((bool)Call(f, "GetAccessLevels", ""));
            Call(f, "RefreshHeaders");
            return f;
        }

        /// <summary>
        /// The main form's grid and the dialog's grid sit in fields with different names, so the
        /// form's type picks one.
        /// </summary>
        static UltraGrid Grid(Form f) { return (UltraGrid)Field(f, f is frmdbcaAccessLevels ? "gvAccessLevels" : "gvAccessLevel"); }
        /// <summary>
        /// Each row is given as its first three cell texts: name, description and category text
        /// such as Full control.
        /// </summary>
        static List<string[]> Rows(frmdbcaAccessLevels f) { return Grid(f).Rows.Select(r => new[] { r.Cells[0].Text, r.Cells[1].Text, r.Cells[2].Text }).ToList(); }
        static string[] Row(frmdbcaAccessLevels f, string name) { return Rows(f).FirstOrDefault(r => r[0] == name); }
        /// <summary>
        /// SelectSpecified takes a row index; a name not in the grid passes -1.
        /// </summary>
        static void Select(frmdbcaAccessLevels f, string name) { Call(f, "SelectSpecified", Rows(f).FindIndex(r => r[0] == name)); }
        /// <summary>
        /// The tests use the Save tool's enabled state as the unsaved-edits flag.
        /// </summary>
        static bool Dirty(frmdbcaAccessLevels f) { return Tools(f)["tbiSave"].SharedProps.Enabled; }


        /// <summary>
        /// Win32 mouse message codes: button down, up and double-click for the left button, and
        /// down and up for the right.
        /// </summary>
        const int LeftDown = 0x201, LeftUp = 0x202, LeftDouble = 0x203, RightDown = 0x204, RightUp = 0x205;

        // Mouse messages to a grid at the middle of a cell, as the window system delivers a click.
        static void Mouse(UltraGrid g, UltraGridCell c, params int[] messages)
        {
            // The grid cell wraps a DataGridViewCell, reached through its Dgv property. That
            // cell's row and column give the display rectangle.
            var d = (DataGridViewCell)c.GetType().GetProperty("Dgv", All).GetValue(c);
            var r = g.GetCellDisplayRectangle(d.ColumnIndex, d.RowIndex, false);
            var p = new Point(r.X + r.Width / 2, r.Y + r.Height / 2);
            Cursor.Position = g.PointToScreen(p); // Mono's grid finds the double-clicked cell at the pointer
            // lParam packs the client point with y in the high 16 bits and x in the low, so the
            // point (40, 12) gives 0x000C0028. wParam is 1 while the left button is held, 2 for
            // the right and 0 on release.
            var at = (IntPtr)((p.Y << 16) | p.X);
            foreach (int m in messages)
                Call(g, "WndProc", Message.Create(g.Handle, m, (IntPtr)(m == LeftUp || m == RightUp ? 0 : m == RightDown ? 2 : 1), at));
        }



        // Fills the access level dialog when it shows (null keeps a field), clicks its tool, then OK.
        static void WhenDialog(string name, string description, string tool = null, Action<frmdbcaAccessLevel> check = null)
        {
            // The dialog is modal, so Click blocks until it closes. The timer is queued first and
            // acts from inside the dialog's message loop.
            WhenShown(x => x is frmdbcaAccessLevel, x =>
            {
                var d = (frmdbcaAccessLevel)x;
                if (name != null) ((Control)Field(d, "utxtName")).Text = name;
                if (description != null) ((Control)Field(d, "utxtDescription")).Text = description;
                if (tool != null) Click(d, tool);
                if (check != null) check(d);
                ((Button)Field(d, "btnOK")).PerformClick();
            });
        }

        static string Add(frmdbcaAccessLevels f, string what, string tool = null)
        {
            string name = Unique(what);
            // The description is the word plus " level", which Job2 and Job6 look for in the grid
            // after a reload.
            WhenDialog(name, what + " level", tool);
            Click(f, "tbiAdd");
            // The dialog's OK adds the row to the grid at once; saving is a separate step.
            Assert.NotNull(Row(f, name));
            return name;
        }

        static void CloseDiscarding(frmdbcaAccessLevels f)
        {
            // Closing with edits pending asks whether to save, and answering No leaves them
            // unsaved.
            if (Dirty(f)) Answer(DialogResult.No);
            f.Close();
        }

        [Fact]
        public void Job1_ListsLevelsAndReloadAsksFirst()
        {
            var f = Open();
            try
            {
                List<AccessLevel> levels;
                string err = "";
                // The levels are read directly with the form's own session, to compare them with
                // the grid.
                Assert.True(ClientIf.TryGetAccessLevels(Field(f, "m_session"), out levels, ref err), err);
                Assert.NotEmpty(levels);
                // The grid rows follow the service list in order, both names and descriptions.
                Assert.Equal(levels.Select(l => l.Name + "|" + l.Description), Rows(f).Select(r => r[0] + "|" + r[1]));
                foreach (var shown in new[] { "Full control", "Read only", "Custom" })
                    Assert.Contains(Rows(f), r => r[2] == shown);

                string first = Rows(f)[0][0], was = Rows(f)[0][2];
                Select(f, first);
                // Whichever tool changes the first row's category is clicked, so the edit always
                // shows in the grid.
                Click(f, was == "Read only" ? "tbiFullControl" : "tbiReadOnly");
                Assert.True(Dirty(f));
                // Queued before the click: a refresh with edits pending asks to continue, and No
                // keeps the edited grid.
                Answer(DialogResult.No);
                Click(f, "tbiRefresh");
                Assert.Equal("You have unsaved changes. Do you wish to continue?", lastMessage);
                Assert.NotEqual(was, Row(f, first)[2]);
                // Yes reloads, which restores the first row's category and clears the unsaved
                // state.
                Answer(DialogResult.Yes);
                Click(f, "tbiRefresh");
                Assert.Equal(was, Row(f, first)[2]);
                Assert.False(Dirty(f));
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job2_SaveThenReloadShowsIt()
        {
            var f = Open();
            try
            {
                string name = Add(f, "Save", "tbiFullControl");
                Click(f, "tbiSave");
                Assert.False(Dirty(f));
                Click(f, "tbiRefresh");
                // After saving, a reload must show the new level with its Full control category.
                Assert.Equal(new[] { name, "Save level", "Full control" }, Row(f, name));
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job3_AddLevel()
        {
            var f = Open();
            try
            {
                string name = Unique("Add"), status = null;
                // The status label is read inside the dialog after the tool click, before OK
                // closes it.
                WhenDialog(name, "Added", "tbiFullControl", d => status = ((Control)Field(d, "ulblStatus")).Text);
                Click(f, "tbiAdd");
                Assert.Equal("Full control", status);
                Assert.Equal(new[] { name, "Added", "Full control" }, Rows(f).Last());
                // The added row goes to the end of the grid and is selected.
                Assert.Equal(Rows(f).Count - 1, Grid(f).Selected.Rows[0].Index);
                Assert.True(Dirty(f));
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job4_CopyEditDelete()
        {
            var f = Open();
            try
            {
                string name = Add(f, "Copy");
                Select(f, name);
                // Both fields are left as they are. The copy takes the source's description and
                // its name plus " (Copy)". Add set no tool, so the copy is Read only.
                WhenDialog(null, null);
                Click(f, "tbiCopy");
                Assert.Equal(new[] { name + " (Copy)", "Copy level", "Read only" }, Row(f, name + " (Copy)"));

                bool nameLocked = false;
                Select(f, name);
                // In edit mode the name box is read-only, so only the description can change.
                WhenDialog(null, "edited by toolbar", null, d => nameLocked = ((TextBox)Field(d, "utxtName")).ReadOnly);
                Click(f, "tbiEditAccessLevel");
                Assert.True(nameLocked);
                Assert.Equal("edited by toolbar", Row(f, name)[1]);

                var grid = Grid(f);
                Func<UltraGridCell> cell = () => grid.Rows[Rows(f).FindIndex(r => r[0] == name)].Cells[1];
                // Row 0 is selected first, so the context menu's Edit reaches the target only if
                // the right-click itself selects that row.
                Call(f, "SelectSpecified", 0);
                Mouse(grid, cell(), RightDown, RightUp);
                WhenDialog(null, "edited by context menu");
                Click(f, "mnircEdit");
                Assert.Equal("edited by context menu", Row(f, name)[1]);

                WhenDialog(null, "edited by double-click");
                // This is the message order of a real double-click: down, up, double-click, up.
                Mouse(grid, cell(), LeftDown, LeftUp, LeftDouble, LeftUp);
                Assert.Equal("edited by double-click", Row(f, name)[1]);

                Select(f, name + " (Copy)");
                Click(f, "tbiDelete");
                Assert.Null(Row(f, name + " (Copy)"));
                // Deleting the copy leaves its source row in place.
                Assert.NotNull(Row(f, name));
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job5_FullControlAndReadOnly()
        {
            var f = Open();
            try
            {
                string name = Add(f, "Grant");
                Select(f, name);
                Click(f, "tbiFullControl");
                Assert.Equal("Full control", Row(f, name)[2]);
                Click(f, "tbiReadOnly");
                Assert.Equal("Read only", Row(f, name)[2]);
                Assert.True(Dirty(f));
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job6_AboutAndExitSavingEdits()
        {
            var f = Open();
            string version = null;
            // The about box must show the editor assembly's version after the word Version.
            WhenShown(x => x.GetType().Name == "frmdbcaAboutBox", x => { version = ((Control)Field(x, "lblVersion")).Text; ((Button)Field(x, "btnOK")).PerformClick(); });
            Click(f, "tbiAbout");
            Assert.Equal("Version " + typeof(frmdbcaAccessLevels).Assembly.GetName().Version, version);

            string name = Add(f, "Exit", "tbiFullControl");
            var session = Field(f, "m_session");
            // Exit with unsaved edits asks whether to save; Yes saves, then the form closes.
            Answer(DialogResult.Yes);
            Click(f, "mniExit");
            Assert.Equal("Changes have been made that have not been saved, do you wish to save?", lastMessage);
            Assert.True(f.IsDisposed);
            List<AccessLevel> levels;
            string err = "";
            // Closing the form ends its session, so a call with that session now fails.
            Assert.False(ClientIf.TryGetAccessLevels(session, out levels, ref err));

            // A newly opened form reads the level from the service, which shows that the exit
            // saved it.
            var g = Open();
            try { Assert.Equal(new[] { name, "Exit level", "Full control" }, Row(g, name)); }
            finally { CloseDiscarding(g); }
        }

        [Fact]
        public void Job7_ChangeServer_OkReconnectsAndLeavesTheEditorEnabled()
        {
            var f = Open();
            try
            {
                // The menu item is hidden; its handler, as the start's failed connection, opens the server dialog.
                bool shown = false;
                WhenShown(x => x is frmdbcaServerConnection, x => { shown = true; ((Button)Field(x, "btnOK")).PerformClick(); });
                // Returns true once the server dialog is confirmed with OK.
                Assert.True((bool)Call(f, "ReconfigureServerConnection"));
                Assert.True(shown);
                Assert.True(f.Enabled);
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Rules_GroupAndChildTicks()
        {
            // The dialog is tested on its own, without the main form, for a fresh AccessLevel in
            // Add mode.
            var d = new frmdbcaAccessLevel(new AccessLevel()) { OperationMode = frmdbcaAccessLevel.Operation_Mode.Add };
            d.Show();
            try
            {
                var rows = Grid(d).Rows;
                Func<string> status = () => ((Control)Field(d, "ulblStatus")).Text;
                // Four group rows, each with a child band of single permissions. A new level
                // starts with none ticked, which shows as Read only.
                Assert.Equal(4, rows.Count);
                Assert.All(rows, r => Assert.Equal("False", r.Cells[1].Text));
                Assert.Equal("Read only", status());

                // Ticking one child leaves its group partly ticked, shown as ?, and the level
                // becomes Custom.
                Mouse(Grid(d), rows[0].ChildBands[0].Rows[0].Cells[1], LeftDown, LeftUp);
                Assert.Equal("?", rows[0].Cells[1].Text);
                Assert.Equal("Custom", status());

                // Clicking a group's own box ticks all its children; clicking it again clears the
                // group and every child.
                Mouse(Grid(d), rows[1].Cells[1], LeftDown, LeftUp);
                Assert.All(rows[1].ChildBands[0].Rows, r => Assert.Equal("True", r.Cells[1].Text));
                Mouse(Grid(d), rows[1].Cells[1], LeftDown, LeftUp);
                Assert.Equal("False", rows[1].Cells[1].Text);
                Assert.All(rows[1].ChildBands[0].Rows, r => Assert.Equal("False", r.Cells[1].Text));

                // The tools set or clear every group at once, and the status text follows.
                Click(d, "tbiFullControl");
                Assert.All(rows, r => Assert.Equal("True", r.Cells[1].Text));
                Assert.Equal("Full control", status());
                Click(d, "tbiReadOnly");
                Assert.All(rows, r => Assert.Equal("False", r.Cells[1].Text));
                Assert.Equal("Read only", status());
            }
            finally { d.Close(); }
        }

        [Fact]
        public void Rules_PermissionCatagory()
        {
            var l = new AccessLevel();
            // ApplyReadOnly and ApplyFullControl set the permissions, and PermissionCatagory
            // classifies their mix.
            l.ApplyReadOnly();
            Assert.Equal((int)AccessLevel.AccessLevelCategory.alcReadOnly, l.PermissionCatagory());
            l.ApplyFullControl();
            Assert.Equal((int)AccessLevel.AccessLevelCategory.alcFullControl, l.PermissionCatagory());
            l.ShowExportedDocuments = false;
            // Clearing one permission after full control gives category 2.
            Assert.Equal(2, l.PermissionCatagory());
        }

        [Fact]
        public void Rules_AddDialogValidation()
        {
            var d = new frmdbcaAccessLevel(new AccessLevel()) { OperationMode = frmdbcaAccessLevel.Operation_Mode.Add };
            // EXISTING is refused below because Existing is listed here, so the check ignores
            // case.
            d.ProhibitedNames.Add("Existing");
            d.Show();
            try
            {
                var name = (Control)Field(d, "utxtName");
                var description = (Control)Field(d, "utxtDescription");
                var errors = (ErrorProvider)Field(d, "errorProvider1");
                var ok = (Button)Field(d, "btnOK");
                // The checks run in order: empty name, name already taken, then empty description.
                // Each error appears on its own box through the error provider.
                ok.PerformClick();
                Assert.Equal("You must enter a valid access level name", errors.GetError(name));
                name.Text = "EXISTING";
                ok.PerformClick();
                Assert.Equal("Name is already used, please type another name", errors.GetError(name));
                name.Text = "New level";
                ok.PerformClick();
                Assert.Equal("You must enter a valid description", errors.GetError(description));
                // OK with any error left leaves OKClicked false.
                Assert.False(d.OKClicked);
                description.Text = "A new level";
                ok.PerformClick();
                // Once both fields pass, OK sets OKClicked and writes the text boxes into
                // d.AccessLevel.
                Assert.True(d.OKClicked);
                Assert.Equal("New level", d.AccessLevel.Name);
                Assert.Equal("A new level", d.AccessLevel.Description);
            }
            finally { d.Close(); }
        }

        [Fact]
        public void PlugIn_ButtonOpensTheEditorWhichEndsAtTheLicenceRefusal()
        {
            // InitIF must add a button keyed DbCapPerms with an image. Clicking it opens the
            // editor, whose licence check shows this refusal.
            Assert.Equal("You are not licensed to run this process, contact administrator.", ClickPlugIn("DbCapPerms"));
        }
    }
}
