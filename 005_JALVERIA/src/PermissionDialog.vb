' Converts between an integer permission bitmask and a set of checkboxes. The caller sets
' permValue before showing the dialog, and the Shown handler turns each bit into a checkbox state.
' The toolbar buttons replace the mask and re-run that decoding. OK rebuilds permValue from the
' checkboxes, while Cancel sets it to -1, so the caller reads permValue together with DialogResult
' once the form closes.
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinToolbars

Public Class PermissionDialog
    ''' <summary>
    ''' Holds the input mask before showing and the result after closing; after Cancel it is -1.
    ''' </summary>
    Public permValue As Int32

    ''' <summary>
    ''' Builds the mask fresh from the checkboxes, each adding one bit. For example, only View and
    ''' Delete checked gives 0x1 Or 0x10 = 0x11, which becomes 0x1D1 once the extra bits below are
    ''' added.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKUButton.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        'Document Group Box
        ''''''''''''''''''''
        permValue = 0       'This resets the permission value so we do not include unwanted values.

        If ViewDocUCE.Checked = True Then permValue = permValue Or &H1I
        If AddDocUCE.Checked = True Then permValue = permValue Or &H2I
        If FillBlankValuesUCE.Checked = True Then permValue = permValue Or &H4I
        If ChangeValuesUCE.Checked = True Then permValue = permValue Or &H8I
        If DeleteDocUCE.Checked = True Then permValue = permValue Or &H10I

        'Annotation Group Box
        ''''''''''''''''''''''
        If CreateTempAnnoUCE.Checked = True Then permValue = permValue Or &H20I

        ' Bits 0x40 to 0x100 have no checkbox here; they are added automatically below rather than
        ' chosen.
        If BurnAnnoUCE.Checked = True Then permValue = permValue Or &H200I
        If UpdateAnnoUCE.Checked = True Then permValue = permValue Or &H400I
        If DeleteAnnoUCE.Checked = True Then permValue = permValue Or &H800I

        'Export Group Box
        ''''''''''''''''''
        If ExportImageUCE.Checked = True Then permValue = permValue Or &H1000I
        If ExportTagUCE.Checked = True Then permValue = permValue Or &H2000I

        'I need to add these in case someone chooses everything.
        If permValue = 15935 Then permValue = 65535

        ' 15935 (0x3E3F) is the sum of all eleven checkbox bits, so checking every box widens the
        ' mask to 65535. Any nonzero mask also gets 0x40, 0x80 and 0x100, but an empty selection
        ' stays 0.
        If permValue > 0 Then permValue = permValue Or &H1C0I   'View, Print and Use 

        Me.Close()  'Close this form.
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelUButton.Click
        ' -1 marks cancellation, which keeps it distinct from 0 meaning no permissions.
        permValue = -1
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets or clears every box, so nothing stale survives a re-run; bits without a checkbox are
    ''' ignored.
    ''' </summary>
    Private Sub PermissionDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'Language
        COA.Globalization.UIFactory.Instance.AddForm(Me)

        'Document Group Box   
        ''''''''''''''''''''
        If (permValue And &H1I) <> 0 Then ViewDocUCE.Checked = True Else ViewDocUCE.Checked = False
        If (permValue And &H2I) <> 0 Then AddDocUCE.Checked = True Else AddDocUCE.Checked = False
        If (permValue And &H4I) <> 0 Then FillBlankValuesUCE.Checked = True Else FillBlankValuesUCE.Checked = False
        If (permValue And &H8I) <> 0 Then ChangeValuesUCE.Checked = True Else ChangeValuesUCE.Checked = False
        If (permValue And &H10I) <> 0 Then DeleteDocUCE.Checked = True Else DeleteDocUCE.Checked = False

        'Annotation Group Box
        ''''''''''''''''''''''
        If (permValue And &H20I) <> 0 Then CreateTempAnnoUCE.Checked = True Else CreateTempAnnoUCE.Checked = False

        If (permValue And &H200I) <> 0 Then BurnAnnoUCE.Checked = True Else BurnAnnoUCE.Checked = False
        If (permValue And &H400I) <> 0 Then UpdateAnnoUCE.Checked = True Else UpdateAnnoUCE.Checked = False
        If (permValue And &H800I) <> 0 Then DeleteAnnoUCE.Checked = True Else DeleteAnnoUCE.Checked = False

        'Export Group Box
        ''''''''''''''''''
        If (permValue And &H1000I) <> 0 Then ExportImageUCE.Checked = True Else ExportImageUCE.Checked = False
        If (permValue And &H2000I) <> 0 Then ExportTagUCE.Checked = True Else ExportTagUCE.Checked = False
    End Sub

    ''' <summary>
    ''' Full Permission sets 65535, which checks every box, and OK then turns those boxes back into
    ''' 15935 and so into 65535. The call below refreshes the checkboxes from the new mask.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        If e.Tool.Key = "FullPermButton" Then
            permValue = 65535
        End If
        If e.Tool.Key = "NoPermButton" Then
            permValue = 0
        End If

        PermissionDialog_Shown(sender, e)
    End Sub
End Class
