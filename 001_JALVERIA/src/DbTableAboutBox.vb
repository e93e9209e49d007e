' Shows an about dialog with a logo, version and description. When the dialog is first shown, it
' reads a style folder and style name from the current user's registry, loads the logo image from
' that folder, and fills in localized version and description text. The constructor also registers
' the form with UIFactory. All loading runs inside one Try, so a failure silently leaves the
' remaining controls as the designer set them.
Imports COA.Globalization
Imports Microsoft.Win32
Imports System.IO

Partial Public Class DbTableAboutBox
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        UIFactory.Instance.AddForm(Me)
    End Sub
    Private Sub AboutBox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            Dim path As String
            Dim style As String
            ' CreateSubKey opens the key or creates an empty one, so missing values come back as
            ' Nothing. Path.Combine then throws, and the catch swallows the error.
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Version One\Style\")
                path = CStr(key.GetValue("StylePath"))
                style = CStr(key.GetValue("Style"))
            End Using
            path = System.IO.Path.Combine(path, style)
            ' Because the steps run in order, a missing logo file also skips setting the version
            ' and description.
            pbLogo.Image = New System.Drawing.Bitmap(System.IO.Path.Combine(path, "MasterLogo.jpg"))
            lblVersion.Text = String.Format(MessageFactory.GetString("DBTABLE_VERSION", "Version {0}"), GetType(DbTableAboutBox).Assembly.GetName.Version)
            textBoxDescription.Text = MessageFactory.GetString("DBTABLE_DESCRIPTION", "DbArchive Table Editor")
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub DbTableAboutBox_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub DbTableAboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
