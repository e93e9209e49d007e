' Each job of the link editor, from the host's button or the form's tools, against the DbArchive stand-in.
' Links are told apart by unique descriptions and link tables made here: other assemblies share the server.
Public Class DbLinkTests
    ''' <summary>
    ''' Read once and shared by the server connection and by the status-bar checks, which expect
    ''' this port in the text.
    ''' </summary>
    Private Shared ReadOnly Port As Integer = CInt(Environment.GetEnvironmentVariable("DBARCHIVE_PORT"))
    ''' <summary>
    ''' Field initializers run in the order written, so the admin connection must come before the
    ''' two tables, whose creation goes through it.
    ''' </summary>
    Private Shared ReadOnly A As DbArchive = Admin()
    ''' <summary>
    ''' The two tables are made once for the class, and every test draws its links between them.
    ''' </summary>
    Private Shared ReadOnly Src As String = NewTable(), Dst As String = NewTable()

    Private Shared Function Admin() As DbArchive
        ' Takes the first USER element whose ACCESSLEVEL is "0"; First throws if the settings file
        ' has none.
        Dim u = XDocument.Load(Environment.GetEnvironmentVariable("DBLOGIN_SETTINGS")).Root.Elements("USER").First(Function(x) x.@ACCESSLEVEL = "0")
        Dim arch As New DbArchive
        arch.DbCSConnect("localhost", Port)
        ' A non-zero logon result counts as success, so a failed logon stops every test at class
        ' setup.
        Assert.NotEqual(0, arch.DbCSLogon(u.@NAME, u.@PASSWORD))
        Return arch
    End Function

    Private Shared Function Unique(prefix As String) As String
        ' Ten hex characters of a fresh GUID keep names distinct from those made by other
        ' assemblies on the same server.
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    ' A table with the three columns a new table gets.
    Private Shared Function NewTable() As String
        Dim name = Unique("LK")
        ' Creation must report True, so a name clash fails here rather than later in a test.
        Assert.True(A.DbCSCreateDocument(name))
        Return name
    End Function

    ''' <summary>
    ''' Searches the server's links by index from 0 to count-1 and returns the first whose
    ''' description matches. When none matches it returns the default value, so callers test .desc
    ''' for Nothing to prove a link is gone.
    ''' </summary>
    Private Shared Function Link(desc As String) As DBALink
        Dim l As DBALink
        For i = 0 To A.DbCSGetLinkCount() - 1
            A.DbCSGetLinkN(i, l)
            If l.desc = desc Then Return l
        Next
        Return Nothing
    End Function

    Private Shared Function OpenForm() As DbLinkMainForm
        Ui.Host(GetType(DbLinkMainForm))
        ' Host must run first, because the SID is read from the part's extension, which the host
        ' fills when it loads the assembly.
        Dim f As New DbLinkMainForm With {.SIDStr = CStr(Ui.Ext(GetType(DbLinkMainForm), "SIDStr"))}
        ' Shows the form without blocking and pumps messages, so its Shown handler has filled the
        ' list before the test looks at it.
        Ui.Open(f)
        Return f
    End Function

    Private Shared Function Row(f As Form, desc As String, Optional selectIt As Boolean = False) As UltraListViewItem
        Dim lv = Ui.Ctl(Of UltraListView)(f, "UltraListView1")
        ' First throws when no row has this text, so a bare call also asserts that the row is
        ' present.
        Dim r = lv.Items.First(Function(i) i.Text = desc)
        ' Clearing first leaves exactly one selected row, which the edit, delete and reverse tools
        ' act on.
        If selectIt Then lv.SelectedItems.Clear() : lv.SelectedItems.Add(r)
        Return r
    End Function

    Private Shared Sub Pick(d As Form, combo As String, value As Object)
        Dim c = Ui.Ctl(Of UltraComboEditor)(d, combo)
        ' A string is typed as text, which may name a table not in the list; an integer selects by
        ' index.
        If TypeOf value Is String Then c.Text = CStr(value) Else c.SelectedIndex = CInt(value)
    End Sub

    <Fact>
    Public Sub HostButton_OpensTheLinkListOfTheServer()
        Dim button = Ui.Item(Ui.Host(GetType(DbLinkMainForm)), "DbLink")
        Assert.Equal("DbArchive Link Editor", button.ToolTipText)
        ' Read before the click, because the list must show exactly as many rows as the server
        ' holds links.
        Dim count = A.DbCSGetLinkCount()
        ' The act runs inside the viewer's modal loop and ends it through Exit.
        Ui.Modal(Sub() button.PerformClick(),
                 Sub(f)
                     Assert.IsType(Of DbLinkMainForm)(f)
                     Assert.Equal(count, Ui.Ctl(Of UltraListView)(f, "UltraListView1").Items.Count)
                     Assert.EndsWith(" : localhost(" & Port & ")", Ui.Ctl(Of Control)(f, "UltraStatusBar1").Text)
                     Ui.Click(f, "Exit")
                 End Sub)
    End Sub

    <Fact>
    Public Sub List_ShowsLinksToMissingTablesOrFieldsInOrange_ReloadAndF5ShowNewLinks()
        ' One table will be deleted and the other cut down after links point into them.
        Dim gone = NewTable(), cut = NewTable()
        Dim ok = Unique("ok"), noTable = Unique("no table"), noField = Unique("no field"), later = Unique("later")
        ' A zero result means the link was made; fields are column indexes, here column 1 of Src
        ' to column 2 of Dst.
        Assert.Equal(0, A.DbCSCreateLink(Src, 1, Dst, 2, ok))
        Assert.Equal(0, A.DbCSCreateLink(gone, 0, Src, 0, noTable))
        Assert.Equal(0, A.DbCSCreateLink(Src, 0, cut, 2, noField))
        ' Deleting the table after the link exists leaves a link whose source table is missing.
        Assert.Equal(0, A.DbCSDeleteDocument(gone))
        Dim t = A.FindTable(cut)
        ' With only two columns left, field index 2 of the cut table no longer exists, so its link
        ' must show orange.
        t.columnCount = 2
        Assert.Equal(0, A.DbCSUpdateDocument(t))

        Dim f = OpenForm()
        Dim r = Row(f, ok)
        ' Each named sub-item must hold the table name or the name of the column at the link's
        ' field index.
        Assert.Equal({Src, A.FindTable(Src).columns(1).name, Dst, A.FindTable(Dst).columns(2).name}, {"Src Table", "Src Field", "Dest Table", "Dest Field"}.Select(Function(k) r.SubItems(k).Value))
        Assert.NotEqual(Color.Orange, r.Appearance.BackColor)
        Assert.Equal(Color.Orange, Row(f, noTable).Appearance.BackColor)
        ' When the table is missing, no column name can be looked up, so the field cell stays
        ' empty.
        Assert.Equal("", Row(f, noTable).SubItems("Src Field").Value)
        Assert.Equal(Color.Orange, Row(f, noField).Appearance.BackColor)

        ' Made after the form loaded, this link appears only once Reload fetches the list again.
        Assert.Equal(0, A.DbCSCreateLink(Dst, 0, Src, 0, later))
        Ui.Click(f, "Reload")
        Row(f, later)
        ' The test takes the link just made to be at the last index, and the F5 check below
        ' confirms it is gone.
        Assert.Equal(0, A.DbCSDeleteLink(A.DbCSGetLinkCount() - 1))
        Ui.Press(f, Keys.F5)
        Assert.DoesNotContain(later, Ui.Ctl(Of UltraListView)(f, "UltraListView1").Items.Select(Function(i) i.Text))
        f.Close()
    End Sub

    <Fact>
    Public Sub Add_NeedsADescription_RefusesAnExistingLinkWhateverTheCase_SelectsTheNewRow()
        Dim existing = Unique("existing"), added = Unique("added")
        ' Lowercased names make the duplicate check below pass only if the dialog ignores case.
        Assert.Equal(0, A.DbCSCreateLink(Src.ToLower(), 1, Dst.ToLower(), 2, existing))
        Dim f = OpenForm()
        Ui.Modal(Sub() Ui.Click(f, "Add new link"),
                 Sub(d)
                     Dim ok = Ui.Ctl(Of Button)(d, "OKUltraButton")
                     ' OK stays disabled until the tables, the fields and a description are
                     ' filled.
                     Assert.False(ok.Enabled)
                     Pick(d, "SrcTableCombo", Src)
                     Pick(d, "SrcFieldCombo", 1)
                     Pick(d, "DestTableCombo", Dst)
                     Pick(d, "DestFieldCombo", 2)
                     Ui.Ctl(Of Control)(d, "DescEdit").Text = added
                     Assert.True(ok.Enabled)
                     ' The same tables and fields as the existing link bring up a message box,
                     ' which the nested Modal answers.
                     Ui.Modal(Sub() ok.PerformClick(), Sub(box) Ui.Answer(box, "OK"))
                     ' After the refusal the dialog stays open for a change.
                     Assert.True(d.Visible)
                     ' Destination field 0 makes the link differ from the existing one, so OK now
                     ' closes the dialog.
                     Pick(d, "DestFieldCombo", 0)
                     ok.PerformClick()
                 End Sub)
        Dim l = Link(added)
        ' Fields are stored as the indexes picked in the combos.
        Assert.Equal({Src, "1", Dst, "0"}, {l.srcDoc, CStr(l.srcField), l.destDoc, CStr(l.destField)})
        Assert.Equal(added, Ui.Ctl(Of UltraListView)(f, "UltraListView1").SelectedItems(0).Text)
        ' An archive without tables still opens the dialog, with no table to pick.
        Dim arch = CType(GetType(DbLinkMainForm).GetField("myArchive", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), DbArchive)
        ' The form's own archive is reached through a private field; zeroing its table count makes
        ' it look empty without touching the server.
        Dim count = arch.tableCount
        arch.tableCount = 0
        Ui.Modal(Sub() Ui.Click(f, "Add new link"),
                 Sub(d)
                     ' With a count of zero, the source table combo is left with no entries.
                     Assert.Equal(0, Ui.Ctl(Of UltraComboEditor)(d, "SrcTableCombo").Items.Count)
                     Ui.Ctl(Of Button)(d, "CancelUltraButton").PerformClick()
                 End Sub)
        ' The saved count is put back before the form closes.
        arch.tableCount = count
        f.Close()
    End Sub

    <Fact>
    Public Sub AddReverse_OffersTheSelectedLinkTurnedRound()
        Dim there = Unique("there")
        Assert.Equal(0, A.DbCSCreateLink(Src, 1, Dst, 2, there))
        Dim f = OpenForm()
        Row(f, there, True)
        Ui.Modal(Sub() Ui.Click(f, "Add reverse link"),
                 Sub(d)
                     ' The dialog swaps the tables and prefixes "Reverse " to the selected link's
                     ' description.
                     Assert.Equal({"Reverse " & there, Dst, Src}, {"DescEdit", "SrcTableCombo", "DestTableCombo"}.Select(Function(n) Ui.Ctl(Of Control)(d, n).Text))
                     Ui.Ctl(Of Button)(d, "OKUltraButton").PerformClick()
                 End Sub)
        Dim l = Link("Reverse " & there)
        ' The field indexes swap along with the tables.
        Assert.Equal({Dst, "2", Src, "1"}, {l.srcDoc, CStr(l.srcField), l.destDoc, CStr(l.destField)})
        Row(f, "Reverse " & there)
        f.Close()
    End Sub

    <Fact>
    Public Sub Edit_FromToolbarAndDoubleClick_UnchangedDialogLeavesTheLink()
        Dim before = Unique("before"), after = Unique("after")
        Assert.Equal(0, A.DbCSCreateLink(Src, 0, Dst, 0, before))
        Dim f = OpenForm()
        ' Counted after the form opens; no later step in this test may change it.
        Dim count = A.DbCSGetLinkCount()
        Row(f, before, True)
        ' OK on an unchanged dialog must not add a link, as the count check shows.
        Ui.Modal(Sub() Ui.Click(f, "Edit link"), Sub(d) Ui.Ctl(Of Button)(d, "OKUltraButton").PerformClick())
        Assert.Equal(count, A.DbCSGetLinkCount())
        Dim lv = Ui.Ctl(Of UltraListView)(f, "UltraListView1")
        ' The double-click lands inside the row's bounds, so it opens the editor for that row.
        Ui.Modal(Sub() Ui.DoubleClick(lv, Row(f, before, True).Index),
                 Sub(d)
                     Ui.Ctl(Of Control)(d, "DescEdit").Text = after
                     Pick(d, "DestFieldCombo", 1)
                     Ui.Ctl(Of Button)(d, "OKUltraButton").PerformClick()
                 End Sub)
        ' The old description is gone and the count is unchanged, so editing replaced the link
        ' rather than adding one.
        Assert.Null(Link(before).desc)
        Assert.Equal(1, Link(after).destField)
        Assert.Equal(count, lv.Items.Count)
        ' A typed table name that the server does not hold is refused; the link stays as it was.
        Ui.Modal(Sub() Ui.DoubleClick(lv, Row(f, after, True).Index),
                 Sub(d)
                     ' Typing a name that is not in the combo's list goes through to the OK check.
                     Pick(d, "DestTableCombo", "NOSUCHTABLE")
                     Ui.Ctl(Of Button)(d, "OKUltraButton").PerformClick()
                 End Sub,
                 Sub(box) Ui.Answer(box, "OK"))
        Assert.Equal(1, Link(after).destField)
        Assert.Equal(count, A.DbCSGetLinkCount())
        f.Close()
    End Sub

    <Fact>
    Public Sub Delete_AsksFirst_NoKeepsTheLink()
        Dim doomed = Unique("doomed")
        Assert.Equal(0, A.DbCSCreateLink(Src, 2, Dst, 1, doomed))
        Dim f = OpenForm()
        Row(f, doomed, True)
        ' Answering No must leave the link on the server.
        Ui.Modal(Sub() Ui.Click(f, "Delete link"), Sub(box) Ui.Answer(box, "No"))
        Assert.NotNull(Link(doomed).desc)
        ' Answering Yes removes it from the server and from the list.
        Ui.Modal(Sub() Ui.Click(f, "Delete link"), Sub(box) Ui.Answer(box, "Yes"))
        Assert.Null(Link(doomed).desc)
        Assert.DoesNotContain(doomed, Ui.Ctl(Of UltraListView)(f, "UltraListView1").Items.Select(Function(i) i.Text))
        f.Close()
    End Sub

    <Fact>
    Public Sub ChangeServer_About_Exit_SavesTheLayout()
        Dim f = OpenForm()
        Ui.Modal(Sub() Ui.Click(f, "ChangeServer"),
                 Sub(d)
                     ' The loopback address reaches the same server under a different name, which
                     ' the status bar must then show.
                     Ui.Ctl(Of Control)(d, "nameEdit").Text = "127.0.0.1"
                     Ui.Ctl(Of Control)(d, "portEdit").Text = CStr(Port)
                     Ui.Ctl(Of Button)(d, "OKUButton").PerformClick()
                 End Sub)
        Assert.EndsWith(" : 127.0.0.1(" & Port & ")", Ui.Ctl(Of Control)(f, "UltraStatusBar1").Text)
        ' After the switch, the list is loaded again from the new connection.
        Assert.Equal(A.DbCSGetLinkCount(), Ui.Ctl(Of UltraListView)(f, "UltraListView1").Items.Count)
        Ui.Modal(Sub() Ui.Click(f, "About"),
                 Sub(box)
                     Assert.Equal("About DbLink", box.Text)
                     box.Close()
                 End Sub)
        Dim lv = Ui.Ctl(Of UltraListView)(f, "UltraListView1")
        ' Exit must write this width to the registry; the -1 default in the check means the value
        ' was never written.
        lv.MainColumn.Width = 123
        Ui.Click(f, "Exit")
        Assert.False(f.Visible)
        Assert.Equal(123, My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "DescWidth", -1))
    End Sub
End Class
