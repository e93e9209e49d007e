<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArchiveServerDetailsForm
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
        Me.OKUButton = New Infragistics.Win.Misc.UltraButton
        Me.cancelUButton = New Infragistics.Win.Misc.UltraButton
        Me.nameLabel = New Infragistics.Win.Misc.UltraLabel
        Me.portLabel = New Infragistics.Win.Misc.UltraLabel
        Me.nameEdit = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.portEdit = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.descUCE = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.nameEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.portEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.descUCE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OKUButton, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cancelUButton, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(198, 111)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OKUButton
        '
        Me.OKUButton.Location = New System.Drawing.Point(3, 3)
        Me.OKUButton.Name = "OKUButton"
        Me.OKUButton.Size = New System.Drawing.Size(67, 23)
        Me.OKUButton.TabIndex = 3
        Me.OKUButton.Text = "&OK"
        '
        'cancelUButton
        '
        Me.cancelUButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cancelUButton.Location = New System.Drawing.Point(76, 3)
        Me.cancelUButton.Name = "cancelUButton"
        Me.cancelUButton.Size = New System.Drawing.Size(67, 23)
        Me.cancelUButton.TabIndex = 4
        Me.cancelUButton.Text = "&Cancel"
        '
        'nameLabel
        '
        Me.nameLabel.Location = New System.Drawing.Point(12, 45)
        Me.nameLabel.Name = "nameLabel"
        Me.nameLabel.Size = New System.Drawing.Size(100, 23)
        Me.nameLabel.TabIndex = 1
        Me.nameLabel.Text = "Server Name"
        '
        'portLabel
        '
        Me.portLabel.Location = New System.Drawing.Point(12, 74)
        Me.portLabel.Name = "portLabel"
        Me.portLabel.Size = New System.Drawing.Size(100, 23)
        Me.portLabel.TabIndex = 2
        Me.portLabel.Text = "Server Port"
        '
        'nameEdit
        '
        Me.nameEdit.Location = New System.Drawing.Point(118, 41)
        Me.nameEdit.Name = "nameEdit"
        Me.nameEdit.Size = New System.Drawing.Size(223, 21)
        Me.nameEdit.TabIndex = 1
        '
        'portEdit
        '
        Me.portEdit.Location = New System.Drawing.Point(118, 70)
        Me.portEdit.Name = "portEdit"
        Me.portEdit.Size = New System.Drawing.Size(223, 21)
        Me.portEdit.TabIndex = 2
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(12, 18)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel1.TabIndex = 3
        Me.UltraLabel1.Text = "Description"
        '
        'descUCE
        '
        Me.descUCE.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.descUCE.Location = New System.Drawing.Point(118, 14)
        Me.descUCE.Name = "descUCE"
        Me.descUCE.Size = New System.Drawing.Size(223, 21)
        Me.descUCE.TabIndex = 4
        '
        'ArchiveServerDetailsForm
        '
        Me.AcceptButton = Me.OKUButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cancelUButton
        Me.ClientSize = New System.Drawing.Size(356, 152)
        Me.Controls.Add(Me.descUCE)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.portEdit)
        Me.Controls.Add(Me.nameEdit)
        Me.Controls.Add(Me.portLabel)
        Me.Controls.Add(Me.nameLabel)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ArchiveServerDetailsForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DbArchive Server Details"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.nameEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.portEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.descUCE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents nameLabel As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents portLabel As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents nameEdit As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents portEdit As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents OKUButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cancelUButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents descUCE As Infragistics.Win.UltraWinEditors.UltraComboEditor
End Class
