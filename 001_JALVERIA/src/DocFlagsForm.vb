Public Class DocFlagsForm
    ''' <summary>
    ''' Bits: &amp;H1 system, &amp;H2 hidden, &amp;H4 verify, &amp;H8 no dbform, &amp;H10 audit add,
    ''' &amp;H20 audit delete, &amp;H40 audit update, &amp;H80 parent, &amp;H200 auto create child.
    ''' </summary>
    Public flags As UInteger 'Inputs current flags. Returns updated flags
    Public childPrefix As String = "" 'returns the child prefix if set, or empty of not specified
    Public noPC As Boolean = False  'true if no Parent-Child support on archive
    Public readOnlyFlags As Boolean 'specifies that flags are not changeable on table
    Public readOnlyParent As Boolean = False 'specifies if parent/childprefix is not changeable on table

    Private Function IsValidPrefix() As Boolean
        Dim prefix As String = txtChildPrefix.Text
        Dim c As Char
        If prefix = "" Then Return True 'empty string is OK
        ' Same limit as the text box MaxLength.
        If prefix.Length > 15 Then Return False
        c = prefix.Chars(0)
        ' The first character must be an ASCII letter. Later ones may also be digits or
        ' underscores. Example: "Doc_1" passes, "_Doc" and "1Doc" fail.
        If (c < "A") Or (c > "Z" And c < "a") Or (c > "z") Then Return False
        For i As Integer = 1 To prefix.Length - 1
            c = prefix.Chars(i)
            If (c = "_") Then Continue For
            If (c < "0") Or (c > "9" And c < "A") Or (c > "Z" And c < "a") Or (c > "z") Then Return False
        Next
        Return True
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKUltraButton.Click

        ' With &H100 set, only &H100 and bits in &HFF0000 are kept; otherwise every bit is
        ' dropped, including any this form does not show. Example: &H030105 becomes &H030100
        ' before the boxes are added back.
        If (flags And &H100) <> 0 Then
            ' only one "type" of driver can be set at a time
            'But a table can be both hidden and a parent.
            flags = flags And &HFF0000
            flags += &H100 'add back parentdriver
        Else
            'reset any previous "driver" flags. 
            flags = 0
        End If
        ' The value is rebuilt from the boxes each time, so clicking OK again after a rejected
        ' prefix gives the same result.
        childPrefix = "" 'reset

        ' Adding works like Or here because every bit added below was just cleared.
        If HiddenCB.Checked Then flags += DBA_DF.HIDDEN
        If SystemCB.Checked Then flags += DBA_DF.SYSTEM
        If VerifyCB.Checked Then flags += DBA_DF.VERIFY
        If NoDbformCB.Checked Then flags += DBA_DF.NO_DBFORM_ON_ADD
        If AuditAddCB.Checked Then flags += DBA_DF.AUDIT_ADD
        If AuditUpdateCB.Checked Then flags += DBA_DF.AUDIT_UPDATE
        If AuditDeleteCB.Checked Then flags += DBA_DF.AUDIT_DELETE
        ' assign parent/child table support information
        If ParentCB.Checked Then
            flags += DBA_DF.PARENT
            'Validate child Prefix

            If IsValidPrefix() Then
                childPrefix = txtChildPrefix.Text
            Else
                MsgBox(COA.Globalization.MessageFactory.GetString("DBTABLE_INVALID_PREFIX", _
                        "Prefix is invalid. Valid prefixes are either an empty string or a letter followed by 0 or more letters, digits or underscores"))
                ' The dialog stays open with no DialogResult, and flags already hold the rebuilt
                ' value.
                Exit Sub
            End If

            If AutoCreateChildCB.Checked Then flags += DBA_DF.AUTO_CREATE_CHILD 'v3 TBF_AUTO_CREATE_CHILD
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelUltraButton.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub


    Private Sub DocFlagsForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        COA.Globalization.UIFactory.Instance.AddForm(Me)

        HiddenCB.Checked = ((flags And DBA_DF.HIDDEN) > 0)
        SystemCB.Checked = ((flags And DBA_DF.SYSTEM) > 0)
        VerifyCB.Checked = ((flags And DBA_DF.VERIFY) > 0)
        NoDbformCB.Checked = ((flags And DBA_DF.NO_DBFORM_ON_ADD) > 0)
        AuditAddCB.Checked = ((flags And DBA_DF.AUDIT_ADD) > 0)
        AuditDeleteCB.Checked = ((flags And DBA_DF.AUDIT_DELETE) > 0)
        AuditUpdateCB.Checked = ((flags And DBA_DF.AUDIT_UPDATE) > 0)

        'Only show parent checkbox on old archives with old table flags
        ParentCB.Visible = ((flags And &H100) = 0) 'do not show on old PD
        ParentCB.Checked = ((flags And DBA_DF.PARENT) > 0)
        AutoCreateChildCB.Checked = ((flags And DBA_DF.AUTO_CREATE_CHILD) > 0) 'TBF_AUTO_CREATE_CHILD is 512 

        AutoCreateChildCB.Visible = ParentCB.Checked
        lblChildPrefix.Visible = AutoCreateChildCB.Visible
        txtChildPrefix.Visible = AutoCreateChildCB.Visible
        If txtChildPrefix.Visible Then
            txtChildPrefix.Text = childPrefix
        End If

        ' Only OK is disabled, so the boxes can still change but are never returned. Cancel still
        ' closes.
        OKUltraButton.Enabled = Not readOnlyFlags
        ParentCB.Enabled = Not readOnlyParent
        AutoCreateChildCB.Enabled = Not readOnlyParent
        txtChildPrefix.Enabled = Not readOnlyParent

        ' This runs after the visibility rules above so that it overrides them.
        If noPC Then
            'Not a V2 or higher Archive Server. No PC. 
            ParentCB.Visible = False
            AutoCreateChildCB.Visible = False
            lblChildPrefix.Visible = False
            txtChildPrefix.Visible = False
            lblPCNA.Visible = True
        Else
            lblPCNA.Visible = False
        End If
    End Sub

    Private Sub ParentCB_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParentCB.CheckStateChanged
        AutoCreateChildCB.Visible = ParentCB.Checked
        lblChildPrefix.Visible = AutoCreateChildCB.Visible
        txtChildPrefix.Visible = AutoCreateChildCB.Visible
    End Sub

    Private Sub AutoCreateChildCB_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoCreateChildCB.CheckStateChanged

    End Sub
End Class
