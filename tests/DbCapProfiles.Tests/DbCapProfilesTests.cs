/*
 * Tests the profile manager's main window: listing, reload, save, add, copy, edit, delete, import,
 * export, system info, about and exit, plus its name and profile checks. Open builds and connects
 * the window, requires the licence validation to return zero or less, sets both licence flags and
 * copies server support data into private fields. Helpers read list rows as name and display-name
 * pairs, save profiles straight to the server and queue answers for the profile and file dialogs.
 * WhenProfile records a refused dialog in the static refusal, read after the opening click.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DbCapCommon;
using DbLoginInterface;
using Infragistics.Win.UltraWinListView;
using Infragistics.Win.UltraWinToolbars;
using JALVERIA;
using Xunit;
using static FormDriver;

namespace DbCapProfiles.Tests
{
    // The jobs of the DbCapture profile manager, behind the licence check, against the DbCapture stand-in.
    public class DbCapProfilesTests
    {
        /// <summary>
        /// Registry key where the export and import folders are read back in the export and import
        /// test.
        /// </summary>
        const string Settings = "HKEY_CURRENT_USER\\Software\\ElviRa\\DbCapture\\Settings";
        /// <summary>
        /// Counter appended to each name so two calls in the same millisecond still differ.
        /// </summary>
        static int serial;
        /// <summary>
        /// Written only by WhenProfile's handler and reset to null each time WhenProfile is called;
        /// tests read it after the click that opened the dialog.
        /// </summary>
        internal static string refusal;

        // A new profile name: a letter, then letters, digits and _.
        internal static string Unique(string what) { return "t8" + what + (DateTime.Now.Ticks / 10000 % 10000000) + "_" + (++serial); }


        // The main form as OnFormShown leaves it: its steps up to the licence check, then the code after the check.
        internal static frmdbcpProfiles Open()
        {
            var f = new frmdbcpProfiles();
            // ShowConnected yields the session every later server call in the test runs on.
            var session = ShowConnected(f);
            string err = "";
            // The argument array starts with the session, followed by empty and false
            // placeholders.
            var licence = new object[] { session, "", "", false, false, false, "" };
            Assert.True((int)Call(typeof(DbLExtension), "LicenceValidation", licence) <= 0);
            // behind the check, with the flags of a licence for OCR and line level
            SetField(f, "m_ocrlicensed", true);
            SetField(f, "m_linelevellicensed", true);
            // GetProfiles writes its error text into p[0], which becomes the assertion message on
            // failure.
            var p = new object[] { "" };
            Assert.True((int)Call(f, "GetProfiles", p) >= 0, (string)p[0]);
            string profilesdir, queuedir, templatedir, dbformdir, dbformcmd, postcapturedir;
            List<Profile> profiles;
            List<TemplateDetectTypes> detections;
            Candidates candidates;
            List<string> scripts;
            bool usedbase;
            // One server call returns the directories, templates, detections, candidates and
            // script names the window keeps.
            Assert.True(ClientIf.TryGetSupportDataForProfileMgr(session, out profilesdir, out queuedir, out templatedir, out dbformdir, out dbformcmd, out postcapturedir,
                out profiles, out detections, out candidates, out scripts, out usedbase, ref err) >= 0, err);
            Assert.True(usedbase);
            SetField(f, "m_profilesdir", profilesdir);
            SetField(f, "m_queuedir", queuedir);
            SetField(f, "m_templatedir", templatedir);
            SetField(f, "m_dbformdir", dbformdir);
            SetField(f, "m_dbformcmd", dbformcmd);
            SetField(f, "m_postcapturedir", postcapturedir);
            // m_profiles_new and m_templatedetections_new are kept index-aligned; Make and
            // MakeOnServer pair element 0 of each.
            SetField(f, "m_profiles_new", profiles);
            SetField(f, "m_templatedetections_new", detections);
            SetField(f, "m_candidatesrefs", candidates);
            SetField(f, "m_dbformscriptnames", scripts);
            SetField(f, "m_usedbase", usedbase);
            // Only candidate names go into m_candidateslist, which profile dialogs receive as
            // CandidatesList and which candidate references are checked against.
            foreach (CandidateProperties c in candidates.CandidatesProperties)
                ((List<string>)Field(f, "m_candidateslist")).Add(c.Name);
            // Row 0 is selected before the edit controls are enabled, so the window starts with a
            // current profile.
            Call(f, "SelectItem", List(f), 0);
            Call(f, "SetProfileEditControlsEnabled");
            return f;
        }

        internal static object Session(frmdbcpProfiles f) { return Field(f, "m_session"); }
        internal static UltraListView List(frmdbcpProfiles f) { return (UltraListView)Field(f, "lvProfiles"); }
        /// <summary>
        /// Each row becomes [name, display name]; Convert.ToString turns a null display value into
        /// an empty string.
        /// </summary>
        internal static List<string[]> Rows(frmdbcpProfiles f) { return List(f).Items.Select(i => new[] { i.Text, Convert.ToString(i.SubItems[0].Value) }).ToList(); }
        /// <summary>
        /// Gives null when no row has the name, which the delete tests assert.
        /// </summary>
        internal static string[] Row(frmdbcpProfiles f, string name) { return Rows(f).FirstOrDefault(r => r[0] == name); }
        /// <summary>
        /// FindIndex returns -1 for a name not listed, and that index is passed on unchanged.
        /// </summary>
        internal static void Select(frmdbcpProfiles f, string name) { Call(f, "SelectItem", List(f), Rows(f).FindIndex(r => r[0] == name)); }
        /// <summary>
        /// Unsaved changes are judged by whether the Save tool is enabled.
        /// </summary>
        internal static bool Dirty(frmdbcpProfiles f) { return Tools(f)["tbiSave"].SharedProps.Enabled; }

        /// <summary>
        /// Reads straight from the server, so it shows only what has been saved, not the window's
        /// pending edits.
        /// </summary>
        internal static List<Profile> ServerProfiles(object session)
        {
            List<Profile> profiles;
            List<TemplateDetectTypes> detections;
            string err = "";
            Assert.True(ClientIf.TryGetProfiles(session, out profiles, out detections, ref err) >= 0, err);
            return profiles;
        }

        // A profile made on the server from the first template, with no queued documents.
        internal static string MakeOnServer(frmdbcpProfiles f, string what)
        {
            // The display name is what plus " profile", so reload gives "reload profile" as Job1
            // asserts; the list is not refreshed here, so callers click tbiRefresh.
            string name = Unique(what), err = "";
            var p = ((List<Profile>)Field(f, "m_profiles_new"))[0].Copy();
            p.Name = name;
            p.DisplayName = what + " profile";
            Assert.True(ClientIf.TrySaveProfile(Session(f), p, ((List<TemplateDetectTypes>)Field(f, "m_templatedetections_new"))[0], false, ref err), err);
            return name;
        }

        // The seed's profile with queued documents (its documents 1 and 2).
        internal const string Queued = "Invoices";

        internal static int Count(frmdbcpProfiles f, string sql)
        {
            DataSet ds = null;
            string err = "";
            // n is used as the number of rows the query returned; a negative value fails with err
            // as the message.
            int n = ClientIf.TrySQLExecuteQueryData(Session(f), sql, ref ds, ref err);
            Assert.True(n >= 0, err);
            return n;
        }




        // Fills the profile dialog when it shows (null keeps a value), then clicks OK. A dialog that stays
        // open is cancelled, its message or name error kept in refusal.
        internal static void WhenProfile(string name, string display, Action<frmdbcpProfile> edit = null)
        {
            // Reset before queuing, so a value from an earlier dialog never leaks into this
            // click's result.
            refusal = null;
            WhenShown(x => x is frmdbcpProfile, x =>
            {
                var d = (frmdbcpProfile)x;
                // A null argument leaves the name or display name as the dialog filled it.
                if (name != null) ((Control)Field(d, "utxtName")).Text = name;
                if (display != null) ((Control)Field(d, "utxtDisplayName")).Text = display;
                if (edit != null) edit(d);
                var box = Answer(DialogResult.OK);
                ((Button)Field(d, "btnOK")).PerformClick();
                box.Dispose();
                // An accepted dialog leaves refusal null.
                if (d.OKClicked) return;
                // Without a message box text, the name box's error text is taken, which is where a
                // name already in use is reported.
                refusal = lastMessage ?? ((ErrorProvider)Field(d, "errorProvider1")).GetError((Control)Field(d, "utxtName"));
                ((Button)Field(d, "btnCancel")).PerformClick();
            });
        }

        internal static void CloseDiscarding(frmdbcpProfiles f)
        {
            // No is readied only when something is unsaved, answering the save question so nothing
            // is written; a clean window closes without asking.
            if (Dirty(f)) Answer(DialogResult.No);
            f.Close();
        }

        [Fact]
        public void Job1_ListsProfilesAndReloadAsksFirst()
        {
            var f = Open();
            try
            {
                Assert.NotEmpty(Rows(f));
                // The list must match the server's profiles in the same order, names and display
                // names alike.
                Assert.Equal(ServerProfiles(Session(f)).Select(p => p.Name + "|" + p.DisplayName), Rows(f).Select(r => r[0] + "|" + r[1]));

                string name = MakeOnServer(f, "reload");
                Click(f, "tbiRefresh");
                Assert.Equal(new[] { name, "reload profile" }, Row(f, name));
                Select(f, name);
                // Delete only removes the row locally and marks the window dirty; the server still
                // holds the profile.
                Click(f, "tbiDelete");
                Assert.Null(Row(f, name));
                Assert.True(Dirty(f));
                // Refresh with unsaved changes asks first; answering No keeps the local state, so
                // the row stays gone.
                Answer(DialogResult.No);
                Click(f, "tbiRefresh");
                Assert.Equal("You have unsaved changes. Do you wish to continue?", lastMessage);
                Assert.Null(Row(f, name));
                // Yes drops the pending delete and reloads, bringing the row back and clearing the
                // dirty state.
                Answer(DialogResult.Yes);
                Click(f, "tbiRefresh");
                Assert.NotNull(Row(f, name));
                Assert.False(Dirty(f));
            }
            finally { CloseDiscarding(f); }
        }
        static Point At(frmdbcpProfiles f, string name)
        {
            // The point lies 5 pixels in from the row's left edge at half its height, inside the
            // row for the list's hit test.
            var r = List(f).GetItemRect(Rows(f).FindIndex(x => x[0] == name));
            return new Point(r.X + 5, r.Y + r.Height / 2);
        }

        // Types the path into the file dialog of the form when it shows and clicks its Open/Save button.
        static void WhenFile(FileDialog dialog, string text)
        {
            // The dialog window is matched by its type name, and its file name box and Open/Save
            // button are read from FileDialog fields of the dialog passed in.
            WhenShown(x => x.GetType().Name == "DialogForm", x =>
            {
                ((ComboBox)typeof(FileDialog).GetField("fileNameComboBox", All).GetValue(dialog)).Text = text;
                ((Button)typeof(FileDialog).GetField("openSaveButton", All).GetValue(dialog)).PerformClick();
            });
        }

        [Fact]
        public void Job2_SaveValidatesSavesDeletesAndUpdatesQueue()
        {
            var f = Open();
            try
            {
                // gone exists on the server and is deleted locally, so Save must delete it there
                // too.
                string gone = MakeOnServer(f, "gone"), tag = Unique("tag");
                Click(f, "tbiRefresh");
                Select(f, gone);
                Click(f, "tbiDelete");
                // a profile added and deleted again before Save, so the server never held it
                string never = Unique("never");
                WhenProfile(never, "never saved");
                Click(f, "tbiAdd");
                Select(f, never);
                Click(f, "tbiDelete");
                // a header tag added to the profile whose documents are queued, as the field dialog adds one
                Select(f, Queued);
                WhenProfile(null, null, d =>
                {
                    // FieldsDirty is raised alongside the added tag, the flag the dialog tests see
                    // set after field edits.
                    d.Profile.Fields.Add(new DbCapCommon.Field { Name = tag, DataType = 1 });
                    d.FieldsDirty = true;
                });
                Click(f, "tbiEditProfile");
                // The edit must have been accepted before Save runs.
                Assert.Null(refusal);
                var box = Answer(DialogResult.OK);
                Click(f, "tbiSave");
                box.Dispose();
                // No message is left after Save: validation passed and nothing was refused.
                Assert.Null(lastMessage);
                Assert.False(Dirty(f));
                var server = ServerProfiles(Session(f));
                Assert.DoesNotContain(server, p => p.Name == gone || p.Name == never);
                Assert.Contains(server.Single(p => p.Name == Queued).Fields, x => x.Name == tag);
                // Each document queued for the profile gets a Tags row for the new tag, so the two
                // counts must match.
                Assert.Equal(Count(f, "SELECT doc_id FROM Queue WHERE profile = '" + Queued + "'"), Count(f, "SELECT doc_id FROM Tags WHERE tag = '" + tag + "'"));
                // The last progress window opened is the one Save used for the queued documents;
                // the two documents give a maximum and a final value of 2.
                var progress = Application.OpenForms.OfType<frmdbcpProgress>().Last();
                Assert.Equal(2, progress.max);
                Assert.Equal(2, progress.value);
                Assert.StartsWith("Completed 100%. Processing document ", ((Control)Field(progress, "lblProgress")).Text);
                // Save leaves the progress window open, so it is closed here.
                progress.Close();
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job3_AddCopyAndEditByToolbarMenuAndDoubleClick()
        {
            var f = Open();
            try
            {
                string name = Unique("add");
                bool editable = false;
                // a server with a second template: the user picks it in frmCombo
                var templates = (List<Profile>)Field(f, "m_profiles_new");
                var second = templates[0].Copy();
                second.DisplayName = "Second template";
                second.Fields.RemoveAt(0);
                // The second template is added with a detection whose Validate is 7, so a later
                // assertion can tell which detection the new profile got.
                templates.Add(second);
                ((List<TemplateDetectTypes>)Field(f, "m_templatedetections_new")).Add(new TemplateDetectTypes { Validate = 7 });
                List<string> offered = null;
                // frmCombo offers the template display names; picking index 1 chooses the second
                // template.
                WhenShown(x => x is frmCombo, x => { offered = ((frmCombo)x).ListItems; ((ComboBox)Field(x, "ucbList")).SelectedIndex = 1; ((Button)Field(x, "btnOk")).PerformClick(); });
                // editable records whether the name box takes input; it does for Add and not for
                // Edit below.
                WhenProfile(name, "added", d => editable = !((TextBoxBase)Field(d, "utxtName")).ReadOnly);
                Click(f, "tbiAdd");
                Assert.Null(refusal);
                Assert.Equal(new[] { templates[0].DisplayName, "Second template" }, offered);
                Assert.True(editable);
                Assert.Equal(new[] { name, "added" }, Row(f, name));
                Select(f, name);
                // The new profile's fields are the second template's, which lacks the first field.
                Assert.Equal(second.Fields.Select(x => x.Name), ((ProfileProperties)List(f).SelectedItems[0].Tag).Profile.Fields.Select(x => x.Name));
                // and the template detection of the template picked, not the first one's
                Assert.Equal(7, ((ProfileProperties)List(f).SelectedItems[0].Tag).TemplateDetection.Validate);
                Assert.True(Dirty(f));

                Select(f, name);
                WhenProfile(null, null);
                Click(f, "tbiCopy");
                // The copy takes the name with _copy appended and, as asserted, the same text as
                // its display name.
                Assert.Equal(new[] { name + "_copy", name + "_copy" }, Row(f, name + "_copy"));

                Select(f, name);
                WhenProfile(null, "by toolbar", d => editable = !((TextBoxBase)Field(d, "utxtName")).ReadOnly);
                Click(f, "tbiEditProfile");
                Assert.False(editable);
                Assert.Equal("by toolbar", Row(f, name)[1]);

                // A right-button release over the row raises the context menu whose Edit entry is
                // clicked next.
                Call(List(f), "OnMouseUp", new MouseEventArgs(MouseButtons.Right, 1, At(f, name).X, At(f, name).Y, 0));
                WhenProfile(null, "by menu");
                Click(f, "mnircEdit");
                Assert.Equal("by menu", Row(f, name)[1]);

                WhenProfile(null, "by double-click");
                // A left double-click on the row opens the dialog for that profile as well.
                Call(List(f), "OnMouseDoubleClick", new MouseEventArgs(MouseButtons.Left, 2, At(f, name).X, At(f, name).Y, 0));
                Assert.Equal("by double-click", Row(f, name)[1]);
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job4_DeleteRefusedWhileDocumentsAreQueued()
        {
            var f = Open();
            try
            {
                string free = MakeOnServer(f, "free"), busy = Queued;
                Click(f, "tbiRefresh");
                Select(f, busy);
                // The refusal is a message box; answering OK lets the delete return with the row
                // kept and the window clean.
                Answer(DialogResult.OK);
                Click(f, "tbiDelete");
                Assert.StartsWith("There are currently documents on the queue owned by " + busy, lastMessage);
                Assert.NotNull(Row(f, busy));
                Assert.False(Dirty(f));
                // A profile with no queued documents is deleted locally and marks the window
                // dirty.
                Select(f, free);
                Click(f, "tbiDelete");
                Assert.Null(Row(f, free));
                Assert.True(Dirty(f));
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job5_ExportAndImportRememberTheirFolders()
        {
            var f = Open();
            try
            {
                string dir = Path.Combine(Path.GetTempPath(), Unique("dir"));
                Directory.CreateDirectory(dir);
                string name = MakeOnServer(f, "export");
                Click(f, "tbiRefresh");
                Select(f, name);
                // The save dialog is answered with a path in the new folder; the export then
                // writes the file and stores that folder as ProfileExportDir.
                WhenFile((FileDialog)Field(f, "saveFileDialog1"), Path.Combine(dir, name + ".dbcp"));
                Click(f, "tbiExportProfile");
                Assert.True(File.Exists(Path.Combine(dir, name + ".dbcp")));
                Assert.Equal(dir, V1Registry.RegEdit.GetSetting(Settings, "ProfileExportDir", ""));

                // the file of a profile deleted here comes back as an edit
                Click(f, "tbiDelete");
                Assert.Null(Row(f, name));
                // ProfileImportDir is cleared first, so the assertion below passes only if the
                // import wrote the folder.
                V1Registry.RegEdit.SaveSetting(Settings, "ProfileImportDir", "");
                WhenFile((FileDialog)Field(f, "openFileDialog1"), Path.Combine(dir, name + ".dbcp"));
                Click(f, "tbiImportProfile");
                // The imported profile keeps the exported name and display name and counts as an
                // unsaved change.
                Assert.Equal(new[] { name, "export profile" }, Row(f, name));
                Assert.Equal(dir, V1Registry.RegEdit.GetSetting(Settings, "ProfileImportDir", ""));
                Assert.True(Dirty(f));
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void Job6_SystemInfoAboutAndExitSavingEdits()
        {
            var f = Open();
            // OK answers the system info message box, whose text is left in lastMessage.
            Answer(DialogResult.OK);
            Click(f, "mniSystemInfo");
            Assert.StartsWith("Server Directories on " + Field(f, "m_servername"), lastMessage);
            Assert.Contains("Profile directory:" + Field(f, "m_profilesdir"), lastMessage);
            Assert.Contains("Post capture storage directory:" + Field(f, "m_postcapturedir"), lastMessage);

            string version = null;
            // The about box is found by type name; its version label is read and it is closed with
            // OK.
            WhenShown(x => x.GetType().Name == "frmdbcpAboutBox", x => { version = ((Control)Field(x, "lblVersion")).Text; ((Button)Field(x, "btnOK")).PerformClick(); });
            Click(f, "tbiAbout");
            Assert.Equal("Version 4.7.0.3", version);

            string name = MakeOnServer(f, "exit");
            Click(f, "tbiRefresh");
            Select(f, name);
            Click(f, "tbiDelete");
            var session = Session(f);
            // Yes answers the save question on exit, so the pending delete is saved before the
            // window closes and is disposed.
            Answer(DialogResult.Yes);
            Click(f, "mniExit");
            Assert.Equal("Changes have been made that have not been saved, do you wish to save?", lastMessage);
            Assert.True(f.IsDisposed);
            List<Profile> profiles;
            List<TemplateDetectTypes> detections;
            string err = "";
            // Reading profiles through the old session fails once its window is gone.
            Assert.True(ClientIf.TryGetProfiles(session, out profiles, out detections, ref err) < 0);
            // A fresh window reads the server again and must not list the deleted profile.
            var g = Open();
            try { Assert.Null(Row(g, name)); }
            finally { CloseDiscarding(g); }
        }

        // ValidateProfile of the main window, as Save runs it.
        [Fact]
        public void Rules_ValidateProfile()
        {
            // The window is only constructed, never shown or connected; ValidateProfile needs just
            // its candidate list and the arguments.
            var f = new frmdbcpProfiles();
            ((List<string>)Field(f, "m_candidateslist")).Add("Supplier");
            var scripts = new List<string> { "Validate.dbf", "Export.dbf" };
            // Both script names differ from the list only in case, and the profile passes below,
            // so script names are matched whatever the case.
            var p = new Profile { Name = "rules", ValidateScript = "VALIDATE.DBF", ExportScript = "export.dbf" };
            Func<string> check = () =>
            {
                // The third argument receives the error text; a false result returns that text, a
                // true one null.
                var a = new object[] { new ProfileProperties { Profile = p }, scripts, "" };
                return (bool)Call(f, "ValidateProfile", a) ? null : (string)a[2];
            };
            // With no fields at all the profile is refused before any other check.
            Assert.Equal("A profile must contain field specifications, please configure", check());
            var amount = new DbCapCommon.Field { Name = "Amount", DataLocation = 0, Candidate = "Supplier" };
            p.Fields.Add(amount);
            Assert.Null(check());
            amount.Name = "select";
            Assert.Equal("Header tag 'select' name is a reserved database keyword.", check());
            amount.Name = "1st";
            Assert.Equal("Header tag '1st' name is illegal, you must provide a valid name.", check());
            amount.Name = "Amount";
            amount.Candidate = "Nobody";
            Assert.Equal("Invalid candidate reference, please select from list.", check());
            // At DataLocation -3 the candidate Nobody is no longer refused, so the candidate check
            // does not apply to that location.
            amount.DataLocation = -3;
            Assert.Null(check());
            p.Fields.Add(new DbCapCommon.Field { Name = "Other", DataLocation = -4 });
            // A second field at -4 joins the -3 one and breaks the rule of one user-data field.
            Assert.Equal("It is illegal to have multiple user data fields", check());
            p.Fields.RemoveAt(1);
            p.ExportScript = "";
            // An empty export script is refused; after that, a delete script not in the list is
            // refused as invalid.
            Assert.Equal("You must specify an export script, please select from list.", check());
            p.ExportScript = "Export.dbf";
            p.DeleteScript = "Missing.dbf";
            Assert.Equal("Invalid script name specified, please select from list.", check());
            f.Dispose();
        }

        // Names: the rules of a new name, and names in use refused by the profile dialog when adding.
        [Fact]
        public void Rules_ProfileNames()
        {
            string err = "";
            Assert.False(Common.ProfileNameValid("", ref err));
            Assert.Equal("Name has not been specified, you must provide a valid name.", err);
            // a b fails on its space, while Invoices_2, a letter followed by letters, a digit and
            // _, passes.
            Assert.False(Common.ProfileNameValid("a b", ref err));
            Assert.Equal("Illegal name, you must provide a valid name.", err);
            Assert.True(Common.ProfileNameValid("Invoices_2", ref err));

            var f = Open();
            try
            {
                string existing = Rows(f)[0][0];
                // The first row's name in upper case still counts as in use.
                WhenProfile(existing.ToUpper(), "taken");
                Click(f, "tbiAdd");
                Assert.Equal("Name is already used, please modify.", refusal);
                // Only the original row matches the name in any case, and nothing was added.
                Assert.Equal(1, Rows(f).Count(r => r[0].ToUpper() == existing.ToUpper()));
                Assert.False(Dirty(f));
            }
            finally { CloseDiscarding(f); }
        }

        // Import: the file name must be a valid name, the name inside must be new, and all files or none are taken.
        [Fact]
        public void Rules_ImportNameChecks()
        {
            var f = Open();
            try
            {
                string dir = Path.Combine(Path.GetTempPath(), Unique("dir")), err = "";
                Directory.CreateDirectory(dir);
                var p = ((List<Profile>)Field(f, "m_profiles_new"))[0].Copy();
                p.Name = Unique("import");
                // good carries a fresh name; badname starts with a digit and holds a space, though
                // the profile inside has the same fresh name.
                string good = Path.Combine(dir, p.Name + ".dbcp"), badname = Path.Combine(dir, "1 bad.dbcp");
                Assert.True(p.Write(good, ref err), err);
                Assert.True(p.Write(badname, ref err), err);
                // taken is written with the first listed profile's name under a file name that is
                // itself valid.
                p.Name = Rows(f)[0][0];
                string taken = Path.Combine(dir, "other.dbcp");
                Assert.True(p.Write(taken, ref err), err);
                int before = Rows(f).Count;

                // Each call readies an OK for the error box, calls ReadProfiles with the files and
                // a null second argument, and pumps messages before returning its result.
                Func<string[], bool> read = files =>
                {
                    Answer(DialogResult.OK);
                    var a = new object[] { files, null };
                    bool ok = (bool)Call(f, "ReadProfiles", a);
                    Application.DoEvents();
                    return ok;
                };
                // good and badname are read together; badname's error fails the whole call, and
                // the row count checked below shows good was not added either.
                Assert.False(read(new[] { good, badname }));
                Assert.Equal("Error importing " + badname + ":Illegal name, you must provide a valid name.", lastMessage);
                Assert.False(read(new[] { taken }));
                // The error names the profile inside the file rather than the file.
                Assert.Equal("Profile " + p.Name + " already exists", lastMessage);
                Assert.Equal(before, Rows(f).Count);
                Assert.False(Dirty(f));
            }
            finally { CloseDiscarding(f); }
        }

        // Edit works on a copy: Cancel leaves the profile as it was, OK copies the result into the same profile object.
        [Fact]
        public void Rules_ProfileCopySemantics()
        {
            var f = Open();
            try
            {
                string name = MakeOnServer(f, "copy");
                Click(f, "tbiRefresh");
                Select(f, name);
                var props = (ProfileProperties)List(f).SelectedItems[0].Tag;
                var profile = props.Profile;
                // The handler changes the display name and then cancels.
                WhenShown(x => x is frmdbcpProfile, x =>
                {
                    ((Control)Field(x, "utxtDisplayName")).Text = "cancelled";
                    ((Button)Field(x, "btnCancel")).PerformClick();
                });
                Click(f, "tbiEditProfile");
                Assert.Equal("copy profile", profile.DisplayName);
                Assert.False(Dirty(f));
                WhenProfile(null, "kept");
                Click(f, "tbiEditProfile");
                // After OK the list's ProfileProperties still holds the same Profile object, now
                // with the new display name.
                Assert.Same(profile, props.Profile);
                Assert.Equal("kept", profile.DisplayName);

                // Copy does not share the Fields entries: renaming a field in the copy leaves the
                // original's name as it was.
                var copy = profile.Copy();
                copy.Fields[0].Name = "Changed";
                Assert.NotEqual("Changed", profile.Fields[0].Name);
            }
            finally { CloseDiscarding(f); }
        }

        [Fact]
        public void PlugIn_ButtonOpensTheManagerWhichEndsAtTheLicenceRefusal()
        {
            // Without the flags Open sets after the validation, the manager started from the
            // plug-in button stops at the licence message.
            Assert.Equal("You are not licensed to run this process, contact administrator", ClickPlugIn("DbCapProfiles"));
        }
    }
}
