Imports System.IO
Imports Microsoft.Win32

Public Class DbPermsAboutBox
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        COA.Globalization.UIFactory.Instance.AddForm(Me)

    End Sub

    ''' <summary>
    ''' Runs each time the box is shown. The logo path is the registry StylePath combined with
    ''' Style, then MasterLogo.jpg; CreateSubKey opens the key, creating it if absent. Any exception
    ''' is swallowed, leaving designer defaults.
    ''' </summary>
    Private Sub AboutBox_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Try
            Dim fullImagePath As String
            Dim styleKey As RegistryKey

            'Setup to use images from the users chosen style dir
            styleKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\ElviRa\Style\")
            fullImagePath = styleKey.GetValue("StylePath")

            Dim StyleName As String = styleKey.GetValue("Style")
            styleKey.Close()

            fullImagePath = Path.Combine(fullImagePath, StyleName)
            ' If the image cannot be loaded, the exception also skips setting the version and
            ' description text below.
            pbLogo.Image = New Bitmap(System.IO.Path.Combine(fullImagePath, "MasterLogo.jpg"))

            ' The version shown belongs to the assembly containing this form and is inserted into
            ' the localized format string.
            lblVersion.Text = String.Format(COA.Globalization.MessageFactory.GetString("DBPERMS_VERSION", "Version {0}"), GetType(DbPermsAboutBox).Assembly.GetName.Version)
            textBoxDescription.Text = COA.Globalization.MessageFactory.GetString("DBPERMS_DESCRIPTION", "DbArchive access permissions editor")

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
