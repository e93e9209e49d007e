Imports System.IO
Imports Infragistics.Win.UltraWinListView

' Each job of DbImportExport as the host runs it: the plug-in joined through InitIF, its main form shown,
' its tools clicked, its boxes and file dialogs answered. Each test works on a table of its own.
Public Class DbImportExportTests

    Public Sub New()
        ' xUnit builds a new instance for each test, so the plug-in is joined again before every
        ' one.
        Join(GetType(DbImportExportMainForm).Assembly)
    End Sub

    ' ---- the server side of a test ----

    ' A table with one text column, holding the given titles (by a CSV put in the import/export area).
    Private Shared Function MakeTable(ParamArray titles() As String) As String
        Dim a = Archive()
        Dim name = Unique("IE")
        Assert.Equal(0, a.DbCSLockArchive())
        Assert.True(a.DbCSCreateDocument(name))
        Dim t = a.FindTable(name)
        ' The array grows by one slot at index columnCount, from 0 to 2 to 0 to 3 for a new
        ' table's three columns. Title is stored there before the count rises to 4.
        ReDim Preserve t.columns(t.columnCount)
        t.columns(t.columnCount) = New colFormatStruct With {.name = "Title", .displayName = "Title", .comment = "", .fieldType = 9, .maxLen = 40}
        t.columnCount += 1
        Assert.Equal(0, a.DbCSUpdateDocument(t))
        Assert.Equal(0, a.DbCSUnlockArchive())
        If titles.Length > 0 Then
            Put(a, name & ".ie", titles)
            ' The header line is not counted, so the import returns one row per title.
            Assert.Equal(titles.Length, a.DbCSImportDocumentFromCSV(name, name & ".ie", 1))
            a.DbCSDeleteImportExport(name & ".ie")
        End If
        a.DbCSLogoff()
        Return name
    End Function

    Private Shared Sub Put(a As DbArchive, ieName As String, titles() As String)
        Dim local = Path.GetTempFileName()
        ' WriteAllLines puts a newline after each line. {"one"} gives "Title", newline, "one",
        ' newline, which is the size the listing test computes from Environment.NewLine.
        File.WriteAllLines(local, {"Title"}.Concat(titles))
        Assert.Equal(0, a.DbCSPutToImportExport(ieName, local))
        File.Delete(local)
    End Sub

    ' The rows of the table as the server exports them.
    Private Shared Function Rows(name As String) As String()
        Dim a = Archive()
        Dim local = Path.GetTempFileName()
        ' The export goes to name.rows, not name.csv, so the CSV entry the form shows for the
        ' table is left as it was.
        a.DbCSExportDocumentToCSV(name, name & ".rows", 1)
        Assert.Equal(0, a.DbCSGetFromImportExport(name & ".rows", local))
        a.DbCSDeleteImportExport(name & ".rows")
        a.DbCSLogoff()
        ' Skip(1) drops the header, leaving one line per row.
        Dim lines = File.ReadAllLines(local).Skip(1).ToArray()
        File.Delete(local)
        Return lines
    End Function

    Private Shared Sub Drop(name As String)
        Dim a = Archive()
        Assert.Equal(0, a.DbCSLockArchive())
        Assert.Equal(0, a.DbCSDeleteDocument(name))
        Assert.Equal(0, a.DbCSUnlockArchive())
        ' Either file may be missing, and the delete results are not checked.
        For Each ext In {".csv", ".ie"}
            a.DbCSDeleteImportExport(name & ext)
        Next
        a.DbCSLogoff()
    End Sub

    ' ---- the form ----

    Private Shared Function Open() As DbImportExportMainForm
        Using New Boxes()
            ' The form is opened by SID as the settings file's admin. The wait ends once the list
            ' holds an item or the form has been disposed.
            Return Ui.Open(New DbImportExportMainForm With {.SIDStr = AdminUser().@SID}, Function(f) f.IsDisposed OrElse List(f).Items.Count > 0)
        End Using
    End Function

    Private Shared Function List(f As Form) As UltraListView
        Return Find(Of UltraListView)(f, "UltraListView1")
    End Function

    Private Shared Function Csv(f As Form, table As String, Optional column As String = "CSVSize") As Object
        ' Items and SubItems are looked up by key. A table with no server CSV gives Nothing in
        ' CSVSize.
        Return List(f).Items(table).SubItems(column).Value
    End Function

    Private Shared Sub SelectItems(f As Form, ParamArray tables() As String)
        List(f).SelectedItems.Clear()
        For Each t In tables
            List(f).SelectedItems.Add(List(f).Items(t))
        Next
        ' DoEvents lets the selection-change handling run before tool states are read.
        Application.DoEvents()
    End Sub

    Private Shared Function Enabled(f As Form) As String
        ' The tool keys are joined in a fixed order, so a result compares as a plain string and ""
        ' means no tool is enabled.
        Return String.Join(",", {"LoadButton", "UnloadButton", "ClearButton", "ImportButton", "ExportButton"}.Where(Function(k) Tool(f, k).Enabled))
    End Function

    ' ---- the jobs ----

    <Fact>
    Public Sub List_TablesWithTheirServerCsv_Refresh_ShowSystemTables()
        Dim name = MakeTable()
        Dim a = Archive()
        Put(a, name & ".csv", {"one", "two"})
        Dim f = Open()
        Assert.Equal(a.DbCSListImportExport()(name & ".csv").size, Csv(f, name))
        Assert.NotEmpty(CStr(Csv(f, name, "CSVDate")))
        Assert.Equal("Customers", List(f).Items("CUSTOMER").SubItems("DisplayName").Value)
        ' _AUDIT is listed but stays hidden until ShowSystemTables is clicked.
        Assert.False(List(f).Items("_AUDIT").Visible)

        a.DbCSDeleteImportExport(name & ".csv")
        ' F5 refreshes the list as the Refresh button does, so the deleted CSV vanishes from the
        ' row.
        Shortcut(f, Keys.F5)
        Assert.Null(Csv(f, name))
        Put(a, name & ".csv", {"three"})
        Click(f, "RefreshButton")
        Assert.NotNull(Csv(f, name))
        Click(f, "ShowSystemTables")
        Assert.True(List(f).Items("_AUDIT").Visible)
        a.DbCSLogoff()
        Close(f)
        Drop(name)
    End Sub

    <Fact>
    Public Sub Unload_WritesTheTableToItsServerCsv()
        Dim name = MakeTable("alpha")
        Dim f = Open()
        SelectItems(f, name)
        Assert.Null(Csv(f, name))
        Using New Boxes(Button("OK"))
            Click(f, "UnloadButton")
        End Using
        Assert.True(CInt(Csv(f, name)) > 0)
        ' Unloading creates the server CSV, which is what enables Load.
        Assert.Contains("LoadButton", Enabled(f))
        Close(f)
        Drop(name)
    End Sub

    <Fact>
    Public Sub Load_ReadsTheTableFromItsServerCsv()
        Dim name = MakeTable()
        Dim a = Archive()
        Put(a, name & ".csv", {"alpha", "beta"})
        a.DbCSLogoff()
        Dim f = Open()
        SelectItems(f, name)
        Dim said As New List(Of String)
        ' Two boxes are answered OK. Only the second one's text is recorded, and it must read
        ' "Success".
        Using New Boxes(Button("OK"), Button("OK", said))
            Click(f, "LoadButton")
        End Using
        Assert.Equal({"Success"}, said)
        Assert.Equal(2, Rows(name).Length)
        Assert.EndsWith(",beta", Rows(name)(1))
        Close(f)
        Drop(name)
    End Sub

    <Fact>
    Public Sub Export_WritesTheRowsToTheChosenLocalFile()
        Dim name = MakeTable("alpha", """beta, gamma""")
        Dim local = Path.Combine(Path.GetTempPath(), name & "-export.csv")
        Dim f = Open()
        SelectItems(f, name)
        Using New Boxes(Picked(Member(f, "SaveFileDialog1"), local))
            Click(f, "ExportButton")
        End Using
        Dim lines = File.ReadAllLines(local)
        File.Delete(local)
        ' The file holds the built-in columns before Title, and the title holding a comma keeps
        ' its quotes.
        Assert.Equal("ARCH_USER,ARCH_DATE,BLOB,Title", lines(0))
        Assert.EndsWith(",alpha", lines(1))
        Assert.EndsWith(",""beta, gamma""", lines(2))
        Close(f)
        Drop(name)
    End Sub

    <Fact>
    Public Sub Import_LoadsTheChosenLocalFile()
        Dim name = MakeTable()
        Dim local = Path.Combine(Path.GetTempPath(), name & "-import.csv")
        File.WriteAllLines(local, {"Title", "delta", "epsilon"})
        Dim f = Open()
        SelectItems(f, name)
        Dim said As New List(Of String)
        ' The answers go in order: the open dialog gets the path, then two boxes get OK, and the
        ' second is recorded.
        Using New Boxes(Picked(Member(f, "OpenFileDialog1"), local), Button("OK"), Button("OK", said))
            Click(f, "ImportButton")
        End Using
        File.Delete(local)
        Assert.Equal({"Success"}, said)
        Assert.Equal(2, Rows(name).Length)
        Assert.EndsWith(",epsilon", Rows(name)(1))
        Close(f)
        Drop(name)
    End Sub

    <Fact>
    Public Sub Clear_EmptiesTheTableOnlyWhenConfirmed()
        Dim name = MakeTable("alpha")
        Dim f = Open()
        SelectItems(f, name)
        Dim asked As New List(Of String)
        ' No leaves the one row and Yes empties the table. Both prompts carry the same text naming
        ' the table.
        Using New Boxes(Button("No", asked))
            Click(f, "ClearButton")
        End Using
        Assert.Single(Rows(name))
        Using New Boxes(Button("Yes", asked))
            Click(f, "ClearButton")
        End Using
        Assert.Empty(Rows(name))
        Assert.All(asked, Sub(m) Assert.Equal("Are you sure you wish to clear table " & name & " of all entries", m))
        Close(f)
        Drop(name)
    End Sub

    <Fact>
    Public Sub ChangeServer_About_Exit()
        Dim key = "HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server"
        ' Name and Port under DbConsole\Server are read first and put back after the change. A
        ' value that was not there before is deleted.
        Dim saved = {Microsoft.Win32.Registry.GetValue(key, "Name", Nothing), Microsoft.Win32.Registry.GetValue(key, "Port", Nothing)}
        Dim port = Environment.GetEnvironmentVariable("DBARCHIVE_PORT")
        Dim f = Open()
        Using New Boxes(Sub(d)
                            Find(Of TextBox)(d, "nameEdit").Text = "127.0.0.1"
                            Find(Of TextBox)(d, "portEdit").Text = port
                            ClickButton(d, "OK")
                        End Sub)
            Click(f, "ChangeArchiveServerMenu")
        End Using
        ' The status strip shows the new host and port, and the list is reloaded from it, since
        ' CUSTOMER is still there.
        Assert.Equal("Live : 127.0.0.1(" & port & ")", Find(Of StatusStrip)(f).Text)
        Assert.NotNull(Csv(f, "CUSTOMER", "DisplayName"))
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
            Click(f, "About DbImportExport")
        End Using
        Assert.Equal("About DbImportExport", title)

        Dim archive = CType(Member(f, "myArchive"), DbArchive)
        ' NameWidth is deleted first, so its presence after Exit proves Exit wrote it. Exit also
        ' disposes the form and logs the archive off.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\ElviRa\DbLink\MainForm").DeleteValue("NameWidth", False)
        Click(f, "ExitMenu")
        Assert.True(f.IsDisposed)
        Assert.False(archive.IsLoggedOn())
        Assert.NotNull(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "NameWidth", Nothing))
    End Sub

    ' ---- the rules the jobs rest on ----

    <Fact>
    Public Sub Toolbar_OneSelectedTableEnablesItsTools_LoadNeedsAServerCsv()
        Dim bare = MakeTable(), withCsv = MakeTable()
        Dim a = Archive()
        Put(a, withCsv & ".csv", {"one"})
        a.DbCSLogoff()
        Dim f = Open()
        SelectItems(f)
        Assert.Equal("", Enabled(f))
        SelectItems(f, bare)
        ' One table without a server CSV enables four tools, while Load also needs the CSV.
        ' Selecting two tables turns all five off.
        Assert.Equal("UnloadButton,ClearButton,ImportButton,ExportButton", Enabled(f))
        SelectItems(f, withCsv)
        Assert.Equal("LoadButton,UnloadButton,ClearButton,ImportButton,ExportButton", Enabled(f))
        SelectItems(f, bare, withCsv)
        Assert.Equal("", Enabled(f))
        Close(f)
        Drop(bare)
        Drop(withCsv)
    End Sub

    <Fact>
    Public Sub Listing_GivesEachFileItsSizeAndDate_KeyedByNameInAnyCase()
        Dim name = Unique("List")
        Dim a = Archive()
        Put(a, name & ".csv", {"one"})
        ' The listing is keyed without regard to case: the upper-case key finds the entry, whose
        ' name keeps the case it was put with.
        Dim entry As IEEntry = a.DbCSListImportExport()(name.ToUpper() & ".CSV")
        a.DbCSDeleteImportExport(name & ".csv")
        Assert.Equal(name & ".csv", entry.name)
        Assert.Equal(("Title" & Environment.NewLine & "one" & Environment.NewLine).Length, entry.size)
        ' fdate is text that Date.Parse reads, and the file must be less than five minutes old.
        Assert.True(Date.Now.Subtract(Date.Parse(entry.fdate)).TotalMinutes < 5)
        ' After the delete, a fresh listing no longer holds the name.
        Assert.False(a.DbCSListImportExport().Contains(name & ".csv"))
        a.DbCSLogoff()
    End Sub

End Class
