' Shows an about box that registers itself with the UI factory when built. When first shown, it
' loads a logo from a folder named by two current-user registry values and fills the version and
' description texts from localized messages. Any failure there is swallowed, so the box still
' opens.
Imports System.IO
Imports Microsoft.Win32
Imports COA.Globalization

Public Class DbEmailEditorAboutBox

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        UIFactory.Instance.AddForm(Me)

    End Sub


    Private Sub AboutBox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Dim logoPath As String
            Dim registryKey As RegistryKey
            ' CreateSubKey creates the key if it is missing, so absent values come back as Nothing
            ' and send the handler straight to the catch.
            registryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Northbrook Systems\Style\")
            logoPath = CStr(registryKey.GetValue("StylePath"))
            Dim style As String = CStr(registryKey.GetValue("Style"))
            registryKey.Close()
            ' For example, StylePath "C:\Styles" and Style "Blue" give
            ' "C:\Styles\Blue\MasterLogo.jpg".
            logoPath = System.IO.Path.Combine(logoPath, style)
            pbLogo.Image = New Bitmap(System.IO.Path.Combine(logoPath, "MasterLogo.jpg"))

            ' The version is read from this assembly's metadata and fills the {0} slot of the
            ' localized format.
            lblVersion.Text = String.Format(MessageFactory.GetString("PLUGIN_EMAIL_VERSION", "Version {0}"), GetType(DbEmailEditorAboutBox).Assembly.GetName().Version)
            textBoxDescription.Text = MessageFactory.GetString("PLUGIN_EMAIL", "DbArchive Email Mapping Editor")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub DbEmailEditorAboutBox_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub DbEmailEditorAboutBox_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
