' Edits the email mappings that DbArchive keeps in its per-environment configuration XML. Each
' mapping ties a table and field to an email field. When the form is shown it connects to an
' archive server, logs on and settles the environment name. ReloadData then fills the shared
' myMappings list from the configuration and rebuilds the list view from it. Add, edit and delete
' change only that in-memory list, and SaveChanges writes the whole list back into a freshly read
' copy of the configuration. The list view rows stay in the same order as myMappings, so a row's
' index is also its index in the list.
Imports System.Collections
Imports V1Common
Imports System.Xml
Imports System.IO
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinListView
Imports COA.Globalization

Public Class EmailEditorMainForm

    ''' <summary>
    ''' The archive connection shared with the edit and add dialogs. ChangeArchiveServer replaces it
    ''' with a new instance after logging the old one off.
    ''' </summary>
    Public Shared myArchive As DbArchive
    ''' <summary>
    ''' When empty, logon uses the fixed user name and password; otherwise the form logs on with
    ''' this session string.
    ''' </summary>
    Public SIDStr As String
    Public Shared DefinedMappings() As String = {"SENDER", "RECIPIENT", "SUBJECT", "DATERCVD", "NATTACH", "ATTACHLIST", "TOLIST", "CCLIST"}
    ''' <summary>
    ''' The working copy of the mappings. It is cleared and refilled on every reload, and it is what
    ''' gets saved.
    ''' </summary>
    Public Shared myMappings As New Generic.List(Of EmailMapping)
    ''' <summary>
    ''' Reused by SaveChanges, which reloads it from the configuration on every save.
    ''' </summary>
    Public Shared doc As New XmlDocument
    Public Shared dbloginsession As New DbLoginLib.Session
    ''' <summary>
    ''' The environment whose DbArchive configuration is read and written. It is set after logon, so
    ''' it must be set before ReadEmailMappings or SaveChanges run.
    ''' </summary>
    Public Shared m_runningEnv As String = ""

    ''' <summary>
    ''' Linear scan that needs both the table and the field to match the same entry. An empty list
    ''' gives False.
    ''' </summary>
    Public Shared Function MappingExists(ByVal table As String, ByVal field As String) As Boolean
        For Each docmap As EmailMapping In myMappings
            If docmap.TableName = table AndAlso docmap.FieldName = field Then
                Return True
            End If
        Next
        Return False
    End Function
#Region "Archive Access"

    ''' <summary>
    ''' True once GetDocumentCache has succeeded for the current connection. Shown and
    ''' ChangeArchiveServer reset it, so each new connection fetches the cache once.
    ''' </summary>
    Public Shared loadedTables As Boolean
    Public Shared email() As EmailLink


    Public Shared dirty As Boolean

    ''' <summary>
    ''' Reads DbArchive's configuration XML of the running environment. On a failure the user is
    ''' told and Nothing is returned.
    ''' </summary>
    Private Function ReadConfiguration() As String
        ' Starts with a 32000-character buffer. If the call reports enumBufferTooSmall, it retries
        ' once with a builder of size osize. Any other result code, including a failed retry,
        ' shows an error and gives Nothing.
        Dim sboutput As New Text.StringBuilder(32000)
        Dim osize As Integer = sboutput.Capacity
        Dim rc As Integer

        rc = DbLoginIf.DbCSGetEnvAppXML(m_runningEnv, "DbArchive", sboutput, osize)
        If rc = Returns.enumBufferTooSmall Then
            sboutput = New System.Text.StringBuilder(osize)
            rc = DbLoginIf.DbCSGetEnvAppXML(m_runningEnv, "DbArchive", sboutput, osize)
        End If

        If rc <> Returns.enumOk Then
            MessageBox.Show(MessageFactory.GetString("PE_ERR_NO_MAP"), MessageFactory.GetString("PE_TITLE"))
            Return Nothing
        End If
        Return sboutput.ToString()
    End Function

    ''' <summary>
    ''' Rebuilds myMappings from the EmailMapping nodes of the current environment's configuration.
    ''' The list is cleared first, so a missing configuration or a missing EmailMappings element
    ''' leaves it empty.
    ''' </summary>
    Private Sub ReadEmailMappings()

        Try
            Dim root As XmlNode
            Dim listMaps As XmlNodeList
            Dim myMapXML As String
            Dim mField, mTable, mEmail As XmlNode

            Dim CfgDoc As New XmlDocument
            Dim configuration As String
            Dim mapping As EmailMapping

            myMappings.Clear()

            '
            ' Read the string from the configuration file.
            '

            configuration = ReadConfiguration()
            If configuration Is Nothing Then Exit Sub

            CfgDoc.LoadXml(configuration)
            dirty = True

            root = CfgDoc.SelectSingleNode("//EmailMappings")
            If root Is Nothing Then
                Exit Sub
            End If
            ' The search runs over the whole document, not only under the EmailMappings element
            ' found above.
            listMaps = CfgDoc.SelectNodes("//EmailMapping")

            If listMaps Is Nothing Then
                Exit Sub
            End If
            myMapXML = root.InnerXml
            ' Read through the document and pull out the mappings
            For Each oneMap As XmlNode In listMaps

                ' If a mapping lacks a Table, Field or Email child, reading InnerText below
                ' throws. The catch block then reports it, and the mappings already added are
                ' kept.
                mTable = oneMap.SelectSingleNode("./Table")
                mField = oneMap.SelectSingleNode("./Field")
                mEmail = oneMap.SelectSingleNode("./Email")
                mapping.TableName = mTable.InnerText
                mapping.FieldName = mField.InnerText
                mapping.EmailField = mEmail.InnerText
                myMappings.Add(mapping)


            Next


        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub

    Private Sub EmailEditorMainForm_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick

    End Sub

    Private Sub UpdateStatusBar()
        ' Produces text such as "Live : archhost(31417)" from the environment, server name and
        ' port.
        Me.sbMain.Panels(0).Text = String.Format("{0} : {1}({2})", _
    m_runningEnv, _
    myArchive.GetServerName(), _
    myArchive.GetServerPort())
    End Sub

