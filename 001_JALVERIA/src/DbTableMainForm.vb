' Main window of a table-maintenance tool that lists the documents (tables) held by a DbArchive
' server and lets the user add, copy, delete, edit, reorder, import, export and link them as
' parent and child. When the form is shown it restores its layout from the registry, finds a
' server through DbLExtension or two registry keys, connects, and logs on through ArchiveLogon. If
' any of these steps fails, control passes to ChangeArchiveServer, which asks the user for a new
' server. ChangeArchiveServer and ArchiveLogon call each other until a logon succeeds or the user
' cancels, which closes the form. Create, copy and delete wrap their server calls in
' DbCSLockArchive/DbCSUnlockArchive and then rebuild the list view from the refreshed document
' cache held in myArchive.
Imports System.Windows.Forms.DialogResult
Imports Infragistics.Win.UltraWinListView
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinStatusBar
Imports COA.Globalization
Public Class DbTableMainForm
    ''' <summary>
    ''' Not assigned in this class; it is passed to ArchiveLogon, where an empty value selects the
    ''' fixed administrator logon instead of a SID logon.
    ''' </summary>
    Public SIDStr As String
    ''' <summary>
    ''' Created in the Shown handler and replaced by a fresh instance in ChangeArchiveServer, so
    ''' other methods must read it each time rather than keep their own reference.
    ''' </summary>
    Dim myArchive As DbArchive
    Dim dirty As Boolean
    ' Server info
    Dim serverName As String
    ''' <summary>
    ''' Filled in the Shown handler from DbLExtension or the registry and kept as text; it is
    ''' converted with CInt only at connect time and is otherwise used in error messages.
    ''' </summary>
    Dim serverPort As String

    ''' <summary>
    ''' Reads environment, name and port from the archive object itself, so after a server change it
    ''' shows the new connection; for example, environment X, name srv1 and port 31417 give "X :
    ''' srv1(31417)".
    ''' </summary>
    Private Sub UpdateServerStatusBar()
        UltraStatusBar1.Text = myArchive.DbCSGetServerEnv() & " : " & _
                               myArchive.GetServerName() & _
                                "(" & myArchive.GetServerPort().ToString & ")"
    End Sub

    ''' <summary>
    ''' Any exception is swallowed so that a registry error does not stop the form from closing.
    ''' </summary>
    Private Sub SaveDisplayLayout()

        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "WindowState", Me.WindowState)
            ' Bounds are stored only in the Normal state, so closing while maximized keeps the
            ' last normal position and size instead of the maximized bounds.
            If Me.WindowState = FormWindowState.Normal Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "Top", Me.Top)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "Left", Me.Left)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "Width", Me.Width)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "Height", Me.Height)
            End If
            ' The name column width is stored whatever the window state.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "NameWidth", UltraListView1.MainColumn.Width)
        Catch ex As Exception

        End Try


    End Sub

    Private Sub LoadDisplayLayout()

        Try
            ' A missing value defaults to Maximized, so bounds are skipped on the first run.
            ' Enum.Parse accepts either a name such as "Maximized" or a numeric string such as
            ' "2", so either stored form works.
            Me.WindowState = CInt([Enum].Parse(GetType(FormWindowState), CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "WindowState", FormWindowState.Maximized))))
            ' Each bound falls back to its current value when missing; a value that CInt cannot
            ' convert throws, and the catch then skips the remaining reads.
            If Me.WindowState = FormWindowState.Normal Then
                Me.Top = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "Top", Me.Top))
                Me.Left = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "Left", Me.Left))
                Me.Width = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "Width", Me.Width))
                Me.Height = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "Height", Me.Height))
            End If
            UltraListView1.MainColumn.Width = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbTable\MainForm", "NameWidth", UltraListView1.MainColumn.Width))
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the cached document list from the server before rebuilding the view; UpdateDisplay
    ''' alone only redraws the existing cache.
    ''' </summary>
    Private Sub ReloadTables()

        myArchive.GetDocumentCache()
        UpdateDisplay()

    End Sub

    ''' <summary>
    ''' Copies a table's layout by creating an empty document under the new name, refreshing the
    ''' cache so its row format can be found, copying the source columns into it and writing it back
    ''' with DbCSUpdateDocument.
    ''' </summary>
    Private Sub CopyTable()

        Dim curName As String
        Dim newName As String
        Dim sourceFound As rowFormatStruct = Nothing
        Dim destFound As rowFormatStruct = Nothing
        Dim i As Integer

        If UltraListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        If UltraListView1.SelectedItems(0).Value = "" Then Exit Sub


        curName = CStr(UltraListView1.SelectedItems(0).Value)

        ' Create new document

        newName = InputBox(MessageFactory.GetString("DBTABLE_ENTER_NEW_TABLE_NAME", "Enter name for new table"), String.Format(MessageFactory.GetString("DBTABLE_CREATE_COPY_OF", "Create copy of - {0}"), curName), "")
        ' InputBox returns an empty string on Cancel, so Cancel and an empty entry both end here.
        If newName = "" Then Exit Sub

        If Not DbArchive.IsValidID(newName) Then

            MsgBox(String.Format(MessageFactory.GetString("DBTABLE_ERR_INVALID_NAME", "That is not a valid table name{0}Valid names must begin with letter A-Z or a-z{0}Subsequent characters should be letters A-Z or a-z or digits 0-9 or an underscore _"), vbCrLf))
            Exit Sub

        End If

        ' The duplicate check ignores case and uses the cached list, so "Orders" is refused when
        ' "ORDERS" exists.
        For i = 0 To myArchive.tableCount - 1
            If UCase(myArchive.tables(i).name) = UCase(newName) Then

                MsgBox(MessageFactory.GetString("DBTABLE_ERR_NAME_EXISTS", "That name is already in use"))
                Exit Sub

            End If

        Next i

        myArchive.DbCSLockArchive()

        myArchive.DbCSCreateDocument(newName)

        myArchive.DbCSUnlockArchive()

        ' The new document's row format exists only on the server until the cache is reloaded, so
        ' the lookup below needs this refresh.
        myArchive.GetDocumentCache()


        ' These comparisons are case-sensitive and the loop does not stop early, so the last exact
        ' match in the cache wins.
        For i = 0 To myArchive.tableCount - 1
            If myArchive.tables(i).name = curName Then
                sourceFound = myArchive.tables(i)
            End If

            If myArchive.tables(i).name = newName Then
                destFound = myArchive.tables(i)
            End If

        Next i


        If sourceFound Is Nothing Then
            MsgBox(String.Format(MessageFactory.GetString("DBTABLE_ERR_CANNOT_FIND_SOURCE", "Cannot find source table {0}"), curName))
            Exit Sub
        End If

        If destFound Is Nothing Then
            MsgBox(String.Format(MessageFactory.GetString("DBTABLE_ERR_CANNOT_FIND_DEST", "Cannot find new table {0}"), newName))
            Exit Sub
        End If

        ' ReDim takes the upper bound, so a count of 3 gives columns(2) with three slots; a count
        ' of 0 gives ReDim columns(-1), an empty array, and the copy loop does not run.
        destFound.columnCount = sourceFound.columnCount
        ReDim destFound.columns(destFound.columnCount - 1)

        For i = 0 To destFound.columnCount - 1

            ' Each destination column is taken from the source column's Copy() rather than
            ' assigned directly.
            destFound.columns(i) = sourceFound.columns(i).Copy()

        Next i

        myArchive.DbCSLockArchive()

        ' destFound is the cached object changed in place above; the cache is refreshed afterwards
        ' so it reflects what the server stored.
        myArchive.DbCSUpdateDocument(destFound)

        myArchive.DbCSUnlockArchive()

        myArchive.GetDocumentCache()
        UpdateDisplay()

        ' Items carry the table name as their text, so this finds and activates the copy after the
        ' rebuild.
        For i = 0 To UltraListView1.Items.Count - 1
            If UltraListView1.Items(i).Text = newName Then
                UltraListView1.Items(i).Activate()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Uses the same name validation and case-insensitive duplicate check as CopyTable, then
    ''' confirms creation by looking the name up in the rebuilt list.
    ''' </summary>
    Private Sub AddNewDocument()

        Dim newName As String
        Dim i As Integer

        newName = InputBox(MessageFactory.GetString("DBTABLE_ENTER_NEW_TABLE_NAME", "Enter name for new table"), "", "")
        If newName = "" Then Exit Sub

        If Not DbArchive.IsValidID(newName) Then

            MsgBox(String.Format(MessageFactory.GetString("DBTABLE_ERR_INVALID_NAME", "That is not a valid table name{0}Valid names must begin with letter A-Z or a-z{0}Subsequent characters should be letters A-Z or a-z or digits 0-9 or an underscore _"), vbCrLf))
            Exit Sub

        End If

        For i = 0 To myArchive.tableCount - 1
            If UCase(myArchive.tables(i).name) = UCase(newName) Then

                MsgBox(MessageFactory.GetString("DBTABLE_ERR_NAME_EXISTS", "That name is already in use"))
                Exit Sub

            End If

        Next i

        myArchive.DbCSLockArchive()

        myArchive.DbCSCreateDocument(newName)

        myArchive.DbCSUnlockArchive()

        ReloadTables()

        Try
            ' Items(newName) throws if the key is not in the list, that is when the table was not
            ' created.
            UltraListView1.Items(newName).Activate()

        Catch ex As Exception
            MsgBox(String.Format(MessageFactory.GetString("DBTABLE_ERR_CANNOT_FIND_DEST", "Cannot find new table {0}"), newName))
        End Try


    End Sub

    ''' <summary>
    ''' Deletion rules: names starting with an underscore are refused, a parent that still has
    ''' children is refused, and a document the server reports as not empty is emptied after an
    ''' extra confirmation before it is deleted.
    ''' </summary>
    Private Sub DeleteSelectedTable()

        Dim tFound As rowFormatStruct
        Dim ret As Int32
        Dim table As String

        If UltraListView1.SelectedItems.Count < 1 Then Exit Sub
        If UltraListView1.SelectedItems(0).Value = "" Then Exit Sub

        table = CStr(UltraListView1.SelectedItems(0).Value)


        If table = "" Then Exit Sub

        If table(0) = "_" Then
            MsgBox(MessageFactory.GetString("DBTABLE_ERR_CANNOT_DELETE_SYSTEM", "You are not allowed to delete the system tables"))
            Exit Sub
        End If

        tFound = myArchive.FindTable(CStr(UltraListView1.SelectedItems(0).Value))

        If tFound Is Nothing Then Exit Sub

        ' For child entries, bits 16 to 23 of flags hold the parent's index in the tables array.
        ' For example, flags of &H01050000 plus flag bits gives &H0105 after \ 65536 and 5 after
        ' And &HFF, so the parent is tables(5).
        If (tFound.flags And DBA_DF.PARENT) > 0 Then
            For i As Integer = 0 To myArchive.tableCount - 1
                If ((myArchive.tables(i).flags And DBA_DF.CHILD) > 0) Then
                    Dim parent As UInt32 = myArchive.tables(i).flags
                    parent = CUInt(parent \ 65536)
                    parent = CUInt(parent And &HFF)
                    ' A parent index of 0 is not treated as a link.
                    If parent > 0 And myArchive.tables(parent).name.Equals(tFound.name) Then
                        MsgBox(MessageFactory.GetString("DBTABLE_ERR_PARENT_WITH_CHILD", "Document is a parent with existing children. Child documents must be deleted first."))
                        Exit Sub
                    End If
                End If
            Next
        End If


        ' A negative result means the server could not tell; 0 leads to the "not empty" branch
        ' below and any positive value to the plain confirmation.
        ret = myArchive.DbCSIsDocumentEmpty(table)

        If ret < 0 Then
            MsgBox(MessageFactory.GetString("DBTABLE_ERR_UNSURE_EMPTY", "Unable to determine if document is empty"))
            Exit Sub
        End If

        ' The lock is taken before the confirmation dialogs, so the archive stays locked while the
        ' user answers; every exit from here on unlocks first.
        myArchive.DbCSLockArchive()

        If ret = 0 Then

            ' DefaultButton2 makes No the default, so pressing Enter cancels.
            If (MsgBox(MessageFactory.GetString("DBTABLE_ERR_NOT_EMPTY", "Document is not empty, do you still wish to continue?"), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No) Then
                myArchive.DbCSUnlockArchive()
                Exit Sub
            End If

            If myArchive.DbCSEmptyDocument(table) < 0 Then
                MsgBox(MessageFactory.GetString("DBTABLE_ERR_CANNOT_EMPTY", "Error emptying document"))
                myArchive.DbCSUnlockArchive()
                Exit Sub
            End If


        Else

            If (MsgBox(String.Format(MessageFactory.GetString("DBTABLE_DELETE_CONFIRM", "Are you sure you wish to delete table {0}"), table), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No) Then
                myArchive.DbCSUnlockArchive()
                Exit Sub
            End If

        End If


        ret = myArchive.DbCSDeleteDocument(table)

        myArchive.DbCSUnlockArchive()

        ' -2 is reported as a permission error; any other negative result is shown with its code.
        If ret = -2 Then
            MsgBox(MessageFactory.GetString("DBTABLE_ERR_DELETE_PERMISSION", "Cannot delete table as permission denied"))
        ElseIf ret < 0 Then
            MsgBox(String.Format(MessageFactory.GetString("DBTABLE_ERR_DELETE", "Error {0} deleting table"), ret))
        End If

        ' Runs even after a failed delete, so the list always shows the server's current state.
        ReloadTables()

    End Sub


    ''' <summary>
    ''' Rebuilds the list from the cache only. System tables are still added but hidden unless
    ''' ShowSystemTables is checked, so lookups by name still find them. The parent/child column and
    ''' PCButton are shown only when at least one listed table is a parent or a child.
    ''' </summary>
    Private Sub UpdateDisplay()
        Dim i As Integer
        Dim itm As UltraListViewItem
        Dim stbShowSystemTables As Infragistics.Win.UltraWinToolbars.StateButtonTool = UltraToolbarsManager1.Tools("ShowSystemTables")
        Dim foundPC As Boolean

        UltraListView1.Items.Clear()

        foundPC = False

        For i = 0 To myArchive.tableCount - 1

            itm = UltraListView1.Items.Add(myArchive.tables(i).name)
            If myArchive.tables(i).name.StartsWith("_") And (Not stbShowSystemTables.Checked) Then
                itm.Visible = False
            End If

            itm.Value = myArchive.tables(i).name
            itm.SubItems("DisplayName").Value = myArchive.tables(i).displayName
            ' The parent flag is tested first, so a table with both flags is shown as Parent.
            If (myArchive.tables(i).flags And DBA_DF.PARENT) > 0 Then
                itm.SubItems("PC").Value = MessageFactory.GetString("DBTABLE_PARENT", "Parent")
                foundPC = True
            Else
                If (myArchive.tables(i).flags And DBA_DF.CHILD) > 0 Then
                    ' Same bits 16 to 23 index as in DeleteSelectedTable; a value of 3 gives
                    ' "Child of" followed by tables(3).name. Here an index of 0 is used as it
                    ' stands.
                    Dim parent = (((CLng((myArchive.tables(i).flags) \ 65536)) And &HFF))
                    itm.SubItems("PC").Value = String.Format(MessageFactory.GetString("DBTABLE_CHILDOF", "Child of {0}"), myArchive.tables(parent).name)
                    foundPC = True
                Else
                    itm.SubItems("PC").Value = ""
                End If

            End If


        Next i

        If foundPC Then
            UltraListView1.SubItemColumns("PC").VisibleInDetailsView = Infragistics.Win.DefaultableBoolean.True
            UltraToolbarsManager1.Tools("PCButton").SharedProps.Visible = True
        Else
            UltraListView1.SubItemColumns("PC").VisibleInDetailsView = Infragistics.Win.DefaultableBoolean.False
            UltraToolbarsManager1.Tools("PCButton").SharedProps.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' Returns True once a logon succeeds and the cache is loaded; on failure it returns the result
    ''' of ChangeArchiveServer, which calls back into this method after a new connection.
    ''' </summary>
    Private Function ArchiveLogon(ByVal sidStr As String) As Boolean
        Dim failReason As Int32
        Dim ret As Integer

        If sidStr = "" Then
            ret = myArchive.DbCSLogon("administrator", "administrator", failReason)
        Else
            ret = myArchive.DbCSSIDLogon(sidStr)
            failReason = 0
            ' A SID logon that returns 0 falls back to the fixed administrator logon. failReason
            ' is reset first so the check below never reads a stale value.
            If ret = 0 Then
                ret = myArchive.DbCSLogon("administrator", "administrator", failReason)
            End If

        End If
        ' Reason 4 is handled before ret is checked. After a successful initialise, the session is
        ' logged off and the cache cleared, and the logon is retried recursively.
        If failReason = 4 Then
            'Archive is not initialised
            If MsgBox(MessageFactory.GetString("DBTABLE_NEW_ARCHIVE", "This looks like a new archive. Do you wish to initialise it?"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                'user says initialise, so do it
                If myArchive.DbCSInitialiseArchive() < 0 Then
                    MsgBox(MessageFactory.GetString("DBTABLE_ERR_INIT", "Error initialising archive"))
                    Return ChangeArchiveServer()
                End If
                myArchive.DbCSLogoff()
                myArchive.ClearDocCache()
                Return ArchiveLogon(sidStr)
            Else
                'user says do not initialise, so go to other server
                myArchive.DbCSLogoff()
                Return ChangeArchiveServer()
            End If
        End If

        ' A result of 0 is treated as a failed logon.
        If ret = 0 Then
            MsgBox(String.Format(MessageFactory.GetString("DBTABLE_ERR_LOGON", "Unable to logon to DbArchive server on {0} ({1})"), serverName, serverPort))
            Return ChangeArchiveServer()
        End If

        ReloadTables()
        Return True

    End Function

    ''' <summary>
    ''' Looks for a server first through DbLExtension, when its interface version is above 1, then
    ''' in the ElviRa DbConsole registry key, then in the VB and VBA Program Settings key. The port
    ''' defaults to 31417 when no port value is stored.
    ''' </summary>
    Private Sub DbTableMainForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        UIFactory.Instance.AddForm(Me)

        LoadDisplayLayout()

        myArchive = New DbArchive
        Dim port As Integer = 0
        ' When FindServer returns a name, the port variable it was given becomes the server port.
        If DbLExtension.GetIFVer() > 1 Then
            serverName = DbLExtension.FindServer("DbArchive", "Write", port)
        Else
            serverName = ""
        End If

        If serverName = "" Then
            serverName = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", ""))
            serverPort = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", "31417"))
        Else
            serverPort = port.ToString()
        End If

        If serverName = "" Then
            'look for the server in the registry keys
            'the DbConsole uses when logging on to the database
            serverName = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\DbConsole\Server", "Name", ""))
            serverPort = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\DbConsole\Server", "Port", "31417"))
        End If


        ' When no server is found anywhere, the dialog takes over and this handler stops, so the
        ' status bar and reorder button are not set up here.
        If serverName = "" Then
            ChangeArchiveServer()
            Exit Sub
        End If
        Try
            myArchive.DbCSConnect(serverName, CInt(serverPort))
        Catch ex As Exception
            MsgBox(String.Format(MessageFactory.GetString("ERR_CONNECTING_DBARCHIVE", "Unable to talk to archive server on {0}:{1}"), serverName, serverPort))
            ChangeArchiveServer()
            Exit Sub
        End Try
        ' Exceptions from the logon, including from the recursive ArchiveLogon/ChangeArchiveServer
        ' calls, are reported as a connection problem.
        Try
            ArchiveLogon(SIDStr)
        Catch ex As Exception
            MsgBox(String.Format(MessageFactory.GetString("ERR_CONNECTING_DBARCHIVE", "Unable to talk to archive server on {0}:{1}"), serverName, serverPort))
            ChangeArchiveServer()
            Exit Sub
        End Try

        UpdateServerStatusBar()

        ' Reordering is offered only when the server version is 278 or higher.
        UltraToolbarsManager1.Tools("ReorderButton").SharedProps.Visible = (myArchive.GetServerVer() >= 278)
    End Sub

    ''' <summary>
    ''' The dialog gets a Copy() of the cached row format, so cancelling leaves the cache as it was.
    ''' </summary>
    Private Sub EditSelectedTable()
        Dim name As String

        If UltraListView1.SelectedItems.Count < 1 Then Exit Sub
        If UltraListView1.SelectedItems(0).Text = "" Then Exit Sub


        Dim editDlg As EditTableForm
        editDlg = New EditTableForm()
        editDlg.myArchive = myArchive
        editDlg.curDoc = CType(myArchive.FindTable(CStr(UltraListView1.SelectedItems(0).Value)).Copy(), rowFormatStruct)
        If editDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The name is read before ReloadTables because UpdateDisplay clears the items and the
            ' selection; it is then used to reselect the table.
            name = CStr(UltraListView1.SelectedItems(0).Value)
            ReloadTables()
            If UltraListView1.Items.IndexOf(name) > -1 Then
                UltraListView1.SelectedItems.Add(UltraListView1.Items(name))
                UltraListView1.SelectedItems(0).BringIntoView()
            End If
        End If
    End Sub

    Private Sub PCSelectedTable()
        Dim table As rowFormatStruct

        If UltraListView1.SelectedItems.Count() < 1 Then
            Exit Sub
        End If

        If UltraListView1.SelectedItems(0).Text() = "" Then
            Exit Sub
        End If


        table = myArchive.FindTable(CStr(UltraListView1.SelectedItems(0).Value))

        If table Is Nothing Then
            Exit Sub
        End If

        ' Tests bits 128 and 256 of flags; the dialog opens only if either bit is set.
        ' UpdateDisplay then redraws from the existing cache, and the toolbar handler reloads
        ' afterwards.
        If (table.flags And 384UL) > 0 Then
            Dim editPCForm As EditPCForm = New EditPCForm()
            editPCForm.initialTable = table.name
            editPCForm.myArchive = myArchive
            editPCForm.ShowDialog()
            UpdateDisplay()
        End If
    End Sub
    Private Sub ExportUserTables()

        ' A cancelled save dialog exports nothing.
        If SaveFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        myArchive.ExportUserTablesToXML(SaveFileDialog1.FileName)

    End Sub

    Private Sub ImportUserTables()

        If Not (OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then Exit Sub

        myArchive.ImportUserTablesFromXML(OpenFileDialog1.FileName)

        ' Only redraws from the cache, so the list shows the cache as the import left it.
        UpdateDisplay()

    End Sub

    Private Sub ReorderTables()
        Dim reorderForm As ReorderTablesForm
        reorderForm = New ReorderTablesForm
        reorderForm.myArchive = myArchive
        ' The list is reloaded only when the reorder dialog returns OK.
        If (reorderForm.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
            ReloadTables()
        End If
    End Sub

    ''' <summary>
    ''' Any result other than OK from the first dialog closes the main form and returns False. On
    ''' OK, the old session is logged off and a fresh DbArchive replaces myArchive. A connection
    ''' counts as made when DbCSConnect returns something other than Nothing; otherwise the dialog
    ''' is shown again until a connect succeeds or the user presses Cancel.
    ''' </summary>
    Private Function ChangeArchiveServer() As Boolean
        Dim ServerForm As ArchiveServerDetailsForm
        Dim connected As Boolean
        Dim newServerName As String = ""
        Dim newServerPort As String = ""
        connected = False


        ServerForm = New ArchiveServerDetailsForm
        If ServerForm.ShowDialog <> System.Windows.Forms.DialogResult.OK Then
            Me.Close()
            Return False
        End If

        myArchive.DbCSLogoff()
        myArchive = New DbArchive

        connected = Not myArchive.DbCSConnect(ServerForm.serverName, ServerForm.serverPort) Is Nothing

        If Not connected Then
            Do

                ' Only Cancel ends the retry loop; any other dialog result tries to connect again
                ' with the details entered.
                If ServerForm.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
                    Me.Close()
                    Return False
                End If
                connected = Not myArchive.DbCSConnect(ServerForm.serverName, ServerForm.serverPort) Is Nothing
            Loop Until connected
        End If

        ' The server is saved only after a successful connect, so the lookup in
        ' DbTableMainForm_Shown finds it on the next start.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", ServerForm.serverName)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", ServerForm.serverPort.ToString)

        newServerName = ServerForm.serverName
        newServerPort = CStr(ServerForm.serverPort)
        Return ArchiveLogon(SIDStr)

    End Function


    ''' <summary>
    ''' ShowSystemTables triggers a full reload, so toggling it refreshes from the server as well as
    ''' changing item visibility.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Dim abDlg As DbTableAboutBox

        Select Case e.Tool.Key
            Case "ReloadButton", "ReloadMenu", "ShowSystemTables"
                ReloadTables()
            Case "AddButton"
                AddNewDocument()
            Case "DeleteButton"
                DeleteSelectedTable()
            Case "EditButton"
                EditSelectedTable()
            Case "ExportButton", "ExportMenu"
                ExportUserTables()
            Case "CopyButton"
                CopyTable()
            Case "ImportButton", "ImportMenu"
                ImportUserTables()
            Case "ReorderButton"
                ReorderTables()
            Case "AboutButton", "AboutMenu"
                abDlg = New DbTableAboutBox
                abDlg.ShowDialog()
                ' Disposed right after the modal dialog closes because ShowDialog does not dispose
                ' the form.
                abDlg.Dispose()
                abDlg = Nothing
            Case "ExitMenu"
                Me.Close()
            Case "PCButton"
                PCSelectedTable()
                ReloadTables()
            Case "ChangeArchiveServerMenu"
                ChangeArchiveServer()
                ' The status bar is refreshed after a server change so it shows the new
                ' connection.
                UpdateServerStatusBar()

        End Select
    End Sub

    Private Sub UltraListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraListView1.DoubleClick
        EditSelectedTable()

    End Sub

    ''' <summary>
    ''' The layout is saved before logoff, and any logoff exception is swallowed so closing goes
    ''' ahead even without a working session.
    ''' </summary>
    Private Sub DbTableMainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveDisplayLayout()
        Try
            myArchive.DbCSLogoff()
        Catch ex As Exception

        End Try
    End Sub


End Class
