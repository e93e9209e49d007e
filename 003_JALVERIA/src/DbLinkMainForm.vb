' A window for keeping links between fields of two document tables on a DbArchive server. When
' first shown it finds a server through DbLExtension.FindServer, then from saved registry values,
' then from a dialog; it logs on and fills the list from ReloadData. ReloadData loads the server's
' table formats once per connection, then copies every link into the links array, so links(i) and
' list item i both mean server link i. Edit, delete and reverse actions rely on that match to pick
' a server link by the selected item's index. Each change is sent to the server and followed by a
' full reload, and window and column sizes persist in the current user's registry.
Imports COA.Globalization
Imports Infragistics.Win.UltraWinListView
Imports Infragistics.Win.UltraWinToolbars

Public Class DbLinkMainForm

    ''' <summary>
    ''' Connection to the archive server; replaced by a fresh instance whenever the server changes,
    ''' and handed to each EditLinkForm dialog.
    ''' </summary>
    Private myArchive As DbArchive

    ''' <summary>
    ''' Session identifier for logon; when empty, logon uses a fixed account name and password
    ''' instead.
    ''' </summary>
    Public SIDStr As String
    ''' <summary>
    ''' Set once the document format cache is loaded for the current connection; cleared whenever a
    ''' new DbArchive is made, so ReloadData fetches formats again.
    ''' </summary>
    Public loadedTables As Boolean
    ''' <summary>
    ''' Link count and copies from the last ReloadData, indexed like the list items; they stay as
    ''' read until the next reload.
    ''' </summary>
    Public linkCount As Integer
    Public links() As DBALink

    Private Sub UpdateServerStatusBar()
        Dim serverEnv As String

        serverEnv = myArchive.DbCSGetServerEnv()

        ' Shows the server in the form "env : name(port)".
        UltraStatusBar1.Text = serverEnv + " : " + myArchive.GetServerName + "(" + myArchive.GetServerPort.ToString + ")"
    End Sub

    Private Sub SaveDisplayLayout()
        Try
            ' WindowState is always stored, but bounds only while Normal, so a maximized or
            ' minimized window never overwrites the saved restore size.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "WindowState", Me.WindowState)
            If Me.WindowState = FormWindowState.Normal Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Top", Me.Top)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Left", Me.Left)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Width", Me.Width)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Height", Me.Height)
            End If
            ' Column widths are looked up by column key; any exception stops the remaining writes
            ' and is swallowed.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "DescWidth", Me.UltraListView1.MainColumn.Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "SrcTableWidth", Me.UltraListView1.SubItemColumns("Src Table").Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "SrcFieldWidth", Me.UltraListView1.SubItemColumns("Src Field").Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "DestTableWidth", Me.UltraListView1.SubItemColumns("Dest Table").Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "DestFieldWidth", Me.UltraListView1.SubItemColumns("Dest Field").Width)
        Catch ex As Exception
            ' Ignore errors, just don't save...
        End Try

    End Sub

    Private Sub LoadDisplayLayout()
        Try
            ' With nothing saved the window opens maximized; the stored value is parsed back into
            ' a FormWindowState.
            Me.WindowState = System.Enum.Parse(GetType(System.Windows.Forms.FormWindowState), My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "WindowState", FormWindowState.Maximized))
            ' Bounds are restored only for a Normal window, and each read falls back to the
            ' current value when nothing was saved.
            If Me.WindowState = FormWindowState.Normal Then
                Me.Top = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Top", Me.Top)
                Me.Left = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Left", Me.Left)
                Me.Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Width", Me.Width)
                Me.Height = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "Height", Me.Height)
            End If
            ' A column with no saved width is given -1; a failure at any step skips the rest of
            ' loading without a message.
            Me.UltraListView1.MainColumn.Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "DescWidth", -1)
            Me.UltraListView1.SubItemColumns("Src Table").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "SrcTableWidth", -1)
            Me.UltraListView1.SubItemColumns("Src Field").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "SrcFieldWidth", -1)
            Me.UltraListView1.SubItemColumns("Dest Table").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "DestTableWidth", -1)
            Me.UltraListView1.SubItemColumns("Dest Field").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLink\MainForm", "DestFieldWidth", -1)
        Catch ex As Exception
            ' Ignore errors, just don't load
        End Try
    End Sub

    ''' <summary>
    ''' Checks that both ends name a table in the cached formats and that each field index lies in
    ''' 0..columnCount-1; e.g. with a 5-column source table, srcField 4 passes and 5 fails. The
    ''' result only colours list items and blocks nothing.
    ''' </summary>
    Private Function IsLinkValid(ByRef l As DBALink) As Boolean
        Dim t As rowFormatStruct

        t = Me.myArchive.FindTable(l.srcDoc)
        If t Is Nothing Then
            Return False
        End If
        If l.srcField < 0 Or l.srcField >= t.columnCount Then
            Return False
        End If

        t = Me.myArchive.FindTable(l.destDoc)
        If t Is Nothing Then
            Return False
        End If
        If l.destField < 0 Or l.destField >= t.columnCount Then
            Return False
        End If
    
        ' Link OK
        Return True
    End Function

    Private Sub UpdateToolbar()
        ' These three actions read SelectedItems(0), so they are enabled only with exactly one
        ' item selected.
        Me.UltraToolbarsManager1.Tools("Add reverse link").SharedProps.Enabled = (Me.UltraListView1.SelectedItems.Count = 1)
        Me.UltraToolbarsManager1.Tools("Delete link").SharedProps.Enabled = (Me.UltraListView1.SelectedItems.Count = 1)
        Me.UltraToolbarsManager1.Tools("Edit link").SharedProps.Enabled = (Me.UltraListView1.SelectedItems.Count = 1)
    End Sub

    ''' <summary>
    ''' Returns the column name, or an empty string when the table is unknown or the index is out of
    ''' range, so broken links still show with a blank field.
    ''' </summary>
    Private Function GetFieldName(ByVal doc As String, ByVal fno As Integer) As String
        Dim t As rowFormatStruct

        GetFieldName = ""
        t = Me.myArchive.FindTable(doc)
        If t Is Nothing Then
            Exit Function
        End If
        If fno < 0 Then
            Exit Function
        End If
        If fno >= t.columnCount Then
            Exit Function
        End If
        GetFieldName = t.columns(fno).name
    End Function


    Private Sub ReloadData()
        Dim i As Integer
        Dim item As Infragistics.Win.UltraWinListView.UltraListViewItem

        ' Formats are loaded at most once per connection; a nonzero return from GetDocumentCache
        ' is failure and closes the form.
        If Not Me.loadedTables Then
            If Me.myArchive.GetDocumentCache() <> 0 Then
                MsgBox(MessageFactory.GetString("UNABLE_TO_LOAD_DOC_FORMATS", "Unable to load document formats"))
                Me.Close()
                Exit Sub
            End If
            Me.loadedTables = True
        End If

        ' The list is rebuilt from the server each time, keeping list item index i aligned with
        ' server link i.
        Me.UltraListView1.Items.Clear()
        Me.linkCount = myArchive.DbCSGetLinkCount()
        If Me.linkCount > 0 Then
            ' Sized to exactly linkCount entries; e.g. 3 links give indexes 0 to 2.
            ReDim links(Me.linkCount - 1)
            For i = 0 To Me.linkCount - 1
                ' A negative return ends the reload with only the links read so far, and
                ' UpdateToolbar is not reached.
                If Me.myArchive.DbCSGetLinkN(i, links(i)) < 0 Then
                    MsgBox(MessageFactory.GetString("ERR_GETTING_LINK", "Error getting link from server"))
                    Exit Sub
                End If

                ' Each item gets the key "link" plus its index, e.g. "link2"; its Value is then
                ' set to the description.
                item = Me.UltraListView1.Items.Add("link" & i.ToString)
                If Not IsLinkValid(links(i)) Then
                    ' Mark this as invalid
                    item.Appearance.BackColor = Color.Orange
                End If
                item.Value = links(i).desc
                item.SubItems("Src Table").Value = links(i).srcDoc
                item.SubItems("Src Field").Value = GetFieldName(links(i).srcDoc, links(i).srcField)

                item.SubItems("Dest Table").Value = links(i).destDoc
                item.SubItems("Dest Field").Value = GetFieldName(links(i).destDoc, links(i).destField)
            Next
        End If
        UpdateToolbar()
    End Sub

    ''' <summary>
    ''' Ends the current session, then shows the server dialog until a connection succeeds or the
    ''' user cancels; Cancel closes the form and returns False. Details are read from and saved back
    ''' to the registry. A failed logon shows a message and calls this method again, so the dialog
    ''' reopens with the values just saved.
    ''' </summary>
    Private Function ChangeArchiveServer() As Boolean
        Dim dlg As ArchiveServerDetailsForm = New ArchiveServerDetailsForm
        Dim logonresult As Integer
        Dim connected As Boolean
        Dim sName As String
        Dim sPort As String

        myArchive.DbCSLogoff()
        myArchive = New DbArchive()
        ' Forces ReloadData to fetch the formats of the new server.
        loadedTables = False

        ' Read values from Registry
        sName = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", "")
        sPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", "31417")

        ' Loop until successful connect
        dlg.serverName = sName
        dlg.serverPort = sPort
        connected = False
        Do
            If (dlg.ShowDialog() = Windows.Forms.DialogResult.Cancel) Then
                Me.Close()
                Return False ' User requested cancel
            End If
            ' DbCSConnect returning Nothing counts as failure; any other value counts as
            ' connected.
            connected = Not (Me.myArchive.DbCSConnect(dlg.serverName, dlg.serverPort) Is Nothing)
        Loop While connected = False

        ' Save values in registry
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", dlg.serverName)
        ' Saved after a successful connection but before logon, so a failed logon still keeps
        ' these values.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", dlg.serverPort.ToString)
        sName = dlg.serverName
        sPort = dlg.serverPort

        If Me.SIDStr = "" Then
            logonresult = myArchive.DbCSLogon("administrator", "administrator")
        Else
            logonresult = myArchive.DbCSSIDLogon(Me.SIDStr)
        End If

        ' A logon result of 0 is failure.
        If logonresult = 0 Then
            MsgBox(String.Format(MessageFactory.GetString("ERR_LOGON_ARCHIVE", "Unable to logon to DbArchive server on {0} ({1})"), sName, sPort))
            Return ChangeArchiveServer()
        End If

        UpdateServerStatusBar()

        Me.ReloadData()

        Return True
    End Function

    ''' <summary>
    ''' Connects on Shown: with no server name found, or a failed logon, control passes to
    ''' ChangeArchiveServer, which reloads data itself on success, and this handler exits either
    ''' way.
    ''' </summary>
    Private Sub DbLinkMainForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim logonresult As Integer
        Dim sName As String
        Dim sPort As String
        Dim sp As Integer

        myArchive = New DbArchive()
        Dim dlg As ArchiveServerDetailsForm = New ArchiveServerDetailsForm

        LoadDisplayLayout()

        Me.loadedTables = False

        ' See if we can find DbArchive
        sp = 0
        sName = DbLExtension.FindServer("DbArchive", "Write", sp)

        If (sName = "") Then
            ' Read values from Registry
            sName = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", "")
            sPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", "31417")
        Else
            sPort = sp.ToString

        End If

        If sName = "" Then
            If Not ChangeArchiveServer() Then
                Me.Close()
                Exit Sub
            End If
            Exit Sub
        End If

        ' The connect result is not read here; failure surfaces through logon, where an exception
        ' is also treated as result 0.
        Me.myArchive.DbCSConnect(sName, sPort)

        Try
            If Me.SIDStr = "" Then
                logonresult = myArchive.DbCSLogon("administrator", "administrator")
            Else
                logonresult = myArchive.DbCSSIDLogon(Me.SIDStr)
            End If
        Catch ex As Exception
            logonresult = 0
        End Try

        If logonresult = 0 Then
            MsgBox(String.Format(MessageFactory.GetString("ERR_LOGON_ARCHIVE", "Unable to logon to DbArchive server on {0} ({1})"), sName, sPort))

            If Not ChangeArchiveServer() Then
                Me.Close()
                Exit Sub
            End If
            Exit Sub
        End If

        UpdateServerStatusBar()

        Me.ReloadData()
    End Sub

    ''' <summary>
    ''' Editing sends the edited copy as a new link, then deletes the original by the selected
    ''' item's index; if creation fails the original stays and no reload happens. The toolbar also
    ''' calls this handler with Nothing as e, which the handler never reads.
    ''' </summary>
    Private Sub UltraListView1_ItemDoubleClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinListView.ItemDoubleClickEventArgs) Handles UltraListView1.ItemDoubleClick
        If Me.UltraListView1.SelectedItems.Count <> 1 Then
            Exit Sub
        End If

        Dim f As EditLinkForm = New EditLinkForm
        f.link = links(Me.UltraListView1.SelectedItems(0).Index)
        f.myArchive = myArchive
        f.mf = Me
        If (f.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            ' Edit link
            If myArchive.DbCSCreateLink(f.link) < 0 Then
                MsgBox(MessageFactory.GetString("ERR_CREATE_LINK", "Failed to create link"))
            Else
                ' The list is reloaded even when the delete fails, so the server's actual state is
                ' shown.
                If myArchive.DbCSDeleteLink(Me.UltraListView1.SelectedItems(0).Index) < 0 Then
                    MsgBox(MessageFactory.GetString("ERR_DELETE_LINK", "Failed to delete link"))
                End If
                Me.ReloadData()
            End If
        End If
        ' The dialog is disposed whether or not it was confirmed.
        f.Dispose()
    End Sub

    Private Sub UltraListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinListView.ItemSelectionChangedEventArgs) Handles UltraListView1.ItemSelectionChanged
        UpdateToolbar()
    End Sub


    ''' <summary>
    ''' After a successful create and reload, the last list item is selected and scrolled into view.
    ''' </summary>
    Private Sub AddNewLink()
        Dim f As EditLinkForm
        f = New EditLinkForm
        f.myArchive = myArchive
        f.mf = Me
        If (f.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            ' Add link
            If myArchive.DbCSCreateLink(f.link) < 0 Then
                MsgBox(MessageFactory.GetString("ERR_CREATE_LINK", "Failed to create link"))
            Else
                Me.ReloadData()
                Me.UltraListView1.SelectedItems.Add(Me.UltraListView1.Items(Me.UltraListView1.Items.Count - 1))
                Me.UltraListView1.SelectedItems(0).BringIntoView()
            End If
        End If
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Prefills the dialog with the selected link's ends swapped and "Reverse " before its
    ''' description; e.g. table A field 2 to table B field 0 becomes B field 0 to A field 2.
    ''' </summary>
    Private Sub AddReverseLink()
        Dim f As EditLinkForm

        If Me.UltraListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        f = New EditLinkForm
        f.myArchive = myArchive
        ' Initialise to reverse of selected link
        Dim l As DBALink
        l = links(Me.UltraListView1.SelectedItems(0).Index)
        f.link.desc = "Reverse " + l.desc
        f.link.srcDoc = l.destDoc
        f.link.srcField = l.destField
        f.link.destDoc = l.srcDoc
        f.link.destField = l.srcField
        ' End of initialisation
        f.mf = Me
        If (f.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            ' Add link
            If myArchive.DbCSCreateLink(f.link) < 0 Then
                MsgBox(MessageFactory.GetString("ERR_CREATE_LINK", "Failed to create link"))
            Else
                Me.ReloadData()
            End If
        End If
        f.Dispose()
    End Sub

    ''' <summary>
    ''' The confirmation defaults to No; deletion uses the selected item's index, which is the
    ''' server link number from the last reload.
    ''' </summary>
    Private Sub DeleteLink()

        If Me.UltraListView1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        If MsgBox(String.Format(MessageFactory.GetString("DBLINK_CONFIRM_DELETE", "Are you sure you wish to delete link {0}?"), Me.UltraListView1.SelectedItems(0).Text), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
            Exit Sub
        End If
        If myArchive.DbCSDeleteLink(Me.UltraListView1.SelectedItems(0).Index) < 0 Then
            MsgBox(MessageFactory.GetString("ERR_DELETE_LINK", "Failed to delete link"))
            Exit Sub
        End If

        ' Reloading also refreshes the toolbar, since the selection is gone after the list is
        ' rebuilt.
        Me.ReloadData()
    End Sub

    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Dim aboutBox As DbLinkAboutBox

        ' Menu and toolbar variants of a command share one case.
        Select Case e.Tool.Key
            Case "Edit link"
                UltraListView1_ItemDoubleClick(sender, Nothing)
            Case "Delete link"
                DeleteLink()
            Case "Add reverse link"
                AddReverseLink()
            Case "Add new link"
                AddNewLink()
            Case "Reload", "ReloadMenu"
                ReloadData()
            Case "Exit"
                Me.Close()
            Case "About", "AboutMenu"
                aboutBox = New DbLinkAboutBox
                aboutBox.ShowDialog()
                aboutBox.Dispose()
                aboutBox = Nothing
            Case "ChangeServer", "ChangeArchiveServerMenu"
                ' The returned flag is not used; on Cancel the form has already been closed.
                ChangeArchiveServer()
        End Select
    End Sub

    Private Sub DbLinkMainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Localization is set before the form is registered with UIFactory.
        UIFactory.SetLocalization()
        UIFactory.Instance.AddForm(Me)
    End Sub

    ''' <summary>
    ''' Layout is saved before logoff, and logoff errors are ignored so closing always continues.
    ''' </summary>
    Private Sub DbLinkMainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveDisplayLayout()
        Try
            myArchive.DbCSLogoff()
        Catch ex As Exception
        End Try
    End Sub
End Class
