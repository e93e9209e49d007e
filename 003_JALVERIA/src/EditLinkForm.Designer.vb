<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditLinkForm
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OKUltraButton = New Infragistics.Win.Misc.UltraButton()
        Me.CancelUltraButton = New Infragistics.Win.Misc.UltraButton()
        Me.DescriptionLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.DescEdit = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.SourceLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.SrcTableCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.SrcFieldCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.DestTableCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.DestinationLabel = New Infragistics.Win.Misc.UltraLabel()
        Me.DestFieldCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DescEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SrcTableCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SrcFieldCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DestTableCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DestFieldCombo, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(277, 147)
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
        'DescriptionLabel
        '
        Me.DescriptionLabel.Location = New System.Drawing.Point(12, 12)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(85, 17)
        Me.DescriptionLabel.TabIndex = 1
        Me.DescriptionLabel.Text = "Description"
        '
        'DescEdit
        '
        Me.DescEdit.Location = New System.Drawing.Point(103, 8)
        Me.DescEdit.Name = "DescEdit"
        Me.DescEdit.Size = New System.Drawing.Size(317, 21)
        Me.DescEdit.TabIndex = 2
        '
        'SourceLabel
        '
        Me.SourceLabel.Location = New System.Drawing.Point(12, 35)
        Me.SourceLabel.Name = "SourceLabel"
        Me.SourceLabel.Size = New System.Drawing.Size(120, 18)
        Me.SourceLabel.TabIndex = 3
        Me.SourceLabel.Text = "Source"
        '
        'SrcTableCombo
        '
        Me.SrcTableCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.SrcTableCombo.Location = New System.Drawing.Point(12, 59)
        Me.SrcTableCombo.Name = "SrcTableCombo"
        Me.SrcTableCombo.Size = New System.Drawing.Size(206, 21)
        Me.SrcTableCombo.TabIndex = 4
        '
        'SrcFieldCombo
        '
        Me.SrcFieldCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.SrcFieldCombo.Location = New System.Drawing.Point(224, 59)
        Me.SrcFieldCombo.Name = "SrcFieldCombo"
        Me.SrcFieldCombo.Size = New System.Drawing.Size(196, 21)
        Me.SrcFieldCombo.TabIndex = 5
        '
        'DestTableCombo
        '
        Me.DestTableCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.DestTableCombo.Location = New System.Drawing.Point(12, 108)
        Me.DestTableCombo.Name = "DestTableCombo"
        Me.DestTableCombo.Size = New System.Drawing.Size(206, 21)
        Me.DestTableCombo.TabIndex = 6
        '
        'DestinationLabel
        '
        Me.DestinationLabel.Location = New System.Drawing.Point(12, 86)
        Me.DestinationLabel.Name = "DestinationLabel"
        Me.DestinationLabel.Size = New System.Drawing.Size(120, 16)
        Me.DestinationLabel.TabIndex = 7
        Me.DestinationLabel.Text = "Destination"
        '
        'DestFieldCombo
        '
        Me.DestFieldCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.DestFieldCombo.Location = New System.Drawing.Point(224, 108)
        Me.DestFieldCombo.Name = "DestFieldCombo"
        Me.DestFieldCombo.Size = New System.Drawing.Size(196, 21)
        Me.DestFieldCombo.TabIndex = 8
        '
        'EditLinkForm
        '
        Me.AcceptButton = Me.OKUltraButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelUltraButton
        Me.ClientSize = New System.Drawing.Size(435, 188)
        Me.Controls.Add(Me.DestFieldCombo)
        Me.Controls.Add(Me.DestinationLabel)
        Me.Controls.Add(Me.DestTableCombo)
        Me.Controls.Add(Me.SrcFieldCombo)
        Me.Controls.Add(Me.SrcTableCombo)
        Me.Controls.Add(Me.SourceLabel)
        Me.Controls.Add(Me.DescEdit)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditLinkForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Link"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.DescEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SrcTableCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SrcFieldCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DestTableCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DestFieldCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DescriptionLabel As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents DescEdit As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents SourceLabel As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents SrcTableCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents SrcFieldCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents DestTableCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents DestinationLabel As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents DestFieldCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents OKUltraButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CancelUltraButton As Infragistics.Win.Misc.UltraButton

End Class
