' Lets the user reorder the archive's user tables and saves that order to the archive. `myArchive`
' must be set before the form is shown. The list box items are the only state shared by the
' handlers: `Shown` fills them as "name  (displayName)", the Up and Down buttons swap neighbouring
' items, and OK strips each display suffix, joins the names with CRLF and passes the result to the
' archive.
Imports COA.Globalization
Public Class ReorderTablesForm

    Public myArchive As DbArchive

    ''' <summary>
    ''' Removes the suffix that `Shown` adds, so "Orders  (Customer orders)" gives "Orders". A
    ''' string without "  (" comes back unchanged.
    ''' </summary>
    Function GetBaseName(ByVal s As String) As String
        If s.IndexOf("  (") < 0 Then
            Return s
        End If
        Return s.Substring(0, s.IndexOf("  ("))
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKUButton.Click

        Dim str As String
        Dim i As Integer
        Dim ret As Integer

        str = ""
        For i = 0 To ListBox1.Items.Count - 1
            If i = 0 Then
                str = GetBaseName(ListBox1.Items(i))
            Else
                str = str & vbCrLf & GetBaseName(ListBox1.Items(i))
            End If
        Next i

        ' The reorder call runs between lock and unlock. A negative result keeps the dialog open
        ' and shows the code.
        myArchive.DbCSLockArchive()
        ret = myArchive.DbCSReorderDocuments(str)
        myArchive.DbCSUnlockArchive()

        If ret < 0 Then
            MsgBox("Reorder failed with code " & ret)
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelUButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ReorderTablesForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        UIFactory.Instance.AddForm(Me)

        ListBox1.Items.Clear()

        For i As Integer = 0 To myArchive.tableCount - 1
            ' Tables whose names start with "_" are left out, so they never appear in the order
            ' string sent on OK.
            If myArchive.tables(i).name.Chars(0) <> "_" Then
                ListBox1.Items.Add(myArchive.tables(i).name & "  (" & myArchive.tables(i).displayName & ")")
            End If
        Next i

        ' With nothing to reorder, the form closes right after being shown.
        If ListBox1.Items.Count < 1 Then
            MsgBox("No user tables detected to reorder")
            Me.Close()
            Exit Sub
        End If

    End Sub

    Private Sub UpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpButton.Click
        Dim i As Integer
        Dim s As String

        ' Index 0 (top) and -1 (no selection) can't move up. The swap moves the item above to just
        ' after the selection. With index 2 selected, item 1 is reinserted at 2 and the selection
        ' follows to 1.
        If ListBox1.SelectedIndex < 1 Then
            Exit Sub
        End If

        i = ListBox1.SelectedIndex
        s = ListBox1.Items(i - 1)
        ListBox1.Items.RemoveAt(i - 1)
        ListBox1.Items.Insert(i, s)
        ListBox1.SelectedIndex = i - 1

    End Sub

    Private Sub DownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownButton.Click
        Dim i As Integer
        Dim s As String

        If ListBox1.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' The last item can't move down. With 3 items and index 1 selected, item 2 is reinserted
        ' at 1 and the selection moves to 2.
        If ListBox1.SelectedIndex > ListBox1.Items.Count - 2 Then
            Exit Sub
        End If

        i = ListBox1.SelectedIndex
        s = ListBox1.Items(i + 1)
        ListBox1.Items.RemoveAt(i + 1)
        ListBox1.Items.Insert(i, s)
        ListBox1.SelectedIndex = i + 1

    End Sub

End Class
