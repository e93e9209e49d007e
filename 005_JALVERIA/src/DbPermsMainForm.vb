' Provides a grid editor for the access-level permissions held on a DbArchive server, with one row
' per table and one column per access level after the table-name column. On first show the form
' finds the server through discovery, then the registry, then a dialog. It connects, logs on and
' checks the administrator access level. ReloadData then fetches the cache, and UpdateGrid
' rebuilds a DataTable bound to the grid. Edits from toolbar tools, keys and double-clicks write
' both the grid cells and the in-memory accessLevels documents arrays, and set dirty until
' SaveToServer succeeds. Closing stores the window layout, offers to save, then releases the
' access levels and logs off.
Imports System.Data
Imports System.Windows.Forms
Imports System
Imports System.ComponentModel
Imports System.Drawing.Color
Imports System.Drawing
Imports Infragistics.Win.UltraWinGrid
Imports System.Text
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinStatusBar

Public Class DbPermsMainForm

    ''' <summary>
    ''' Connection to the server and the in-memory cache the grid mirrors. ChangeArchiveServer swaps
    ''' in a new instance, and grid column index minus one and grid row index map straight into its
    ''' accessLevels and tables arrays.
    ''' </summary>
    Dim myArchive As DbArchive            ' The DbArchive server for rights
    ''' <summary>
    ''' One dialog instance is reused for every custom edit. SetSelectionPermissions seeds permValue
    ''' before each ShowDialog and reads it back only after OK.
    ''' </summary>
    Dim pd As New PermissionDialog
    ''' <summary>
    ''' Set by every edit, cleared by ReloadData and by a save with a non-negative result. It drives
    ''' Save enablement and the unsaved-changes prompts on close, reload and server change.
    ''' </summary>
    Private dirty As Boolean              ' Cache changed from server
    ''' <summary>
    ''' Public and filled in from outside the form. When it is empty, logon uses a fixed name and
    ''' password pair instead of the token.
    ''' </summary>
    Public SIDStr As String               ' String version of token identifying DbConsole.exe to KeyGen server

    ''' <summary>
    ''' Localized cell labels. The grid cells hold these exact strings, and InitializeRow chooses
    ''' colours by comparing against them, so they must be loaded before any grid is built
    ''' (Form1_Shown does this first).
    ''' </summary>
    Dim fullStr As String
    Dim noneStr As String
    Dim customStr As String