#End Region

    ''' <summary>
    ''' Startup order matters here. Layout is restored and the toolbar is reset first, then the
    ''' server is located, connected and logged on, the environment is resolved, and only then is
    ''' data loaded, because loading reads the configuration for m_runningEnv.
    ''' </summary>
    Private Sub EmailEditorMainForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim srvr As String
        Dim port As String
        Dim rc As Integer
        Dim serverport As Integer = 0

        UIFactory.Instance.AddForm(Me)
        'Load archive parameters

        myArchive = New DbArchive

        Dim servform As New ArchiveServerDetailsForm

        Me.LoadDisplayLayout()

        loadedTables = False

        Me.UltraToolbarsManager1.Toolbars(1).Tools("EditMapping").SharedProps.Enabled = False
        Me.UltraToolbarsManager1.Toolbars(1).Tools("DeleteMapping").SharedProps.Enabled = False

        ' When a server is found, serverport receives its port, which is used as the port below.
        srvr = DbLExtension.FindServer("DbArchive", "Read", serverport)

        ' With no server found, the last server saved in the registry is used, with port 31417
        ' when none is stored.
        If srvr = "" Then
            srvr = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", ""))
            port = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", "31417")) '"Port"
        Else
            port = serverport.ToString
        End If
        If srvr = "" Then

            ' ChangeArchiveServer connects, logs on and reloads data by itself, so this method
            ' exits either way. A cancel there closes the form.
            If Not ChangeArchiveServer() Then
                Close()
                Exit Sub
            End If
            Exit Sub
        Else
            myArchive.DbCSConnect(srvr, CInt(port))
        End If
        If Me.SIDStr = "" Then
            rc = myArchive.DbCSLogon("administrator", "administrator")
        Else
            rc = myArchive.DbCSSIDLogon(Me.SIDStr)
        End If
        ' A result of 0 is treated as a failed logon, and the form closes.
        If rc = 0 Then
            MsgBox(String.Format(MessageFactory.GetString("ERR_LOGON_ARCHIVE", _
                "Unable to logon to DbArchive server on {0} ({1})"), _
                            srvr, _
                            port))
            Close()
            Exit Sub
        End If

        Dim envName As String = myArchive.DbCSGetServerEnv

        ' An empty name or "*Live*" (any case) becomes "Live". Any other name is used as returned.
        If String.IsNullOrEmpty(envName) OrElse (envName.Equals("*Live*", StringComparison.InvariantCultureIgnoreCase)) Then
            m_runningEnv = "Live"
        Else
            m_runningEnv = envName
        End If

        UpdateStatusBar()

        ReloadData()

    End Sub

    ''' <summary>
    ''' Restores the window state, the bounds (only when the state is Normal) and the three column
    ''' widths from the registry. Missing values fall back to Maximized, the current bounds and -1.
    ''' Any error is swallowed, and settings applied before it stay in place.
    ''' </summary>
    Private Sub LoadDisplayLayout()

        Try

            Me.WindowState = [Enum].Parse(GetType(FormWindowState), _
                                            My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "WindowState", FormWindowState.Maximized))


            If Me.WindowState = FormWindowState.Normal Then

                Me.Top = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "Top", Me.Top)
                Me.Left = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "Left", Me.Left)
                Me.Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "Width", Me.Width)
                Me.Height = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "Height", Me.Height)

            End If

            Me.UltraListView1.MainColumn.Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "TableNameWidth", -1)

            Me.UltraListView1.SubItemColumns("Field Name").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "FieldNameWidth", -1)

            Me.UltraListView1.SubItemColumns("Email Mapping").Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "EmailReferenceWidth", -1)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears the view and fetches the document cache if this connection has not done so yet. A
    ''' nonzero result closes the form. It then rereads the mappings from the configuration, which
    ''' drops any unsaved add, edit or delete.
    ''' </summary>
    Private Sub ReloadData()
        Dim cval As Integer


        Me.UltraListView1.Items.Clear()

        If Not loadedTables Then

            If myArchive.GetDocumentCache <> 0 Then
                MessageBox.Show(MessageFactory.GetString("PE_EMAIL_BAD_DOC_FORMATS"), MessageFactory.GetString("PE_TITLE"))
                Me.Close()
                Exit Sub
            End If
            loadedTables = True
        End If

        cval = myArchive.tableCount

        Me.ReadEmailMappings()

        UpdateDisplay()

        UpdateToolBar()

    End Sub
    Private Sub UpdateDisplay()
        Dim item As UltraListViewItem
        Dim mapping As EmailMapping
        Dim indx As Integer
        Me.UltraListView1.Items.Clear()
        For indx = 0 To myMappings.Count - 1
            mapping = myMappings(indx)
            ' List item keys must be unique, so the row index is prefixed, as in "0:ORDERS" and
            ' "1:ORDERS" for two mappings on one table. Row order always matches myMappings order,
            ' and edit and delete rely on that to find the mapping.
            item = Me.UltraListView1.Items.Add(indx.ToString() & ":" & mapping.TableName)
            item.Value = mapping.TableName
            item.SubItems("Field Name").Value = mapping.FieldName
            ' Each email field code becomes a resource key, for example SENDER becomes
            ' "PLUGIN_EMAIL_SENDER".
            item.SubItems("Email Mapping").Value = MessageFactory.GetString("PLUGIN_EMAIL_" & mapping.EmailField)
        Next indx

    End Sub
    ''' <summary>
    ''' Returns the name of column fno of table doc. It gives "" when the table is unknown or fno
    ''' falls outside 0 to columnCount-1; for example, with three columns, fno 3 gives "".
    ''' </summary>
    Private Function GetFieldName(ByVal doc As String, ByVal fno As Integer) As String
        Dim rptr As rowFormatStruct

        rptr = myArchive.FindTable(doc)
        If rptr Is Nothing Then
            Return ("")
        End If
        If fno < 0 Then Return ("")
        If fno >= rptr.columnCount Then Return ("")
        Return (rptr.columns(fno).name)

    End Function

    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick

        Dim dlg As DbEmailEditorAboutBox

        ' Several menu and toolbar keys can lead to the same action. "EditMapping" reuses the
        ' double-click handler, which does not read its event arguments.
        Select Case e.Tool.Key
            Case "ChangeServer", "ChangeArchiveServerMenu", "ServerDetails"
                ChangeArchiveServer()
            Case "Add new mapping"
                AddNewMapping()
            Case "Refresh", "RefreshMenu"
                ReloadData()

            Case "Exit"
                Close()
            Case "About", "AboutMenu"
                dlg = New DbEmailEditorAboutBox
                dlg.ShowDialog()
                dlg.Dispose()
                dlg = Nothing
            Case "DeleteMapping"
                DeleteMapping()
            Case "Save Changes"
                SaveChanges()
            Case "EditMapping"
                UltraListView1_ItemDoubleClick(sender, Nothing)

        End Select

    End Sub

    ''' <summary>
    ''' Serialises every mapping into EmailMapping elements, for example
    ''' &lt;EmailMapping&gt;&lt;Table&gt;ORDERS&lt;/Table&gt;&lt;Field&gt;CUST&lt;/Field&gt;&lt;Email&gt;SENDER&lt;/Email&gt;&lt;/EmailMapping&gt;.
    ''' Values are concatenated as they are, with no escaping.
    ''' </summary>
    Private Sub SaveChanges()

        Dim xmlStr As String = String.Empty
        Dim configuration As String
        Dim root As New XmlDocument
        Dim rc As Integer
        Dim mappingsnode As XmlNode
        For Each mp As EmailMapping In myMappings
            xmlStr = String.Concat(xmlStr, _
                "<EmailMapping><Table>", _
                mp.TableName, _
                "</Table><Field>", mp.FieldName, "</Field><Email>", _
                mp.EmailField, _
                "</Email></EmailMapping>")
        Next
        ' Rereading the configuration just before writing keeps every other setting in it. Only
        ' the contents of EmailMappings are replaced.
        configuration = ReadConfiguration()
        If configuration Is Nothing Then Exit Sub
        doc.LoadXml(configuration)
        mappingsnode = doc.SelectSingleNode("//EmailMappings")
        ' When the EmailMappings element is absent, it is created under CONFIGURATION. A
        ' configuration with neither element cannot be saved.
        If mappingsnode Is Nothing Then
            Dim cfg As XmlNode = doc.SelectSingleNode("//CONFIGURATION")
            If cfg Is Nothing Then
                MessageBox.Show("Incorrectly formatted DbLogin settins")
                Exit Sub
            End If
            cfg.AppendChild(doc.CreateNode(XmlNodeType.Element, "", "EmailMappings", ""))
            mappingsnode = doc.SelectSingleNode("//EmailMappings")
        End If
        ' An empty myMappings writes an empty element, which clears the saved mappings.
        mappingsnode.InnerXml = xmlStr
        rc = DbLoginIf.DbCSSetEnvAppXML(m_runningEnv, "DbArchive", doc.OuterXml)
        If rc <> Returns.enumOk Then
            MessageBox.Show(MessageFactory.GetString("PE_ERR_SAVE_MAP", "Unable to save email mappings"), MessageFactory.GetString("PE_TITLE"))
        End If

    End Sub

    ''' <summary>
    ''' Drops the current connection and asks for a server, pre-filled from the registry, until a
    ''' connect returns a result. Cancel closes the form and returns False. A successful server is
    ''' stored in the registry before logon. A failed logon shows a message and starts this whole
    ''' method again.
    ''' </summary>
    Private Function ChangeArchiveServer() As Boolean
        Dim rc As Integer

        Dim servform As New ArchiveServerDetailsForm
        myArchive.DbCSLogoff()
        myArchive = New DbArchive

        loadedTables = False

        Dim srvr As String = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", ""))
        Dim port As String = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", "31417")) '"Port"

        servform.serverName = srvr
        servform.serverPort = CInt(port)

        Dim didConnect As Boolean = False

        While Not didConnect
            If servform.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Me.Close()
                Return False
            End If
            didConnect = Not IsNothing(myArchive.DbCSConnect(servform.serverName, servform.serverPort))
        End While

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", servform.serverName)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", servform.serverPort.ToString) '"Port"

        srvr = servform.serverName
        port = CStr(servform.serverPort)

        If Me.SIDStr = "" Then
            rc = myArchive.DbCSLogon("administrator", "administrator")
        Else
            rc = myArchive.DbCSSIDLogon(Me.SIDStr)
        End If

        If rc = 0 Then
            MsgBox(String.Format(MessageFactory.GetString("ERR_LOGON_ARCHIVE", _
"Unable to logon to DbArchive server on {0} ({1})"), srvr, port))

            Return ChangeArchiveServer()
        End If

        ' The same environment rule as on startup, followed by a status bar update and a reload
        ' for the new server.
        Dim envName As String = myArchive.DbCSGetServerEnv

        If String.IsNullOrEmpty(envName) OrElse (envName.Equals("*Live*", StringComparison.InvariantCultureIgnoreCase)) Then
            m_runningEnv = "Live"
        Else
            m_runningEnv = envName
        End If

        UpdateStatusBar()


        ReloadData()
        Return True
    End Function

    ''' <summary>
    ''' The selected row's index is used directly as the index into myMappings. On OK, the edited
    ''' mapping replaces the old one at that same position, which keeps the row order in line with
    ''' the list. Cancel changes nothing.
    ''' </summary>
    Private Sub UltraListView1_ItemDoubleClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinListView.ItemDoubleClickEventArgs) Handles UltraListView1.ItemDoubleClick
        Dim myEmailEditForm As New EmailEditForm
        myEmailEditForm.myArchive = myArchive
        myEmailEditForm.mapping = myMappings.Item(UltraListView1.SelectedItems(0).Index)
        Dim idx As Integer = UltraListView1.SelectedItems(0).Index

        If myEmailEditForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim newMap As EmailMapping = myEmailEditForm.mapping
            myMappings.RemoveAt(idx)
            myMappings.Insert(idx, newMap)
            UpdateDisplay()
        End If


    End Sub

    ''' <summary>
    ''' Does the same as the double-click handler: it replaces the selected mapping in place when
    ''' the dialog returns OK.
    ''' </summary>
    Private Sub EditMapping()
        Dim myEmailEditForm As New EmailEditForm
        myEmailEditForm.myArchive = myArchive
        myEmailEditForm.mapping = myMappings.Item(UltraListView1.SelectedItems(0).Index)
        Dim idx As Integer = UltraListView1.SelectedItems(0).Index
        If myEmailEditForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim newMap As EmailMapping = myEmailEditForm.mapping
            myMappings.RemoveAt(idx)
            myMappings.Insert(idx, newMap)
            UpdateDisplay()
        End If
    End Sub

    Private Sub AddNewMapping()
        Dim myEmailAddForm As New EmailAddForm

        myEmailAddForm.myArchive = myArchive
        If myEmailAddForm.ShowDialog(Me) = DialogResult.OK Then

            ' The new mapping goes to the end of the list, and the rebuilt view gives it the next
            ' index prefix. Nothing is saved until Save Changes.
            myMappings.Add(myEmailAddForm.mapping)
            UpdateDisplay()
        End If


    End Sub


    Private Sub EmailEditorMainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Localization is applied before the form is registered. The two server menu tools are
        ' hidden, while the "ChangeServer" key stays reachable.
        UIFactory.SetLocalization()
        UIFactory.Instance.AddForm(Me)
        Me.UltraToolbarsManager1.Tools("ChangeArchiveServerMenu").SharedProps.Visible = False
        Me.UltraToolbarsManager1.Tools("ServerDetails").SharedProps.Visible = False
    End Sub

    Private Sub EmailEditorMainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Me.SaveDisplayLayout()


    End Sub
    ''' <summary>
    ''' Mirrors LoadDisplayLayout. Bounds are written only in the Normal state, so a maximized
    ''' session keeps the last normal bounds. Errors are ignored so that closing never fails.
    ''' </summary>
    Private Sub SaveDisplayLayout()

        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "WindowState", Me.WindowState)

            If Me.WindowState = FormWindowState.Normal Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "Top", Me.Top)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "Left", Me.Left)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "Width", Me.Width)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "Height", Me.Height)
            End If

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "TableNameWidth", Me.UltraListView1.MainColumn.Width)

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "FieldNameWidth", Me.UltraListView1.SubItemColumns("Field Name").Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElviRa\DbEmail\MainForm", "EmailReferenceWidth", Me.UltraListView1.SubItemColumns("Email Mapping").Width)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub DeleteMapping()
        Dim indx As Integer

        ' With nothing selected, the delete is skipped, and DefaultButton2 makes No the default
        ' answer.
        If UltraListView1.SelectedItems.Count < 1 Then Exit Sub

        If MsgBox(String.Format(MessageFactory.GetString("PE_PLUGIN_EMAIL_CONFIRM_DELETE", "Are you sure you wish to delete email mapping {0}?"), UltraListView1.SelectedItems(0).Text), _
             MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then Exit Sub

        indx = UltraListView1.SelectedItems(0).Index
        ' Removing by row index relies on the view matching myMappings. The rebuild then renumbers
        ' the remaining keys from 0.
        myMappings.RemoveAt(indx)
        UpdateDisplay()
    End Sub

    Private Sub UltraListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraListView1.Click

    End Sub

    ''' <summary>
    ''' Edit and delete are enabled only when exactly one row is selected, which is what the
    ''' index-based handlers expect.
    ''' </summary>
    Private Sub UpdateToolBar()
        Me.UltraToolbarsManager1.Tools("EditMapping").SharedProps.Enabled = _
        (Me.UltraListView1.SelectedItems.Count = 1)
        Me.UltraToolbarsManager1.Tools("DeleteMapping").SharedProps.Enabled = _
              (Me.UltraListView1.SelectedItems.Count = 1)
    End Sub

    Private Sub UltraListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinListView.ItemSelectionChangedEventArgs) Handles UltraListView1.ItemSelectionChanged
        UpdateToolBar()
    End Sub


End Class
