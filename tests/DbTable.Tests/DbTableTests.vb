Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinListView
Imports Infragistics.Win.UltraWinToolbars

' Each job of DbTable as the host joins it: InitIF with a DbLIF, the table list shown without ShowDialog, its
' tools clicked on its toolbars and menus, the dialogs and boxes it opens answered by the test. Tables are made
' under unique names on the DbArchive stand-in named by the settings file (DBLOGIN_SETTINGS) and dropped after.
Public Class DbTableTests
    Implements IDisposable

    ' The host's side of DbLIF, answering from the settings file as the host does.
    Private Class HostIF
        Inherits DbLIF
        ''' <summary>
        ''' Every button the extension asks the host to add is kept here in order, so a test can
        ''' check the last one added after InitIF.
        ''' </summary>
        Public Buttons As New List(Of ButtonTool)
        ''' <summary>
        ''' Only the key and the large image are set on the new tool here; caption and toolTip are
        ''' not used, so any other property a test checks on the button must be set by whoever
        ''' receives the returned tool.
        ''' </summary>
        Public Overrides Function AddButton(key As String, caption As String, toolTip As String, image As Bitmap) As ButtonTool
            Buttons.Add(New ButtonTool(key))
            Buttons.Last().SharedProps.AppearancesLarge.Appearance = New Infragistics.Win.Appearance With {.Image = image}
            Return Buttons.Last()
        End Function
        ''' <summary>
        ''' Passes the lookup straight to the settings file, which fills serverPort through ByRef as
        ''' well as returning the server name.
        ''' </summary>
        Public Overrides Function FindServer(envName As String, appName As String, tags As String, ByRef serverPort As Integer) As String
            Return DbLoginLib.SettingsFile.FindServer(envName, appName, tags, serverPort)
        End Function
        ''' <summary>
        ''' The list is always the one for environment "Live" and application "DbArchive"; the
        ''' server dialog in Job9 shows its first entry.
        ''' </summary>
        Public Overrides Function GetServerListXML() As String
            Return DbLoginLib.SettingsFile.ServerListXML("Live", "DbArchive")
        End Function
        Public Overrides Function GetIFVer() As Integer
            Return 2
        End Function
    End Class

    ''' <summary>
    ''' Read once for the whole class. Server turns it into a number with CInt, and the status bar
    ''' and server dialog checks build their expected text from it unchanged.
    ''' </summary>
    Private Shared ReadOnly Port As String = Environment.GetEnvironmentVariable("DBARCHIVE_PORT")
    ' DbLogView.dll has a DbLExtension of its own, so DbTable's is reached the way the host reaches it.
    Private Shared ReadOnly Extension As Type = GetType(DbTableMainForm).Assembly.GetType("JALVERIA.DbLExtension")
    ''' <summary>
    ''' The edit tests set AdvancedMode under this key to False before opening the editor, so that
    ''' one click on SetAdvancedButton always switches advanced mode on.
    ''' </summary>
    Private Const EditKey As String = "HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm"

    ''' <summary>
    ''' Takes the first USER element whose ACCESSLEVEL attribute is "0"; First throws if the
    ''' settings file has none. Its SID is used both for logging on and for InitIF.
    ''' </summary>
    Private Shared Function Admin() As XElement
        Return XDocument.Load(Environment.GetEnvironmentVariable("DBLOGIN_SETTINGS")).Root.Elements("USER").First(Function(u) u.@ACCESSLEVEL = "0")
    End Function

    ''' <summary>
    ''' Appends the first 8 of the 32 hex digits of a new GUID, so "LIST" may become "LIST3f2a9c1b".
    ''' Each run and each test gets table names that cannot clash with leftovers from an earlier
    ''' run.
    ''' </summary>
    Private Shared Function Unique(prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ' A second client of the server, logged on, with the table list read.
    Private Shared Function Server() As DbArchive
        ' Each call opens a new connection. The caller must log off itself.
        Dim a As New DbArchive
        a.DbCSConnect("localhost", CInt(Port))
        a.DbCSSIDLogon(Admin().@SID)
        ' Loads the table list, which FindTable, tableCount and tables read from later, even after
        ' log off.
        a.GetDocumentCache()
        Return a
    End Function

    ''' <summary>
    ''' Logs off before the lookup, so the answer comes from the cache read at logon. A new Server
    ''' call is needed each time to see the server's current state; an absent table yields Nothing,
    ''' which the delete test checks for.
    ''' </summary>
    Private Shared Function Table(name As String) As rowFormatStruct
        Dim a = Server()
        a.DbCSLogoff()
        Return a.FindTable(name)
    End Function

    ' A new table with the standard fields and the given number of rows.
    Private Shared Sub MakeTable(name As String, Optional rows As Integer = 0)
        ' Creation must succeed, so a name already on the server fails the test here rather than
        ' later.
        Dim a = Server()
        Assert.True(a.DbCSCreateDocument(name))
        If rows > 0 Then
            Dim csv = Path.GetTempFileName()
            ' Writes one line of ",," per row, which is three empty values, one for each of the
            ' standard fields. Two rows give ",,\r\n,,\r\n".
            File.WriteAllText(csv, String.Concat(Enumerable.Repeat(",," & vbCrLf, rows)))
            ' The file is uploaded under name.csv, imported into the table, and then removed from
            ' the server. The import must report exactly the number of rows written.
            a.DbCSPutToImportExport(name & ".csv", csv)
            Assert.Equal(rows, a.DbCSImportDocumentFromCSV(name, name & ".csv", 0))
            a.DbCSDeleteImportExport(name & ".csv")
        End If
        a.DbCSLogoff()
    End Sub

    ' Adds a field made from ARCH_USER's and sets the table's flags.
    Private Shared Sub Extend(name As String, flags As UInteger, change As Action(Of colFormatStruct))
        ' The new field starts as a copy of column 0, so it keeps every setting of that field
        ' except what change alters.
        Dim a = Server()
        Dim t = a.FindTable(name)
        Dim c = t.columns(0).Copy()
        change(c)
        ' ReDim gives an upper bound, so bounding by columnCount makes room for exactly one more
        ' column at index columnCount before the count is raised.
        ReDim Preserve t.columns(t.columnCount)
        t.columns(t.columnCount) = c
        t.columnCount += 1
        ' The flags are replaced, not combined with the old ones. The update must return 0.
        t.flags = flags
        Assert.Equal(0, a.DbCSUpdateDocument(t))
        a.DbCSLogoff()
    End Sub

    ''' <summary>
    ''' Used both in the middle of tests and in Finally blocks, where a name may already be gone.
    ''' The results of the empty and delete calls are not checked.
    ''' </summary>
    Private Shared Sub Drop(ParamArray names() As String)
        Dim a = Server()
        For Each n In names
            a.DbCSEmptyDocument(n)
            a.DbCSDeleteDocument(n)
        Next
        a.DbCSLogoff()
    End Sub

    ' As the host's button does (InitIF, then ButtonClick), but shown without ShowDialog.
    Private Shared Function Open(Optional host As HostIF = Nothing) As DbTableMainForm
        ' The host joins DbLogView.dll too, whose DbLExtension serves the shared server dialog.
        For Each ext In {GetType(ArchiveServerDetailsForm).Assembly.GetType("JALVERIA.DbLExtension"), Extension}
            ' DbLogView's extension is initialised first, then DbTable's. Each gets the admin SID
            ' and the same HostIF, or a new one when the test gives none.
            ext.GetMethod("InitIF").Invoke(Nothing, {Admin().@SID, Nothing, If(host, New HostIF)})
        Next
        Dim f As New DbTableMainForm
        ' The form gets the SID that DbTable's extension stored during InitIF.
        f.SIDStr = CStr(Extension.GetField("SIDStr").GetValue(Nothing))
        ' Show instead of ShowDialog returns at once, so the test keeps control. DoEvents lets the
        ' form's load work finish before the first check.
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Flattens the control tree depth first, with each control before its own children. Dialogs
    ''' are searched the same way.
    ''' </summary>
    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ''' <summary>
    ''' Searches all nested children by name and casts the first match. It throws if none is found.
    ''' </summary>
    Private Shared Function Part(Of T As Control)(f As Control, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ' Mono's Items.Find does not look into menus, so they are walked here.
    Private Shared Function Items(c As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        ' Each item is followed by all items under it, however deep the drop-downs go, so menu
        ' entries are found as well as toolbar buttons.
        Return c.Cast(Of ToolStripItem)().SelectMany(Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, Items(CType(i, ToolStripDropDownItem).DropDownItems), Enumerable.Empty(Of ToolStripItem)())))
    End Function

    ''' <summary>
    ''' Looks in every ToolStrip on the form and takes the first item with that Name.
    ''' </summary>
    Private Shared Function Item(f As Form, key As String) As ToolStripItem
        Return All(f).OfType(Of ToolStrip)().SelectMany(Function(s) Items(s.Items)).First(Function(i) i.Name = key)
    End Function

    Private Shared Sub Click(f As Form, key As String)
        ' When the click opens a modal box, PerformClick returns only after that box is closed.
        ' Boxes are therefore answered by a timer set up with OnModal before the click.
        Item(f, key).PerformClick()
        Application.DoEvents()
    End Sub

    ' The names the table list shows, in its order.
    Private Shared Function Shown(f As Form) As List(Of String)
        ' Reads the items through ListView, so the order is the list's display order and each text
        ' is a table name.
        Return CType(Part(Of UltraListView)(f, "UltraListView1"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToList()
    End Function

    ''' <summary>
    ''' Clears the selection first, so that exactly one table, looked up by its key, is selected for
    ''' the next tool.
    ''' </summary>
    Private Shared Sub Pick(f As Form, name As String)
        Dim list = Part(Of UltraListView)(f, "UltraListView1")
        list.SelectedItems.Clear()
        list.SelectedItems.Add(list.Items(name))
    End Sub

    ''' <summary>
    ''' Replaces the grid selection with the single row at index; rows are counted from 0.
    ''' </summary>
    Private Shared Sub Choose(grid As UltraGrid, index As Integer)
        grid.Selected.Rows.Clear()
        grid.Selected.Rows.Add(grid.Rows(index))
    End Sub

    ''' <summary>
    ''' Holds every timer OnModal has started and not yet finished. It is shared by all tests.
    ''' </summary>
    Private Shared ReadOnly Waiting As New List(Of Timer)

    ' A box a failed test never saw is not answered in the next test.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes the test class after each test. Stopping the leftover timers here keeps
        ' an answer meant for one test from acting on a box in the next.
        Waiting.ForEach(Sub(t) t.Dispose())
        Waiting.Clear()
    End Sub

    ' Runs answer on the next modal box (dialog, message or input box) other than outer, once the code has opened it.
    Private Shared Sub OnModal(answer As Action(Of Form), Optional outer As Form = Nothing)
        ' Polls every 200 ms. The timer ticks inside the modal loop of whatever box is open, so
        ' the answer runs on the UI thread while the code that opened the box is still waiting.
        Dim t As New Timer With {.Interval = 200}
        Waiting.Add(t)
        AddHandler t.Tick, Sub()
                               ' Takes the modal form opened last. outer excludes the box that is
                               ' already open, for example the edit form, when waiting for a
                               ' message box over it.
                               Dim box = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x IsNot outer)
                               If box Is Nothing Then Return
                               ' Disposed before answering, so each call answers one box only. An
                               ' answer may itself call OnModal to wait for the next box.
                               t.Dispose()
                               answer(box)
                           End Sub
        t.Start()
    End Sub

    ' The text of a message box.
    Private Shared Function Text(box As Form) As String
        ' Reads Mono's message box form through the private field that holds its text, since the
        ' form shows no public property for it.
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
    End Function

    ' Answers the next message box with the button named, keeping its text.
    Private Shared Sub Reply(said As List(Of String), button As String, Optional outer As Form = Nothing)
        ' Records the text before clicking, so the list grows in the order the boxes appear.
        ' Button texts are compared without "&", so "&Yes" matches "Yes".
        OnModal(Sub(box)
                    said.Add(Text(box))
                    All(box).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
                End Sub, outer)
    End Sub

    ' Types text into a file dialog's name box or an input box, then presses its accept button.
    Private Shared Sub Answer(box As Form, text As String)
        ' A file dialog's name box is the first combo box that can be typed into. An input box has
        ' none, so its first TextBox is used instead.
        Dim edit = If(All(box).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown), CType(All(box).OfType(Of TextBox)().First(), Control))
        edit.Text = text
        ' Throws if the box has no AcceptButton.
        box.AcceptButton.PerformClick()
    End Sub

    <Fact>
    Public Sub Job1_TheHostButtonListsTheTables_SystemTablesOnRequest_ParentChildColumn_Reload()
        ' The host is kept here so the button InitIF added can be checked.
        Dim host As New HostIF
        Dim f = Open(host)
        Dim name = Unique("LIST")
        Try
            Assert.Equal("DbTable", host.Buttons.Last().Key)
            Assert.Equal("DbArchive Table Editor", host.Buttons.Last().SharedProps.ToolTipText)
            Assert.NotNull(host.Buttons.Last().SharedProps.AppearancesLarge.Appearance.Image)
            ' The status bar shows the environment, then the server and port.
            Assert.Equal("Live : localhost(" & Port & ")", Part(Of Control)(f, "UltraStatusBar1").Text)
            Assert.Contains("CUSTOMER", Shown(f))
            Assert.DoesNotContain("_AUDIT", Shown(f))
            Dim list = Part(Of UltraListView)(f, "UltraListView1")
            Assert.Equal("Customers", list.Items("CUSTOMER").SubItems("DisplayName").Value)
            Assert.Equal("Parent", list.Items("CUSTOMER").SubItems("PC").Value)
            Assert.Equal("Child of CUSTOMER", list.Items("INVOICE").SubItems("PC").Value)
            ' Available, not Visible, is checked, because the form is shown without a parent
            ' window.
            Assert.True(Item(f, "PCButton").Available)
            Click(f, "ShowSystemTables")
            Assert.Contains("_AUDIT", Shown(f))
            MakeTable(name)
            ' A table made through another connection does not appear until the list is read
            ' again.
            Assert.DoesNotContain(name, Shown(f))
            Click(f, "ReloadButton")
            Assert.Contains(name, Shown(f))
            ' The parent's position is the whole part of flags / 65536, whatever the low flags hold.
            Dim a = Server()
            a.DbCSLogoff()
            ' A table's position is its index in the server's table list, counted from 0.
            Dim customer = CUInt(Enumerable.Range(0, a.tableCount).First(Function(i) a.tables(i).name = "CUSTOMER"))
            ' Shift binds before Or, so CUSTOMER at position 5 gives &H8100 Or &H50000 = &H58100.
            Extend(name, &H8100UI Or customer << 16, Sub(c) c.name = "Extra")
            Click(f, "ReloadButton")
            Assert.Equal("Child of CUSTOMER", list.Items(name).SubItems("PC").Value)
            Dim pc As New List(Of String)
            Pick(f, name)
            ' Collects the parent/child dialog's title and then the keys of its children, in list
            ' order.
            OnModal(Sub(e)
                        pc.Add(e.Text)
                        pc.AddRange(e.Controls.Find("lvChildren", True).OfType(Of UltraListView)().SelectMany(Function(l) l.Items.Select(Function(i) i.Key)))
                        e.Close()
                    End Sub)
            Click(f, "PCButton")
            ' The new child follows INVOICE in the dialog's list.
            Assert.Equal({"Edit Parent/Child for Parent CUSTOMER", "INVOICE", name}, pc)
            Drop(name)
            ' Calls the form's protected OnKeyDown with F5 directly, as a key press would, and
            ' checks the list without DoEvents.
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyEventArgs(Keys.F5)})
            Assert.DoesNotContain(name, Shown(f))
        Finally
            ' Closing first, then dropping, covers a test that failed before its own Drop.
            f.Close()
            Drop(name)
        End Try
    End Sub

    <Fact>
    Public Sub Job2_AddTable_ABadOrTakenNameIsRefusedWithItsMessage()
        Dim f = Open()
        ' later is used only for the table another user makes while the form is open.
        Dim name = Unique("ADD"), later = Unique("LATE")
        Dim said As New List(Of String)
        Try
            ' "9" & name starts with a digit, which IsValidID refuses. "customer" differs from
            ' CUSTOMER only by case and is still reported as taken. name is accepted.
            For Each typed In {"9" & name, "customer", name}
                OnModal(Sub(box)
                            ' The message box is registered to be answered before the input box is
                            ' accepted, and the input box is excluded as outer, so the message
                            ' shown after it is the one replied to.
                            If typed <> name Then Reply(said, "OK", box)
                            Answer(box, typed)
                        End Sub)
                Click(f, "AddButton")
            Next
            Assert.Equal(2, said.Count)
            Assert.StartsWith("That is not a valid table name" & vbCrLf, said(0))
            Assert.Equal("That name is already in use", said(1))
            Assert.Contains(name, Shown(f))
            Assert.DoesNotContain("9" & name, Shown(f))
            ' A new table gets the three standard fields, in this order.
            Assert.Equal({"ARCH_USER", "ARCH_DATE", "BLOB"}, Table(name).columns.Select(Function(c) c.name))
            ' Made by another user after the list was read, the table is listed once Add is refused.
            MakeTable(later)
            OnModal(Sub(box) Answer(box, later))
            Click(f, "AddButton")
            Assert.Contains(later, Shown(f))
        Finally
            f.Close()
            Drop(name, later)
        End Try
    End Sub

    <Fact>
    Public Sub Job3_CopyTable_TheCopyHasTheSourcesFields()
        Dim f = Open()
        Dim name = Unique("COPY")
        Try
            ' Emails must already exist on the server; the copy is compared field by field with
            ' it.
            Pick(f, "Emails")
            OnModal(Sub(box) Answer(box, name))
            Click(f, "CopyButton")
            Assert.Contains(name, Shown(f))
            ' Compares name, type and maximum length of each field, in order.
            Dim fields = Function(t As rowFormatStruct) t.columns.Select(Function(c) c.name & "/" & c.fieldType & "/" & c.maxLen)
            Assert.Equal(fields(Table("Emails")), fields(Table(name)))
        Finally
            f.Close()
            Drop(name)
        End Try
    End Sub

    <Fact>
    Public Sub Job4_DeleteTable_RefusesSystemTablesAndParentsWithChildren_AsksFirst_EmptiesATableWithRows()
        Dim full = Unique("FULL"), empty = Unique("EMPTY")
        ' full gets two rows, so deleting it has to empty it first.
        MakeTable(full, 2)
        MakeTable(empty)
        Dim f = Open()
        Dim said As New List(Of String)
        Try
            Click(f, "ShowSystemTables")
            ' Each pair is a table and the button that answers its box. "_AUDIT:OK" selects _AUDIT
            ' and presses OK. empty is tried twice: No keeps it, Yes deletes it.
            For Each pair In {"_AUDIT:OK", "CUSTOMER:OK", empty & ":No", empty & ":Yes", full & ":Yes"}
                Pick(f, pair.Split(":"c)(0))
                ' Only one box is answered per click, so the list in said holds one text per pair.
                Reply(said, pair.Split(":"c)(1))
                Click(f, "DeleteButton")
            Next
            Assert.Equal({"You are not allowed to delete the system tables",
                          "Document is a parent with existing children. Child documents must be deleted first.",
                          "Are you sure you wish to delete table " & empty, "Are you sure you wish to delete table " & empty,
                          "Document is not empty, do you still wish to continue?"}, said)
            Assert.Contains("_AUDIT", Shown(f))
            Assert.Contains("CUSTOMER", Shown(f))
            Assert.DoesNotContain(empty, Shown(f))
            Assert.DoesNotContain(full, Shown(f))
            ' The table is gone from the server, not only from the list, so its rows were removed
            ' as well.
            Assert.Null(Table(full))
        Finally
            f.Close()
            Drop(full, empty)
        End Try
    End Sub

    <Fact>
    Public Sub Job5_EditTable_FieldsTypesMinMaxDisplayNameAndOptionsAreSaved_AndShownAgain()
        Registry.SetValue(EditKey, "AdvancedMode", False)
        Dim name = Unique("EDIT")
        MakeTable(name)
        Dim f = Open()
        Dim said As New List(Of String), advanced As Boolean
        Try
            Pick(f, name)
            OnModal(Sub(e)
                        Dim grid = Part(Of UltraGrid)(e, "ugTable")
                        ' With AdvancedMode reset to False, this click turns advanced mode on,
                        ' which shows the Use Min Max column.
                        Click(e, "SetAdvancedButton")
                        advanced = Not grid.DisplayLayout.Bands(0).Columns("Use Min Max").Hidden
                        OnModal(Sub(box) Answer(box, "Stock items"), e)
                        Click(e, "SetDisplayNameButton")
                        ' Each new field is added as the last row. After the three standard rows,
                        ' Qty is row 3, Note row 4 and Gone row 5.
                        For Each field In {"Qty", "Note", "Gone"}
                            Click(e, "AddFieldButton")
                            grid.Rows.Last().Cells("Name").Value = field
                        Next
                        With grid.Rows(3)
                            .Cells("Field Type").Value = 1
                            .Cells("Use Min Max").Value = True
                            .Cells("Min").Value = 1
                            .Cells("Max").Value = 99999
                            .Cells("Comment").Value = "pieces"
                        End With
                        grid.Rows(4).Cells("Max Length").Value = 80
                        ' Moving Note up puts it at row 3 and Qty at row 4. This is why Qty is
                        ' read back as column 4.
                        Choose(grid, 4)
                        Click(e, "FieldUp")
                        ' Gone is removed without a question.
                        Choose(grid, 5)
                        Click(e, "DeleteFieldButton")
                        ' Row 2 is BLOB, a standard field. Its deletion is refused with a message,
                        ' answered with OK over the edit form.
                        Choose(grid, 2)
                        Reply(said, "OK", e)
                        Click(e, "DeleteFieldButton")
                        ' The options, confirmed before saving, keep the unsaved fields.
                        OnModal(Sub(d)
                                    Part(Of CheckBox)(d, "AuditAddCB").Checked = True
                                    Part(Of Button)(d, "OKUltraButton").PerformClick()
                                End Sub, e)
                        Click(e, "DocOptionsButton")
                        ' Everything above is saved in one step, then the form is closed without a
                        ' question because nothing is left unsaved.
                        Click(e, "SaveButton")
                        e.Close()
                    End Sub)
            Click(f, "EditButton")
            Assert.True(advanced)
            Assert.StartsWith("You cannot delete the system fields", said.Single())
            Dim t = Table(name)
            Assert.Equal("Stock items", t.displayName)
            ' The table's flags read back as 16 after only the audit add option was ticked.
            Assert.Equal(16UI, t.flags)
            ' Gone is absent and Note stands before Qty, as the moves left them.
            Assert.Equal({"ARCH_USER", "ARCH_DATE", "BLOB", "Note", "Qty"}, t.columns.Select(Function(c) c.name))
            ' Note keeps the type the Add button gave it and the 80 typed in.
            Assert.Equal({9, 80}, {t.columns(3).fieldType, t.columns(3).maxLen})
            ' Ticking Use Min Max is saved as column flag 8 along with the limits 1 and 99999.
            Assert.Equal({1, 8, 1, 99999}, {t.columns(4).fieldType, CInt(t.columns(4).flags), t.columns(4).min, t.columns(4).max})
            Assert.Equal("pieces", t.columns(4).comment)
            ' Opened again, the field still shows Use Min Max, and saving again keeps its limits.
            Dim ticked As Object = Nothing
            Pick(f, name)
            OnModal(Sub(e)
                        ticked = Part(Of UltraGrid)(e, "ugTable").Rows(4).Cells("Use Min Max").Value
                        Click(e, "SaveButton")
                        e.Close()
                    End Sub)
            Click(f, "EditButton")
            Assert.Equal(True, ticked)
            Assert.Equal({1, 99999}, {Table(name).columns(4).min, Table(name).columns(4).max})
        Finally
            f.Close()
            Drop(name)
        End Try
    End Sub

    <Fact>
    Public Sub Job5_EditTable_ReadOnlyForSystemTablesAndTablesWithRows_ClosingUnsavedAsksFirst()
        ' Saved settings from an earlier run must not change which columns the editor shows.
        Registry.SetValue(EditKey, "AdvancedMode", False)
        Dim full = Unique("ROWS"), name = Unique("ASK")
        ' One row is enough for the editor to refuse changes.
        MakeTable(full, 1)
        MakeTable(name)
        Dim f = Open()
        Dim said As New List(Of String), editable As New List(Of Boolean), stays As Boolean
        Try
            Click(f, "ShowSystemTables")
            For Each t In {"_SETTINGS", full}
                Pick(f, t)
                ' The refusal message comes first. The edit form that opens after it is answered
                ' by a timer registered before the message is closed, with the message excluded as
                ' outer.
                OnModal(Sub(m)
                            said.Add(Text(m))
                            OnModal(Sub(e)
                                        ' Or combines both, so True would mean either tool is
                                        ' still enabled.
                                        editable.Add(Item(e, "SaveButton").Enabled Or Item(e, "AddFieldButton").Enabled)
                                        e.Close()
                                    End Sub, m)
                            m.Close()
                        End Sub)
                Click(f, "EditButton")
            Next
            Pick(f, name)
            OnModal(Sub(e)
                        ' The added row has no name, so saving is sure to fail.
                        Click(e, "AddFieldButton")
                        OnModal(Sub(box)
                                    ' Yes asks for a save. That save fails on the unnamed row, and
                                    ' its message is answered with OK after the question's own
                                    ' text has been recorded.
                                    Reply(said, "OK", e)
                                    said.Add(Text(box))
                                    All(box).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick()
                                End Sub, e)
                        e.Close()
                        ' The failed save keeps the form open.
                        stays = e.Visible
                        Reply(said, "Cancel", e)
                        e.Close()
                        ' Cancel keeps it open as well, so stays is True only if the form survived
                        ' both.
                        stays = stays And e.Visible
                        ' No closes without saving, so the table keeps its 3 fields.
                        Reply(said, "No", e)
                        e.Close()
                    End Sub)
            Click(f, "EditButton")
            ' Rows are counted from 1 in messages, so the first added row, index 3, is "Row 4".
            Assert.Equal({"Table is a system table - editing not allowed", "Table not empty - editing not allowed",
                          "You have unsaved changes. Save changes before closing?", "Row 4 has no name",
                          "You have unsaved changes. Save changes before closing?", "You have unsaved changes. Save changes before closing?"}, said)
            Assert.Equal({False, False}, editable)
            Assert.True(stays)
            Assert.Equal(3, Table(name).columnCount)
        Finally
            f.Close()
            Drop(full, name)
        End Try
    End Sub

    <Fact>
    Public Sub Save_RefusesMissingBadOrDuplicateNames_AndAParentWithoutOneStringChildId()
        ' The editor must open with the same columns on every run.
        Registry.SetValue(EditKey, "AdvancedMode", False)
        Dim name = Unique("CHECK")
        MakeTable(name)
        Dim f = Open()
        Dim said As New List(Of String)
        Try
            Pick(f, name)
            OnModal(Sub(e)
                        Dim grid = Part(Of UltraGrid)(e, "ugTable")
                        OnModal(Sub(d)
                                    ' The table is marked as a parent before any field is added,
                                    ' so every save below also checks for a child identifier.
                                    Part(Of CheckBox)(d, "ParentCB").Checked = True
                                    Part(Of Button)(d, "OKUltraButton").PerformClick()
                                End Sub, e)
                        Click(e, "DocOptionsButton")
                        Click(e, "AddFieldButton")
                        Dim row = grid.Rows.Last()
                        ' "" has no name, "1st" starts with a digit, and "arch_user" matches
                        ' ARCH_USER regardless of case and is reported in that form. "Ref" passes
                        ' the name checks but fails on the missing child identifier.
                        For Each typed In {"", "1st", "arch_user", "Ref"}
                            row.Cells("Name").Value = typed
                            Reply(said, "OK", e)
                            Click(e, "SaveButton")
                        Next
                        row.Cells("ChildID").Value = True
                        ' Type 1 is refused as a child identifier. Type 9 below is accepted as a
                        ' string field, and that save goes through with no message, so no reply is
                        ' set up.
                        row.Cells("Field Type").Value = 1
                        Reply(said, "OK", e)
                        Click(e, "SaveButton")
                        row.Cells("Field Type").Value = 9
                        Click(e, "SaveButton")
                        ' 128 characters, one more than the limit. This save fails, so the saved
                        ' name stays "Ref".
                        row.Cells("Name").Value = "R" & New String("e"c, 127)
                        Reply(said, "OK", e)
                        Click(e, "SaveButton")
                        e.Close()
                    End Sub)
            Click(f, "EditButton")
            Assert.Equal({"Row 4 has no name",
                          "1st is not a valid field name" & vbCrLf & "Field names should begin A-Z or a-z, and then use the following A-Z, a-z, 0-9 or _",
                          "Duplicate name detected" & vbCrLf & "ARCH_USER",
                          "No field has been marked as the child identifier, but table is marked as a parent",
                          "Only string fields of 127 or less can be the child identifer field",
                          "R" & New String("e"c, 127) & " is too long for a field name. Maximum length is 127"}, said)
            Dim t = Table(name)
            ' The parent tick is stored as table flag 128, and the child identifier field as
            ' column flag 256.
            Assert.Equal(128UI, t.flags)
            Assert.Equal({"Ref", "256"}, {t.columns(3).name, CStr(t.columns(3).flags)})
        Finally
            f.Close()
            Drop(name)
        End Try
    End Sub

    <Fact>
    Public Sub Job6_ParentAndChildren_NewChild_ExistingTableAsChild_DeleteAChildBeforeItsParent_RemoveChild()
        ' The parent's child identifier prefix is the shared prefix, so a child made with the name
        ' "New" becomes made.
        Dim prefix = Unique("P"), parent = prefix & "Parent", old = prefix & "Old", made = prefix & "New"
        MakeTable(old)
        MakeTable(parent)
        ' Flags 128 mark the parent; 4 is a low flag that the children are expected to take over.
        Extend(parent, 128 Or 4, Sub(c)
                                     c.name = "ChildID" : c.flags = 256 : c.prefix = prefix : c.maxLen = 16
                                 End Sub)
        Dim f = Open()
        Dim said As New List(Of String), children As New List(Of String), matches As New List(Of Object), flags As New List(Of UInteger)
        Dim fields As New List(Of String)
        Try
            Pick(f, parent)
            OnModal(Sub(e)
                        Dim list = Part(Of UltraListView)(e, "lvChildren")
                        OnModal(Sub(box) Answer(box, "New"), e)
                        Click(e, "AddNewChildButton")
                        ' The Add Existing dialog is accepted as it opens. old is the table that
                        ' joins as a child.
                        OnModal(Sub(box) Part(Of Button)(box, "OKUltraButton").PerformClick(), e)
                        Click(e, "AddExistingButton")
                        children.AddRange(list.Items.Select(Function(i) i.Key))
                        matches.AddRange(list.Items.Select(Function(i) i.SubItems("Matches").Value))
                        Dim a = Server()
                        a.DbCSLogoff()
                        ' The flags of both children, then the parent's position, are read through
                        ' a new connection while the dialog is still open.
                        flags.AddRange({made, old}.Select(Function(n) a.FindTable(n).flags))
                        fields.AddRange(a.FindTable(made).columns.Select(Function(c) c.name))
                        flags.Add(CUInt(Enumerable.Range(0, a.tableCount).First(Function(i) a.tables(i).name = parent)))
                        ' old is selected and deleted, after Yes to the question.
                        list.SelectedItems.Add(list.Items(old))
                        Reply(said, "Yes", e)
                        Click(e, "DeleteChildButton")
                        children.AddRange(list.Items.Select(Function(i) i.Key))
                        ' made is removed from the parent but not deleted, so the list ends empty.
                        list.SelectedItems.Add(list.Items(made))
                        Click(e, "RemoveChildButton")
                        children.Add(list.Items.Count.ToString())
                        e.Close()
                    End Sub)
            Click(f, "PCButton")
            ' The deleted child stood before its parent, so the parent moved up one place.
            Assert.Equal({old, made, made, "0"}, children)
            ' Each child matches on 3 fields.
            Assert.Equal({3, 3}, matches.Select(Function(m) CInt(m)))
            ' A child takes the parent's low flags without 128, adds 256 and the parent's position times 65536.
            Dim pos = flags(2)
            ' With the parent at position 10, each child has 4 + 256 + 655360 = 655620.
            Assert.Equal({4UI + 256UI + pos * 65536UI, 4UI + 256UI + pos * 65536UI}, flags.Take(2))
            Assert.Equal({"ARCH_USER", "ARCH_DATE", "BLOB"}, fields)
            Assert.Equal({"Are you sure you wish to delete table " & old}, said)
            Assert.Null(Table(old))
            ' Once removed, made loses 256 but keeps 4 and the position part. That part is now one
            ' lower, because old stood before the parent.
            Assert.Equal(4UI + (pos - 1UI) * 65536UI, Table(made).flags)
            ' Without 256 the main list no longer shows made as a child.
            Assert.Equal("", Part(Of UltraListView)(f, "UltraListView1").Items(made).SubItems("PC").Value)
        Finally
            f.Close()
            Drop(made, old, parent)
        End Try
    End Sub

    <Fact>
    Public Sub Job7_ReorderTables_TwoUpsMoveATableTwoPlacesInTheServersOrder()
        ' Mono's list keeps the moved item selected only when it was the last one, so a fourth table follows.
        Dim first = Unique("ORDA"), second = Unique("ORDB"), third = Unique("ORDC"), fourth = Unique("ORDD")
        ' Made in this order, they follow one another in the server's order.
        For Each name In {first, second, third, fourth}
            MakeTable(name)
        Next
        Dim f = Open()
        Dim listed As New List(Of String)
        Try
            Assert.True(Item(f, "ReorderButton").Available)
            OnModal(Sub(box)
                        Dim list = Part(Of ListBox)(box, "ListBox1")
                        listed.AddRange(list.Items.Cast(Of String)())
                        ' Entries read as "name  (display name)". A new table's display name is
                        ' its own name.
                        list.SelectedIndex = list.Items.IndexOf(third & "  (" & third & ")")
                        Part(Of Button)(box, "UpButton").PerformClick()
                        ' Two moves take third from index 2 to index 0: first, second, third,
                        ' fourth becomes first, third, second, fourth, and then third, first,
                        ' second, fourth.
                        Part(Of Button)(box, "UpButton").PerformClick()
                        Part(Of Button)(box, "OKUButton").PerformClick()
                    End Sub)
            Click(f, "ReorderButton")
            ' The dialog lists no system tables.
            Assert.DoesNotContain(listed, Function(s) s.StartsWith("_"))
            Assert.Equal({third, first, second, fourth}, Shown(f).Where(Function(n) {first, second, third, fourth}.Contains(n)))
        Finally
            f.Close()
            Drop(first, second, third, fourth)
        End Try
    End Sub

    <Fact>
    Public Sub Job8_ExportUserTablesToXml_ImportCreatesOnlyTablesNotYetPresent()
        Dim name = Unique("XML"), copy = Unique("XMLC")
        MakeTable(name)
        ' Flags 0 leave the table marked neither as parent nor child, and the Qty field carries a
        ' min/max, flag 8 and a comment to check after the round trip.
        Extend(name, 0, Sub(c)
                            c.name = "Qty" : c.fieldType = 1 : c.flags = 8 : c.min = 3 : c.max = 7 : c.comment = "kept"
                        End Sub)
        ' A unique temp name, so the export never meets an older file.
        Dim file = Path.Combine(Path.GetTempPath(), Unique("tables") & ".xml")
        Dim f = Open()
        Try
            OnModal(Sub(box) Answer(box, file))
            Click(f, "ExportButton")
            Dim xml = XDocument.Load(file)
            Dim tables = xml.Root.Elements("TABLE").ToList()
            ' The count written in the file matches the TABLE elements.
            Assert.Equal(xml.Root.Element("USER_TABLE_COUNT").Value, tables.Count.ToString())
            Assert.DoesNotContain(tables, Function(t) t.Element("NAME").Value.StartsWith("_"))
            ' The table under a new name is created; the one already there keeps its display name.
            Dim mine = tables.Single(Function(t) t.Element("NAME").Value = name)
            Dim clone As New XElement(mine)
            clone.Element("NAME").Value = copy
            ' The changed display name is for the table that already exists, whose own display
            ' name must stay unchanged.
            mine.Element("DISPLAY_NAME").Value = "Changed"
            mine.AddAfterSelf(clone)
            xml.Save(file)
            OnModal(Sub(box) Answer(box, file))
            Click(f, "ImportButton")
            Assert.Contains(copy, Shown(f))
            Assert.Equal(name, Table(name).displayName)
            ' Column 3 is the first after the standard fields. The import keeps its name, comment,
            ' type, flag and limits.
            Dim c = Table(copy).columns(3)
            Assert.Equal({"Qty", "kept"}, {c.name, c.comment})
            Assert.Equal({1, 8, 3, 7}, {c.fieldType, CInt(c.flags), c.min, c.max})
        Finally
            f.Close()
            Drop(name, copy)
        End Try
    End Sub

    <Fact>
    Public Sub Job9_ChangeServerFromTheHostsList_About_ExitSavesTheLayoutAndLogsOff()
        ' A style folder with a logo image, for the About box to find.
        Dim style = Path.Combine(Path.GetTempPath(), Unique("style"))
        Directory.CreateDirectory(Path.Combine(style, "Plain"))
        Using jpg As New Bitmap(40, 20)
            jpg.Save(Path.Combine(style, "Plain", "MasterLogo.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        ' Written under the very path the About box opens, so Mono's registry gives it these values.
        Using key = Registry.CurrentUser.CreateSubKey("SOFTWARE\Version One\Style\")
            key.SetValue("StylePath", style)
            key.SetValue("Style", "Plain")
        End Using
        Dim f = Open()
        Dim listed As String = Nothing, version As String = Nothing
        OnModal(Sub(box)
                    ' The first entry comes from the list the host gave through GetServerListXML.
                    listed = Part(Of UltraComboEditor)(box, "descUCE").Items(0).DisplayText
                    Part(Of Control)(box, "nameEdit").Text = "127.0.0.1"
                    Part(Of Control)(box, "portEdit").Text = Port
                    Part(Of Button)(box, "OKUButton").PerformClick()
                End Sub)
        Click(f, "ChangeArchiveServerMenu")
        Assert.Equal("DbArchive (stand-in)", listed)
        Assert.Equal("Live : 127.0.0.1(" & Port & ")", Part(Of Control)(f, "UltraStatusBar1").Text)
        ' The chosen server name is stored in the registry as well as shown.
        Assert.Equal("127.0.0.1", Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", ""))
        Dim read As Action(Of Form) = Nothing
        read = Sub(box)
                   ' The box fills its texts when it is shown; until then, look again.
                   If Part(Of Control)(box, "lblVersion").Text.Contains("{0}") Then OnModal(read) : Return
                   version = Part(Of Control)(box, "lblVersion").Text
                   box.Close()
               End Sub
        OnModal(read)
        Click(f, "AboutButton")
        Assert.Equal("Version " & GetType(DbTableMainForm).Assembly.GetName().Version.ToString(), version)
        Dim archive = CType(GetType(DbTableMainForm).GetField("myArchive", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), DbArchive)
        Assert.True(archive.IsLoggedOn())
        ' -1 is not a column width, so finding the list's real width afterwards shows that Exit
        ' wrote it.
        Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "NameWidth", -1)
        Dim width = Part(Of UltraListView)(f, "UltraListView1").MainColumn.Width
        Click(f, "ExitMenu")
        ' Exit closes and disposes the form.
        Assert.True(f.IsDisposed)
        Assert.Equal(width, CInt(Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "NameWidth", -1)))
        ' The archive read from the form before Exit is logged off by it.
        Assert.False(archive.IsLoggedOn())
    End Sub

    <Fact>
    Public Sub IsValidID_ALetterThenLettersDigitsOrUnderscores()
        ' One letter alone is valid, and a trailing underscore is valid.
        For Each good In {"a", "Zed_9", "x_"}
            Assert.True(DbArchive.IsValidID(good), good)
        Next
        ' Empty, a leading underscore, a leading digit, a hyphen, a space, a bracket and a
        ' non-ASCII letter are each refused.
        For Each bad In {"", "_a", "9a", "a-b", "a b", "a[", "Äb"}
            Assert.False(DbArchive.IsValidID(bad), bad)
        Next
    End Sub
End Class
