' A dialog edits one link that joins a field of a source table to a field of a destination table
' and carries a description. When the dialog is shown, it fills both table lists from the archive
' and either restores the link being edited or selects the first table on each side. Changing a
' table refills that side's field list from the table's column names. On OK, the selections are
' written into the link, and the main form's links are checked for the same pairing before the
' description is accepted.
Imports COA.Globalization
Imports Infragistics.Win

Public Class EditLinkForm
    Public link As DBALink
    Public myArchive As DbArchive
    Public mf As DbLinkMainForm

    ''' <summary>
    ''' Returns the description of the first main-form link whose documents match ignoring case and
    ''' whose field indexes match exactly. Returns an empty string when no link matches.
    ''' </summary>
    Private Function CheckForExistingLink() As String
    Dim i As Integer

        For i = 0 To mf.linkCount - 1
            If link.srcDoc.Equals(mf.links(i).srcDoc, StringComparison.CurrentCultureIgnoreCase) And link.srcField = mf.links(i).srcField Then
                If link.destDoc.Equals(mf.links(i).destDoc, StringComparison.CurrentCultureIgnoreCase) And link.destField = mf.links(i).destField Then
                    Return mf.links(i).desc
                End If
            End If
        Next
        Return ""
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKUltraButton.Click
        Dim d As String

        ' Fields are stored as positions in the table's column list, not as column names.
        link.srcDoc = SrcTableCombo.Text
        link.srcField = SrcFieldCombo.SelectedIndex
        link.destDoc = DestTableCombo.Text
        link.destField = DestFieldCombo.SelectedIndex

        ' A match whose description equals the link's own, ignoring case, is taken as this link
        ' being saved again. An unchanged description then gives Cancel, and a changed one gives
        ' OK. Any other match shows the existing description and leaves the dialog open.
        d = CheckForExistingLink()
        If d <> "" Then
            If d.Equals(link.desc, StringComparison.CurrentCultureIgnoreCase) Then
                If d.Equals(DescEdit.Text, StringComparison.CurrentCulture) Then
                    DialogResult = System.Windows.Forms.DialogResult.Cancel
                Else
                    link.desc = DescEdit.Text
                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
                Me.Hide()
            Else
                MsgBox(MessageFactory.GetString("DBLINK_LINK_EXISTS", "Link already exists:") & ControlChars.NewLine & d)
            End If
            Exit Sub
        End If
        link.desc = DescEdit.Text
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelUltraButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub EditLinkForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        UIFactory.Instance.AddForm(Me)

        SrcTableCombo.Items.Clear()
        DestTableCombo.Items.Clear()

        Dim i As Integer
        For i = 0 To myArchive.tableCount - 1
            ' Tables whose names begin with an underscore are left out of both lists.
            If myArchive.tables(i).name(0) <> "_" Then
                SrcTableCombo.Items.Add(myArchive.tables(i).name)
                DestTableCombo.Items.Add(myArchive.tables(i).name)
            End If
        Next

        ' A non-empty description marks an existing link. Each table is set before its field index
        ' because the table handler clears and refills the field list.
        If link.desc <> "" Then
            DescEdit.Text = link.desc
            SrcTableCombo.Text = link.srcDoc
            SrcFieldCombo.SelectedIndex = link.srcField
            DestTableCombo.Text = link.destDoc
            DestFieldCombo.SelectedIndex = link.destField
        ElseIf SrcTableCombo.Items.Count > 0 Then
            ' This fills both field lists.
            SrcTableCombo.SelectedIndex = 0
            DestTableCombo.SelectedIndex = 0
        End If

        OKUltraButton.Enabled = DescEdit.Text <> ""
        DescEdit.Focus()
    End Sub


    Private Sub SrcTableCombo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SrcTableCombo.ValueChanged
        Dim r As rowFormatStruct
        Dim i As Integer

        ' If no table matches the text, the field list stays empty.
        r = myArchive.FindTable(SrcTableCombo.Text)
        SrcFieldCombo.Items.Clear()

        If r Is Nothing Then
            Exit Sub
        End If
        For i = 0 To r.columnCount - 1
            SrcFieldCombo.Items.Add(r.columns(i).name)
        Next

        ' Selects the first column by default.
        SrcFieldCombo.SelectedIndex = 0
    End Sub

    Private Sub DestTableCombo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DestTableCombo.ValueChanged
        Dim r As rowFormatStruct
        Dim i As Integer

        ' Works the same way as the source handler, but for the destination side.
        r = myArchive.FindTable(DestTableCombo.Text)
        DestFieldCombo.Items.Clear()

        If r Is Nothing Then
            Exit Sub
        End If
        For i = 0 To r.columnCount - 1
            DestFieldCombo.Items.Add(r.columns(i).name)
        Next

        DestFieldCombo.SelectedIndex = 0

    End Sub

    Private Sub DescEdit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DescEdit.ValueChanged
        OKUltraButton.Enabled = DescEdit.Text <> ""
    End Sub

    ''' <summary>
    ''' All setup happens in the Shown handler.
    ''' </summary>
    Private Sub EditLinkForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
