Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors

' Each job of DbLogView as the host joins it: InitIF with a DbLIF, the viewer shown without ShowDialog, its
' tools clicked on its toolbar and menus, the modal boxes it opens answered by the test. Server jobs run
' against the DbArchive stand-in named by the settings file (DBLOGIN_SETTINGS); log files are made here.
Public Class DbLogViewTests

    ' The host's side of DbLIF, answering from the settings file as the host does.
    Private Class HostIF
        Inherits DbLIF
        ''' <summary>
        ''' Records each button the part adds; Job1 expects exactly one.
        ''' </summary>
        Public Buttons As New List(Of ButtonTool)
        Public Overrides Function AddButton(key As String, caption As String, toolTip As String, image As Bitmap) As ButtonTool
            Buttons.Add(New ButtonTool(key))
            ' The image goes into the large appearance, where Job1 checks that it is set.
            Buttons.Last().SharedProps.AppearancesLarge.Appearance = New Infragistics.Win.Appearance With {.Image = image}
            Return Buttons.Last()
        End Function
        Public Overrides Function FindServer(envName As String, appName As String, tags As String, ByRef serverPort As Integer) As String
            ' Server lookup is passed to the settings file, as the host does.
            Return DbLoginLib.SettingsFile.FindServer(envName, appName, tags, serverPort)
        End Function
        Public Overrides Function GetServerListXML() As String
            ' Job6 reads the first entry of this list in the change-server dialog.
            Return DbLoginLib.SettingsFile.ServerListXML("Live", "DbArchive")
        End Function
        Public Overrides Function GetIFVer() As Integer
            Return 2
        End Function
    End Class

    ' A log in the server's order: requests, their finish entries and plain messages.
    Private Shared ReadOnly Entries As String() = {
        "Got message ID:1 (0x0001) from 10.0.0.5:4000",
        "Finished processing message 1 with result 0 took approx 0 seconds",
        "Request from alice -- MessageID: 3034 (0x0BDA)",
        "Opening links",
        "Finished processing message 3034 with result 4 took approx 2 seconds",
        "Got message ID:3001 (0x0BB9) from 10.0.0.9:4100",
        "Finished processing message 3001 with result 0 took approx 0 seconds",
        "Got message ID:3048 (0x0BE8) from 10.0.0.11:4200",
        "Finished processing message 3048 with result 0 took approx 5 seconds",
        "Got message ID:4001 (0x0FA1) from 10.0.0.12:4300"}

    ''' <summary>
    ''' Kept as a string because the checks compare it as text in the status bar and registry; Job7
    ''' converts it for connecting.
    ''' </summary>
    Private Shared ReadOnly Port As String = Environment.GetEnvironmentVariable("DBARCHIVE_PORT")
    ''' <summary>
    ''' The toggle names are appended to this key under HKCU.
    ''' </summary>
    Private Const ToggleKey As String = "Software\ElviRa\DbConsole\DbLogView\"

    Private Shared Function Admin() As XElement
        ' The first USER with ACCESSLEVEL "0"; its SID attribute opens the viewer logged on.
        Return XDocument.Load(Environment.GetEnvironmentVariable("DBLOGIN_SETTINGS")).Root.Elements("USER").First(Function(u) u.@ACCESSLEVEL = "0")
    End Function

    ' A server log file: a header slot, then one 1024-byte slot per entry, the oldest at slot `first`.
    Private Shared Function MakeLog(first As Integer, swap As Boolean, ParamArray msgs() As String) As String
        ' One 1024-byte slot for the header plus one per entry: ten entries give 11264 bytes, with
        ' the upper bound one less because a VB array declares its last index.
        Dim b(1024 * (msgs.Length + 1) - 1) As Byte
        ' Writes a 4-byte integer at the offset, byte-swapped to network order when swap is set,
        ' so the reader has to detect and undo the order.
        Dim put = Sub(off As Integer, v As Integer) BitConverter.GetBytes(If(swap, Net.IPAddress.HostToNetworkOrder(v), v)).CopyTo(b, off)
        ' The header holds 1 at offset 0, the slot count (entries plus header) at 12, and the slot
        ' of the oldest entry at 16.
        put(0, 1) : put(12, msgs.Length + 1) : put(16, first)
        For k = 0 To msgs.Length - 1
            ' Entry k goes into slot ((first-1+k) mod n)+1, wrapping past the end: with first 4
            ' and n 10, entry 0 lands in slot 4 and entry 7 wraps to slot 1.
            Dim o = 1024 * ((first - 1 + k) Mod msgs.Length + 1)
            ' Each entry gets its number at the slot start and a time 60 higher than the entry
            ' before, so ReadLogFile's test expects slot 1 one minute after slot 0.
            put(o, k + 1) : put(o + 12, 1500000000 + 60 * k)
            ' The user name sits at offset 16 of the slot and the message text at offset 68, both
            ' written as ASCII.
            Text.Encoding.ASCII.GetBytes("alice").CopyTo(b, o + 16)
            Text.Encoding.ASCII.GetBytes(msgs(k)).CopyTo(b, o + 68)
        Next
        ' A fresh name with the .lg extension under the temp folder, so runs never share a file.
        Dim name = Path.Combine(Path.GetTempPath(), "DbLogView" & Guid.NewGuid().ToString("N") & ".lg")
        File.WriteAllBytes(name, b)
        Return name
    End Function

    ' The five View toggles as Shown reads them: Text, NewestText, Hide finished, Translate, Hide standard.
    Private Shared Sub SetToggles(ParamArray v() As Boolean)
        ' The order matches SetToggles' arguments; Boolean values are written as the strings
        ' "True" or "False", which Job7 reads back.
        Dim names = {"ViewAsText", "NewestFirst", "HideFinished", "TranslateMessages", "FilterInteresting"}
        For i = 0 To 4
            Registry.CurrentUser.SetValue(ToggleKey & names(i), v(i))
        Next
    End Sub

    ' As the host's button does (ButtonClick), but shown without ShowDialog.
    Private Shared Function Open(sid As String, Optional host As HostIF = Nothing) As DbLogViewMainForm
        ' The SID passes through the extension as the host gives it; an empty SID opens the viewer
        ' with no server log loaded.
        DbLExtension.InitIF(sid, Nothing, If(host, New HostIF))
        Dim f As New DbLogViewMainForm
        f.SIDStr = DbLExtension.SIDStr
        f.Show()
        ' DoEvents lets the Shown handler run, loading the log and the saved toggles before the
        ' test acts.
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        ' Depth-first over every descendant, so toolbars and editors nested in panels are found.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    Private Shared Function Part(Of T As Control)(f As Control, name As String) As T
        ' Find searches all descendants and the first match is taken; an absent name throws.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Items(list As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        ' Recurses into drop-down items so tools nested in menus can be found by key.
        Return list.Cast(Of ToolStripItem)().SelectMany(Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, Items(CType(i, ToolStripDropDownItem).DropDownItems), {})))
    End Function

    Private Shared Function Item(f As Form, key As String) As ToolStripItem
        Return All(f).OfType(Of ToolStrip)().SelectMany(Function(s) Items(s.Items)).First(Function(i) i.Name = key)
    End Function

    Private Shared Sub Click(f As Form, key As String)
        Item(f, key).PerformClick()
        ' Lets the messages posted by the click's handlers run before the test checks the result.
        Application.DoEvents()
    End Sub

    Private Shared Sub Raise(c As Control, handler As String, e As EventArgs)
        ' Calls the protected On... method by reflection, as if the control had received the
        ' event.
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
        Application.DoEvents()
    End Sub

    Private Shared Sub Drop(grid As Control, name As String)
        ' Carries one path in the FileDrop format, allowing every effect and starting with none.
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {name}), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Raise(grid, "OnDragEnter", e)
        ' DragEnter must set the effect to All, showing that the grid accepts the file.
        Assert.Equal(DragDropEffects.All, e.Effect)
        Raise(grid, "OnDragDrop", e)
    End Sub

    ' Runs answer on the next modal box (dialog, message or input box) once the code has opened it.
    Private Shared Sub OnModal(answer As Action(Of Form), Optional skip As Form = Nothing)
        ' Must be started before the click, because the click blocks in the modal box and only
        ' this timer, ticking on the box's message loop, can answer it.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' Takes the most recently opened modal form other than skip, so a
                               ' nested call can wait for a box opened over an earlier one.
                               Dim box = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x IsNot skip)
                               If box Is Nothing Then Return
                               ' Disposed before answering so the box is acted on once and the
                               ' timer cannot fire while the answer runs.
                               t.Dispose()
                               answer(box)
                           End Sub
        t.Start()
    End Sub

    ' Types text into a file dialog's name box or an input box, then presses its accept button.
    Private Shared Sub Answer(box As Form, text As String)
        ' An editable combo is a file dialog's name box; without one, the first text box is an
        ' input box's.
        Dim edit = If(All(box).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown), CType(All(box).OfType(Of TextBox)().First(), Control))
        edit.Text = text
        box.AcceptButton.PerformClick()
    End Sub

    Private Shared Function Rows(f As Form) As List(Of UltraGridRow)
        Return Part(Of UltraGrid)(f, "UltraGrid1").Rows.ToList()
    End Function

    Private Shared Function Cell(r As UltraGridRow, key As String) As String
        ' Convert.ToString turns an empty cell into "", so the checks can compare against "".
        Return Convert.ToString(r.Cells(key).Value)
    End Function

    <Fact>
    Public Sub Job1_TheHostButtonOpensTheServerLog_ReloadFetchesItAgain()
        ' All toggles off, so the grid opens untranslated and unfiltered.
        SetToggles(False, False, False, False, False)
        Dim host As New HostIF
        Dim f = Open(Admin().@SID, host)
        Try
            Assert.Equal("DbLogView", host.Buttons.Single().Key)
            Assert.NotNull(host.Buttons.Single().SharedProps.AppearancesLarge.Appearance.Image)
            Assert.Equal("DbArchive Log Viewer", host.Buttons.Single().SharedProps.ToolTipText)
            Assert.Equal("Live : localhost(" & Port & ")", Part(Of Control)(f, "UltraStatusBar1").Text)
            ' Only request rows carry a msgID; the one with the highest Event number is the newest
            ' request.
            Dim last = Rows(f).Where(Function(r) Cell(r, "msgID") <> "").OrderBy(Function(r) CInt(r.Cells("Event").Value)).Last()
            ' The newest request is the log fetch made on opening, shown by its translated ID and
            ' the admin user.
            Assert.Equal("DbCS_A_TAGS_GET_LOG", Cell(last, "msgID"))
            Assert.Equal("administrator", Cell(last, "User"))
            Assert.StartsWith("Got message ID:3048", Cell(last, "Message"))
            ' Event numbers count requests from 1, so the last one equals the number of request
            ' rows.
            Assert.Equal(Rows(f).Where(Function(r) Cell(r, "msgID") <> "").Count(), CInt(last.Cells("Event").Value))
            Dim n = Rows(f).Count
            For Each reload In {"Reload from server button", "Reload from Server"}
                Click(f, reload)
                ' Each fetch is itself logged by the server, so every reload must show more rows
                ' than before.
                Assert.True(Rows(f).Count > n)
                n = Rows(f).Count
            Next
            ' F5 reaches the form as a key press and must fetch the log again as well.
            Raise(f, "OnKeyDown", New KeyEventArgs(Keys.F5))
            Assert.True(Rows(f).Count > n)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Job2_OpensALogFileFromTheMenuOrDroppedOnTheGrid()
        SetToggles(False, False, False, False, False)
        ' An empty SID loads no server log, so the grid starts empty.
        Dim f = Open("")
        Try
            Assert.Empty(Rows(f))
            Dim name = MakeLog(1, False, Entries)
            ' Registered before the click, because the click waits in the open-file box until the
            ' timer answers it.
            OnModal(Sub(box) Answer(box, name))
            Click(f, "Load from file")
            Assert.Equal(name, Part(Of Control)(f, "UltraStatusBar1").Text)
            ' With the oldest entry in slot 1, rows come out in the order written.
            Assert.Equal(Entries, Rows(f).Select(Function(r) Cell(r, "Message")))
            Dim dropped = MakeLog(1, False, Entries(9))
            Drop(Part(Of UltraGrid)(f, "UltraGrid1"), dropped)
            Assert.Equal(dropped, Part(Of Control)(f, "UltraStatusBar1").Text)
            ' The one dropped entry, a request, shows its translated ID.
            Assert.Equal("DbCS_A_BLOB_GET_BLOB", Cell(Rows(f).Single(), "msgID"))
            ' A text file is refused with a message box; the view stays.
            Dim text = Path.GetTempFileName()
            File.WriteAllText(text, "not a log")
            Dim refused = False
            OnModal(Sub(box)
                        refused = True
                        box.Close()
                    End Sub)
            ' Dropping a file that is not a log must raise a message box and leave the last log
            ' shown.
            Drop(Part(Of UltraGrid)(f, "UltraGrid1"), text)
            Assert.True(refused)
            Assert.Equal(dropped, Part(Of Control)(f, "UltraStatusBar1").Text)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Job3_ViewOptionsChangeTheViewAndAreKeptBetweenOpenings()
        SetToggles(False, False, False, False, False)
        Dim f = Open("")
        Try
            Drop(Part(Of UltraGrid)(f, "UltraGrid1"), MakeLog(1, False, Entries))
            ' Ten entries give ten rows while no toggle is on.
            Assert.Equal(10, Rows(f).Count)
            ' Translated, finish entries fold into their request as a duration.
            Click(f, "Translate Incoming Requests")
            ' Five requests become "Message Begin" rows, each taking its duration from its finish
            ' entry, which then disappears; the last request has no finish, so it gets a warning,
            ' and "Opening links" stays, giving six rows.
            Assert.Equal({"Message Begin - DbCS_CONNECT -- Finished after 0 seconds",
                          "Message Begin - DbCS_A_TAGS_GET_NUM_LINKS -- Finished after 2 seconds", "Opening links",
                          "Message Begin - DbCS_A_TAGS_GET_DOCUMENT_N -- Finished after 0 seconds",
                          "Message Begin - DbCS_A_TAGS_GET_LOG -- Finished after 5 seconds",
                          "Message Begin - DbCS_A_BLOB_GET_BLOB -- *** Warning could not detect message completion ***"},
                         Rows(f).Select(Function(r) Cell(r, "Message")))
            ' Standard messages: connects, and requests finished in the very next slot.
            Click(f, "Hide standard messages")
            ' Hidden: the connect and requests whose finish sits in the very next slot. The
            ' request followed by "Opening links" and the unfinished last request remain, with the
            ' plain message between them having an empty msgID.
            Assert.Equal({"DbCS_A_TAGS_GET_NUM_LINKS", "", "DbCS_A_BLOB_GET_BLOB"}, Rows(f).Select(Function(r) Cell(r, "msgID")))
            ' Remaining requests are numbered again from 1, and the plain message takes the number
            ' of the request before it.
            Assert.Equal({1, 1, 2}, Rows(f).Select(Function(r) CInt(r.Cells("Event").Value)))
            Click(f, "Text")
            Dim editor = Part(Of UltraTextEditor)(f, "UltraTextEditor1")
            Assert.True(editor.Visible)
            Assert.False(Part(Of UltraGrid)(f, "UltraGrid1").Visible)
            Assert.True(Item(f, "FindButton").Available)
            ' The text view shows the same three filtered lines as the grid.
            Assert.Equal(3, editor.Lines.Count(Function(l) l <> ""))
            Click(f, "NewestText")
            ' The prefix up to " : " is cut off; newest first puts the unfinished request on the
            ' top line, and the text view writes "begin" in lowercase.
            Assert.StartsWith("Message begin - DbCS_A_BLOB_GET_BLOB", editor.Lines(0).Substring(editor.Lines(0).IndexOf(" : ") + 3))
            ' Turning this on last leaves all five toggles on for the reopening below.
            Click(f, "Hide finished")
        Finally
            f.Close()
        End Try
        ' Reopening must read the five toggles back from the registry and show each checked.
        f = Open("")
        Try
            For Each key In {"Text", "NewestText", "Hide finished", "Translate Incoming Requests", "Hide standard messages"}
                Assert.True(CType(Item(f, key), ToolStripMenuItem).Checked, key)
            Next
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Job4_SavesTheGridOrTheTextViewAsText()
        ' Only Hide finished is on, so the reference text below passes True just for that filter.
        SetToggles(False, False, True, False, False)
        Dim f = Open("")
        Try
            Dim name = MakeLog(1, False, Entries)
            Drop(Part(Of UltraGrid)(f, "UltraGrid1"), name)
            Dim log As New DbArchive
            ' The expected text comes from the same log read directly, with arguments newest
            ' first, hide standard, translate and hide finished.
            log.ReadLogFile(name)
            Dim saved = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
            OnModal(Sub(box) Answer(box, saved & "grid.txt"))
            Click(f, "Save button")
            Assert.Equal(log.ConvertLogToString(False, False, False, True), File.ReadAllText(saved & "grid.txt"))
            Click(f, "Text")
            ' The text view saves exactly what the editor holds, not the log.
            Part(Of UltraTextEditor)(f, "UltraTextEditor1").Text = "edited"
            OnModal(Sub(box) Answer(box, saved & "text.txt"))
            Click(f, "Save as text")
            Assert.Equal("edited", File.ReadAllText(saved & "text.txt"))
            ' A file that cannot be written gives a message box.
            Dim failed = False
            OnModal(Sub(box)
                        ' Registered inside the save box's answer with skip set to that box, so it
                        ' waits for the error box raised after the save box closes.
                        OnModal(Sub(m)
                                    failed = True
                                    m.Close()
                                End Sub, box)
                        ' A path under an existing file, used as if it were a folder, cannot be
                        ' written.
                        Answer(box, saved & "text.txt" & Path.DirectorySeparatorChar & "x.txt")
                    End Sub)
            Click(f, "Save as text")
            Assert.True(failed)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Job5_FindsTextInTheTextViewThenTheNextMatch()
        ' ViewAsText is on, so the editor is shown and searchable from the start.
        SetToggles(True, False, False, False, False)
        Dim f = Open("")
        Try
            Drop(Part(Of UltraGrid)(f, "UltraGrid1"), MakeLog(1, False, Entries))
            Dim editor = Part(Of UltraTextEditor)(f, "UltraTextEditor1")
            OnModal(Sub(box) Answer(box, "Got message"))
            Click(f, "FindButton")
            Dim first = editor.Text.IndexOf("Got message")
            ' The match is selected: its start is the first occurrence and its length, 11, is the
            ' length of the searched text.
            Assert.Equal({first, 11}, {editor.SelectionStart, editor.SelectionLength})
            ' F3 repeats the last search from just past the current selection.
            Raise(editor, "OnKeyUp", New KeyEventArgs(Keys.F3))
            Assert.Equal(editor.Text.IndexOf("Got message", first + 1), editor.SelectionStart)
            ' Forward from the caret only.
            OnModal(Sub(box) Answer(box, "Opening"))
            ' "Opening" occurs only before the caret, so the forward search finds nothing and the
            ' selection stays where it was.
            Raise(editor, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.F))
            Assert.Equal(editor.Text.IndexOf("Got message", first + 1), editor.SelectionStart)
            OnModal(Sub(box) Answer(box, "4001"))
            Raise(editor, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.F))
            ' The only occurrence of the text lies past the caret, so the search selects it.
            Assert.Equal(editor.Text.IndexOf("4001"), editor.SelectionStart)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Job6_ChangesTheArchiveServerFromTheSavedChoiceAndTheHostsList()
        SetToggles(False, False, False, False, False)
        Const Server As String = "HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server"
        ' GetValue gives Nothing when the key is missing, which the Finally block turns into "".
        Dim saved = {Registry.GetValue(Server, "Name", ""), Registry.GetValue(Server, "Port", "")}
        Registry.SetValue(Server, "Name", "127.0.0.1")
        ' The saved choice must appear in the dialog before any edit, as "name:port".
        Registry.SetValue(Server, "Port", "1")
        Dim f = Open(Admin().@SID)
        Try
            Dim shown As String = Nothing, listed As String = Nothing, afterBadPort As DialogResult
            OnModal(Sub(box)
                        shown = Part(Of Control)(box, "nameEdit").Text & ":" & Part(Of Control)(box, "portEdit").Text
                        listed = Part(Of UltraComboEditor)(box, "descUCE").Items(0).DisplayText
                        ' A port that is not a number keeps the dialog open.
                        Part(Of Control)(box, "portEdit").Text = "x"
                        Part(Of Button)(box, "OKUButton").PerformClick()
                        ' A port that is not a number must leave DialogResult at None, keeping the
                        ' dialog open.
                        afterBadPort = box.DialogResult
                        Part(Of Control)(box, "portEdit").Text = Port
                        Part(Of Button)(box, "OKUButton").PerformClick()
                    End Sub)
            Click(f, "ChangeArchiveServerMenu")
            Assert.Equal("127.0.0.1:1", shown)
            Assert.Equal(DialogResult.None, afterBadPort)
            Assert.Equal("DbArchive (stand-in)", listed)
            Assert.Equal("Live : 127.0.0.1(" & Port & ")", Part(Of Control)(f, "UltraStatusBar1").Text)
            ' The accepted port is written back over the saved choice.
            Assert.Equal(Port, Registry.GetValue(Server, "Port", ""))
        Finally
            f.Close()
            Registry.SetValue(Server, "Name", If(saved(0), ""))
            Registry.SetValue(Server, "Port", If(saved(1), ""))
        End Try
    End Sub

    <Fact>
    Public Sub Job7_AboutShowsTheStyleLogo_ExitSavesTheLayoutAndLogsOff()
        Dim style = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(style, "Plain"))
        Using jpg As New Bitmap(40, 20)
            jpg.Save(Path.Combine(style, "Plain", "MasterLogo.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        ' About looks for the logo in a folder named by Style under StylePath, and this test makes
        ' both.
        Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\ElviRa\Style", "StylePath", style)
        Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\ElviRa\Style", "Style", "Plain")
        SetToggles(False, False, False, False, False)
        Dim f = Open(Admin().@SID)
        Dim version As String = Nothing, logo As Image = Nothing
        Dim read As Action(Of Form) = Nothing
        read = Sub(box)
                   ' The box fills its texts when it is shown; until then, look again.
                   If box.Controls.Find("lblVersion", True)(0).Text.Contains("{0}") Then OnModal(read) : Return
                   version = box.Controls.Find("lblVersion", True)(0).Text
                   logo = Part(Of PictureBox)(box, "pbLogo").Image
                   box.Close()
               End Sub
        OnModal(read)
        Click(f, "AboutButton")
        Assert.Equal("Version " & GetType(DbLogViewMainForm).Assembly.GetName().Version.ToString(), version)
        Assert.NotNull(logo)

        Dim a As New DbArchive
        a.DbCSConnect("localhost", CInt(Port))
        ' A second connection logs on with the same SID, so the server log can be read after the
        ' form has logged off and closed.
        Assert.NotEqual(0, a.DbCSSIDLogon(Admin().@SID))
        Click(f, "NewestText")
        ' Read before Exit, which must store this width in the registry.
        Dim width = Part(Of UltraGrid)(f, "UltraGrid1").DisplayLayout.Bands(0).Columns("Event").Width
        Click(f, "Exit")
        ' Exit closes the form and disposes it.
        Assert.True(f.IsDisposed)
        ' The toggle was turned on just before Exit, so the stored string must read "True".
        Assert.Equal("True", Registry.CurrentUser.GetValue(ToggleKey & "NewestFirst"))
        Assert.Equal(width, CInt(Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "EventWidth", -1)))
        Assert.True(a.DbCSReadServerLog())
        ' Two slots before this index must hold a request with ID 1002, and the next slot its
        ' finish entry with result 0.
        Dim newest = a.logHeader.maxSlots - 2
        Assert.Equal(1002, a.logFile(newest - 2).msgID)
        Assert.Contains("message 1002 with result 0", a.logFile(newest - 1).msg)
        a.DbCSLogoff()
    End Sub

    <Fact>
    Public Sub ReadLogFile_SwappedHeader_OldestSlotFirst_RequestIdsAndDurations()
        Dim a As New DbArchive
        ' The oldest entry sits in slot 4 and the header is byte-swapped, so the reader must
        ' unswap it and unwind the wrap.
        Assert.True(a.ReadLogFile(MakeLog(4, True, Entries)))
        Assert.Equal(Entries, a.logFile.Take(10).Select(Function(e) e.msg))
        ' Only request lines get an ID; finish entries and plain messages get 0.
        Assert.Equal({1, 0, 3034, 0, 0, 3001, 0, 3048, 0, 4001}, a.logFile.Take(10).Select(Function(e) e.msgID))
        ' Finish entries are flagged at positions 1, 4, 6 and 8.
        Assert.Equal({1, 4, 6, 8}, Enumerable.Range(0, 10).Where(Function(i) a.logFile(i).msgEnd))
        ' The time is taken from "took approx N seconds" and kept on the finish entry.
        Assert.Equal(2, a.logFile(4).timeTaken)
        Assert.Equal(5, a.logFile(8).timeTaken)
        Assert.Equal(New Date(2017, 7, 14, 2, 41, 0), a.logFile(1).ETime)
        Assert.Equal("alice", a.logFile(9).user)
        Dim text = Path.GetTempFileName()
        File.WriteAllText(text, "12:00 a text log")
        ' A text file and a missing file are both rejected with False.
        Assert.False(a.ReadLogFile(text))
        Assert.False(a.ReadLogFile(text & ".missing"))
    End Sub

    <Fact>
    Public Sub ConvertLogToString_Filters()
        Dim a As New DbArchive
        a.ReadLogFile(MakeLog(1, False, Entries))
        ' Splits the text into lines and drops each line's prefix up to " : ", leaving the
        ' messages.
        Dim msgs = Function(s As String) s.Split({vbNewLine}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Substring(l.IndexOf(" : ") + 3)).ToArray()
        ' A connect entry always shows translated.
        Dim plain = {"Message Begin - DbCS_CONNECT"}.Concat(Entries.Skip(1))
        Assert.Equal(plain, msgs(a.ConvertLogToString(False, False, False, False)))
        ' The first argument only reverses the order.
        Assert.Equal(plain.Reverse(), msgs(a.ConvertLogToString(True, False, False, False)))
        ' The fourth argument drops the finish entries at 1, 4, 6 and 8.
        Assert.Equal({0, 2, 3, 5, 7, 9}.Select(Function(i) plain(i)), msgs(a.ConvertLogToString(False, False, False, True)))
        ' The second argument keeps the request whose finish is not in the next slot, the plain
        ' message, and the unfinished request; no finish entries remain.
        Assert.Equal({Entries(2), Entries(3), Entries(9)}, msgs(a.ConvertLogToString(False, True, False, False)))
        ' The third argument translates requests and appends their durations but keeps finish
        ' entries, because hiding them is a separate choice.
        Assert.Equal({"Message Begin - DbCS_CONNECT", Entries(1),
                      "Message begin - DbCS_A_TAGS_GET_NUM_LINKS -- Finished after 2 seconds", Entries(3), Entries(4),
                      "Message begin - DbCS_A_TAGS_GET_DOCUMENT_N -- Finished after 0 seconds", Entries(6),
                      "Message begin - DbCS_A_TAGS_GET_LOG -- Finished after 5 seconds", Entries(8),
                      "Message begin - DbCS_A_BLOB_GET_BLOB -- *** Warning could not detect message completion ***"},
                     msgs(a.ConvertLogToString(False, False, True, False)))
        ' Standard filtering and translation together give the grid's three rows, in the text
        ' view's wording.
        Assert.Equal({"Message begin - DbCS_A_TAGS_GET_NUM_LINKS -- Finished after 2 seconds", Entries(3),
                      "Message begin - DbCS_A_BLOB_GET_BLOB -- *** Warning could not detect message completion ***"},
                     msgs(a.ConvertLogToString(False, True, True, False)))
    End Sub

End Class
