' Acts as a static plug-in entry point for a host application. The host passes its interface
' object to InitIF, which stores it in shared state and registers a toolbar button. The host later
' calls ButtonClick with that button's key to open the table editor as a modal dialog, passing it
' the current SID string. GetServerListXML and FindServer forward to the stored interface, so
' InitIF must run before them because they use myIF without a null check. GetIFVer alone tolerates
' an unset interface.
Imports DbLIF
Imports Infragistics.Win.UltraWinToolbars
Imports COA.Globalization

Public Class DbLExtension
    Public Shared myIF As DbLIF
    Public Shared SIDStr As String
    Public Shared defaultEnv As String = "Live"
    Public Sub New()
    End Sub

    Public Sub New(ByRef parentForm As System.Windows.Forms.Form)
    End Sub


    Public Shared Function GetName() As String
        Return "DbTable"
    End Function

    Public Shared Sub InitIF(ByVal parentSIDStr As String, ByVal parentForm As System.Windows.Forms.Form, ByVal parentIF As Object)
        SIDStr = parentSIDStr
        Try
            myIF = parentIF
            Dim button As ButtonTool
            ' GetName's result becomes the button key, so it must stay equal to the "DbTable" case
            ' that ButtonClick matches.
            button = myIF.AddButton(GetName(), "", "", My.Resources.DatabaseTable32)
            ' AddButton may return Nothing, in which case no tooltip is set.
            If Not button Is Nothing Then
                button.SharedProps.ToolTipText = MessageFactory.GetString("DBTABLE_TOOLTIP", "DbArchive Table Editor")
            End If
        Catch ex As Exception
            ' Registration errors are shown to the user instead of reaching the host, and SIDStr
            ' and myIF keep whatever was assigned before the failure.
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Shared Sub SetDefaultEnv(ByVal newEnv As String)
        defaultEnv = newEnv
    End Sub

    Public Shared Sub SetSID(ByVal newSIDStr As String)
        SIDStr = newSIDStr
    End Sub

    Public Shared Function GetAllowedParamValues(ByVal envName As String, ByVal appName As String, ByVal userName As String, ByVal paramName As String) As String
        Return ""
    End Function

    Public Shared Function GetStringParamValue(ByVal fullXML As String, ByVal userName As String, ByVal paramName As String, ByVal curValue As String) As String
        Return curvalue

    End Function

    Public Shared Function GetVersion() As Integer
        Return 20200
    End Function

    Public Shared Sub ButtonClick(ByVal key As String)
        Select Case key
            Case "DbTable"
                Dim form As DbTableMainForm = New DbTableMainForm
                ' The SID is copied when the button is clicked, so SetSID affects only dialogs
                ' opened afterwards.
                form.SIDStr = SIDStr
                form.ShowDialog()
                ' Forms shown with ShowDialog are not disposed when closed, so the form is
                ' disposed here after the dialog returns.
                form.Dispose()
        End Select
    End Sub

    Public Shared Function GetServerListXML() As String
        Dim response As String = myIF.GetServerListXML()
        ' A Nothing response becomes an empty string, so callers never receive Nothing.
        If response Is Nothing Then
            Return ""
        End If
        Return response
    End Function

    Public Shared Function FindServer(ByVal appName As String, ByVal tags As String, ByRef serverPort As Integer) As String
        ' The environment is defaultEnv, which stays "Live" unless SetDefaultEnv has changed it.
        Return myIF.FindServer(defaultEnv, appName, tags, serverPort)
    End Function

    Public Shared Function FindServer(ByVal envName As String, ByVal appName As String, ByVal tags As String, ByRef serverPort As Integer) As String
        Return myIF.FindServer(envName, appName, tags, serverPort)
    End Function

    Public Shared Function GetIFVer() As Integer
        ' Before InitIF has stored an interface, the version reported is 1.
        If myIF Is Nothing Then
            Return 1
        Else
            Return myIF.GetIFVer
        End If
    End Function
End Class