#Region "Save and Load Window location"
    ''' <summary>
    ''' Stores the window state, and the bounds only when the window is Normal, so a maximized
    ''' window keeps its last normal size. Registry failures are swallowed so that closing the form
    ''' never stops here.
    ''' </summary>
    Private Sub SaveDisplayLayout()
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbPerms\MainForm", "WindowState", Me.WindowState)
            If (Me.WindowState = FormWindowState.Normal) Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbPerms\MainForm", "Top", Me.Top)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbPerms\MainForm", "Left", Me.Left)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbPerms\MainForm", "Width", Me.Width)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbPerms\MainForm", "Height", Me.Height)
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Restores the window state, defaulting to Maximized when nothing is stored. Bounds are
    ''' applied only for a Normal window, and each one falls back to the current value. Any failure
    ''' leaves the designer's layout in place.
    ''' </summary>
    Private Sub LoadDisplayLayout()

        Try

            Me.WindowState = System.Enum.Parse(GetType(FormWindowState), My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbPerms\MainForm", "WindowState", FormWindowState.Maximized))

            If (Me.WindowState = FormWindowState.Normal) Then
                Me.Top = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbPerms\MainForm", "Top", Me.Top)
                Me.Left = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbPerms\MainForm", "Left", Me.Left)
                Me.Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbPerms\MainForm", "Width", Me.Width)
                Me.Height = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbPerms\MainForm", "Height", Me.Height)
            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Set Status Bar & Toolbar"
    ''' <summary>
    ''' Shows where the form is connected in the status bar, as "&lt;env&gt; : &lt;name&gt;(31417)"
    ''' for a server on port 31417. It must run after a connection exists, because all three values
    ''' come from myArchive.
    ''' </summary>
    Private Sub SetTitle()
        Dim serverEnv As String
        Dim serverName As String
        Dim serverPort As Integer

        serverName = myArchive.GetServerName
        serverPort = myArchive.GetServerPort

        'Get server environment
        serverEnv = myArchive.DbCSGetServerEnv()
        Me.UltraStatusBar1.Text = serverEnv & " : " & serverName & "(" & serverPort.ToString() & ")"
    End Sub

    ''' <summary>
    ''' Recomputes every tool's enabled state from the current selection and dirty, so it is called
    ''' after any selection change, edit, save or tool click.
    ''' </summary>
    Private Sub UpdateToolBar()

        If (Me.UltraGrid1.Selected.Columns.Count = 1) Then
            ' Copy needs exactly one selected column, and that column must be an access level
            ' rather than the table-name column.
            Me.UltraToolbarsManager1.Tools("CopyButton").SharedProps.Enabled = (Me.UltraGrid1.Selected.Columns(0).Column.Key <> "Table Name")
        Else
            Me.UltraToolbarsManager1.Tools("CopyButton").SharedProps.Enabled = False
        End If

        If (Me.UltraGrid1.Selected.Columns.Count > 0) Then
            Me.UltraToolbarsManager1.Tools("DeleteButton").SharedProps.Enabled = True
            Me.UltraToolbarsManager1.Tools("AdministratorButton").SharedProps.Enabled = True
            For I As Integer = 1 To Me.UltraGrid1.Selected.Columns.Count
                ' Column 0 is the table name and column 1 is the first access level. If either one
                ' is in the selection, Delete and Administrator are disabled for the whole
                ' selection.
                If (Me.UltraGrid1.Selected.Columns(I - 1).Column.Index = 0 Or Me.UltraGrid1.Selected.Columns(I - 1).Column.Index = 1) Then
                    Me.UltraToolbarsManager1.Tools("DeleteButton").SharedProps.Enabled = False
                    Me.UltraToolbarsManager1.Tools("AdministratorButton").SharedProps.Enabled = False
                End If
            Next
        Else
            Me.UltraToolbarsManager1.Tools("DeleteButton").SharedProps.Enabled = False
            Me.UltraToolbarsManager1.Tools("AdministratorButton").SharedProps.Enabled = False
        End If

        ' Permission tools work on either selected cells or whole selected columns, so either kind
        ' of selection enables them.
        If (Me.UltraGrid1.Selected.Cells.Count > 0 Or Me.UltraGrid1.Selected.Columns.Count > 0) Then
            Me.UltraToolbarsManager1.Tools("FullPermButton").SharedProps.Enabled = True
            Me.UltraToolbarsManager1.Tools("NoPermButton").SharedProps.Enabled = True
            Me.UltraToolbarsManager1.Tools("CustomPermButton").SharedProps.Enabled = True
        Else
            Me.UltraToolbarsManager1.Tools("FullPermButton").SharedProps.Enabled = False
            Me.UltraToolbarsManager1.Tools("NoPermButton").SharedProps.Enabled = False
            Me.UltraToolbarsManager1.Tools("CustomPermButton").SharedProps.Enabled = False
        End If

        Me.UltraToolbarsManager1.Tools("SaveButton").SharedProps.Enabled = dirty
        Me.UltraToolbarsManager1.Tools("SaveMenu").SharedProps.Enabled = dirty

    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds the whole table on each call, so column positions line up with accessLevels again
    ''' after an add, copy or delete. Grid column j (j &gt;= 1) is accessLevels(j-1) and grid row i
    ''' is tables(i). The three view toggles are read fresh every time.
    ''' </summary>
    Private Sub UpdateGrid()
        Dim perms As Integer
        Dim col As DataColumn
        Dim row As DataRow
        Dim tbl As DataTable

        Dim showSystemTables As Boolean
        Dim showInternalNames As Boolean
        Dim showDefaultALs As Boolean
        Dim stool As StateButtonTool

        stool = UltraToolbarsManager1.Tools("ViewSystemTablesMenu")
        showSystemTables = stool.Checked
        stool = UltraToolbarsManager1.Tools("ShowInternalTableNameMenu")
        showInternalNames = stool.Checked
        stool = UltraToolbarsManager1.Tools("ViewDefaultALMenu")
        showDefaultALs = stool.Checked

        tbl = New DataTable("Overview")

        'Make table name column
        col = New DataColumn("Table Name", GetType(System.String))
        tbl.Columns.Add(col)
        col.ReadOnly = True

        'Make AL heading columns
        For J As Integer = 1 To myArchive.alCount
            ' Column names come from access-level descriptions. DeleteAL later relies on the
            ' header caption matching the description.
            col = New DataColumn(myArchive.accessLevels(J - 1).description, GetType(System.String))
            tbl.Columns.Add(col)
        Next

        'Make AL heading row
        row = tbl.NewRow
        For I As Integer = 1 To myArchive.alCount
            row(I - 1) = myArchive.accessLevels(I - 1).description
        Next

        ' Binding creates the grid columns and rows, and the layout settings below need those
        ' columns to exist.
        Me.UltraGrid1.DataSource = tbl

        'have to do this after the Datasource has been set otherwise
        ' the columns are not yet available
        Me.UltraGrid1.DisplayLayout.Bands(0).Columns(0).CellActivation = Activation.NoEdit
        Me.UltraGrid1.DisplayLayout.UseFixedHeaders = True
        Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Table Name").Header.Fixed = True
        Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Table Name").Header.Caption = COA.Globalization.MessageFactory.GetString("DBPERM_TABLE_NAME", "Table Name")
        Me.UltraGrid1.DisplayLayout.Override.FixedHeaderIndicator = FixedHeaderIndicator.None
        Me.UltraGrid1.DisplayLayout.Bands(0).Columns(0).CellAppearance.BackColor = Color.LightGray
        Me.UltraGrid1.DisplayLayout.ScrollStyle = UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGrid1.DisplayLayout.Override.AllowMultiCellOperations = UltraWinGrid.AllowMultiCellOperation.All
        Me.UltraGrid1.DisplayLayout.Override.CellClickAction = CellClickAction.CellSelect

        'Then make a row with permissions
        For I As Integer = 1 To myArchive.tableCount
            row = tbl.NewRow

            'Set some text
            ' If they want to see system display names or the table name has no display
            ' name the display the full hardcoded table name
            If showInternalNames Or myArchive.tables(I - 1).displayName = "" Then
                row(0) = myArchive.tables(I - 1).name
            Else
                row(0) = myArchive.tables(I - 1).displayName
            End If

            For J As Integer = 1 To myArchive.alCount
                ' The stored permission word is masked with 15935 before it is classified. For
                ' example, a stored 65535 masks to 15935 and shows Full, a stored 0 shows None,
                ' and any other masked result shows Custom. Bits outside the mask never affect the
                ' label.
                perms = myArchive.accessLevels(J - 1).documents(myArchive.tables(I - 1).alDocNo)
                perms = perms And 15935
                If (perms = 0) Then
                    row(J) = noneStr
                ElseIf (perms = 15935) Then
                    row(J) = fullStr
                Else
                    row(J) = customStr
                End If
            Next
            tbl.Rows.Add(row)
            ' Grid row I-1 exists only because the row was just added to the bound table, and grid
            ' rows follow table rows in the same order as tables.
            If showInternalNames Then
                Me.UltraGrid1.Rows(I - 1).ToolTipText = myArchive.tables(I - 1).displayName
            Else
                Me.UltraGrid1.Rows(I - 1).ToolTipText = myArchive.tables(I - 1).name
            End If

            ' Tables whose names start with an underscore count as system tables. They stay in the
            ' data, and in the index mapping, but are hidden unless the toggle is on.
            If myArchive.tables(I - 1).name.Substring(0, 1) = "_" Then
                Me.UltraGrid1.Rows(I - 1).Hidden = Not showSystemTables
            End If

        Next

        'If there is a check mark to show the administrator 
        If Me.UltraGrid1.DisplayLayout.Bands(0).Columns(1).Header.Caption.Equals("Administrator - full access to everything", StringComparison.CurrentCultureIgnoreCase) Then
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns(1).Hidden = Not showDefaultALs
        End If
        If Me.UltraGrid1.DisplayLayout.Bands(0).Columns.Count > 2 AndAlso Me.UltraGrid1.DisplayLayout.Bands(0).Columns(2).Header.Caption.Equals("Guest - cannot do anything by default", StringComparison.CurrentCultureIgnoreCase) Then
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns(2).Hidden = Not showDefaultALs
        End If

        ' Sizes columns to the visible rows only, so hidden system tables do not widen them.
        Me.UltraGrid1.DisplayLayout.PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
        UpdateToolBar()

    End Sub
    ''' <summary>
    ''' With no levels it fails, and with one level there is nothing to compare. Names are compared
    ''' case-sensitively through IndexOf against the earlier levels only. For example, with
    ''' "A","B","A", the check reaches the third level, finds index 0, and prompts until the user
    ''' enters an unused name such as "C". That name is then written into the cache.
    ''' </summary>
    Private Function SanityCheckAccessLevels() As Boolean

        'Return true if there are OK access levels or have been corrected
        'Return false if there was a problem with the access levels that
        ' cannot be corrected

        If myArchive.alCount < 1 Then Return False
        If myArchive.alCount < 2 Then Return True

        Dim alNames As New Generic.List(Of String)
        Dim ind As Integer
        Dim newALName As String

        'Go through the access levels and sanity check that there are no two with the same name
        For I As Integer = 0 To myArchive.alCount - 1
            ind = alNames.IndexOf(myArchive.accessLevels(I).description)
            While (ind >= 0)
                MsgBox(COA.Globalization.MessageFactory.GetString("ERR_AL_ALREADY_EXISTS", "That access level already exists"), , alNames(ind))
                ' Get a new AL name
                newALName = InputBox(COA.Globalization.MessageFactory.GetString("ENTER_NAME_FOR_NEW_AL", "Enter name for new access level"), myArchive.accessLevels(I).description)
                ' An empty answer (including Cancel on the input box) closes the whole form,
                ' because duplicate names cannot be left in place.
                If newALName = "" Then
                    Me.Close()
                    Return False
                End If
                ind = alNames.IndexOf(newALName)
                If ind < 0 Then
                    'Rename the access level and mark the form as dirty
                    myArchive.accessLevels(I).description = newALName
                    ' Marks dirty so the rename is offered for saving. This only works because
                    ' ReloadData clears dirty before calling this check.
                    dirty = True
                End If
            End While
            alNames.Add(myArchive.accessLevels(I).description)
        Next

        Return True

    End Function
    ''' <summary>
    ''' The order matters. First fetch the document cache, then drop and reopen the access levels,
    ''' then clear dirty. The sanity check comes last, because its renames set dirty again. If that
    ''' check fails, the grid is not rebuilt.
    ''' </summary>
    Private Sub ReloadData()

        myArchive.GetDocumentCache()
        myArchive.UnlockAccessLevels()       ' Always drop our access level while updating the grid
        myArchive.OpenAccessLevels()
        dirty = False

        If Not SanityCheckAccessLevels() Then Return
        UpdateGrid()

    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' The layout is saved first, so it is stored even when the close is then cancelled.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        SaveDisplayLayout()

        'If the data on the grid is dirty 
        If (dirty) Then
            Dim result As MsgBoxResult
            result = MsgBox(COA.Globalization.MessageFactory.GetString("ERR_UNSAVED_CHANGES", "You have unsaved changes. Save changes before closing?"), MsgBoxStyle.YesNoCancel)
            If result = MsgBoxResult.Cancel Then
                ' Cancel keeps the form open with the cache untouched. Yes saves, and a failed save
                ' keeps the form open too. No discards the changes.
                e.Cancel = True
                Return
            ElseIf result = MsgBoxResult.Yes Then
                Try
                    SaveToServer()
                Catch ex As Exception
                    'In this case the exception was caused because the server could not be conntacted
                    MsgBox(String.Format(COA.Globalization.MessageFactory.GetString("ERR_FAILED_UPDATE_AL", "Failed to update access levels - {0}"), ex.Message))
                End Try
                ' dirty is still true after a negative update result or an exception, and in both
                ' cases the form stays open rather than losing the edits.
                If dirty Then
                    e.Cancel = True
                    Return
                End If
            End If
        End If

        ' Releases the access levels and logs off only when a session exists. Errors are ignored
        ' so that closing always completes.
        Try
            If myArchive.IsLoggedOn Then
                myArchive.UnlockAccessLevels()
                myArchive.DbCSLogoff()
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' All startup work happens here rather than in Load, so the form is already visible during the
    ''' server prompts. Localization is set up before the labels below are read.
    ''' </summary>
    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        myArchive = New DbArchive()

        COA.Globalization.UIFactory.SetLocalization()
        COA.Globalization.UIFactory.Instance.AddForm(Me)

        fullStr = COA.Globalization.MessageFactory.GetString("DBPERMS_FULL_STRING", "Full")
        noneStr = COA.Globalization.MessageFactory.GetString("DBPERMS_NONE_STRING", "None")
        customStr = COA.Globalization.MessageFactory.GetString("DBPERMS_CUSTOM_STRING", "Custom")



        'Find the DbArchive server
        Dim archServerName As String
        Dim archServerPort As String
        Dim archServerPortNum As Integer

        archServerPortNum = 0
        ' The server is looked up in order: FindServer first, then the ElviRa key, then the VB
        ' and VBA Program Settings key, with port 31417 when no port is stored. When FindServer
        ' gives a name, the port it gives in archServerPortNum is used.
        archServerName = DbLExtension.FindServer("DbArchive", "Write", archServerPortNum)
        If archServerName = "" Then
            archServerName = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", "")
            archServerPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", "31417")
        Else
            archServerPort = archServerPortNum.ToString()
        End If
        If archServerName = "" Then
            archServerName = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\DbConsole\Server", "Name", "")
            archServerPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\DbConsole\Server", "Port", "31417")
        End If
        ' When no server name was found, ChangeArchiveServer does the connect, logon and reload
        ' itself. The registry read that follows only confirms that a name was saved.
        ' LoadDisplayLayout runs only on the Else path.
        If archServerName = "" Then
            If Not ChangeArchiveServer() Then
                Me.Close()
                Return
            End If
            archServerName = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", "")
            archServerPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", "31417")
            If archServerName = "" Then
                MsgBox(COA.Globalization.MessageFactory.GetString("ERR_FINDING_DBARCHIVE", "Unable to find DbArchive server name from registry"))
                Me.Close()
                Return
            End If
        Else

            LoadDisplayLayout()

            'Connect to the server
            Try
                ' A Nothing result is turned into an exception, so one handler covers both a
                ' failed connect and a thrown error. After the message, the user may pick another
                ' server or the form closes.
                If myArchive.DbCSConnect(archServerName, archServerPort) Is Nothing Then Throw New Exception("Failed connect")
            Catch exp As Exception
                MsgBox(String.Format(COA.Globalization.MessageFactory.GetString("ERR_CONNECTING_DBARCHIVE", "Unable to talk to archive server on {0}:{1}"), archServerName, archServerPort))
                If Not ChangeArchiveServer() Then
                    Me.Close()
                End If
                Return
            End Try


            Try
                Dim logonResult As Integer
                If SIDStr = "" Then
                    logonResult = myArchive.DbCSLogon("administrator", "administrator")
                Else
                    logonResult = myArchive.DbCSSIDLogon(SIDStr)
                End If
                ' A logon result of 0 means failure. On that result, or on an exception, the user
                ' is offered another server.
                If logonResult = 0 Then
                    MsgBox(String.Format(COA.Globalization.MessageFactory.GetString("ERR_LOGON_ARCHIVE", "Unable to logon to DbArchive server on {0} ({1})"), archServerName, archServerPort))
                    If Not ChangeArchiveServer() Then
                        Me.Close()
                    End If
                    Return
                End If
            Catch exp As Exception
                MsgBox(String.Format(COA.Globalization.MessageFactory.GetString("ERR_LOGON_ARCHIVE", "Unable to logon to DbArchive server on {0} ({1})"), archServerName, archServerPort))
                If Not ChangeArchiveServer() Then
                    Me.Close()
                End If
                Return
            End Try

            'Lock the administrator access level so we can do stuff
            If (myArchive.UnlockAccessLevels() <> 0) Then
                MsgBox("DbArchive administrator access level required to use this editor")
                If Not ChangeArchiveServer() Then
                    Me.Close()
                    Return
                End If
            Else
                Me.SetTitle()

                Me.ReloadData()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs for each grid row as it is built. Any value that is neither None nor Full, including an
    ''' empty one, gets the custom colour.
    ''' </summary>
    Private Sub UltraGrid1_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles UltraGrid1.InitializeRow

        'Make all the access levels nice colours
        For I As Integer = 1 To e.Row.Cells.Count - 1
            Dim val As Object
            val = e.Row.Cells(I).Value
            If val = noneStr Then
                e.Row.Cells(I).Appearance.BackColor = Color.FromArgb(255, 128, 128)
            ElseIf val = fullStr Then
                e.Row.Cells(I).Appearance.BackColor = Color.LightGreen
            Else
                e.Row.Cells(I).Appearance.BackColor = Color.FromArgb(252, 223, 90)
            End If
        Next


        If (e.Row.Index = 0) Then
            For I As Integer = 1 To Me.UltraGrid1.DisplayLayout.Bands(0).Columns.Count - 1
                If (myArchive.accessLevels(I - 1).administrator) Then
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns(I).Header.Appearance.FontData.Italic = Infragistics.Win.DefaultableBoolean.True
                Else
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns(I).Header.Appearance.FontData.Italic = Infragistics.Win.DefaultableBoolean.False
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Compares every pair of tables and shows one message per pair that shares an alDocNo. The
    ''' data is never changed here.
    ''' </summary>
    Sub SanityCheckAlDocNo()

        'Sanity check that no tables have the same alDocNo

        Dim docNo As Integer

        For I As Integer = 1 To myArchive.tableCount
            docNo = myArchive.tables(I - 1).alDocNo
            For J As Integer = I + 1 To myArchive.tableCount
                If (myArchive.tables(J - 1).alDocNo = docNo) Then
                    MsgBox( _
                        COA.Globalization.MessageFactory.GetString("ERR_SAME_AL_DOC_NO", "These tables have the same alDocNo, this should be unique.") & vbCrLf & _
                        myArchive.tables(I - 1).name & vbCrLf & _
                        myArchive.tables(J - 1).name)
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Pushes the whole cached access-level set. Exceptions reach the caller, which is why
    ''' FormClosing wraps this call.
    ''' </summary>
    Private Sub SaveToServer()

        Dim updateResult As Integer

        'See if the clear access level command is available
        DbLExtension.GetAllowedParamValues("", "", "", "ClearAccessLevel")

        updateResult = myArchive.UpdateAccessLevels()
        ' A negative result is shown to the user as the numeric code, and the changes stay unsaved.
        If (updateResult < 0) Then
            MsgBox(String.Format(COA.Globalization.MessageFactory.GetString("ERR_FAILED_UPDATE_AL", "Failed to update access levels - {0}"), updateResult))
        End If

        ' dirty becomes false for a result of zero or more, such as 0, and stays true for a
        ' negative result such as -1, so the Save tools stay enabled.
        dirty = (updateResult < 0)

        Me.UpdateToolBar()

    End Sub
    ''' <summary>
    ''' The prompt defaults to No, so pressing Enter keeps the unsaved edits rather than discarding
    ''' them.
    ''' </summary>
    Private Sub ReloadButtonClick()
        Dim result As Integer
        If dirty Then
            result = MsgBox(COA.Globalization.MessageFactory.GetString("ERR_UNSAVED_RELOAD", "You have unsaved changes. Do you wish to continue?"), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2)
            If (result = MsgBoxResult.No) Then Return
        End If
        ReloadData()

    End Sub


    ''' <summary>
    ''' Writes one permission value into every selected cell, and into every table row of each
    ''' selected column. 65535 is labelled Full, 0 is labelled None and any other value is labelled
    ''' Custom. The value -1 is reserved to mean "ask the dialog".
    ''' </summary>
    Private Sub SetSelectionPermissions(ByVal value As Integer)

        Dim dt As DataTable
        Dim J As Integer
        Dim label As String

        If value = 65535 Then
            label = fullStr
        ElseIf value = 0 Then
            label = noneStr
        Else
            label = customStr
        End If

        If (value = -1) Then

            'Show the custom permission dialog
            'When not using the OK result no changes made to data
            If (UltraGrid1.Selected.Cells.Count > 0) Then
                ' Seeds the dialog from the first selected cell. For a column selection it uses
                ' that column's value for the first table, and with nothing selected it starts at
                ' 0.
                pd.permValue = myArchive.accessLevels(UltraGrid1.Selected.Cells(0).Column.Index - 1).documents(myArchive.tables(UltraGrid1.Selected.Cells(0).Row.Index).alDocNo)
            ElseIf (UltraGrid1.Selected.Columns.Count > 0) Then
                pd.permValue = myArchive.accessLevels(UltraGrid1.Selected.Columns(0).Column.Index - 1).documents(myArchive.tables(0).alDocNo)
            Else
                pd.permValue = 0
            End If
            If (pd.ShowDialog <> DialogResult.OK) Then Return

            'On OK the value returned in permValue - call myself to set the permissions correctly
            SetSelectionPermissions(pd.permValue)
            Return
        End If

        dt = UltraGrid1.DataSource
        dirty = True

        'loop over all or all the selected columns
        For I As Integer = 0 To UltraGrid1.Selected.Columns.Count - 1

            ' Loops over tableCount rather than the visible rows, so whole-column edits also
            ' change hidden system tables.
            For J = 1 To myArchive.tableCount
                dt.Rows(J - 1).Item(UltraGrid1.Selected.Columns(I).Column.Index) = label
                myArchive.accessLevels(UltraGrid1.Selected.Columns(I).Column.Index - 1).documents(myArchive.tables(J - 1).alDocNo) = value
            Next
        Next

        'Loop over any individual selected cells
        For I As Integer = 0 To UltraGrid1.Selected.Cells.Count - 1
            dt.Rows(UltraGrid1.Selected.Cells(I).Row.Index).Item(UltraGrid1.Selected.Cells(I).Column.Index) = label
            ' Cells that lie inside a selected column are written twice with the same value, which
            ' is harmless.
            myArchive.accessLevels(UltraGrid1.Selected.Cells(I).Column.Index - 1).documents(myArchive.tables(UltraGrid1.Selected.Cells(I).Row.Index).alDocNo) = value
        Next

        UpdateToolBar()

    End Sub
    ''' <summary>
    ''' Flips the administrator flag of each selected level and italicizes its header to match.
    ''' Delete is already blocked for column 1, but this tool checks nothing itself.
    ''' </summary>
    Private Sub ToggleAdministrator()


        For I As Integer = 0 To UltraGrid1.Selected.Columns.Count - 1
            dirty = True

            Dim ind As Integer
            ind = UltraGrid1.Selected.Columns(I).Column.Index - 1
            myArchive.accessLevels(ind).administrator = Not myArchive.accessLevels(ind).administrator
            If (myArchive.accessLevels(ind).administrator) Then
                UltraGrid1.Selected.Columns(I).Column.Header.Appearance.FontData.Italic = Infragistics.Win.DefaultableBoolean.True
            Else
                UltraGrid1.Selected.Columns(I).Column.Header.Appearance.FontData.Italic = Infragistics.Win.DefaultableBoolean.False
            End If
        Next

    End Sub


    ''' <summary>
    ''' Returns False without touching the current session when the first dialog is not OK.
    ''' Otherwise it logs off and replaces myArchive before connecting, so the old cache is gone
    ''' even if the user later cancels.
    ''' </summary>
    Private Function ChangeArchiveServer() As Boolean

        Dim serverForm As New ArchiveServerDetailsForm
        Dim result As Integer
        Dim archServerName As String
        Dim archServerPort As String
        Dim found As Boolean

        archServerName = ""
        archServerPort = ""

        found = False

        If serverForm.ShowDialog <> Windows.Forms.DialogResult.OK Then Return False

        myArchive.DbCSLogoff()
        myArchive = New DbArchive()

        found = (myArchive.DbCSConnect(serverForm.serverName, serverForm.serverPort) IsNot Nothing)
        If Not found Then
            ' Keeps asking until a connect succeeds. Cancel closes the whole form rather than just
            ' returning, because the old session has already been dropped.
            Do
                If serverForm.ShowDialog = DialogResult.Cancel Then
                    Me.Close()
                    Return False
                End If
                found = (myArchive.DbCSConnect(serverForm.serverName, serverForm.serverPort) IsNot Nothing)
                If Not found Then
                    MsgBox(String.Format(COA.Globalization.MessageFactory.GetString("ERR_CONNECTING_DBARCHIVE", "Unable to talk to archive server on {0}:{1}"), serverForm.serverName, serverForm.serverPort))
                End If
            Loop Until found
        End If

        'Save the new values in the registry
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", serverForm.serverName)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", serverForm.serverPort.ToString())
        archServerName = serverForm.serverName
        archServerPort = serverForm.serverPort

        'Logon to the server
        If SIDStr = "" Then
            result = myArchive.DbCSLogon("administrator", "administrator")
        Else
            result = myArchive.DbCSSIDLogon(SIDStr)
        End If

        If (result = 0) Then
            MsgBox(String.Format(COA.Globalization.MessageFactory.GetString("ERR_LOGON_ARCHIVE", "Unable to logon to DbArchive server on {0} ({1})"), archServerName, archServerPort))
            ' A failed logon starts the whole dialog again through recursion, and the result of
            ' that retry becomes this call's result.
            Return ChangeArchiveServer()
        End If

        ' If we get here values from serverForm.ShowDialog and connection is made
        SetTitle()
        ReloadData()
        Return True

    End Function
    ''' <summary>
    ''' Dispatches each tool by key. The toolbar is refreshed after every click because most actions
    ''' change dirty or the grid.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick

        Dim frm As DbPermsAboutBox
        Select Case (e.Tool.Key)
            Case "SaveMenu", "SaveButton"
                SaveToServer()
            Case "ReloadButton"
                ReloadButtonClick()
            Case "ViewSystemTablesMenu", "ShowInternalTableNameMenu", "ViewDefaultALMenu"
                UpdateGrid()
            Case "ExitMenu"
                Me.Close()
            Case "FullPermButton"
                SetSelectionPermissions(65535)
            Case "NoPermButton"
                SetSelectionPermissions(0)
            Case "CustomPermButton"
                SetSelectionPermissions(-1)
            Case "AdministratorButton"
                ToggleAdministrator()
            Case "AddButton"
                AddAL()
            Case "CopyButton"
                CopyAL()
            Case "DeleteButton"
                DeleteAL()
            Case "AboutButton", "AboutMenu"
                frm = New DbPermsAboutBox()
                frm.ShowDialog()
                frm.Dispose()
                frm = Nothing
            Case "ChangeArchiveServerMenu"
                ' Exit Select skips the server change when the user declines to drop unsaved
                ' edits. The toolbar refresh below still runs.
                If dirty AndAlso MsgBox(COA.Globalization.MessageFactory.GetString("ERR_UNSAVED_RELOAD", "You have unsaved changes. Do you wish to continue?"), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then Exit Select
                ChangeArchiveServer()
        End Select
        UpdateToolBar()

    End Sub

    Private Sub DeleteAL()
        Dim alName As String
        For i As Integer = 0 To UltraGrid1.Selected.Columns.Count - 1
            ' Index 0 is the table name, 1 and 2 are the two default access levels; none is deleted.
            ' Levels are deleted by header caption, so captions must equal descriptions.
            If UltraGrid1.Selected.Columns(i).Column.Index > 2 Then
                alName = UltraGrid1.Selected.Columns(i).Column.Header.Caption
                ' Each selected level is confirmed separately, and only confirmed ones mark the
                ' cache dirty.
                If MsgBox(String.Format(COA.Globalization.MessageFactory.GetString("DBPERM_CONFIRM_DELETE", "Delete access level - {0}"), alName), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                    myArchive.DeleteAccessLevel(alName)
                    dirty = True
                End If
            End If
        Next
        ' Refresh the entire grid (otherwise the columns are in the wrong places)
        UpdateGrid()
    End Sub

    ''' <summary>
    ''' Copies the single selected level under a new name. The name must differ case-insensitively
    ''' from every existing description, and the grid is rebuilt only when the copy succeeds.
    ''' </summary>
    Private Sub CopyAL()

        If UltraGrid1.Selected.Columns.Count <> 1 Then Exit Sub

        Dim copiedAlName As String = InputBox(COA.Globalization.MessageFactory.GetString("ENTER_NAME_FOR_NEW_AL", "Enter name for new access level"))
        If copiedAlName = "" Then Exit Sub
        For i As Integer = 1 To myArchive.alCount
            If myArchive.accessLevels(i - 1).description.Equals(copiedAlName, StringComparison.CurrentCultureIgnoreCase) Then
                MsgBox(COA.Globalization.MessageFactory.GetString("ERR_AL_ALREADY_EXISTS", "That access level already exists"))
                Exit Sub
            End If
        Next
        ' The selected column index minus one picks the source level in accessLevels.
        If myArchive.CopyAccessLevel(myArchive.accessLevels(UltraGrid1.Selected.Columns(0).Column.Index - 1).description, copiedAlName) = False Then
            MsgBox(COA.Globalization.MessageFactory.GetString("ERR_COPYING_AL", "Error copying access level"))
        Else
            dirty = True
            UpdateGrid()
        End If

    End Sub

    ''' <summary>
    ''' Keeps the tool states in step with every selection change.
    ''' </summary>
    Private Sub UltraGrid1_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles UltraGrid1.AfterSelectChange
        UpdateToolBar()
    End Sub

    Private Sub UltraGrid1_AfterColPosChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterColPosChangedEventArgs) Handles UltraGrid1.AfterColPosChanged

    End Sub

    ''' <summary>
    ''' Blocks any row selection and any selection that touches the table-name column. Edits
    ''' therefore never target column 0, and Column.Index - 1 always stays a valid accessLevels
    ''' index.
    ''' </summary>
    Private Sub UltraGrid1_BeforeSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeSelectChangeEventArgs) Handles UltraGrid1.BeforeSelectChange
        If (e.NewSelections.Rows.Count > 0) Then
            e.Cancel = True
        Else
            For I As Integer = 0 To e.NewSelections.Columns.Count - 1
                If (e.NewSelections.Columns(I).Column.Index = 0) Then
                    e.Cancel = True
                    Return
                End If
            Next

            For I As Integer = 0 To e.NewSelections.Cells.Count - 1
                If (e.NewSelections.Cells(I).Column.Index = 0) Then
                    e.Cancel = True
                    Return
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' A double-click opens the custom permission dialog for the current selection.
    ''' </summary>
    Private Sub UltraGrid1_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles UltraGrid1.DoubleClickCell
        SetSelectionPermissions(-1)
    End Sub

    ''' <summary>
    ''' Adds a level after the same case-insensitive name check as CopyAL. The grid is rebuilt only
    ''' when the server cache accepts it, which adds a new column.
    ''' </summary>
    Private Sub AddAL()

        Dim newAlName As String = InputBox(COA.Globalization.MessageFactory.GetString("ENTER_NAME_FOR_NEW_AL", "Enter name for new access level"))
        If newAlName = "" Then Exit Sub
        For i As Integer = 1 To myArchive.alCount
            If myArchive.accessLevels(i - 1).description.Equals(newAlName, StringComparison.CurrentCultureIgnoreCase) Then
                MsgBox(COA.Globalization.MessageFactory.GetString("ERR_AL_ALREADY_EXISTS", "That access level already exists"))
                Exit Sub
            End If
        Next
        If Not myArchive.AddAccessLevel(newAlName) Then
            MsgBox(COA.Globalization.MessageFactory.GetString("ERR_ADDING_AL", "Error adding access level"))
        Else
            dirty = True
            UpdateGrid()
        End If

    End Sub

    ''' <summary>
    ''' Keyboard shortcuts for the selection: F sets Full, N sets None, and C or Enter opens the
    ''' custom dialog. Each one refreshes the tools afterwards.
    ''' </summary>
    Private Sub UltraGrid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UltraGrid1.KeyPress

        Select Case e.KeyChar
            Case "F"c, "f"c
                SetSelectionPermissions(65535)
                UpdateToolBar()
            Case "N"c, "n"c
                SetSelectionPermissions(0)
                UpdateToolBar()
            Case "C"c, "c"c, ControlChars.Cr
                SetSelectionPermissions(-1)
                UpdateToolBar()
        End Select

    End Sub

End Class
