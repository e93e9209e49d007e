Imports ZALBEREN.Globalization

''' <summary>
''' Modal picker: the caller fills allowedTables, calls ShowDialog, and reads selectedTable only
''' when the result is OK.
''' </summary>
Public Class SelectTableForm
    ''' <summary>
    ''' fill this with allowed table names before calling showdialog
    ''' </summary>
    ''' <remarks></remarks>
    Public allowedTables As New List(Of String)

    ''' <summary>
    ''' selectedTable will contain the name of the selected table on dialog exit
    ''' </summary>
    ''' <remarks></remarks>
    Public selectedTable As String = ""
    Private Sub SelectTableForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' register this form to be translated
        UIFactory.Instance.AddForm(Me)

        ' A Nothing or empty list closes the dialog before the user can pick anything;
        ' selectedTable stays "" and OK is never set.
        If (allowedTables Is Nothing) OrElse (allowedTables.Count < 1) Then
            Close()
            Exit Sub
        End If

        Me.comboTables.Items.Clear()
        For Each s As String In allowedTables
            Me.comboTables.Items.Add(s, s)
        Next
        ' Index 0 exists here because the empty case returned above.
        Me.comboTables.SelectedIndex = 0
    End Sub

    Private Sub OKUltraButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKUltraButton.Click
        selectedTable = Me.comboTables.Text
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub


    Private Sub CancelUltraButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelUltraButton.Click
        selectedTable = ""
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
