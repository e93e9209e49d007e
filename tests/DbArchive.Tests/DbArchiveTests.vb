Imports System.IO

' Each test drives DbArchive.vb the way the parts do, against the running server stand-in, and checks what
' the client reads back. Names of what a test creates are unique: other test assemblies share the server.
Public Class DbArchiveTests

    ' A user of the DbLogin settings file holding the given DbArchive access-level slot.
    Private Shared Function SettingsUser(level As String) As XElement
        ' Returns the first USER element whose ACCESSLEVEL equals level. First throws when the
        ' settings file has no such user, so a test needing level "0" or "1" stops here rather
        ' than at logon.
        Return XDocument.Load(Environment.GetEnvironmentVariable("DBLOGIN_SETTINGS")).Root.Elements("USER").First(Function(u) u.@ACCESSLEVEL = level)
    End Function

    Private Shared Function Connect() As DbArchive
        Dim a As New DbArchive
        a.DbCSConnect("localhost", CInt(Environment.GetEnvironmentVariable("DBARCHIVE_PORT")))
        Return a
    End Function

    Private Shared Function Admin() As DbArchive
        Dim a = Connect()
        Dim u = SettingsUser("0")
        Assert.NotEqual(0, a.DbCSLogon(u.@NAME, u.@PASSWORD))
        Return a
    End Function

    Private Shared Function Unique(prefix As String) As String
        ' The Guid's "N" format is 32 hex digits with no dashes. The first 12 keep names short, so
        ' Unique("T") gives a 13-character name such as "T3f9c0a1b2d4e".
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function

    ' Adds one column to a table of the cache and sends the table to the server.
    Private Shared Function AddColumn(a As DbArchive, t As rowFormatStruct, c As colFormatStruct) As Integer
        ' ReDim with upper bound columnCount adds exactly one slot. With 3 columns (0 to 2) the
        ' array becomes 0 to 3, the new column lands at index 3, and only then does columnCount
        ' become 4. The store uses the old count as its index, so these two steps must stay in
        ' this order.
        ReDim Preserve t.columns(t.columnCount)
        t.columns(t.columnCount) = c
        t.columnCount += 1
        Return a.DbCSUpdateDocument(t)
    End Function

    <Fact>
    Public Sub Session_LogonWithPasswordOrSid_EnvironmentName_Logoff()
        Dim a = Connect()
        Assert.True(a.GetServerVer() >= 289)
        Dim u = SettingsUser("0")
        ' It starts at -1, not 0, so the check after the good logon proves DbCSLogon wrote 0 into
        ' it.
        Dim failReason As Integer = -1
        Assert.Equal(0, a.DbCSLogon(u.@NAME, u.@PASSWORD & "x", failReason))
        Assert.Equal(0, a.DbCSLogon(u.@NAME, New String("p"c, 30), failReason))
        Assert.False(a.IsLoggedOn())
        Assert.NotEqual(0, a.DbCSLogon(u.@NAME, u.@PASSWORD, failReason))
        Assert.Equal(0, failReason)
        Assert.Equal("Live", a.DbCSGetServerEnv())
        Assert.Equal(0, a.DbCSLogoff())
        Assert.False(a.IsLoggedOn())
        ' The level-1 user logs on by its SID alone, with no name or password.
        Assert.NotEqual(0, a.DbCSSIDLogon(SettingsUser("1").@SID))
        Assert.Equal(0, a.DbCSLogoff())
    End Sub

    <Fact>
    Public Sub Tables_CreateUpdateReorderDelete()
        Dim a = Admin()
        Dim name = Unique("T")
        Assert.Equal(0, a.DbCSLockArchive())
        Assert.True(a.DbCSCreateDocument(name))
        ' A new table starts with three columns: the ARCH_USER, ARCH_DATE and BLOB that lead the
        ' CSV exported in the import/export test. The added column is therefore read back at index
        ' 3.
        Assert.Equal(3, a.FindTable(name).columnCount)
        Dim t = a.FindTable(name)
        t.displayName = "Tést " & name
        Assert.Equal(0, AddColumn(a, t, New colFormatStruct With {.name = "Ref", .displayName = "Référence", .comment = "", .fieldType = 9, .maxLen = 20, .flags = 256, .prefix = "RF", .dmax = 2.5}))
        ' Reloading the cache replaces what FindTable returns with what the server stored. The
        ' checks below thus prove that the accented names, the prefix and dmax made the round
        ' trip.
        Assert.Equal(0, a.GetDocumentCache())
        t = a.FindTable(name)
        Assert.Equal("Tést " & name, t.displayName)
        Assert.Equal("Référence", t.columns(3).displayName)
        Assert.Equal("RF", t.columns(3).prefix)
        Assert.Equal(2.5, t.columns(3).dmax)
        ' DbCSIsDocumentEmpty gives 1 for an empty table, 0 once it holds rows, and -1 with no
        ' connection, as the other tests show.
        Assert.Equal(1, a.DbCSIsDocumentEmpty(name))

        ' The new table goes first among the user tables; a child still names its parent.
        Dim child = a.tables.First(Function(x) (x.flags And 256UI) <> 0)
        ' A child keeps its parent's table index in bits 16 to 23 of its flags. Flags of &H20100
        ' carry the 256 child bit, and (flags >> 16) And 255 = 2 names tables(2).
        Dim parentName = a.tables(CInt((child.flags >> 16) And 255UI)).name
        ' Names starting with "_" are left out. OrderBy is stable, so keying the new table 0 and
        ' the rest 1 moves it to the front and keeps the others in order: A, B, Tx becomes Tx, A,
        ' B. The list is sent with one name per CRLF-separated line.
        Dim order = a.tables.Select(Function(x) x.name).Where(Function(x) Not x.StartsWith("_")).OrderBy(Function(x) If(x = name, 0, 1)).ToList()
        Assert.Equal(0, a.DbCSReorderDocuments(String.Join(vbCrLf, order)))
        Assert.Equal(0, a.GetDocumentCache())
        Assert.Equal(order, a.tables.Select(Function(x) x.name).Where(Function(x) Not x.StartsWith("_")).ToList())
        child = a.FindTable(child.name)
        ' Reordering moves indexes, so the parent is compared by name. The test expects the index
        ' in the child's flags to follow its parent to its new place.
        Assert.Equal(parentName, a.tables(CInt((child.flags >> 16) And 255UI)).name)

        Assert.Equal(0, a.DbCSDeleteDocument(name))
        Assert.Equal(0, a.DbCSUnlockArchive())
        Assert.Equal(0, a.GetDocumentCache())
        Assert.Null(a.FindTable(name))
        a.DbCSLogoff()
    End Sub

    <Fact>
    Public Sub AccessLevels_AnAddedLevelComesBack()
        Dim a = Admin()
        Assert.Equal(0, a.GetDocumentCache())
        Assert.Equal(0, a.UnlockAccessLevels())
        Assert.Equal(0, a.OpenAccessLevels())
        Dim name = Unique("Level ")
        Dim docNo = a.tables(0).alDocNo
        Assert.True(a.AddAccessLevel(name))
        a.accessLevels(a.alCount - 1).documents(docNo) = 451
        Assert.Equal(0, a.UpdateAccessLevels())

        ' A second session reads the levels from the server, so 451 can only come back if
        ' UpdateAccessLevels stored it.
        Dim b = Admin()
        Assert.Equal(0, b.OpenAccessLevels())
        ' Only the first alCount entries count as levels. Single throws unless exactly one of them
        ' has the unique name, so a level saved twice also fails.
        Dim level = b.accessLevels.Take(b.alCount).Single(Function(x) x.description = name)
        Assert.Equal(451, level.documents(docNo))
        Assert.False(level.administrator)
        Assert.True(b.DeleteAccessLevel(name))
        Assert.Equal(0, b.UpdateAccessLevels())
        a.DbCSLogoff()
        b.DbCSLogoff()
    End Sub

    <Fact>
    Public Sub Failures_NoServerGivesMinusOne_AnUnsetReasonIsGiven()
        ' Binding port 0 lets the system pick a free port. Stopping the listener at once leaves
        ' nothing listening there, so the connect below returns Nothing.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        Dim a As New DbArchive
        Assert.Null(a.DbCSConnect("localhost", port))
        Assert.Equal(-1, a.DbCSIsDocumentEmpty("CUSTOMER"))
        Dim reason As String = Nothing
        ' An empty tag file name is reported with -1 and a reason text even though no server was
        ' reached.
        Assert.Equal(-1, a.SimpleAddDocument("", "page.tif", reason))
        Assert.Equal("No tag file specified", reason)
    End Sub

    <Fact>
    Public Sub UserTablesXml_TheExportSucceeds_ATableThatCannotBeMadeFailsTheImport()
        Dim a = Admin()
        Assert.Equal(0, a.GetDocumentCache())
        Dim file = Path.GetTempFileName()
        Assert.True(a.ExportUserTablesToXML(file))
        IO.File.WriteAllText(file, "<DBARCHIVE><VERSION>1</VERSION><USER_TABLE_COUNT>1</USER_TABLE_COUNT><TABLE><NAME>9th</NAME><COLUMN_COUNT>0</COLUMN_COUNT></TABLE></DBARCHIVE>")
        Assert.Equal(-1, a.ImportUserTablesFromXML(file))
        IO.File.Delete(file)
        a.DbCSLogoff()
    End Sub

    <Fact>
    Public Sub Links_ACreatedLinkIsListedUntilDeleted()
        Dim a = Admin()
        Assert.Equal(0, a.GetDocumentCache())
        Dim src = a.tables.First(Function(x) Not x.name.StartsWith("_") AndAlso x.columnCount > 1).name
        Dim desc = Unique("link ")
        ' The count before creating is also the index the new link gets: with n = 4 the link is
        ' read at index 4 and the count becomes 5. The link joins field 1 of a table to field 0 of
        ' the same table.
        Dim n = a.DbCSGetLinkCount()
        Assert.Equal(0, a.DbCSCreateLink(src, 1, src, 0, desc))
        Assert.Equal(n + 1, a.DbCSGetLinkCount())
        Dim link As DBALink
        Assert.Equal(0, a.DbCSGetLinkN(n, link))
        Assert.Equal(src, link.srcDoc)
        Assert.Equal(1, link.srcField)
        Assert.Equal(desc, link.desc)
        Assert.Equal(0, a.DbCSDeleteLink(n))
        Assert.Equal(n, a.DbCSGetLinkCount())
        a.DbCSLogoff()
    End Sub

    <Fact>
    Public Sub ImportExport_RowsGoInThroughTheAreaAndComeBackOut()
        Dim a = Admin()
        Dim name = Unique("IE")
        Assert.Equal(0, a.DbCSLockArchive())
        Assert.True(a.DbCSCreateDocument(name))
        Assert.Equal(0, AddColumn(a, a.FindTable(name), New colFormatStruct With {.name = "Title", .displayName = "Title", .comment = "", .fieldType = 9, .maxLen = 40}))
        Assert.Equal(0, a.DbCSUnlockArchive())

        Dim local = Path.GetTempFileName()
        ' The header "Title" names the column and is not counted among the two imported rows. The
        ' second row is quoted because it holds a comma, and the export must keep those quotes.
        File.WriteAllText(local, "Title" & vbCrLf & "alpha" & vbCrLf & """beta, gamma""" & vbCrLf)
        Assert.Equal(0, a.DbCSPutToImportExport(name & ".ie", local))
        Assert.Equal(2, a.DbCSImportDocumentFromCSV(name, name & ".ie", 1))
        Assert.Equal(0, a.DbCSIsDocumentEmpty(name))
        Assert.Equal(2, a.DbCSExportDocumentToCSV(name, name & ".csv", 1))
        Dim entry As IEEntry = a.DbCSListImportExport()(name & ".csv")
        Assert.True(entry.size > 0)
        Assert.Equal(0, a.DbCSGetFromImportExport(name & ".csv", local))
        Dim lines = File.ReadAllLines(local)
        File.Delete(local)
        ' The export writes the three built-in columns before Title, and ARCH_USER holds the name
        ' of the user who imported the rows.
        Assert.Equal({"ARCH_USER,ARCH_DATE,BLOB,Title"}, lines.Take(1))
        Assert.Equal(3, lines.Length)
        Assert.StartsWith(SettingsUser("0").@NAME & ",", lines(1))
        Assert.EndsWith(",alpha", lines(1))
        Assert.EndsWith(",""beta, gamma""", lines(2))

        Assert.Equal(0, a.DbCSLockArchive())
        Assert.Equal(0, a.DbCSEmptyDocument(name))
        Assert.Equal(1, a.DbCSIsDocumentEmpty(name))
        Assert.Equal(0, a.DbCSDeleteDocument(name))
        Assert.Equal(0, a.DbCSUnlockArchive())
        a.DbCSDeleteImportExport(name & ".ie")
        a.DbCSDeleteImportExport(name & ".csv")
        a.DbCSLogoff()
    End Sub

    <Fact>
    Public Sub Log_ListsTheRequestsJustMade()
        Dim a = Admin()
        a.DbCSGetLinkCount()
        Assert.True(a.DbCSReadServerLog())
        Dim newest = a.logHeader.maxSlots - 2
        Assert.Equal(3048, a.logFile(newest).msgID)
        Assert.True(a.logFile(newest - 1).msgEnd)
        Assert.Equal(3034, a.logFile(newest - 2).msgID)
        Assert.Contains("DbCS_A_TAGS_GET_NUM_LINKS -- Finished after 0 seconds", a.ConvertLogToString())
        a.DbCSLogoff()
    End Sub

    <Fact>
    Public Sub Guest_IsDeniedWhatItsAccessLevelLacks()
        Dim a = Connect()
        Assert.NotEqual(0, a.DbCSSIDLogon(SettingsUser("1").@SID))
        Assert.Equal(0, a.GetDocumentCache())
        Dim t = a.tables.First(Function(x) Not x.name.StartsWith("_")).name
        ' Each denied job has its own result: -1 for unlocking access levels, -2 for deleting a
        ' table, -20 for importing, and False for reading the log.
        Assert.Equal(-1, a.UnlockAccessLevels())
        Assert.Equal(-2, a.DbCSDeleteDocument(t))
        Assert.Equal(-20, a.DbCSImportDocumentFromCSV(t, t & ".csv", 1))
        Assert.False(a.DbCSReadServerLog())
        a.DbCSLogoff()
    End Sub

End Class
