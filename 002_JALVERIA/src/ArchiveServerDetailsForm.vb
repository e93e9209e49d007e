Imports System.Xml

Public Class ArchiveServerDetailsForm
    ''' <summary>
    ''' Set by the caller before showing and read back after OK.
    ''' </summary>
    Public serverName As String
    Public serverPort As Integer
    ''' <summary>
    ''' Starts with indexes 0 to 20 (21 entries) and grows when the archiver lists more.
    ''' </summary>
    Private servers(20) As ArchServer
    Dim serverCount As Integer


#Region "Event Handlers"
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKUButton.Click
        Me.serverName = Me.nameEdit.Text
        Try
            ' On a non-numeric entry serverPort keeps its earlier value.
            Me.serverPort = CInt(Me.portEdit.Text)
        Catch ex As Exception
            Exit Sub
        End Try

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelUButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub ArchiveServerDetailsForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        COA.Globalization.UIFactory.Instance.AddForm(Me)
        ' If we didn't get a server name & port from the calling form,then display the HKCU name & port if present
        Dim i As Integer
        Dim xn As XmlNode
        Dim xnlServer As XmlNodeList
        Dim serverList As String
        Dim xd As New XmlDocument
        ' CStr of Nothing compares equal to "", so a caller that never set serverName also falls
        ' back to the saved values.
        If CStr(Me.serverName) = "" Then
            Try
                Me.serverName = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", ""))
                ' A missing Port value gives "31417"; a non-numeric one makes CInt throw, and both
                ' fields are reset.
                Me.serverPort = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", "31417"))
            Catch ex As Exception
                Me.serverName = ""
                Me.serverPort = 31417
            End Try
        End If
        ' Get the list of servers that is maintained by the archiver

        serverList = DbLExtension.GetServerListXML()

        ' If we didn't get any servers back, then default to a blank list
        If serverList = "" Then serverList = "<SERVERLIST/>"

        ' Iterate over the list of valid severs, extracting the host, port, & description

        serverCount = 0
        Try
            xd.LoadXml(serverList)
            xnlServer = xd.SelectNodes("/SERVERLIST/SERVER")
            If xnlServer.Count > 0 Then
                ' We know the server is there (or at least that a server is running somewhere).  Activate the controls
                descUCE.Enabled = True

                For Each xnServer As XmlNode In xnlServer
                    ' If no server name is specified then don't extract it
                    xn = xnServer.SelectSingleNode("HOST")
                    If Not xn Is Nothing Then
                        ' The host is written before PORT is checked, so an entry without PORT
                        ' leaves it here for the next entry to overwrite.
                        If serverCount > UBound(servers) Then ReDim Preserve servers(serverCount)
                        servers(serverCount).host = xn.InnerText.Trim
                        ' If no  port  is specified then don't extract either
                        xn = xnServer.SelectSingleNode("PORT")
                        If Not xn Is Nothing Then
                            servers(serverCount).port = xn.InnerText.Trim
                            xn = xnServer.SelectSingleNode("DESCRIPTION")
                            If xn Is Nothing Then
                                ' With no DESCRIPTION the entry shows as host:port, e.g.
                                ' "arch1:31417".
                                servers(serverCount).desc = servers(serverCount).host & ":" & servers(serverCount).port
                            Else
                                servers(serverCount).desc = xn.InnerText.Trim
                            End If
                            serverCount = serverCount + 1
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any parse error drops every entry and disables the list.
            serverCount = 0
        End Try
        If serverCount = 0 Then
            descUCE.Enabled = False
            descUCE.Text = ""
        Else
            descUCE.Enabled = True
            descUCE.Items.Clear()
            For i = 0 To serverCount - 1
                descUCE.Items.Add(servers(i).desc)
                ' Ports are compared as text, so a listed "031417" does not match 31417.
                If servers(i).host = Me.serverName And servers(i).port = Me.serverPort.ToString Then
                    descUCE.SelectedIndex = i
                End If
            Next
            If CStr(Me.serverName) = "" Then
                ' Selecting an entry raises SelectionChanged, which fills the name and port boxes
                ' from that entry.
                descUCE.SelectedIndex = 0
            End If
        End If
        ' A known name and port overwrite whatever the selection put in the boxes.
        If CStr(Me.serverName) = "" Then
            Try
                Me.serverName = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", ""))
                Me.serverPort = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", "31417"))
            Catch ex As Exception
                Me.serverName = ""
                Me.serverPort = 31417
            End Try
        Else
            Me.nameEdit.Text = serverName
            Me.portEdit.Text = serverPort.ToString
        End If

    End Sub
    Private Sub descUCE_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles descUCE.SelectionChanged
        Me.nameEdit.Text = servers(Me.descUCE.SelectedIndex).host
        Me.portEdit.Text = servers(Me.descUCE.SelectedIndex).port

    End Sub
#End Region
End Class
