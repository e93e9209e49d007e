Imports Microsoft.VisualBasic.ApplicationServices
Imports System.ComponentModel

Public Class DbLExtension

    Shared ptb As ToolStrip
    ''' <summary>
    ''' Interface hook stored by InitIF; GetServerListXML and both FindServer overloads call through
    ''' it, so InitIF has to run before any of them.
    ''' </summary>
    Public Shared myIF As DbLIF
    ''' <summary>
    ''' Environment used by the three-argument FindServer overload; it starts as Live and is
    ''' replaced by SetDefaultEnv.
    ''' </summary>
    Public Shared defaultEnv As String = "Live"
    ''' <summary>
    ''' Session ID from the host; ButtonClick hands it to the editor form, and when it is empty
    ''' GetAllowedParamValues logs on with fixed administrator credentials instead of a session
    ''' logon.
    ''' </summary>
    Public Shared SIDStr As String

    Public Sub New()
    End Sub

    Public Sub New(ByRef parentForm As Form)


    End Sub

    ''' <summary>
    ''' The same key names the toolbar button added in InitIF and is the key ButtonClick responds
    ''' to.
    ''' </summary>
    Public Shared Function GetName() As String
        Return "DbPerms"
    End Function

    Public Shared Sub InitIF(ByVal parentSIDStr As String, ByVal parentForm As System.Windows.Forms.Form, ByVal parentIF As Object)

        'The ParentForm object provides the forms and controls for the interface.
        'The ParentIF object provides the hook back through the interface for use by
        'DbL extensions.

        SIDStr = parentSIDStr
        Try
            myIF = parentIF
            'this too can all be done better using CustomData
            Dim dbPermsButton As Infragistics.Win.UltraWinToolbars.ButtonTool = myIF.AddButton(GetName, "", "", My.Resources.SpreadsheetEmpty32)
            ' AddButton may return Nothing, in which case no tooltip is set; any exception during
            ' setup is shown in a message box rather than passed back to the host.
            If Not dbPermsButton Is Nothing Then
                dbPermsButton.SharedProps.ToolTipText = COA.Globalization.MessageFactory.GetString("DBPERM_TOOLTIP", "DbArchive Permissions Editor")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' For AccessLevel, returns the access level descriptions separated by line feeds and caches
    ''' them per environment; ClearAccessLevel empties the cache, and any other name returns an
    ''' empty string.
    ''' </summary>
    Public Shared Function GetAllowedParamValues(ByVal envName As String, ByVal appName As String, ByVal userName As String, ByVal paramName As String) As String

        Static accessLevelList As String = ""
        ' Static locals keep their values between calls; unless envName happens to equal this
        ' initial value, the first call takes the reset branch and records the environment.
        Static curEnvName As String = "qazxswedcvfrtgbnhyujm,kiol."

        If paramName = "ClearAccessLevel" Then
            accessLevelList = ""
            Return accessLevelList
        End If

        ' The comparison ignores case, so Live and LIVE share one cached list.
        If Not curEnvName.Equals(envName, StringComparison.InvariantCultureIgnoreCase) Then
            'New environment so lets clear the values to force a refresh
            accessLevelList = ""
            curEnvName = envName
        End If

        If paramName = "AccessLevel" Then
            Dim dbArchiveApp As New DbArchive
            Dim ix, logonResult As Integer

            ' A non-empty cached list skips the server round trip; an empty result is never
            ' cached, so a failed logon is retried on the next call.
            If Not accessLevelList = "" Then
                Return accessLevelList
            End If

            Dim myServer, myPort As String
            Dim myPortNum As Integer

            myServer = FindServer(envName, appName, "Write", myPortNum)

            ' When the host finds no Write server for this environment and app, the server name
            ' and port come from the current user's registry, with the port defaulting to 31417.
            If myServer = "" Then
                myServer = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Name", "")
                myPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElviRa\DbConsole\Server", "Port", "31417")
            Else
                myPort = myPortNum.ToString
            End If

            dbArchiveApp.DbCSConnect(myServer, myPort)

            If SIDStr = "" Then
                logonResult = dbArchiveApp.DbCSLogon("administrator", "administrator")
            Else
                logonResult = dbArchiveApp.DbCSSIDLogon(SIDStr)

            End If

            ' logonResult is an Integer read as a Boolean, so any nonzero value counts as success;
            ' otherwise control falls through to return an empty string.
            If (logonResult) Then
                dbArchiveApp.UnlockAccessLevels()
                dbArchiveApp.OpenAccessLevels()
                ' Descriptions are joined with one line feed between them and none at the end, so
                ' levels A, B and C give A LF B LF C; with alCount zero the list stays empty.
                For ix = 0 To dbArchiveApp.alCount - 1
                    If ix = 0 Then
                        accessLevelList = dbArchiveApp.accessLevels(ix).description
                    Else
                        accessLevelList = accessLevelList & vbLf & dbArchiveApp.accessLevels(ix).description
                    End If
                Next

                dbArchiveApp.DbCSLogoff()
                Return accessLevelList
            End If

        End If


        Return ""
    End Function

    Public Shared Function GetStringParamValue(ByVal fullXML As String, _
                                               ByVal userName As String, _
                                               ByVal paramName As String, _
                                               ByVal curValue As String) As String

        'Add the extension parsing XML and returning a valid Param value - or nothing

        If paramName = "AccessLevel" Then
            ' InputBox returns an empty string if the user cancels, so cancelling clears the value
            ' rather than keeping curValue.
            GetStringParamValue = InputBox("Enter new access level", , curValue)
        Else
            GetStringParamValue = curValue
        End If

    End Function

    ''' <summary>
    ''' ShowDialog blocks until the editor closes, and the form is disposed afterwards because a
    ''' modal form is not disposed when it closes; keys other than DbPerms do nothing.
    ''' </summary>
    Public Shared Sub ButtonClick(ByVal key As String)
        If key = "DbPerms" Then
            Dim myDbPermsMainForm As New DbPermsMainForm

            myDbPermsMainForm.SIDStr = SIDStr
            myDbPermsMainForm.ShowDialog()
            myDbPermsMainForm.Dispose()
        Else

        End If
    End Sub

    Public Shared Function GetVersion() As Integer
        GetVersion = 20200
    End Function

    Public Shared Sub SetSIDStr(ByVal newSIDStr As String)
        'When this function returns everything is ok, but there needs to be...
        'something when it gets back to DbL to do something when it fails
        SIDStr = newSIDStr

    End Sub

    Public Shared Sub SetDefaultEnv(ByVal newEnv As String)
        defaultEnv = newEnv
    End Sub

    Public Shared Function GetServerListXML() As String
        Dim serverXML As String
        serverXML = myIF.GetServerListXML()
        ' A Nothing result from the host becomes an empty string, so callers can compare against
        ' empty text.
        If serverXML Is Nothing Then
            Return ""
        Else
            Return serverXML
        End If
    End Function

    ''' <summary>
    ''' Overload that fills in defaultEnv; the host sets serverPort through the ByRef argument.
    ''' </summary>
    Public Shared Function FindServer(ByVal appName As String, ByVal tags As String, ByRef serverPort As Integer) As String
        Return myIF.FindServer(defaultEnv, appName, tags, serverPort)
    End Function

    Public Shared Function FindServer(ByVal envName As String, ByVal appName As String, ByVal tags As String, ByRef serverPort As Integer) As String
        Return myIF.FindServer(envName, appName, tags, serverPort)
    End Function


End Class
