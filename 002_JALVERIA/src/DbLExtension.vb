Imports System.Windows.Forms
Imports Microsoft.VisualBasic
''' <summary>
''' All members are Shared, so the host's session, interface and default environment are one copy
''' for the whole add-in.
''' </summary>
Public Class DbLExtension

    Private Shared ptb As ToolStrip
    Public Shared myIF As DbLIF            ' gets set to the host interface in InitIF
    Public Shared SIDStr As String         ' Security ID
    ''' <summary>
    ''' Used by the FindServer overload without an environment until SetDefaultEnv replaces it.
    ''' </summary>
    Public Shared defaultEnv As String = "Live"

    Public Sub New()
        ' Default Ctor - implement it even if it has no work.
    End Sub

    Public Sub New(ByRef parentForm As Form)
    End Sub

    Public Shared Sub InitIF(ByVal parentSIDStr As String, ByVal parentForm As Form, ByVal parentIF As Object)
        ' Stored before the Try so the session ID is kept even if the cast or the button setup
        ' fails.
        SIDStr = parentSIDStr
        Try
            ' GetServerListXML and FindServer use myIF, so this must succeed before they are
            ' called.
            myIF = CType(parentIF, DbLIF)
            Dim tl As Infragistics.Win.UltraWinToolbars.ButtonTool
            ' The button key comes from GetName and must match the key ButtonClick checks.
            tl = myIF.AddButton(GetName(), "", "", My.Resources.Notesearch32)
            ' The host may return no button, and then no tooltip is set.
            If Not tl Is Nothing Then
                tl.SharedProps.ToolTipText = COA.Globalization.MessageFactory.GetString("DBLOGVIEW_TOOLTIP", "DbArchive Log Viewer")
            End If


        Catch Err As System.Exception
            '...........Extension Could not load
            MsgBox(Err)
        End Try
    End Sub

    Public Shared Function GetName() As String
        Return "DbLogView"
    End Function

    '''<summary>When Host needs to get valid values for a parameter - it will pass the parameter name
    ''' </summary>
    Public Shared Function GetAllowedParamValues(ByVal envName As String, ByVal appName As String, ByVal userName As String, ByVal paramName As String) As String
        Return ""
    End Function

    ''' <summary>
    ''' When user is trying to edit a DbLogin parameter it will pass back the name of the parameter. The extension should 
    ''' either return a replacement value for the parameter or the extension can choose to ask the user for a new value
    ''' </summary>
    ''' <param name="fullXML">Param XML for the user (and application if called for that)</param>
    ''' <param name="userName">user name</param>
    ''' <param name="paramName">Name of the parameter to be edited</param>
    ''' <param name="curValue">Current value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetStringParamValue(ByVal fullXML As String, ByVal userName As String, ByVal paramName As String, ByVal curValue As String) As String
        ' Only AccessLevel prompts the user; any other parameter comes back unchanged.
        If paramName = "AccessLevel" Then
            Return InputBox("Enter new access level", "", curValue)
        Else
            Return curValue
        End If

    End Function


    ' Method called when user clicks the <DbLogView> toolbar button
    Public Shared Sub ButtonClick(ByVal key As String)
        Select Case key
            Case "DbLogView"
                ' The viewer gets the session ID current at click time, and ShowDialog blocks
                ' until it closes before it is disposed.
                Dim jf As New DbLogViewMainForm
                jf.SIDStr = SIDStr
                jf.ShowDialog()
                jf.Dispose()
            Case Else
                ' Don't let bad stuff happen
        End Select
    End Sub

    ' Version number of the extension
    Public Shared Function GetVersion() As Integer
        Return 20200
    End Function

    ''' <summary>
    ''' SID String
    ''' </summary>
    ''' <param name="newSID"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetSIDStr(ByVal newSID As String)
        SIDStr = newSID
    End Sub

    ''' <summary>
    ''' Default Env to be used
    ''' </summary>
    ''' <param name="newEnv"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetDefaultEnv(ByVal newEnv As String)
        defaultEnv = newEnv
    End Sub

    ''' <summary>
    ''' Return the Server List XML params from the running DbLogin
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetServerListXML() As String
        Dim result As String
        result = myIF.GetServerListXML
        ' Nothing from the host becomes an empty string, so callers never receive Nothing.
        If result Is Nothing Then
            Return ""
        End If

        Return result

    End Function

    ''' <summary>
    ''' Find a Server for a given application and tags (if any)
    ''' </summary>
    ''' <param name="appName"></param>
    ''' <param name="tags"></param>
    ''' <param name="serverPort"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FindServer(ByVal appName As String, ByVal tags As String, ByRef serverPort As Integer) As String
        Return myIF.FindServer(DbLExtension.defaultEnv, appName, tags, serverPort)
    End Function

    Public Shared Function FindServer(ByVal envName As String, ByVal appName As String, ByVal tags As String, ByRef serverPort As Integer) As String
        Return myIF.FindServer(envName, appName, tags, serverPort)
    End Function

End Class
