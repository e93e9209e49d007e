Imports System.IO
Imports Microsoft.Win32
Imports COA.Globalization

Public Class DbLinkAboutBox

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        UIFactory.Instance.AddForm(Me)
    End Sub

    ''' <summary>
    ''' The logo comes from StylePath\Style\MasterLogo.jpg; any failure is swallowed and the dialog
    ''' keeps its designer text.
    ''' </summary>
    Private Sub AboutBox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            Dim path As String
            Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\ElviRa\Style\")
            path = CStr(key.GetValue("StylePath"))
            Dim style As String = CStr(key.GetValue("Style"))
            key.Close()
            path = System.IO.Path.Combine(path, style)
            pbLogo.Image = New Bitmap(System.IO.Path.Combine(path, "MasterLogo.jpg"))
            lblVersion.Text = String.Format(MessageFactory.GetString("DBLINK_VERSION", "Version {0}"), GetType(DbLinkAboutBox).Assembly.GetName.Version)
            textBoxDescription.Text = MessageFactory.GetString("DBLINK_DESCRIPTION", "DbArchive link editor")
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
