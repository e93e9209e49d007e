Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

' Each job of DbPerms as the host runs it: the plug-in joined through InitIF, its main form shown, its tools
' clicked, its boxes answered. Each test works on a level of its own, made on the server and removed after.
Public Class DbPermsTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the plug-in and DbLogView are joined, with the
    ''' admin SID, before every test runs.
    ''' </summary>
    Public Sub New()
        Join(GetType(DbPermsMainForm).Assembly)
    End Sub

    ' ---- the server side of a test ----

    Private Shared Function DocNo(a As DbArchive, table As String) As Integer
        ' A level's documents array is indexed by this number, and tables are looked up by their
        ' internal name ("CUSTOMER"), not by the name the grid shows ("Customers").
        Return a.FindTable(table).alDocNo
    End Function

    ''' <summary>
    ''' Adds a uniquely named level on the server with the given value for every table and the given
    ''' administrator flag, then logs off so the form's own session loads it; the name it returns is
    ''' what Cell, Level and Drop look for.
    ''' </summary>
    Private Shared Function MakeLevel(value As Integer, Optional admin As Boolean = False) As String
        Dim a = Archive()
        ' Zero is the success result that every OpenAccessLevels and UpdateAccessLevels call here
        ' is checked against.
        Assert.Equal(0, a.OpenAccessLevels())
        Dim name = Unique("Level ")
        Assert.True(a.AddAccessLevel(name))
        For t = 0 To a.tableCount - 1
            ' AddAccessLevel puts the new level at alCount - 1, as AccessLevelCache_AddCopyDelete
            ' also checks, so that is the slot filled here.
            a.accessLevels(a.alCount - 1).documents(a.tables(t).alDocNo) = value
        Next
        a.accessLevels(a.alCount - 1).administrator = admin
        Assert.Equal(0, a.UpdateAccessLevels())
        a.DbCSLogoff()
        Return name
    End Function

    ' The level as the server holds it now, and the document numbers of the tables.
    Private Shared Function Level(name As String, ByRef a As DbArchive) As accessLevelStruct
        ' The session is logged off before returning, and callers then use the returned archive
        ' only for DocNo lookups.
        a = Archive()
        Assert.Equal(0, a.OpenAccessLevels())
        a.DbCSLogoff()
        ' Take(alCount) skips unused slots, since the array can be longer than the count; a
        ' missing name yields the default structure, whose description is Nothing, as the delete
        ' test checks.
        Return a.accessLevels.Take(a.alCount).FirstOrDefault(Function(x) x.description = name)
    End Function

    Private Shared Sub Drop(ParamArray names() As String)
        Dim a = Archive()
        Assert.Equal(0, a.OpenAccessLevels())
        For Each n In names
            ' The result is not checked, so a name passed twice removes two levels that share it
            ' (SanityCheck passes name twice) and a name already gone does not fail.
            a.DeleteAccessLevel(n)
        Next
        Assert.Equal(0, a.UpdateAccessLevels())
        a.DbCSLogoff()
    End Sub

    ' ---- the form ----

    Private Shared Function Open(ParamArray answers() As Action(Of Form)) As DbPermsMainForm
        ' The answers are given to boxes the form opens while loading, such as the repeated-name
        ' check; the form is ready once its grid is bound, or once it has closed itself.
        Using New Boxes(answers)
            Return Ui.Open(New DbPermsMainForm With {.SIDStr = AdminUser().@SID}, Function(f) f.IsDisposed OrElse Grid(f).DataSource IsNot Nothing)
        End Using
    End Function

    Private Shared Function Grid(f As Form) As UltraGrid
        Return Find(Of UltraGrid)(f, "UltraGrid1")
    End Function

    Private Shared Function Cell(f As Form, table As String, level As String) As UltraGridCell
        ' The row is the one whose first cell holds the table's shown name, and the column is
        ' keyed by the level's description; First throws if no such row exists.
        Return Grid(f).Rows.First(Function(r) CStr(r.Cells(0).Value) = table).Cells(level)
    End Function

    ' A mouse click on a cell, or on a column header (row -1).
    Private Shared Sub ClickGrid(f As Form, column As Integer, row As Integer)
        ' With row -1 the rectangle is that of the column header, so the click selects the whole
        ' column.
        Dim r = Grid(f).GetCellDisplayRectangle(column, row, False)
        ' A single left click is aimed at the centre of the rectangle; for a 100-wide cell at x
        ' 40, it lands at x 90.
        Dim e = New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        ' Down is raised before up, the order of a real click, by calling the protected handlers
        ' through reflection.
        For Each m In {"OnMouseDown", "OnMouseUp"}
            GetType(DataGridView).GetMethod(m, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid(f), {e})
        Next
    End Sub

    Private Shared Sub SelectCell(f As Form, table As String, level As String)
        Dim c = Cell(f, table, level)
        ClickGrid(f, c.Column.Index, c.Row.Index)
    End Sub

    Private Shared Sub SelectColumn(f As Form, level As String)
        ClickGrid(f, Grid(f).DisplayLayout.Bands(0).Columns(level).Index, -1)
    End Sub

    Private Shared Sub DoubleClick(f As Form, table As String, level As String)
        Dim c = Cell(f, table, level)
        ' The double click is raised with the cell's column and row indexes rather than a mouse
        ' position.
        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid(f), {New DataGridViewCellEventArgs(c.Column.Index, c.Row.Index)})
    End Sub

    ' ---- the jobs ----

    <Fact>
    Public Sub Grid_ShowsEachTableAgainstEachLevel_TheViewTogglesShowTheRest()
        ' Every table gets 451, which the grid shows as Custom, while the two default levels show
        ' Full and None; the administrator flag shows as an italic header.
        Dim name = MakeLevel(451, admin:=True)
        Dim f = Open()
        Dim g = Grid(f)
        Assert.Equal("Custom", Cell(f, "Customers", name).Value)
        Assert.Equal("Full", Cell(f, "Customers", "Administrator - full access to everything").Value)
        Assert.Equal("None", Cell(f, "Customers", "Guest - cannot do anything by default").Value)
        Assert.Equal(Color.FromArgb(252, 223, 90), Cell(f, "Invoices", name).Appearance.BackColor)
        Assert.Equal(Color.LightGreen, Cell(f, "Invoices", "Administrator - full access to everything").Appearance.BackColor)
        Assert.Equal(Color.FromArgb(255, 128, 128), Cell(f, "Invoices", "Guest - cannot do anything by default").Appearance.BackColor)
        Assert.Equal(DefaultableBoolean.True, g.DisplayLayout.Bands(0).Columns(name).Header.Appearance.FontData.Italic)
        Assert.Equal(DefaultableBoolean.False, g.DisplayLayout.Bands(0).Columns("Clerk - views customers, adds invoices").Header.Appearance.FontData.Italic)
        ' By default the system-table row and columns 1 and 2 are hidden, while the new level's
        ' column stays visible.
        Assert.True(g.Rows.First(Function(r) CStr(r.Cells(0).Value) = "Audit trail").Hidden)
        Assert.True(g.DisplayLayout.Bands(0).Columns(1).Hidden)
        Assert.True(g.DisplayLayout.Bands(0).Columns(2).Hidden)
        Assert.False(g.DisplayLayout.Bands(0).Columns(name).Hidden)

        Click(f, "ViewSystemTablesMenu")
        Click(f, "ShowInternalTableNameMenu")
        Click(f, "ViewDefaultALMenu")
        ' The grid is fetched again after the toggles before it is read.
        g = Grid(f)
        Assert.False(g.Rows.First(Function(r) CStr(r.Cells(0).Value) = "_AUDIT").Hidden)
        ' With internal names shown, the first column holds "CUSTOMER" instead of "Customers".
        Assert.Equal("Custom", Cell(f, "CUSTOMER", name).Value)
        Assert.False(g.DisplayLayout.Bands(0).Columns(1).Hidden)
        Assert.False(g.DisplayLayout.Bands(0).Columns(2).Hidden)
        Close(f)
        Drop(name)
    End Sub

    <Fact>
    Public Sub SaveAndReload_ReloadAsksFirstWhenThereAreChanges()
        Dim name = MakeLevel(0)
        Dim f = Open()
        SelectCell(f, "Customers", name)
        ' Any change enables Save, and a save disables it again; Full is written to the server as
        ' 65535.
        Click(f, "FullPermButton")
        Assert.True(Tool(f, "SaveButton").Enabled)
        Click(f, "SaveButton")
        Assert.False(Tool(f, "SaveButton").Enabled)
        Dim a As DbArchive = Nothing
        Assert.Equal(65535, Level(name, a).documents(DocNo(a, "CUSTOMER")))

        SelectCell(f, "Customers", name)
        Click(f, "NoPermButton")
        Dim asked As New List(Of String)
        ' Reload asks first when there are unsaved changes; No keeps the None just set.
        Using New Boxes(Button("No", asked))
            Click(f, "ReloadButton")
        End Using
        Assert.Equal("None", Cell(f, "Customers", name).Value)
        Using New Boxes(Button("Yes", asked))
            ' Yes reloads from the server, which still holds Full from the earlier save, and
            ' clears the unsaved state.
            Click(f, "ReloadButton")
        End Using
        Assert.Equal("Full", Cell(f, "Customers", name).Value)
        Assert.False(Tool(f, "SaveButton").Enabled)
        Assert.All(asked, Sub(m) Assert.Contains("unsaved changes", m))

        ' With the server gone, a save fails and keeps the changes, and closing with Yes keeps the form open.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        GetType(DbArchive).GetField("serverPort", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Member(f, "myArchive"), CType(free.LocalEndpoint, Net.IPEndPoint).Port)
        free.Stop()
        SelectCell(f, "Customers", name)
        Click(f, "NoPermButton")
        Dim failed As New List(Of String)
        Using New Boxes(Button("OK", failed))
            ' The failed save reports in an OK box and keeps the changes, so Save stays enabled.
            Click(f, "SaveButton")
        End Using
        Assert.True(Tool(f, "SaveButton").Enabled)
        ' Closing asks whether to save; Yes tries again, fails with a second OK box, and the form
        ' stays open.
        Close(f, Button("Yes"), Button("OK", failed))
        Assert.False(f.IsDisposed)
        Assert.Equal({"Failed to update access levels - -1", "Failed to update access levels - -1"}, failed)
        ' No closes without saving.
        Close(f, Button("No"))
        Assert.True(f.IsDisposed)
        Drop(name)
    End Sub

    <Fact>
    Public Sub FullAndNone_SetTheSelectedColumnOrCells_FromTheToolbarOrTheKeys()
        Dim name = MakeLevel(451)
        Dim f = Open()
        SelectColumn(f, name)
        ' Full on a selected column sets every table in it, including the hidden _AUDIT row
        ' checked below.
        Click(f, "FullPermButton")
        Assert.Equal("Full", Cell(f, "E-mails", name).Value)
        SelectCell(f, "Invoices", name)
        ' Keys act on the selected cell: 'n' sets None and 'F' sets Full.
        Press(Grid(f), "n"c)
        SelectCell(f, "Customers", name)
        Press(Grid(f), "F"c)
        ' Control+S saves just as the Save button does.
        Shortcut(f, Keys.Control Or Keys.S)
        Dim a As DbArchive = Nothing
        Dim l = Level(name, a)
        Assert.Equal(0, l.documents(DocNo(a, "INVOICE")))
        Assert.Equal(65535, l.documents(DocNo(a, "CUSTOMER")))
        Assert.Equal(65535, l.documents(DocNo(a, "Emails")))
        Assert.Equal(65535, l.documents(DocNo(a, "_AUDIT")))
        Close(f)
        Drop(name)
    End Sub

    <Fact>
    Public Sub Custom_PermissionDialogStartsFromTheCell_OKAppliesItsBoxes_CancelNothing()
        Dim name = MakeLevel(451)
        Dim f = Open()
        SelectCell(f, "Invoices", name)
        Dim shown As New List(Of Boolean)
        ' The dialog opens with the boxes of the cell's 451, which gives View and Add ticked and
        ' Delete clear; its own None button then clears View, Export is ticked and OK applies the
        ' result.
        Using New Boxes(Sub(d)
                            shown.AddRange({Find(Of CheckBox)(d, "ViewDocUCE").Checked, Find(Of CheckBox)(d, "AddDocUCE").Checked, Find(Of CheckBox)(d, "DeleteDocUCE").Checked})
                            Click(d, "NoPermButton")
                            shown.Add(Find(Of CheckBox)(d, "ViewDocUCE").Checked)
                            Find(Of CheckBox)(d, "ExportTagUCE").Checked = True
                            ClickButton(d, "OK")
                        End Sub)
            DoubleClick(f, "Invoices", name)
        End Using
        Assert.Equal({True, True, False, False}, shown)
        Assert.Equal("Custom", Cell(f, "Invoices", name).Value)
        SelectColumn(f, name)
        ' Custom over a whole column, answered with Cancel, changes nothing; CUSTOMER is still 451
        ' on the server below.
        Using New Boxes(Button("Cancel"))
            Click(f, "CustomPermButton")
        End Using
        Click(f, "SaveButton")
        Dim a As DbArchive = Nothing
        Dim l = Level(name, a)
        ' As the theory rows below show, OK adds &H1C0 to each nonzero value given there, so
        ' Export alone comes back with it.
        Assert.Equal(&H2000 Or &H1C0, l.documents(DocNo(a, "INVOICE")))
        Assert.Equal(451, l.documents(DocNo(a, "CUSTOMER")))
        Close(f)
        Drop(name)
    End Sub

    <Fact>
    Public Sub AddCopyDelete_Levels_RepeatedNamesRefused_TheDefaultsKept()
        Dim name = Unique("Level "), copy = Unique("Copy "), source = MakeLevel(451)
        Dim f = Open()
        Dim refused As New List(Of String)
        ' The first Add takes the typed name; the second Add's name, the same one in upper case,
        ' is refused with an OK box, so names are compared without regard to case.
        Using New Boxes(Typed(name), Typed(name.ToUpper()), Button("OK", refused))
            Click(f, "AddButton")
            Click(f, "AddButton")
        End Using
        Assert.Equal({"That access level already exists"}, refused)
        ' A new level starts as None.
        Assert.Equal("None", Cell(f, "Customers", name).Value)
        SelectColumn(f, source)
        Using New Boxes(Typed(copy))
            ' Copy takes the selected column's values into the new level, so it shows Custom like
            ' its source.
            Click(f, "CopyButton")
        End Using
        Assert.Equal("Custom", Cell(f, "Customers", copy).Value)
        SelectColumn(f, copy)
        Using New Boxes(Button("Yes"))
            Click(f, "DeleteButton")
        End Using
        Assert.DoesNotContain(Grid(f).DisplayLayout.Bands(0).Columns, Function(c) c.Key = copy)
        Click(f, "ViewDefaultALMenu")
        SelectColumn(f, "Administrator - full access to everything")
        ' Delete is disabled for the Administrator level.
        Assert.False(Tool(f, "DeleteButton").Enabled)
        SelectColumn(f, "Guest - cannot do anything by default")
        ' Boxes with no answers fails in Dispose if any box opens, so deleting Guest opens no box
        ' and leaves its column in place.
        Using New Boxes()
            Click(f, "DeleteButton")
        End Using
        Assert.Contains(Grid(f).DisplayLayout.Bands(0).Columns, Function(c) c.Key = "Guest - cannot do anything by default")
        Click(f, "SaveButton")
        Dim a As DbArchive = Nothing
        Assert.Equal(name, Level(name, a).description)
        ' The copy was deleted before the save, so the server has no level of that name.
        Assert.Null(Level(copy, a).description)
        Close(f)
        Drop(name, source)
    End Sub

    <Fact>
    Public Sub ToggleAdministrator_FlagsTheSelectedLevel()
        Dim name = MakeLevel(0)
        Dim f = Open()
        SelectColumn(f, name)
        ' The toggle sets the flag on the selected level, shown at once as an italic header and
        ' saved as administrator.
        Click(f, "AdministratorButton")
        Assert.Equal(DefaultableBoolean.True, Grid(f).DisplayLayout.Bands(0).Columns(name).Header.Appearance.FontData.Italic)
        Click(f, "SaveButton")
        Dim a As DbArchive = Nothing
        Assert.True(Level(name, a).administrator)
        Close(f)
        Drop(name)
    End Sub

    <Fact>
    Public Sub ChangeServer_About_Exit()
        Dim key = "HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server"
        ' The server dialog writes these registry values; they are restored below, and a value
        ' that was absent is deleted again.
        Dim saved = {Microsoft.Win32.Registry.GetValue(key, "Name", Nothing), Microsoft.Win32.Registry.GetValue(key, "Port", Nothing)}
        Dim name = MakeLevel(0)
        Dim port = Environment.GetEnvironmentVariable("DBARCHIVE_PORT")
        Dim f = Open()
        ' Unsaved changes are asked about first; No keeps them and the server.
        SelectCell(f, "Customers", name)
        Click(f, "FullPermButton")
        Dim kept As New List(Of String)
        Using New Boxes(Button("No", kept))
            ' Changing the server with unsaved changes asks first; No cancels the change and keeps
            ' Full.
            Click(f, "ChangeArchiveServerMenu")
        End Using
        Assert.Equal("Full", Cell(f, "Customers", name).Value)
        Assert.Contains("unsaved changes", kept.Single())
        ' Yes drops the changes, and the server dialog is then given the loopback address and the
        ' test server's port.
        Using New Boxes(Button("Yes"), Sub(d)
                            Find(Of TextBox)(d, "nameEdit").Text = "127.0.0.1"
                            Find(Of TextBox)(d, "portEdit").Text = port
                            ClickButton(d, "OK")
                        End Sub)
            Click(f, "ChangeArchiveServerMenu")
        End Using
        Assert.Equal("Live : 127.0.0.1(" & port & ")", Find(Of StatusStrip)(f).Text)
        ' The reload from the chosen server shows the stored value, not the unsaved Full.
        Assert.Equal("None", Cell(f, "Customers", name).Value)
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\ElviRa\DbConsole\Server")
            For i = 0 To 1
                If saved(i) Is Nothing Then k.DeleteValue({"Name", "Port"}(i), False) Else k.SetValue({"Name", "Port"}(i), saved(i))
            Next
        End Using

        Dim title As String = Nothing
        Using New Boxes(Sub(d)
                            title = d.Text
                            ClickButton(d, "OK")
                        End Sub)
            Click(f, "AboutButton")
        End Using
        Assert.Equal("About DbLink", title)

        SelectCell(f, "Customers", name)
        Click(f, "FullPermButton")
        ' The archive is taken before Exit, since the form is disposed afterwards.
        Dim archive = CType(Member(f, "myArchive"), DbArchive)
        Dim asked As New List(Of String)
        Using New Boxes(Button("No", asked))
            ' Exit with unsaved changes asks whether to save; No closes, logs off and leaves the
            ' server value at 0.
            Click(f, "ExitMenu")
        End Using
        Assert.True(f.IsDisposed)
        Assert.Contains("Save changes before closing?", asked.Single())
        Assert.False(archive.IsLoggedOn())
        Dim a As DbArchive = Nothing
        Assert.Equal(0, Level(name, a).documents(DocNo(a, "CUSTOMER")))
        Drop(name)
    End Sub

    <Fact>
    Public Sub HostFunctions_ListTheLevelNames_AskForANewValue()
        Dim part = GetType(DbPermsMainForm).Assembly
        ' Its result is not checked.
        Extension(part, "GetAllowedParamValues", "", "", "", "ClearAccessLevel")
        ' The names come back separated by line feeds, and the default levels come first in this
        ' order.
        Dim names = CStr(Extension(part, "GetAllowedParamValues", "Live", "DbArchive", "administrator", "AccessLevel")).Split(ControlChars.Lf)
        Assert.Equal({"Administrator - full access to everything", "Guest - cannot do anything by default", "Clerk - views customers, adds invoices"}, names.Take(3))
        Using New Boxes(Typed("Clerk - views customers, adds invoices"))
            ' For the AccessLevel parameter an input box asks for the new value, and the typed
            ' text is returned.
            Assert.Equal("Clerk - views customers, adds invoices", Extension(part, "GetStringParamValue", "<x/>", "guest", "AccessLevel", "Guest - cannot do anything by default"))
        End Using
        ' For any other parameter the last argument is returned as it came, without a box.
        Assert.Equal("kept", Extension(part, "GetStringParamValue", "<x/>", "guest", "Other", "kept"))
    End Sub

    ' ---- the rules the jobs rest on ----

    <Theory>
    <InlineData(1, 1 Or &H1C0)>
    <InlineData(&H2000 Or &H400 Or &H10, &H2000 Or &H400 Or &H10 Or &H1C0)>
    <InlineData(15935, 65535)>
    <InlineData(0, 0)>
    Public Sub PermissionDialog_TheBoxesOfAValue_GiveItBackOnOK(value As Integer, result As Integer)
        ' The dialog is ready once visible; OK gives back the value its boxes hold, so 15935
        ' becomes 65535 and 0 stays 0, while Cancel always gives -1.
        Dim d = Ui.Open(New PermissionDialog With {.permValue = value}, Function(x) x.Visible)
        ClickButton(d, "OK")
        Assert.Equal(result, d.permValue)
        d = Ui.Open(New PermissionDialog With {.permValue = value}, Function(x) x.Visible)
        ClickButton(d, "Cancel")
        Assert.Equal(-1, d.permValue)
    End Sub

    <Fact>
    Public Sub SanityCheck_ARepeatedLevelNameIsRenamed_AnEmptyNameCloses()
        Dim name = MakeLevel(0), other = MakeLevel(0), renamed = Unique("Renamed ")
        Dim a = Archive()
        Assert.Equal(0, a.OpenAccessLevels())
        ' The last level, the second one made, is renamed on the server to the first one's name,
        ' so two levels share it.
        a.accessLevels(a.alCount - 1).description = name
        Assert.Equal(0, a.UpdateAccessLevels())

        Dim seen As New List(Of String)
        ' Loading finds the repeated name, reports it with an OK box and asks for a new name; the
        ' rename is unsaved, so Save is enabled.
        Dim f = Open(Button("OK", seen), Typed(renamed))
        Assert.Equal({"That access level already exists"}, seen)
        Assert.Equal("None", Cell(f, "Customers", renamed).Value)
        Assert.Equal("None", Cell(f, "Customers", name).Value)
        Assert.True(Tool(f, "SaveButton").Enabled)
        Close(f, Button("No"))

        ' Answering the rename prompt with an empty name closes the form, which Open's ready
        ' condition accepts.
        f = Open(Button("OK"), Typed(""))
        Assert.True(f.IsDisposed)
        Drop(name, name)
    End Sub

    <Fact>
    Public Sub AccessLevelCache_AddCopyDelete()
        Dim a = Archive()
        Assert.Equal(0, a.OpenAccessLevels())
        ' Level 0 is the administrator level; its copy keeps the flag and the documents.
        Dim admin = a.accessLevels(0)
        Dim name = Unique("Level "), copy = Unique("Copy ")
        Assert.False(a.AddAccessLevel(admin.description))
        ' Copying onto an existing name, here level 1's, is refused.
        Assert.False(a.CopyAccessLevel(admin.description, a.accessLevels(1).description))
        Assert.True(a.CopyAccessLevel(admin.description, copy))
        Dim made = a.accessLevels(a.alCount - 1)
        Assert.True(made.administrator)
        Assert.Equal(admin.documents, made.documents)
        ' A copy gets an oldIndex of -1.
        Assert.Equal(-1, made.oldIndex)
        Assert.True(a.AddAccessLevel(name))
        ' Level 0 cannot be deleted.
        Assert.False(a.DeleteAccessLevel(admin.description))
        Assert.True(a.DeleteAccessLevel(copy))
        Assert.Equal(name, a.accessLevels(a.alCount - 1).description)
        Assert.False(a.accessLevels(a.alCount - 1).administrator)
        ' Levels are added until Add refuses, which happens once alCount reaches the array length;
        ' a copy then fails too, and nothing is saved before logoff.
        While a.AddAccessLevel(Unique("Fill "))
        End While
        Assert.Equal(a.accessLevels.Length, a.alCount)
        Assert.False(a.CopyAccessLevel(name, copy))
        a.DbCSLogoff()
    End Sub

End Class
