' Runs a table-level import and export window for an archive server, with the connection and
' session held in myArchive. When the form is shown, it restores its layout from the registry and
' looks for a server: first through DbLExtension, then in two registry keys, then through a
' dialog. It then connects, logs on, and fills the list in ReloadData with one row per archive
' table, plus the size and date of any matching CSV in the server's import/export area. Toolbar
' clicks run unload, load, export, import, clear and server-change actions on the single selected
' row. UpdateToolbar keeps the buttons in step with the selection, and closing the form saves the
' layout and logs off.
Imports COA.Globalization
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinListView

Public Class DbImportExportMainForm
    ''' <summary>
    ''' Replaced with a new instance by ChangeArchiveServer, so other code must read this field each
    ''' time and not keep its own copy.
    ''' </summary>
    Dim myArchive As DbArchive
    ''' <summary>
    ''' When non-empty, logon uses DbCSSIDLogon with this value instead of the fixed user name and
    ''' password. It must be set before the form is shown.
    ''' </summary>
    Public SIDStr As String
    ''' <summary>
    ''' True once GetDocumentCache has succeeded for the current myArchive. It is reset on every new
    ''' connection so that ReloadData fetches the cache again.
    ''' </summary>
    Dim loadedTables As Boolean

    Private Sub UpdateServerStatusBar()
        ' Text takes the form "environment : host(port)". Both callers reach this only after a
        ' logon that did not return 0.
        UltraStatusBar1.Text = myArchive.DbCSGetServerEnv() & " : " & myArchive.GetServerName() & "(" & myArchive.GetServerPort().ToString() & ")"
    End Sub

    ''' <summary>
    ''' Window state is always written, but position and size are written only in the Normal state,
    ''' so a maximized window keeps its last normal bounds. Any exception stops the remaining writes
    ''' without a message.
    ''' </summary>
    Private Sub SaveDisplayLayout()
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "WindowState", Me.WindowState)

            If WindowState = FormWindowState.Normal Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Top", Me.Top)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Left", Me.Left)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Width", Me.Width)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Height", Me.Height)
            End If

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "NameWidth", UltraListView1.MainColumn.Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "DisplayNameWidth", UltraListView1.SubItemColumns("DisplayName").Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "CSVSizeWidth", UltraListView1.SubItemColumns("CSVSize").Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "CSVDateWidth", UltraListView1.SubItemColumns("CSVDate").Width)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadDisplayLayout()
        Try
            ' If no value is stored, the window opens Maximized. Bounds are restored only when the
            ' restored state is Normal, which matches what SaveDisplayLayout stores.
            WindowState = System.Enum.Parse(GetType(FormWindowState), My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "WindowState", FormWindowState.Maximized))

            If WindowState = FormWindowState.Normal Then
                Top = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Top", Top)
                Left = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Left", Left)
                Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Width", Width)
                Height = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Height", Height)
            End If

            ' A missing width falls back to -1. A failure on any line skips the lines after it,
            ' because they share one Try block.
            UltraListView1.MainColumn.Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "NameWidth", -1)
            UltraListView1.SubItemColumns("DisplayName").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "DisplayNameWidth", -1)
            UltraListView1.SubItemColumns("CSVSize").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "CSVSizeWidth", -1)
            UltraListView1.SubItemColumns("CSVDate").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "CSVDateWidth", -1)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The per-table buttons need exactly one selected row. Load also needs a CSVSize value, which
    ''' ReloadData fills only when a server-side "&lt;table&gt;.csv" exists.
    ''' </summary>
    Private Sub UpdateToolbar()
        Dim oneSelected As Boolean

        oneSelected = (UltraListView1.SelectedItems.Count = 1)

        UltraToolbarsManager1.Tools("UnloadButton").SharedProps.Enabled = oneSelected
        UltraToolbarsManager1.Tools("ImportButton").SharedProps.Enabled = oneSelected
        UltraToolbarsManager1.Tools("ExportButton").SharedProps.Enabled = oneSelected
        UltraToolbarsManager1.Tools("ClearButton").SharedProps.Enabled = oneSelected

        If oneSelected = True Then
            If UltraListView1.SelectedItems(0).SubItems("CSVSize").Value Is Nothing Then
                UltraToolbarsManager1.Tools("LoadButton").SharedProps.Enabled = False
            Else
                UltraToolbarsManager1.Tools("LoadButton").SharedProps.Enabled = True
            End If
        Else
            UltraToolbarsManager1.Tools("LoadButton").SharedProps.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list from myArchive.tables and keeps the selection by table name. The first
    ''' call after connecting loads the document cache; if that returns nonzero, the form closes.
    ''' </summary>
    Private Sub ReloadData()
        Dim i As Integer
        Dim ie As IEEntry
        Dim csvFiles As Collection
        Dim ret As Integer
        Dim currentTable As String
        Dim viewSystemTables As StateButtonTool
        Dim ListItem As UltraListViewItem
        Dim SubItemColumn As UltraListViewSubItemColumn
        Dim csvFile As String

        viewSystemTables = Me.UltraToolbarsManager1.Tools("ShowSystemTables")
        If Not loadedTables Then
            ret = myArchive.GetDocumentCache()
            If ret = 0 Then
                loadedTables = True
            Else
                MsgBox(MessageFactory.GetString("UNABLE_TO_LOAD_DOC_FORMATS", "Unable to load document formats"))
                Me.Close()
                Exit Sub
            End If
        End If

        ' Any column sort the user set is cleared before the rows are added again.
        UltraListView1.MainColumn.Sorting = Sorting.None

        For Each SubItemColumn In UltraListView1.SubItemColumns
            SubItemColumn.Sorting = Sorting.None
        Next
        ' The selected table name is saved here because Items.Clear below drops the selection. It
        ' is used afterwards to find and reselect the row.
        If UltraListView1.SelectedItems.Count = 1 Then
            currentTable = UltraListView1.SelectedItems(0).Value
        Else
            currentTable = ""
        End If

        UltraListView1.Items.Clear()
        csvFiles = myArchive.DbCSListImportExport()

        ' Tables whose names start with "_" are still added but hidden unless ShowSystemTables is
        ' checked. This means a hidden table can still be found by name when reselecting.
        For i = 0 To myArchive.tableCount - 1
            ListItem = UltraListView1.Items.Add(myArchive.tables(i).name)
            If (myArchive.tables(i).name.StartsWith("_") And (Not viewSystemTables.Checked)) Then
                ListItem.Visible = False
            End If
            ListItem.Value = myArchive.tables(i).name
            ListItem.SubItems("DisplayName").Value = myArchive.tables(i).displayName
            ' csvFiles is looked up by file name, so table "orders" matches "orders.csv". A table
            ' with no match leaves CSVSize as Nothing, which disables Load.
            csvFile = myArchive.tables(i).name & ".csv"
            If csvFiles.Contains(csvFile) = True Then
                ie = csvFiles(csvFile)
                ListItem.SubItems("CSVSize").Value = ie.size
                ListItem.SubItems("CSVDate").Value = ie.fdate
            End If
        Next

        If currentTable <> "" Then
            UltraListView1.SelectedItems.Add(UltraListView1.Items(currentTable))
            UltraListView1.SelectedItems(0).BringIntoView()
        End If
        UpdateToolbar()
    End Sub

    ''' <summary>
    ''' Takes HOST and PORT from the first SERVER element under SERVERLIST, with CR LF pairs
    ''' removed. An empty XML string leaves both arguments unchanged. A parse error sets the name to
    ''' empty and the port to the fixed default.
    ''' </summary>
    Private Sub GetServerNameAndPortFromXML(ByRef serverName As String, ByRef serverPort As String)
        Dim xmlResultsDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument
        Dim docNode As System.Xml.XmlNode
        Dim ret As String

        ret = DbLExtension.GetServerListXML()
        If ret = "" Then
            Exit Sub
        End If

        Try
            xmlResultsDoc.LoadXml(ret)

            docNode = xmlResultsDoc.SelectSingleNode("SERVERLIST/SERVER/HOST")
            If Not docNode Is Nothing Then
                serverName = docNode.InnerText.Replace(vbCrLf, "")
            End If
            docNode = xmlResultsDoc.SelectSingleNode("SERVERLIST/SERVER/PORT")
            If Not docNode Is Nothing Then
                serverPort = docNode.InnerText.Replace(vbCrLf, "")
            End If
        Catch ex As Exception
            serverName = ""
            serverPort = "31417"
        End Try
    End Sub


    ''' <summary>
    ''' Tries each server source in order. Any failure to find, connect to or log on to a server
    ''' hands over to ChangeArchiveServer, and the form closes if the user cancels that dialog.
    ''' </summary>
    Private Sub DbImportExportMainForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        myArchive = New DbArchive
        Dim server As ArchiveServerDetailsForm = New ArchiveServerDetailsForm
        Dim ret As Integer
        Dim serverName As String
        Dim serverPort As String

        serverName = ""
        serverPort = ""

        UIFactory.SetLocalization()
        UIFactory.Instance.AddForm(Me)

        LoadDisplayLayout()
        loadedTables = False

        ret = 0

        ' ret goes in as 0, and when FindServer returns a non-empty name, ret is used as the port.
        serverName = DbLExtension.FindServer("DbArchive", "Write", ret)

        If serverName = "" Then
            serverName = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", "")
            serverPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", "31417")
        Else
            serverPort = ret.ToString()
        End If

        ' This fallback runs only when the first registry key gave no name. It replaces both the
        ' name and the port, with the same defaults.
        If serverName = "" Then
            serverName = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\DbConsole\Server", "Name", "")
            serverPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\DbConsole\Server", "Port", "31417")
        End If

        If serverName = "" Then
            If (ChangeArchiveServer() = False) Then
                Me.Close()
            End If
            Exit Sub
        End If

        ' Whether the connection worked is read from IsConnected afterwards, not from the result
        ' of this call.
        myArchive.DbCSConnect(serverName, CType(serverPort, Integer))

        If Not myArchive.IsConnected() Then
            If (ChangeArchiveServer() = False) Then
                Me.Close()
            End If
            Exit Sub
        End If

        ' A logon result of 0 counts as failure here. Both a 0 result and an exception show the
        ' same message and then open the server dialog.
        Try
            If SIDStr = "" Then
                ret = myArchive.DbCSLogon("administrator", "administrator")
            Else
                ret = myArchive.DbCSSIDLogon(SIDStr)
            End If
            If ret = 0 Then
                MsgBox(String.Format(MessageFactory.GetString("ERR_LOGON_ARCHIVE", "Unable to logon to DbArchive server on {0} ({1})"), serverName, serverPort))
                If (ChangeArchiveServer() = False) Then
                    Me.Close()
                End If
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(String.Format(MessageFactory.GetString("ERR_LOGON_ARCHIVE", "Unable to logon to DbArchive server on {0} ({1})"), serverName, serverPort))
            If (ChangeArchiveServer() = False) Then
                Me.Close()
            End If
            Exit Sub
        End Try

        ' The status bar and the list are filled only after a successful logon.
        UpdateServerStatusBar()
        ReloadData()
    End Sub

    ''' <summary>
    ''' Writes the selected table to "&lt;table&gt;.csv" in the server's import/export area, which
    ''' is the name ReloadData looks for. The list is then reloaded so the new size and date appear.
    ''' A negative return means failure.
    ''' </summary>
    Private Sub UnloadTable()
        Dim retval As Integer

        If UltraListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        TimeWarning()

        retval = myArchive.DbCSExportDocumentToCSV(UltraListView1.SelectedItems(0).Value, UltraListView1.SelectedItems(0).Value & ".csv", 1)
        If retval < 0 Then
            MsgBox(MessageFactory.GetString("DBIE_ERR_FAIL_CSV_CREATE", "Failed to create csv file"))
        End If
        ReloadData()
    End Sub

    ''' <summary>
    ''' Shown before long server operations. The user must dismiss it before the operation starts.
    ''' </summary>
    Private Sub TimeWarning()
        MsgBox(MessageFactory.GetString("MSG_TIME_WARNING", "This process may take some time"))
    End Sub

    Private Sub SuccessMessage()
        MsgBox(MessageFactory.GetString("MSG_SUCCESS", "Success"), MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Runs in two steps. First the server writes the table to "&lt;table&gt;.ie". Then that file
    ''' is copied to the local path the user chose. The ".ie" name never matches ReloadData's ".csv"
    ''' lookup, so this export does not make Load available. No list reload follows.
    ''' </summary>
    Private Sub ExportToLocalFile()
        Dim result As DialogResult
        Dim table As String
        Dim retval As Integer

        If UltraListView1.SelectedItems.Count <> 1 Then
            Exit Sub
        End If

        table = UltraListView1.SelectedItems(0).Value
        SaveFileDialog1.FileName = table & ".csv"

        result = SaveFileDialog1.ShowDialog()
        If result <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        retval = myArchive.DbCSExportDocumentToCSV(table, table & ".ie", 1)
        If retval < 0 Then
            MsgBox(MessageFactory.GetString("DBIE_ERR_FAIL_CSV_CREATE", "Failed to create csv file"))
            Exit Sub
        End If

        If myArchive.DbCSGetFromImportExport(table & ".ie", SaveFileDialog1.FileName) < 0 Then
            MsgBox(MessageFactory.GetString("DBIE_ERR_FAIL_CSV_GET", "Failed to get csv file from server"))
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The reverse of ExportToLocalFile. The local file is uploaded as "&lt;table&gt;.ie", and the
    ''' server then imports the table from it. Each step stops at its own message if it returns a
    ''' negative value.
    ''' </summary>
    Private Sub ImportFromLocalFile()
        Dim result As DialogResult
        Dim table As String
        Dim retval As Integer

        If UltraListView1.SelectedItems.Count <> 1 Then
            Exit Sub
        End If

        table = UltraListView1.SelectedItems(0).Value
        OpenFileDialog1.FileName = table & ".csv"

        result = OpenFileDialog1.ShowDialog()
        If result <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        TimeWarning()

        retval = myArchive.DbCSPutToImportExport(table & ".ie", OpenFileDialog1.FileName)
        If retval < 0 Then
            MsgBox(MessageFactory.GetString("DBIE_ERR_FAIL_CSV_PUT", "Failed to transfer file to server"))
            Exit Sub
        End If

        retval = myArchive.DbCSImportDocumentFromCSV(table, table & ".ie", 1)
        If retval < 0 Then
            MsgBox(MessageFactory.GetString("DBIE_ERR_FAIL_IMPORT", "Failed to import document"))
            Exit Sub
        End If

        SuccessMessage()
    End Sub

    ''' <summary>
    ''' Imports from the server-side "&lt;table&gt;.csv" that UnloadTable writes. Besides the check
    ''' UpdateToolbar already makes, it also rejects a size below 1, so a 0-byte CSV is not loaded.
    ''' </summary>
    Private Sub LoadTable()
        Dim table As String
        Dim retval As Integer

        If UltraListView1.SelectedItems.Count <> 1 Then
            Exit Sub
        End If

        If UltraListView1.SelectedItems(0).SubItems("CSVSize").Value Is Nothing Then
            Exit Sub
        End If

        If CInt(UltraListView1.SelectedItems(0).SubItems("CSVSize").Value) < 1 Then
            Exit Sub
        End If

        TimeWarning()

        table = UltraListView1.SelectedItems(0).Value
        retval = myArchive.DbCSImportDocumentFromCSV(table, table & ".csv", 1)
        If retval < 0 Then
            MsgBox(MessageFactory.GetString("DBIE_ERR_FAIL_IMPORT", "Failed to import document"))
            Exit Sub
        End If

        SuccessMessage()
    End Sub

    ''' <summary>
    ''' Asks for confirmation with No as the default button, then empties the table while the
    ''' archive is locked. Unlock runs before the result is checked, so the lock is released whether
    ''' or not the empty succeeded. The error message shows both the table name and the code.
    ''' </summary>
    Private Sub ClearTable()
        Dim table As String
        Dim retval As Integer

        If UltraListView1.SelectedItems.Count <> 1 Then
            Exit Sub
        End If

        table = UltraListView1.SelectedItems(0).Value
        If MsgBox(String.Format(MessageFactory.GetString("DBIE_CLEAR_TABLE_QUESTION", "Are you sure you wish to clear table {0} of all entries"), table), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = vbNo Then
            Exit Sub
        End If

        If (myArchive.DbCSLockArchive() < 0) Then
            MsgBox("Failed to lock archive")
            Exit Sub
        End If

        retval = myArchive.DbCSEmptyDocument(table)
        myArchive.DbCSUnlockArchive()
        If retval < 0 Then
            MsgBox(String.Format(MessageFactory.GetString("DBIE_ERR_CLEAR_FAIL", "Error {1} during clear of document {0}"), table, retval))
        End If
    End Sub

    ''' <summary>
    ''' Returns False if the first dialog is not confirmed with OK. Otherwise it logs off the old
    ''' session, swaps in a fresh DbArchive and resets loadedTables. A connect counts as successful
    ''' when DbCSConnect returns something other than Nothing.
    ''' </summary>
    Private Function ChangeArchiveServer() As Boolean
        Dim ret As Integer
        Dim server As New ArchiveServerDetailsForm
        Dim serverName As String
        Dim serverPort As String
        Dim connected As Boolean

        serverName = ""
        serverPort = ""
        connected = False

        If server.ShowDialog() <> DialogResult.OK Then
            Return False
        End If

        myArchive.DbCSLogoff()
        loadedTables = False
        myArchive = New DbArchive

        connected = Not myArchive.DbCSConnect(server.serverName, server.serverPort) Is Nothing
        If (Not connected) Then
            ' The first failed connect goes straight back to the dialog with no message; later
            ' failures show the host and port. Cancel here closes the form.
            Do
                If (server.ShowDialog() = DialogResult.Cancel) Then
                    Me.Close()
                    Return False
                End If

                connected = Not myArchive.DbCSConnect(server.serverName, server.serverPort) Is Nothing

                If Not connected Then
                    MsgBox(String.Format(MessageFactory.GetString("ERR_CONNECTING_DBARCHIVE", "Unable to talk to archive server on {0}:{1}"), server.serverName, server.serverPort))
                End If
            Loop Until (connected)
        End If

        ' The server is saved after connecting but before logon, so a server that rejects the
        ' logon is still remembered for the next start.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", server.serverName)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", server.serverPort.ToString)

        serverName = server.serverName
        serverPort = server.serverPort

        If SIDStr = "" Then
            ret = myArchive.DbCSLogon("administrator", "administrator")
        Else
            ret = myArchive.DbCSSIDLogon(SIDStr)
        End If
        ' On a logon result of 0, the whole method runs again from the dialog, and its result
        ' becomes this call's result.
        If ret = 0 Then
            MsgBox(String.Format(MessageFactory.GetString("ERR_LOGON_ARCHIVE", "Unable to logon to DbArchive server on {0} ({1})"), serverName, serverPort))
            Return ChangeArchiveServer()
        End If

        ' Runs only after a logon result other than 0.
        UpdateServerStatusBar()
        ReloadData()
        Return True
    End Function

    ''' <summary>
    ''' Routes each tool by its key. Refresh, RefreshMenu and ShowSystemTables clear the selection
    ''' first, so ReloadData has no table to reselect.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Dim aboutBox As DbIEAboutBox

        Select Case e.Tool.Key
            Case "UnloadButton"
                UnloadTable()
            Case "LoadButton"
                LoadTable()
            Case "RefreshButton", "RefreshMenu", "ShowSystemTables"
                UltraListView1.SelectedItems.Clear()
                ReloadData()
            Case "ExitMenu"
                Me.Close()
            Case "ExportButton"
                ExportToLocalFile()
            Case "ImportButton"
                ImportFromLocalFile()
            Case "ClearButton"
                ClearTable()
            Case "ChangeArchiveServerMenu"
                ChangeArchiveServer()
            Case "About DbImportExport"
                ' The about box is shown modally and disposed once it closes.
                aboutBox = New DbIEAboutBox()
                aboutBox.ShowDialog()
                aboutBox.Dispose()
                aboutBox = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' Saves the layout before logging off. Any exception is swallowed so that closing continues.
    ''' </summary>
    Private Sub DbImportExportMainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            SaveDisplayLayout()
            myArchive.DbCSLogoff()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the toolbar buttons in step with each change of selection.
    ''' </summary>
    Private Sub UltraListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinListView.ItemSelectionChangedEventArgs) Handles UltraListView1.ItemSelectionChanged
        UpdateToolbar()
    End Sub

End Class
