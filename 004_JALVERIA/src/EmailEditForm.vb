' Dialog for choosing which email field a table/field mapping is bound to. When shown, it lists
' the names from EmailEditorMainForm.DefinedMappings and preselects the mapping's current email
' field. OK writes the chosen name back into the shared mapping object and closes; Cancel closes
' without changing it.
Imports DbArchivePluginLib
Imports ZALBEREN.Globalization

Public Class EmailEditForm

    ''' <summary>
    ''' The caller must set this before the form is shown, because the Shown handler reads it and OK
    ''' changes it in place.
    ''' </summary>
    Public mapping As EmailMapping
    Public myArchive As DbArchive

    Private cancel As Boolean = False

    Private Sub EmailEditForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Table.Text = mapping.TableName
        Field.Text = mapping.FieldName

        ' translate
        UIFactory.Instance.AddForm(Me)

        Dim mapName As String

        For Each mapName In EmailEditorMainForm.DefinedMappings
            Dim item As Infragistics.Win.ValueListItem
            item = EmailMapping.Items.Add(mapName)
            ' Each item keeps the raw name as its value and gets localized display text from the
            ' key "PLUGIN_EMAIL_" plus that name.
            item.DisplayText = MessageFactory.GetString("PLUGIN_EMAIL_" & mapName)
            If mapping.EmailField = mapName Then
                EmailMapping.SelectedItem = item
            End If
        Next

        ' If no name matched the mapping's current field, the first entry is selected.
        If EmailMapping.SelectedIndex = -1 Then EmailMapping.SelectedIndex = 0
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButton2.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()

    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' With nothing selected, OK does nothing and the dialog stays open.
        If EmailMapping.SelectedItem Is Nothing Then Exit Sub
        mapping.EmailField = CStr(EmailMapping.SelectedItem.DataValue)
        DialogResult = Windows.Forms.DialogResult.OK
        Close()

    End Sub

    Private Sub EmailEditForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
