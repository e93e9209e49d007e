' Builds an email mapping by writing the user's choices of source table, field and predefined
' email field into the shared mapping object as each combo changes. The caller must set mapping
' and myArchive before showing the form, since the handlers use them unchecked. Selecting the
' first table refills the field combo and sets FieldName. OK and Cancel only set DialogResult, and
' the caller reads mapping afterwards.
Imports COA.Globalization

Public Class EmailAddForm

    Public mapping As EmailMapping
    Public myArchive As DbArchive
    Public mf As EmailEditorMainForm

    Private Sub EmailAddForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        UIFactory.Instance.AddForm(Me)
        Dim i As Integer
        Dim item As Infragistics.Win.ValueListItem
        Dim mapname As String

        For i = 0 To (myArchive.tableCount - 1)
            ' Leaves out tables whose name starts with an underscore or that carry the HIDDEN
            ' flag.
            If myArchive.tables(i).name(0) <> "_" AndAlso _
                 (myArchive.tables(i).flags And DBA_DF.HIDDEN) = 0 Then
                SrcTableCombo.Items.Add(myArchive.tables(i).name)
            End If
        Next
        If SrcTableCombo.Items.Count > 0 Then SrcTableCombo.SelectedIndex = 0

        ' Items are added in DefinedMappings order, so EmailCombo_ValueChanged can turn the
        ' selected index back into a mapping name.
        For Each mapname In EmailEditorMainForm.DefinedMappings
            item = EmailCombo.Items.Add(mapname)
            item.DisplayText = COA.Globalization.MessageFactory.GetString("PLUGIN_EMAIL_" & mapname)
            EmailCombo.SelectedIndex = 0
        Next
    End Sub

    Private Sub SrcTableCombo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SrcTableCombo.ValueChanged
        Dim i As Integer
        Dim table As rowFormatStruct
        mapping.TableName = SrcTableCombo.Text

        table = myArchive.FindTable(SrcTableCombo.Text)
        DestFieldCombo.Items.Clear()
        ' FieldName is cleared before the lookup, so an unknown table or one with no eligible
        ' columns leaves no field from the previous table.
        mapping.FieldName = String.Empty
        If table Is Nothing Then Exit Sub
        For i = 0 To table.columnCount - 1
            ' Skips hidden columns, blob columns and columns already mapped, so the same table and
            ' field pair cannot be offered twice.
            If ((table.columns(i).flags And DBA_FieldFlags.FF_HIDDEN) = 0 AndAlso _
                table.columns(i).fieldType <> DBA_FT.FT_BLOB AndAlso _
                Not EmailEditorMainForm.MappingExists(SrcTableCombo.Text, table.columns(i).name)) Then
                DestFieldCombo.Items.Add(table.columns(i).name)
            End If
        Next
        If DestFieldCombo.Items.Count > 0 Then DestFieldCombo.SelectedIndex = 0
    End Sub

    Private Sub DestFieldCombo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DestFieldCombo.ValueChanged
        mapping.FieldName = DestFieldCombo.Text
    End Sub


    Private Sub CancelUltraButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelUltraButton.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub EmailCombo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmailCombo.ValueChanged
        If EmailCombo.SelectedIndex < 0 Then Exit Sub
        mapping.EmailField = EmailEditorMainForm.DefinedMappings(EmailCombo.SelectedIndex)
    End Sub

    Private Sub OkUltraButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkUltraButton.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub


    Private Sub EmailAddForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
