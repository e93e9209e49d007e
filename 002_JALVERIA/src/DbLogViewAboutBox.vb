' Fills the About box when it is shown: it registers the form with the UI factory, loads a logo
' from a style folder named in the current user's registry, then sets version and description text
' from localized strings with fallbacks. Any exception skips the remaining steps silently. The OK
' button closes the box.
Imports System.Windows.Forms
Imports System.IO
Imports COA.Globalization

Partial Public Class DbLogViewAboutBox

    Private Sub AboutBox_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Try
            UIFactory.Instance.AddForm(Me)
            ' Locate the logo in the current style folder.
            Dim stylePath As String
            ' CreateSubKey also creates a missing key, so its values come back as Nothing;
            ' Path.Combine then throws, and the logo and texts stay unset.
            Dim registryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\ElviRa\Style\")
            stylePath = registryKey.GetValue("StylePath")
            Dim style As String = registryKey.GetValue("Style")
            registryKey.Close()
            stylePath = IO.Path.Combine(stylePath, style)
            Me.pbLogo.Image = New Bitmap(IO.Path.Combine(stylePath, "MasterLogo.jpg"))
            ' Initialize all of the text displayed on the About Box.
            Me.lblVersion.Text = String.Format(MessageFactory.GetString("DBLOGVIEW_VERSION", "Version {0}"), _
                                               GetType(DbLogViewAboutBox).Assembly.GetName.Version)

            Me.textBoxDescription.Text = MessageFactory.GetString("DBLOGVIEW_DESCRIPTION", "DbArchive server log viewer")
        Catch ex As Exception
            ' Don't let bad stuff happen
        End Try
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
