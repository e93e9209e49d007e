<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocFlagsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OKUltraButton = New Infragistics.Win.Misc.UltraButton
        Me.CancelUltraButton = New Infragistics.Win.Misc.UltraButton
        Me.HiddenCB = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.SystemCB = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.VerifyCB = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.AuditAddCB = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.AuditDeleteCB = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.AuditUpdateCB = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.NoDbformCB = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.ParentCB = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.lblChildPrefix = New Infragistics.Win.Misc.UltraLabel
        Me.txtChildPrefix = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.AutoCreateChildCB = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.lblPCNA = New Infragistics.Win.Misc.UltraLabel
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.txtChildPrefix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OKUltraButton, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CancelUltraButton, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(234, 129)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OKUltraButton
        '
        Me.OKUltraButton.Location = New System.Drawing.Point(3, 3)
        Me.OKUltraButton.Name = "OKUltraButton"
        Me.OKUltraButton.Size = New System.Drawing.Size(67, 23)
        Me.OKUltraButton.TabIndex = 0
        Me.OKUltraButton.Text = "&OK"
        '
        'CancelUltraButton
        '
        Me.CancelUltraButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelUltraButton.Location = New System.Drawing.Point(76, 3)
        Me.CancelUltraButton.Name = "CancelUltraButton"
        Me.CancelUltraButton.Size = New System.Drawing.Size(67, 23)
        Me.CancelUltraButton.TabIndex = 1
        Me.CancelUltraButton.Text = "&Cancel"
        '
        'HiddenCB
        '
        Me.HiddenCB.Location = New System.Drawing.Point(12, 12)
        Me.HiddenCB.Name = "HiddenCB"
        Me.HiddenCB.Size = New System.Drawing.Size(120, 20)
        Me.HiddenCB.TabIndex = 1
        Me.HiddenCB.Text = "Hidden"
        '
        'SystemCB
        '
        Me.SystemCB.Location = New System.Drawing.Point(12, 38)
        Me.SystemCB.Name = "SystemCB"
        Me.SystemCB.Size = New System.Drawing.Size(120, 20)
        Me.SystemCB.TabIndex = 2
        Me.SystemCB.Text = "System"
        '
        'VerifyCB
        '
        Me.VerifyCB.Location = New System.Drawing.Point(12, 64)
        Me.VerifyCB.Name = "VerifyCB"
        Me.VerifyCB.Size = New System.Drawing.Size(120, 20)
        Me.VerifyCB.TabIndex = 3
        Me.VerifyCB.Text = "Verify"
        '
        'AuditAddCB
        '
        Me.AuditAddCB.Location = New System.Drawing.Point(138, 12)
        Me.AuditAddCB.Name = "AuditAddCB"
        Me.AuditAddCB.Size = New System.Drawing.Size(120, 20)
        Me.AuditAddCB.TabIndex = 4
        Me.AuditAddCB.Text = "Audit add"
        '
        'AuditDeleteCB
        '
        Me.AuditDeleteCB.Location = New System.Drawing.Point(138, 38)
        Me.AuditDeleteCB.Name = "AuditDeleteCB"
        Me.AuditDeleteCB.Size = New System.Drawing.Size(120, 20)
        Me.AuditDeleteCB.TabIndex = 5
        Me.AuditDeleteCB.Text = "Audit delete"
        '
        'AuditUpdateCB
        '
        Me.AuditUpdateCB.Location = New System.Drawing.Point(138, 64)
        Me.AuditUpdateCB.Name = "AuditUpdateCB"
        Me.AuditUpdateCB.Size = New System.Drawing.Size(120, 20)
        Me.AuditUpdateCB.TabIndex = 6
        Me.AuditUpdateCB.Text = "Audit update"
        '
        'NoDbformCB
        '
        Me.NoDbformCB.Location = New System.Drawing.Point(12, 90)
        Me.NoDbformCB.Name = "NoDbformCB"
        Me.NoDbformCB.Size = New System.Drawing.Size(159, 20)
        Me.NoDbformCB.TabIndex = 7
        Me.NoDbformCB.Text = "Do not run dbform on add"
        '
        'ParentCB
        '
        Me.ParentCB.Location = New System.Drawing.Point(257, 12)
        Me.ParentCB.Name = "ParentCB"
        Me.ParentCB.Size = New System.Drawing.Size(120, 20)
        Me.ParentCB.TabIndex = 8
        Me.ParentCB.Text = "Parent"
        '
        'lblChildPrefix
        '
        Me.lblChildPrefix.Location = New System.Drawing.Point(257, 67)
        Me.lblChildPrefix.Name = "lblChildPrefix"
        Me.lblChildPrefix.Size = New System.Drawing.Size(67, 23)
        Me.lblChildPrefix.TabIndex = 9
        Me.lblChildPrefix.Text = "Child Prefix"
        '
        'txtChildPrefix
        '
        Me.txtChildPrefix.Location = New System.Drawing.Point(257, 89)
        Me.txtChildPrefix.MaxLength = 15
        Me.txtChildPrefix.Name = "txtChildPrefix"
        Me.txtChildPrefix.Size = New System.Drawing.Size(120, 21)
        Me.txtChildPrefix.TabIndex = 10
        '
        'AutoCreateChildCB
        '
        Me.AutoCreateChildCB.Location = New System.Drawing.Point(257, 38)
        Me.AutoCreateChildCB.Name = "AutoCreateChildCB"
        Me.AutoCreateChildCB.Size = New System.Drawing.Size(120, 20)
        Me.AutoCreateChildCB.TabIndex = 11
        Me.AutoCreateChildCB.Text = "Auto create child"
        '
        'lblPCNA
        '
        Me.lblPCNA.Location = New System.Drawing.Point(257, 15)
        Me.lblPCNA.Name = "lblPCNA"
        Me.lblPCNA.Size = New System.Drawing.Size(120, 95)
        Me.lblPCNA.TabIndex = 12
        Me.lblPCNA.Text = "This archive server does not support parent child table relationships."
        '
        'DocFlagsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelUltraButton
        Me.ClientSize = New System.Drawing.Size(392, 170)
        Me.Controls.Add(Me.lblPCNA)
        Me.Controls.Add(Me.AutoCreateChildCB)
        Me.Controls.Add(Me.txtChildPrefix)
        Me.Controls.Add(Me.lblChildPrefix)
        Me.Controls.Add(Me.ParentCB)
        Me.Controls.Add(Me.NoDbformCB)
        Me.Controls.Add(Me.AuditUpdateCB)
        Me.Controls.Add(Me.AuditDeleteCB)
        Me.Controls.Add(Me.AuditAddCB)
        Me.Controls.Add(Me.VerifyCB)
        Me.Controls.Add(Me.SystemCB)
        Me.Controls.Add(Me.HiddenCB)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DocFlagsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Set Document Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.txtChildPrefix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OKUltraButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CancelUltraButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents HiddenCB As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents SystemCB As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents VerifyCB As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents AuditAddCB As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents AuditDeleteCB As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents AuditUpdateCB As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents NoDbformCB As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ParentCB As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblChildPrefix As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtChildPrefix As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents AutoCreateChildCB As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblPCNA As Infragistics.Win.Misc.UltraLabel
End Class
