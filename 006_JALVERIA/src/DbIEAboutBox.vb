' About dialog for the import/export tool, registered with the globalization UI factory on
' construction. When shown, it fills in a style-dependent logo, the assembly version and a
' description, and any failure leaves the dialog open with whatever was already set.
Imports COA.Globalization
Imports System.IO
Imports Microsoft.Win32

Partial Public Class DbIEAboutBox
    Public Sub New()
        InitializeComponent()
        COA.Globalization.UIFactory.Instance.AddForm(Me)
    End Sub

    Private Sub AboutBox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Dim logoPath As String
            Dim style As String
            ' CreateSubKey opens the key or creates it empty; missing values come back as Nothing,
            ' which makes Path.Combine throw and skips the rest into the silent catch.
            Using regKey As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\ElviRa\Style\")
                logoPath = CStr(regKey.GetValue("StylePath"))
                style = CStr(regKey.GetValue("Style"))
            End Using
            logoPath = Path.Combine(logoPath, style)
            Me.pbLogo.Image = New Bitmap(Path.Combine(logoPath, "MasterLogo.jpg"))
            ' The localized format receives this class's assembly version as {0}.
            Me.lblVersion.Text = String.Format(MessageFactory.GetString("DBIE_VERSION", "Version {0}"), GetType(DbIEAboutBox).Assembly.GetName.Version)
            Me.textBoxDescription.Text = MessageFactory.GetString("DBIE_DESCRIPTION", "DbArchive import export tool")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
