Imports System.Windows.Forms
Imports COA.Globalization

''' <summary>
''' The entry point the DbLogin host finds. All members are Shared, so the host's session, interface
''' and default environment are one copy for the whole add-in.
''' </summary>
Public Class DbLExtension

    Public Shared myIF As DbLIF            ' gets set to the host interface in InitIF
    Public Shared SIDStr As String         ' Security ID
    Public Shared defaultEnv As String = "Live"

    Public Sub New()
    End Sub

    Public Sub New(ByRef parentForm As Form)
    End Sub

    Public Shared Function GetName() As String
        Return "DbLink"
    End Function

    Public Shared Sub InitIF(ByVal parentSIDStr As String, ByVal parentForm As Form, ByVal parentIF As Object)
        SIDStr = parentSIDStr
        Try
            myIF = CType(parentIF, DbLIF)
            ' The button key comes from GetName and must match the key ButtonClick checks.
            Dim tl As Infragistics.Win.UltraWinToolbars.ButtonTool = myIF.AddButton(GetName(), "", "", My.Resources.DatabaseLink32)
            If Not tl Is Nothing Then
                tl.SharedProps.ToolTipText = MessageFactory.GetString("DBLINK_TOOLTIP", "DbArchive Link Editor")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Shared Function GetAllowedParamValues(ByVal envName As String, ByVal appName As String, ByVal userName As String, ByVal paramName As String) As String
        Return ""
    End Function

    Public Shared Function GetStringParamValue(ByVal fullXML As String, ByVal userName As String, ByVal paramName As String, ByVal curValue As String) As String
        Return curValue
    End Function

    ' Method called when user clicks the <DbLink> toolbar button
    Public Shared Sub ButtonClick(ByVal key As String)
        Select Case key
            Case "DbLink"
                Dim f As New DbLinkMainForm
                f.SIDStr = SIDStr
                f.ShowDialog()
                f.Dispose()
        End Select
    End Sub

    Public Shared Function GetVersion() As Integer
        Return 20200
    End Function

    Public Shared Sub SetSIDStr(ByVal newSID As String)
        SIDStr = newSID
    End Sub

    Public Shared Sub SetDefaultEnv(ByVal newEnv As String)
        defaultEnv = newEnv
    End Sub

    ''' <summary>
    ''' The server list XML from the running DbLogin; Nothing from the host becomes "".
    ''' </summary>
    Public Shared Function GetServerListXML() As String
        Dim result As String = myIF.GetServerListXML()
        If result Is Nothing Then
            Return ""
        End If
        Return result
    End Function

    Public Shared Function FindServer(ByVal appName As String, ByVal tags As String, ByRef serverPort As Integer) As String
        Return myIF.FindServer(defaultEnv, appName, tags, serverPort)
    End Function

    Public Shared Function FindServer(ByVal envName As String, ByVal appName As String, ByVal tags As String, ByRef serverPort As Integer) As String
        Return myIF.FindServer(envName, appName, tags, serverPort)
    End Function

End Class
