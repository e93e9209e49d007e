' Toolbar extension that a host program drives through shared members, so all state is per process
' rather than per instance. The host calls InitIF with a session string, its form and an interface
' object. InitIF keeps the interface and adds a button whose key is the value of GetName. The host
' then reports clicks to ButtonClick, which opens the import/export form modally with the current
' session string. The server lookups delegate to the stored interface, so they need InitIF to have
' succeeded first.
Imports System.Windows.Forms
Imports System.Text
Imports COA.Globalization
Imports System.Windows.Forms.ScrollBar

Public Class DbLExtension
    Private Shared ptb As ToolStrip
    ''' <summary>
    ''' Set only by InitIF. GetServerListXML and both FindServer overloads dereference it without a
    ''' check.
    ''' </summary>
    Public Shared myIF As DbLIF
    Public Shared SIDStr As String
    ''' <summary>
    ''' Environment used by the FindServer overload that takes no envName. SetDefaultEnv replaces
    ''' it.
    ''' </summary>
    Public Shared defaultEnv As String = "Live"

    Public Sub New()
    End Sub

    Public Sub New(ByRef parentForm As Form)
    End Sub


    '==================================================================================================================================================
    Public Shared Function GetName() As String

        ' This string is both the toolbar button key and the case ButtonClick matches, so both
        ' must change together.
        Return "DbImportExport"
    End Function

    '==================================================================================================================================================
    Public Shared Sub InitIF(ByVal parentSIDStr As String, ByVal parentForm As Form, ByVal parentIF As Object)
        SIDStr = parentSIDStr
        Try
            ' If parentIF is not a DbLIF the cast throws before assignment, myIF keeps its earlier
            ' value, and the message box reports the error.
            myIF = CType(parentIF, DbLIF)
            Dim btt As Infragistics.Win.UltraWinToolbars.ButtonTool = myIF.AddButton(GetName, "", "", My.Resources.UsbDriveRefresh32)
            ' AddButton may return Nothing, so the tooltip is set only when a button came back.
            If Not btt Is Nothing Then
                btt.SharedProps.ToolTipText = MessageFactory.GetString("DBIE_TOOLTIP", "DbArchive Import Export")
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    '============================

    Public Shared Function GetVersion() As Integer
        Return 20200
    End Function

    '==================================================================================================================================================

    Public Shared Function GetAllowedParamValues(ByVal envName As String, ByVal appName As String, ByVal userName As String, ByVal paramName As String) As String
        'Return a list of allowed parameter values for parameterised settings

        Return ""
    End Function

    '==================================================================================================================================================
    Public Shared Function GetStringParamValue(ByVal fullXML As String, ByVal userName As String, ByVal paramName As String, ByVal curValue As String) As String
        'Return a setting specific to userName and paramName, based on some function of curValue and fullXML

        Return curValue
    End Function

    '==================================================================================================================================================
    Public Shared Sub ButtonClick(ByVal key As String)

        ' Keys other than the extension's name are ignored.
        Select Case key
            Case "DbImportExport"
                Dim f As New DbImportExportMainForm
                ' The session string is read at click time, so a SetSIDStr call after InitIF
                ' affects every later dialog.
                f.SIDStr = SIDStr
                f.ShowDialog()
                ' Dispose is needed because a form shown with ShowDialog is not disposed when it
                ' closes.
                f.Dispose()
        End Select
    End Sub

    Public Shared Sub SetSIDStr(ByVal newSID As String)
        SIDStr = newSID
    End Sub

    Public Shared Sub SetDefaultEnv(ByVal newEnv As String)
        defaultEnv = newEnv
    End Sub

    Public Shared Function GetServerListXML() As String
        Dim s As String
        s = myIF.GetServerListXML
        ' Nothing is mapped to "" so callers always get a non-null string.
        If s Is Nothing Then
            Return ""
        Else
            Return s
        End If
    End Function

    ''' <summary>
    ''' Same lookup as the four-argument overload, with defaultEnv as the environment.
    ''' </summary>
    Public Shared Function FindServer(ByVal appName As String, ByVal tags As String, ByRef serverPort As Integer) As String
        Return myIF.FindServer(defaultEnv, appName, tags, serverPort)
    End Function
    Public Shared Function FindServer(ByVal envName As String, ByVal appName As String, ByVal tags As String, ByRef serverPort As Integer) As String
        Return myIF.FindServer(envName, appName, tags, serverPort)
    End Function
End Class
