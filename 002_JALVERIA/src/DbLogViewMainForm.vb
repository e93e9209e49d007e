' Shows a server event log, read either from a DbArchive server or from a saved log file, as a
' grid or as plain text. Both sources fill the same myArchive instance, and UpdateDisplayFromLog
' then renders from its logHeader and logFile. Server loads run ReloadFromServer, then
' ConnectToArchive when not logged on, then DbCSReadServerLog. File loads come from the open
' dialog or a drag-drop into LoadLogFile. Toggle states, window bounds and column widths and order
' are read from the current user's registry in the Shown handler and written back while the form
' closes. myArchive is created in the Shown handler and is replaced by ChangeArchiveServer, and
' the other methods use whichever instance is current.
Imports System.IO
Imports COA.Globalization

Public Class DbLogViewMainForm

    ''' <summary>
    ''' Holds the server connection and the loaded log, so the most recent server read or file load
    ''' is what every view and save works from.
    ''' </summary>
    Dim myArchive As DbArchive

    ''' <summary>
    ''' Set from outside before the form is shown. When it is non-empty, the form loads from the
    ''' server as soon as it is shown and logs on with this value instead of the fixed account.
    ''' </summary>
    Public SIDStr As String
    ''' <summary>
    ''' Captured in the Shown handler and put back as the title after each successful server read.
    ''' </summary>
    Private baseTitle As String
    ''' <summary>
    ''' Last search string, shared by FindFirstText, FindText and the F3 key handler.
    ''' </summary>
    Private searchText As String

    ''' <summary>
    ''' Filled by ConnectToArchive. The port is kept as text because its registry default is a
    ''' string.
    ''' </summary>
    Private serverName As String
    Private serverPort As String
    ''' <summary>
    ''' Environment name reported by the server, refreshed by UpdateServerStatusBar.
    ''' </summary>
    Private envName As String

    ''' <summary>
    ''' Any exception ends the save quietly, so values after the failing call are not written for
    ''' that session.
    ''' </summary>
    Private Sub SaveDisplayLayout()
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "WindowState", Me.WindowState)
            ' Bounds are saved only in Normal state, so closing while maximized or minimized keeps
            ' the last normal bounds for the next start.
            If Me.WindowState = FormWindowState.Normal Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "Top", Me.Top)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "Left", Me.Left)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "Width", Me.Width)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "Height", Me.Height)
            End If

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "EventWidth", UltraGrid1.DisplayLayout.Bands(0).Columns("Event").Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "EventPos", UltraGrid1.DisplayLayout.Bands(0).Columns("Event").Header.VisiblePosition)

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "TimeWidth", UltraGrid1.DisplayLayout.Bands(0).Columns("Time").Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "TimePos", UltraGrid1.DisplayLayout.Bands(0).Columns("Time").Header.VisiblePosition)

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "msgIDWidth", UltraGrid1.DisplayLayout.Bands(0).Columns("msgID").Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "msgIDPos", UltraGrid1.DisplayLayout.Bands(0).Columns("msgID").Header.VisiblePosition)

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "UserWidth", UltraGrid1.DisplayLayout.Bands(0).Columns("User").Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "UserPos", UltraGrid1.DisplayLayout.Bands(0).Columns("User").Header.VisiblePosition)

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "MessageWidth", UltraGrid1.DisplayLayout.Bands(0).Columns("Message").Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "MessagePos", UltraGrid1.DisplayLayout.Bands(0).Columns("Message").Header.VisiblePosition)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' pos has six slots, but only 0 to 4 are filled and searched.
    ''' </summary>
    Private Sub LoadDisplayLayout()
        Dim i As Integer, j As Integer, pos(5) As Integer
        Try
            ' Enum.Parse accepts either a name or numeric text, so the stored value reads back
            ' either way. With no stored value the window opens maximized.
            Me.WindowState = [Enum].Parse(GetType(FormWindowState), My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "WindowState", FormWindowState.Maximized))
            ' The current bounds are passed as defaults, so missing entries leave the designer's
            ' values in place.
            If Me.WindowState = FormWindowState.Normal Then
                Me.Top = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "Top", Me.Top)
                Me.Left = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "Left", Me.Left)
                Me.Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "Width", Me.Width)
                Me.Height = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "Height", Me.Height)
            End If

            UltraGrid1.DisplayLayout.Bands(0).Columns("Event").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "EventWidth", 53)
            UltraGrid1.DisplayLayout.Bands(0).Columns("Time").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "TimeWidth", 80)
            UltraGrid1.DisplayLayout.Bands(0).Columns("msgID").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "msgIDWidth", 113)
            UltraGrid1.DisplayLayout.Bands(0).Columns("User").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "UserWidth", 94)
            UltraGrid1.DisplayLayout.Bands(0).Columns("Message").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "MessageWidth", 297)

            ' The loop below applies pos(j) to column index j, so this array has to follow the
            ' band's column order. The defaults are all above 4, so with nothing stored no index
            ' matches and the designer's order stays.
            pos(0) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "EventPos", 53)
            pos(1) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "TimePos", 80)
            pos(2) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "msgIDPos", 113)
            pos(3) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "UserPos", 94)
            pos(4) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbLogView\MainForm", "MessagePos", 297)

            ' Targets are placed from 0 upward. For example, pos = {1,0,2,3,4} puts column 1 at
            ' position 0 first, then column 0 at position 1, and the rest in place.
            For i = 0 To 4
                For j = 0 To 4
                    If pos(j) = i Then
                        UltraGrid1.DisplayLayout.Bands(0).Columns(j).Header.VisiblePosition = i
                    End If
                Next j
            Next i
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' There is no return value. Callers check myArchive.IsLoggedOn to learn whether the connection
    ''' and logon worked, because a failure shows a message and exits.
    ''' </summary>
    Private Sub ConnectToArchive()
        Dim port As Integer = 0
        ' Lookup order is FindServer, then this program's registry key, then the older VB settings
        ' key, then the dialog. When FindServer gives a name, it also sets port.
        serverName = DbLExtension.FindServer("DbArchive", "Read", port)
        If serverName = "" Then
            serverName = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", "")
            serverPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", "31417")
        Else
            ' FindServer filled port by reference together with the name.
            serverPort = port.ToString
        End If
        If serverName = "" Then
            serverName = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\DbConsole\Server", "Name", "")
            serverPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\DbConsole\Server", "Port", "31417")
        End If
        ' In this branch, connecting and logging on happen inside ChangeArchiveServer. The
        ' registry is read again only to tell whether that dialog saved a server.
        If serverName = "" Then
            ChangeArchiveServer()
            serverName = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", "")
            serverPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", "31417")
            ' ChangeArchiveServer writes the name only after a connection succeeds, so an empty
            ' name here means the dialog was cancelled first.
            If serverName = "" Then
                MsgBox(MessageFactory.GetString("ERR_FINDING_DBARCHIVE", "Unable to find DbArchive server name from registry"))
                Exit Sub
            End If
        Else
            ' DbCSConnect returns Nothing when it cannot connect.
            If myArchive.DbCSConnect(serverName, serverPort) Is Nothing Then
                MsgBox(String.Format(MessageFactory.GetString("ERR_LOGON_ARCHIVE", "Unable to logon to DbArchive server on {0} ({1})"), serverName, serverPort))
                Exit Sub
            End If
            Dim ret As Integer
            ' With no SID the fixed account is used. A return of 0 from either logon call is
            ' treated as failure.
            If SIDStr = "" Then
                ret = myArchive.DbCSLogon("administrator", "administrator")
            Else
                ret = myArchive.DbCSSIDLogon(SIDStr)
            End If
            If ret = 0 Then
                MsgBox(String.Format(MessageFactory.GetString("ERR_LOGON_ARCHIVE", "Unable to logon to DbArchive server on {0} ({1})"), serverName, serverPort))
                Exit Sub
            End If
        End If
    End Sub

    Private Sub ReloadFromServer()
        If Not myArchive.IsLoggedOn Then
            ConnectToArchive()
        End If
        ' Resets the status text so an earlier file path or server label does not stay after a
        ' failed reconnect.
        UltraStatusBar1.Text = " - "
        ' Still not logged on, so both views are emptied rather than showing an older log as if it
        ' came from this server.
        If Not myArchive.IsLoggedOn Then
            UltraDataSource1.Rows.Clear()
            UltraTextEditor1.Text = ""
            Exit Sub
        End If
        ' If the read fails, the title, status bar and rows are left as they were.
        If myArchive.DbCSReadServerLog Then
            Me.Text = baseTitle
            UpdateServerStatusBar()
            UpdateDisplayFromLog()
        End If
    End Sub

    ''' <summary>
    ''' The archive object must exist before the layout is loaded or anything is rendered. Without a
    ''' SID, nothing is read until the user asks for it.
    ''' </summary>
    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim st As Infragistics.Win.UltraWinToolbars.StateButtonTool
        baseTitle = Me.Text
        myArchive = New DbArchive

        st = CType(UltraToolbarsManager1.Tools("Text"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        ' A missing value reads as False. These toggles live under a different key from the layout
        ' values.
        st.Checked = My.Computer.Registry.CurrentUser.GetValue("Software\ElviRa\DbConsole\DbLogView\ViewAsText", False)
        st = CType(UltraToolbarsManager1.Tools("NewestText"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        st.Checked = My.Computer.Registry.CurrentUser.GetValue("Software\ElviRa\DbConsole\DbLogView\NewestFirst", False)
        st = CType(UltraToolbarsManager1.Tools("Hide finished"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        st.Checked = My.Computer.Registry.CurrentUser.GetValue("Software\ElviRa\DbConsole\DbLogView\HideFinished", False)
        st = CType(UltraToolbarsManager1.Tools("Translate Incoming Requests"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        st.Checked = My.Computer.Registry.CurrentUser.GetValue("Software\ElviRa\DbConsole\DbLogView\TranslateMessages", False)
        st = CType(UltraToolbarsManager1.Tools("Hide standard messages"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        st.Checked = My.Computer.Registry.CurrentUser.GetValue("Software\ElviRa\DbConsole\DbLogView\FilterInteresting", False)

        Call LoadDisplayLayout()

        If SIDStr <> "" Then
            Call ReloadFromServer()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the view from the log already in memory on every call, so flipping a toggle needs
    ''' no server round trip.
    ''' </summary>
    Private Sub UpdateDisplayFromLog()
        Dim row As Infragistics.Win.UltraWinDataSource.UltraDataRow
        Dim i As Integer, j As Integer, k As Integer, reqNum As Integer
        Dim hideFinished As Boolean, showTranslate As Boolean, hideStandard As Boolean
        Dim text As Boolean, newestFirst As Boolean
        Dim ev As EEntry

        ' Rows are cleared before the slot check, so an empty log leaves an empty grid. The text
        ' editor is not touched on that path.
        UltraDataSource1.Rows.Clear()
        If myArchive.logHeader.maxSlots < 1 Then Exit Sub

        Dim state As Infragistics.Win.UltraWinToolbars.StateButtonTool
        state = CType(UltraToolbarsManager1.Tools("Hide finished"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        hideFinished = state.Checked
        state = CType(UltraToolbarsManager1.Tools("Translate Incoming Requests"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        showTranslate = state.Checked
        state = CType(UltraToolbarsManager1.Tools("Hide standard messages"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        hideStandard = state.Checked
        state = CType(UltraToolbarsManager1.Tools("Text"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        text = state.Checked
        state = CType(UltraToolbarsManager1.Tools("NewestText"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        newestFirst = state.Checked

        Try
            ' Text mode returns early, and the Find button is shown only there. If
            ' ConvertLogToString throws, the error is reported and the method goes on to fill the
            ' grid rows.
            If text Then
                UltraTextEditor1.Text = myArchive.ConvertLogToString(newestFirst, hideStandard, showTranslate, hideFinished)
                UltraTextEditor1.Select(0, 0)
                UltraTextEditor1.Visible = True
                UltraGrid1.Visible = False
                UltraToolbarsManager1.Tools("FindButton").SharedProps.Visible = True
                Exit Sub
            Else
                UltraTextEditor1.Visible = False
                UltraGrid1.Visible = True
                UltraToolbarsManager1.Tools("FindButton").SharedProps.Visible = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Translated rows carry their own completion time in the Message text, so the separate
        ' finished entries are dropped.
        If showTranslate Then
            hideFinished = True
        End If

        reqNum = 0
        ' Slots 0 through maxSlots-2 are read. With maxSlots = 5, slots 0 to 3 are shown.
        For i = 0 To myArchive.logHeader.maxSlots - 2
            ev = myArchive.logFile(i)
            If hideFinished And ev.msgEnd Then Continue For
            ' A request is dropped when it is a connect, or when the very next slot is a finished
            ' entry. The look-ahead only runs while i < maxSlots-2, so the last slot read is never
            ' dropped by it.
            If hideStandard And ev.msgID > 0 Then
                If ev.msgID = DbCS_CONNECT Then Continue For
                If i < (myArchive.logHeader.maxSlots - 2) Then
                    If myArchive.logFile(i + 1).msgEnd Then
                        Continue For
                    End If
                End If
            End If

            row = UltraDataSource1.Rows.Add()
            ' Only shown requests advance the counter, and the entries that follow a request carry
            ' its number. A request, two plain entries and another request show as Event 1, 1, 1,
            ' 2.
            If ev.msgID > 0 Then
                reqNum += 1
            End If

            row.SetCellValue("Time", ev.ETime)
            ' Entries with msgID 0 leave this cell empty.
            If ev.msgID > 0 Then
                row.SetCellValue("msgID", DbArchive.TranslateMessageID(ev.msgID))
            End If
            row.SetCellValue("User", ev.user)
            row.SetCellValue("Event", reqNum)
            ' For msgID above 1, the scan stops at the next request or at the first finished entry
            ' and takes its timeTaken. msgID 1 gets 0 without a scan. For example, a request at
            ' slot 10, a plain entry at 11 and a finished entry at 12 with timeTaken 3 gives
            ' "Finished after 3 seconds".
            If showTranslate And ev.msgID > 0 Then
                If ev.msgID > 1 Then
                    j = -1
                    For k = i + 1 To myArchive.logHeader.maxSlots - 2
                        If myArchive.logFile(k).msgID > 0 Then Exit For
                        If myArchive.logFile(k).msgEnd Then
                            j = myArchive.logFile(k).timeTaken
                            Exit For
                        End If
                    Next k
                Else
                    j = 0
                End If
                ' j stays -1 when another request or the end of the scanned range comes before any
                ' finished entry.
                If j < 0 Then
                    row.SetCellValue("Message", myArchive.TranslateMessage(ev.msg) & " -- *** Warning could not detect message completion ***")
                Else
                    row.SetCellValue("Message", myArchive.TranslateMessage(ev.msg) & " -- Finished after " & j & " seconds")
                End If
            Else
                row.SetCellValue("Message", ev.msg)
            End If
        Next i

        If UltraGrid1.Rows.Count > 0 Then
            UltraGrid1.Rows(0).Activate()
        End If
        ' Every column except the last in the band is sized to the visible rows. The last keeps
        ' its width.
        For i = 0 To UltraGrid1.DisplayLayout.Bands(0).Columns.Count - 2
            UltraGrid1.DisplayLayout.Bands(0).Columns(i).PerformAutoResize(Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
        Next i
    End Sub

    ''' <summary>
    ''' If the read fails, a message is shown and the current view is left unchanged.
    ''' </summary>
    Private Sub LoadLogFile(ByVal name As String)
        If Not myArchive.ReadLogFile(name) Then
            MessageBox.Show(MessageFactory.GetString("DBLOGVIEW_INVALID_LOGFILE", "Error reading log file. Ensure it is a server log file and not a text file"))
            Exit Sub
        End If
        UltraStatusBar1.Text = name

        ' Clearing any sort shows the new file in log order.
        UltraGrid1.DisplayLayout.Bands(0).SortedColumns.Clear()
        UpdateDisplayFromLog()
    End Sub

    Private Sub LoadFromFile()
        OpenFileDialog1.Filter = "Log files|*.lg|All files (*.*)|*.*"

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Call LoadLogFile(OpenFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' The output is always text. Text mode writes the editor exactly as last rendered. Grid mode
    ''' builds the text again from the log with the current toggles. An existing file is
    ''' overwritten.
    ''' </summary>
    Private Sub SaveTextFile()
        Dim hideFinished As Boolean, showTranslate As Boolean, hideStandard As Boolean
        Dim newestFirst As Boolean
        Dim state As Infragistics.Win.UltraWinToolbars.StateButtonTool
        state = CType(UltraToolbarsManager1.Tools("Text"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        Dim text As Boolean = state.Checked

        If SaveFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Try
            If text Then
                My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, UltraTextEditor1.Text, False)
            Else
                state = CType(UltraToolbarsManager1.Tools("Hide finished"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                hideFinished = state.Checked
                state = CType(UltraToolbarsManager1.Tools("Translate Incoming Requests"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                showTranslate = state.Checked
                state = CType(UltraToolbarsManager1.Tools("Hide standard messages"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                hideStandard = state.Checked
                state = CType(UltraToolbarsManager1.Tools("NewestText"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                newestFirst = state.Checked

                My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, myArchive.ConvertLogToString(newestFirst, hideStandard, showTranslate, hideFinished), False)
            End If
        Catch ex As Exception
            MsgBox(MessageFactory.GetString("DBLOGVIEW_ERR_FAILED_WRITE_FILE", "Failed to write file") & vbNewLine & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The case-sensitive search starts at SelectionStart and does not wrap. On a miss the
    ''' selection stays where it is. Because the current match would be found again, the F3 handler
    ''' moves past it first.
    ''' </summary>
    Private Sub FindText()
        Dim i As Integer

        i = UltraTextEditor1.Text.IndexOf(searchText, UltraTextEditor1.SelectionStart)
        If i > -1 Then
            UltraTextEditor1.SelectionStart = i
            UltraTextEditor1.SelectionLength = Len(searchText)
            UltraTextEditor1.ScrollToCaret()
        End If
    End Sub

    ''' <summary>
    ''' Cancel or empty input clears searchText, which also turns F3 off. The search starts from the
    ''' caret, not from the top of the text.
    ''' </summary>
    Private Sub FindFirstText()
        searchText = InputBox(MessageFactory.GetString("FIND_TEXT", "Find text"), , , -1, -1)
        If searchText = "" Then Exit Sub
        Call FindText()
    End Sub

    Private Sub UpdateServerStatusBar()
        envName = myArchive.DbCSGetServerEnv()
        ' Produces text such as "Env : host(1234)" from the values the archive reports.
        UltraStatusBar1.Text = envName & " : " & myArchive.GetServerName() & "(" & myArchive.GetServerPort().ToString & ")"
    End Sub

    ''' <summary>
    ''' Cancel on the first dialog keeps the current connection. After OK the old session is logged
    ''' off and replaced before connecting, so cancelling the retry loop leaves a fresh, unconnected
    ''' archive.
    ''' </summary>
    Private Sub ChangeArchiveServer()
        Dim ret As Integer
        Dim portStr As String, serverStr As String
        portStr = ""
        serverStr = ""
        Dim connected As Boolean = False

        Dim dlg As ArchiveServerDetailsForm
        dlg = New ArchiveServerDetailsForm
        If dlg.ShowDialog <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        If myArchive.IsLoggedOn Then
            myArchive.DbCSLogoff()
        End If
        myArchive = New DbArchive()
        connected = Not (myArchive.DbCSConnect(dlg.serverName, dlg.serverPort) Is Nothing)
        If Not connected Then
            ' The dialog is shown again after each failed connect until one succeeds or Cancel is
            ' pressed.
            While True
                If dlg.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
                connected = Not (myArchive.DbCSConnect(dlg.serverName, dlg.serverPort) Is Nothing)
                If connected Then
                    Exit While
                End If
            End While
        End If

        ' Saved as soon as the connection works and before logon, so a failed logon still keeps
        ' the new server for next time.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", dlg.serverName)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", dlg.serverPort.ToString)

        serverStr = dlg.serverName
        portStr = dlg.serverPort
        If SIDStr = "" Then
            ret = myArchive.DbCSLogon("administrator", "administrator")
        Else
            ret = myArchive.DbCSSIDLogon(SIDStr)
        End If
        If ret = 0 Then
            MsgBox(String.Format(MessageFactory.GetString("ERR_LOGON_ARCHIVE", "Unable to logon to DbArchive server on {0} ({1})"), serverStr, portStr))
            Exit Sub
        End If
        Call ReloadFromServer()
    End Sub

    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Dim aboutBox As DbLogViewAboutBox

        ' Menu items and toolbar buttons have separate keys, so several keys lead to the same
        ' action.
        Select Case e.Tool.Key
            Case "Reload from server", "Reload from Server", "Reload from server button"
                ReloadFromServer()
            Case "Load from file", "Load from file button"
                LoadFromFile()
            Case "Save as text", "Save button"
                Call SaveTextFile()
            Case "Exit"
                Me.Close()
            Case "About", "AboutButton"
                aboutBox = New DbLogViewAboutBox()
                aboutBox.ShowDialog()
                aboutBox.Dispose()
                aboutBox = Nothing
            ' Toggle buttons only redraw from the log already loaded.
            Case "Text", "NewestText", "Hide finished", "Translate Incoming Requests", "Hide standard messages"
                UpdateDisplayFromLog()
            Case "FindButton"
                Call FindFirstText()
            Case "ChangeArchiveServerMenu"
                Call ChangeArchiveServer()
        End Select
    End Sub

    ''' <summary>
    ''' Toggles are saved first, then the layout. Any exception from logoff is ignored so the form
    ''' still closes.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim state As Infragistics.Win.UltraWinToolbars.StateButtonTool
        state = CType(UltraToolbarsManager1.Tools("Text"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        My.Computer.Registry.CurrentUser.SetValue("Software\ElviRa\DbConsole\DbLogView\ViewAsText", state.Checked)
        state = CType(UltraToolbarsManager1.Tools("NewestText"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        My.Computer.Registry.CurrentUser.SetValue("Software\ElviRa\DbConsole\DbLogView\NewestFirst", state.Checked)
        state = CType(UltraToolbarsManager1.Tools("Hide finished"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        My.Computer.Registry.CurrentUser.SetValue("Software\ElviRa\DbConsole\DbLogView\HideFinished", state.Checked)
        state = CType(UltraToolbarsManager1.Tools("Translate Incoming Requests"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        My.Computer.Registry.CurrentUser.SetValue("Software\ElviRa\DbConsole\DbLogView\TranslateMessages", state.Checked)
        state = CType(UltraToolbarsManager1.Tools("Hide standard messages"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
        My.Computer.Registry.CurrentUser.SetValue("Software\ElviRa\DbConsole\DbLogView\FilterInteresting", state.Checked)

        Call SaveDisplayLayout()

        Try
            myArchive.DbCSLogoff()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DbLogViewMainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        COA.Globalization.UIFactory.Instance.AddForm(Me)
    End Sub

    ''' <summary>
    ''' F3 moves the start past the current selection before searching, so repeated presses step
    ''' through each match. Ctrl+F counts only with Control alone held.
    ''' </summary>
    Private Sub UltraTextEditor1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraTextEditor1.KeyUp
        If e.KeyCode = Keys.F3 Then
            If searchText = "" Then Exit Sub
            UltraTextEditor1.SelectionStart = UltraTextEditor1.SelectionStart + UltraTextEditor1.SelectionLength
            Call FindText()
        ElseIf e.KeyCode = Keys.F And e.Modifiers = Keys.Control Then
            Call FindFirstText()
        End If
    End Sub

    ''' <summary>
    ''' Only the first dropped file is loaded.
    ''' </summary>
    Private Sub UltraGrid1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles UltraGrid1.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim fn() As String = e.Data.GetData(DataFormats.FileDrop)
            Call LoadLogFile(fn(0))
        End If
    End Sub

    ''' <summary>
    ''' Only file drops get an effect. Anything else keeps the default of no drop.
    ''' </summary>
    Private Sub UltraGrid1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles UltraGrid1.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub
End Class
