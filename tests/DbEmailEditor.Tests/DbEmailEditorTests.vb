' Each job of the e-mail mapping editor, from the host's button or the form's tools, against the DbArchive
' stand-in and the DbLogin settings file. Mappings made here name tables made here: others share both.
Public Class DbEmailEditorTests
    Private Shared ReadOnly Settings As String = Environment.GetEnvironmentVariable("DBLOGIN_SETTINGS")
    ''' <summary>
    ''' Shared fields are initialized in declaration order, so A logs on before T and H call
    ''' NewTable, which uses it. Declaring A below them would leave NewTable with Nothing.
    ''' </summary>
    Private Shared ReadOnly A As DbArchive = Admin()
    ' A table with a hidden column, a BLOB column and two plain ones; a hidden table.
    Private Shared ReadOnly T As String = NewTable(0, Col("Hid", 9, 2), Col("Doc", 12, 0), Col("Mapped", 9, 0), Col("Free", 9, 0))
    Private Shared ReadOnly H As String = NewTable(2, Col("Plain", 9, 0))

    Private Shared Function Admin() As DbArchive
        Dim u = XDocument.Load(Settings).Root.Elements("USER").First(Function(x) x.@ACCESSLEVEL = "0")
        Dim arch As New DbArchive
        arch.DbCSConnect("localhost", CInt(Environment.GetEnvironmentVariable("DBARCHIVE_PORT")))
        Assert.NotEqual(0, arch.DbCSLogon(u.@NAME, u.@PASSWORD))
        Return arch
    End Function

    Private Shared Function Col(name As String, type As Integer, flags As UInteger) As colFormatStruct
        Return New colFormatStruct With {.name = name, .displayName = name, .comment = "", .fieldType = type, .maxLen = 20, .flags = flags}
    End Function

    Private Shared Function NewTable(flags As UInteger, ParamArray cols As colFormatStruct()) As String
        ' "EM" plus 10 hex digits of a new Guid gives a name such as "EM3f9c0a1b2d".
        Dim name = "EM" & Guid.NewGuid().ToString("N").Substring(0, 10)
        Assert.True(A.DbCSCreateDocument(name))
        Dim tb = A.FindTable(name)
        tb.flags = flags
        ' Concat appends the given columns after the three a new table starts with. columnCount is
        ' taken from the new array length so the two agree.
        tb.columns = tb.columns.Concat(cols).ToArray()
        tb.columnCount = tb.columns.Length
        Assert.Equal(0, A.DbCSUpdateDocument(tb))
        Return name
    End Function

    ' DbArchive's configuration in Live, in the settings file.
    Private Shared Function Config(doc As XDocument) As XElement
        ' First throws when the settings file has no Live environment, or no DbArchive application
        ' under it.
        Return doc.Root.Elements("ENVIRONMENT").First(Function(e) e.@NAME = "Live").Elements("APPLICATION").First(Function(e) e.@NAME = "DbArchive").Element("CONFIGURATION")
    End Function

    ' The mappings as stored ("table/field/EMAIL") and as shown ("table/field/text").
    Private Shared Function Stored() As List(Of String)
        ' The axis properties read the first Table, Field and Email child of each mapping, giving
        ' entries such as "EMab12/Mapped/SENDER".
        Return Config(XDocument.Load(Settings)).<EmailMappings>.<EmailMapping>.Select(Function(m) m.<Table>.Value & "/" & m.<Field>.Value & "/" & m.<Email>.Value).ToList()
    End Function

    Private Shared Function Shown(f As Form) As List(Of String)
        Return Ui.Ctl(Of UltraListView)(f, "UltraListView1").Items.Select(Function(i) i.Text & "/" & CStr(i.SubItems("Field Name").Value) & "/" & CStr(i.SubItems("Email Mapping").Value)).ToList()
    End Function

    ' Saves a mapping in the settings file, as an earlier session would have.
    Private Shared Sub Store(table As String, field As String, email As String)
        Dim doc = XDocument.Load(Settings)
        ' Written straight to the file, the mapping is picked up by a form opened afterwards, or
        ' by Refresh on an open one.
        Config(doc).Element("EmailMappings").Add(<EmailMapping><Table><%= table %></Table><Field><%= field %></Field><Email><%= email %></Email></EmailMapping>)
        doc.Save(Settings)
    End Sub

    Private Shared Function OpenForm() As EmailEditorMainForm
        Ui.Host(GetType(EmailEditorMainForm))
        ' SIDStr is set before the form is shown, as ButtonClick in DbLExtension does before
        ' ShowDialog.
        Dim f As New EmailEditorMainForm With {.SIDStr = CStr(Ui.Ext(GetType(EmailEditorMainForm), "SIDStr"))}
        Ui.Open(f)
        Return f
    End Function

    Private Shared Function SelectRow(f As Form, text As String) As Integer
        Dim lv = Ui.Ctl(Of UltraListView)(f, "UltraListView1")
        ' IndexOf gives -1 for text that is not shown, and Items(-1) then throws, so a missing row
        ' fails the test here. The selection is cleared first so only this row is selected.
        Dim i = Shown(f).IndexOf(text)
        lv.SelectedItems.Clear()
        lv.SelectedItems.Add(lv.Items(i))
        Return i
    End Function

    <Fact>
    Public Sub HostButton_ListsTheStoredMappingsByTheirText()
        Dim button = Ui.Item(Ui.Host(GetType(EmailEditorMainForm)), "DbEmail")
        Assert.Equal("DbArchive Email Mapping Editor", button.ToolTipText)
        Ui.Modal(Sub() button.PerformClick(),
                 Sub(f)
                     ' Each stored "table/field/KEY" must appear as "table/field/PLUGIN_EMAIL_KEY"
                     ' in the file's order; for example, "T/Mapped/SENDER" shows as
                     ' "T/Mapped/PLUGIN_EMAIL_SENDER".
                     Assert.Equal(Stored().Select(Function(m) m.Replace("/" & m.Split("/"c)(2), "/PLUGIN_EMAIL_" & m.Split("/"c)(2))), Shown(f))
                     ' The status bar shows the environment and host, then the port in
                     ' parentheses.
                     Assert.Contains("Live : localhost(", Ui.Ctl(Of Infragistics.Win.UltraWinStatusBar.UltraStatusBar)(f, "sbMain").Panels(0).Text)
                     Ui.Click(f, "Exit")
                 End Sub)
    End Sub

    <Fact>
    Public Sub Add_OffersVisibleTablesAndFreeFields_AndTheEightReferences()
        ' Storing Mapped first is what keeps that field out of the fields offered below.
        Store(T, "Mapped", "SENDER")
        Dim f = OpenForm()
        Ui.Modal(Sub() Ui.Click(f, "Add new mapping"),
                 Sub(d)
                     Dim tables = Ui.Ctl(Of UltraComboEditor)(d, "SrcTableCombo")
                     Assert.Contains(T, tables.Items.Select(Function(i) CStr(i.DataValue)))
                     Assert.DoesNotContain(H, tables.Items.Select(Function(i) CStr(i.DataValue)))
                     Assert.DoesNotContain(tables.Items, Function(i) CStr(i.DataValue).StartsWith("_"))
                     tables.Text = T
                     Dim fields = Ui.Ctl(Of UltraComboEditor)(d, "DestFieldCombo")
                     ' Of the table's seven columns only ARCH_USER, ARCH_DATE and Free are
                     ' offered. BLOB, Hid, Doc and the already mapped Mapped are left out, and
                     ' index 2 picks Free.
                     Assert.Equal({"ARCH_USER", "ARCH_DATE", "Free"}, fields.Items.Select(Function(i) CStr(i.DataValue)))
                     fields.SelectedIndex = 2
                     Dim email = Ui.Ctl(Of UltraComboEditor)(d, "EmailCombo")
                     ' The eight references are listed with the PLUGIN_EMAIL_ prefix in this
                     ' order, so index 2 below is SUBJECT.
                     Assert.Equal({"SENDER", "RECIPIENT", "SUBJECT", "DATERCVD", "NATTACH", "ATTACHLIST", "TOLIST", "CCLIST"}.Select(Function(m) "PLUGIN_EMAIL_" & m), email.Items.Select(Function(i) i.DisplayText))
                     email.SelectedIndex = 2
                     Ui.Ctl(Of Button)(d, "OkUltraButton").PerformClick()
                 End Sub)
        Assert.Contains(T & "/Free/PLUGIN_EMAIL_SUBJECT", Shown(f))
        ' The new mapping is listed at once but is not yet in the settings file.
        Assert.DoesNotContain(T & "/Free/SUBJECT", Stored())
        ' An archive without tables still opens the dialog, with no table to pick.
        Dim count = EmailEditorMainForm.myArchive.tableCount
        ' myArchive is reached through the class, so the changed count is put back before the form
        ' is closed.
        EmailEditorMainForm.myArchive.tableCount = 0
        Ui.Modal(Sub() Ui.Click(f, "Add new mapping"),
                 Sub(d)
                     Assert.Equal(0, Ui.Ctl(Of UltraComboEditor)(d, "SrcTableCombo").Items.Count)
                     Ui.Ctl(Of Button)(d, "CancelUltraButton").PerformClick()
                 End Sub)
        EmailEditorMainForm.myArchive.tableCount = count
        f.Close()
    End Sub

    <Fact>
    Public Sub Edit_FromToolbarAndDoubleClick_ChangesOnlyTheReference()
        Dim tb = NewTable(0)
        Store(tb, "ARCH_DATE", "SENDER")
        Dim f = OpenForm()
        SelectRow(f, tb & "/ARCH_DATE/PLUGIN_EMAIL_SENDER")
        Ui.Modal(Sub() Ui.Click(f, "EditMapping"),
                 Sub(d)
                     Assert.Equal({tb, "ARCH_DATE", "PLUGIN_EMAIL_SENDER"}, {"Table", "Field", "EmailMapping"}.Select(Function(n) Ui.Ctl(Of Control)(d, n).Text))
                     ' Index 1 is RECIPIENT and index 7 below is CCLIST, in the order checked by
                     ' the add test.
                     Ui.Ctl(Of UltraComboEditor)(d, "EmailMapping").SelectedIndex = 1
                     Ui.Ctl(Of Button)(d, "OK").PerformClick()
                 End Sub)
        Dim row = SelectRow(f, tb & "/ARCH_DATE/PLUGIN_EMAIL_RECIPIENT")
        Ui.Modal(Sub() Ui.DoubleClick(Ui.Ctl(Of UltraListView)(f, "UltraListView1"), row),
                 Sub(d)
                     Ui.Ctl(Of UltraComboEditor)(d, "EmailMapping").SelectedIndex = 7
                     Ui.Ctl(Of Button)(d, "OK").PerformClick()
                 End Sub)
        ' The edited row keeps its place, so the double-clicked index still finds it.
        Assert.Equal(tb & "/ARCH_DATE/PLUGIN_EMAIL_CCLIST", Shown(f)(row))
        f.Close()
    End Sub

    <Fact>
    Public Sub Delete_AsksFirst_NoKeepsTheMapping()
        Dim tb = NewTable(0)
        Store(tb, "ARCH_USER", "TOLIST")
        Dim f = OpenForm()
        Dim row = tb & "/ARCH_USER/PLUGIN_EMAIL_TOLIST"
        SelectRow(f, row)
        Ui.Modal(Sub() Ui.Click(f, "DeleteMapping"), Sub(box) Ui.Answer(box, "No"))
        Assert.Contains(row, Shown(f))
        Ui.Modal(Sub() Ui.Click(f, "DeleteMapping"), Sub(box) Ui.Answer(box, "Yes"))
        Assert.DoesNotContain(row, Shown(f))
        f.Close()
    End Sub

    <Fact>
    Public Sub Save_WritesTheListIntoTheConfiguration_RefreshReadsItBack()
        Dim tb = NewTable(0)
        Store(tb, "ARCH_USER", "NATTACH")
        Dim f = OpenForm()
        ' The list is taken after the form has loaded and before the delete, so the expected
        ' result is this list minus the deleted mapping.
        Dim before = Stored()
        SelectRow(f, tb & "/ARCH_USER/PLUGIN_EMAIL_NATTACH")
        Ui.Modal(Sub() Ui.Click(f, "DeleteMapping"), Sub(box) Ui.Answer(box, "Yes"))
        ' Without its EmailMappings element, Save makes one under CONFIGURATION; the rest stays.
        Dim doc = XDocument.Load(Settings)
        Config(doc).Element("EmailMappings").Remove()
        Config(doc).Add(<Other>kept</Other>)
        doc.Save(Settings)
        ' Save writes the whole list into the configuration. The Other element stays, and
        ' EmailMappings comes back with every row but the deleted one.
        Ui.Click(f, "Save Changes")
        Assert.Equal(before.Where(Function(m) m <> tb & "/ARCH_USER/NATTACH"), Stored())
        Assert.Equal("kept", Config(XDocument.Load(Settings)).<Other>.Value)
        Store(tb, "ARCH_DATE", "ATTACHLIST")
        Ui.Click(f, "Refresh")
        ' Refresh rereads the file, and the mapping stored last is shown last.
        Assert.Equal(tb & "/ARCH_DATE/PLUGIN_EMAIL_ATTACHLIST", Shown(f).Last())
        f.Close()
    End Sub

    <Fact>
    Public Sub About_Exit_TheSavedColumnWidthsComeBack()
        Dim f = OpenForm()
        Ui.Modal(Sub() Ui.Click(f, "About"),
                 Sub(box)
                     Assert.IsType(Of DbEmailEditorAboutBox)(box)
                     box.Close()
                 End Sub)
        Dim lv = Ui.Ctl(Of UltraListView)(f, "UltraListView1")
        lv.MainColumn.Width = 150
        lv.SubItemColumns("Field Name").Width = 100
        lv.SubItemColumns("Email Mapping").Width = 50
        ' Exit hides the form and, as the reopened form shows, keeps the column widths of 150, 100
        ' and 50.
        Ui.Click(f, "Exit")
        Assert.False(f.Visible)
        f = OpenForm()
        lv = Ui.Ctl(Of UltraListView)(f, "UltraListView1")
        ' The list fits its columns to its width, in the proportions read back.
        Dim w = {lv.MainColumn.Width, lv.SubItemColumns("Field Name").Width, lv.SubItemColumns("Email Mapping").Width}
        ' Each width is divided by the last and rounded to one decimal, so widths fitted to 300,
        ' 200 and 100 give 3.0, 2.0 and 1.0.
        Assert.Equal({3.0, 2.0, 1.0}, w.Select(Function(x) Math.Round(x / w(2), 1)))
        f.Close()
    End Sub
End Class
