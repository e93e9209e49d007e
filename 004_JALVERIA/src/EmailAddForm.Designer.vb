<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailAddForm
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
        Me.CancelUltraButton = New Infragistics.Win.Misc.UltraButton
        Me.OkUltraButton = New Infragistics.Win.Misc.UltraButton
        Me.SrcTableCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.DestFieldCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.EmailCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.SrcTableCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DestFieldCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmailCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.CancelUltraButton, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(277, 147)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'CancelUltraButton
        '
        Me.CancelUltraButton.Location = New System.Drawing.Point(3, 3)
        Me.CancelUltraButton.Name = "CancelUltraButton"
        Me.CancelUltraButton.Size = New System.Drawing.Size(67, 23)
        Me.CancelUltraButton.TabIndex = 1
        Me.CancelUltraButton.Text = "Cancel"
        '
        'OkUltraButton
        '
        Me.OkUltraButton.Location = New System.Drawing.Point(204, 150)
        Me.OkUltraButton.Name = "OkUltraButton"
        Me.OkUltraButton.Size = New System.Drawing.Size(67, 23)
        Me.OkUltraButton.TabIndex = 0
        Me.OkUltraButton.Text = "Ok"
        '
        'SrcTableCombo
        '
        Me.SrcTableCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.SrcTableCombo.Location = New System.Drawing.Point(135, 36)
        Me.SrcTableCombo.Name = "SrcTableCombo"
        Me.SrcTableCombo.Size = New System.Drawing.Size(183, 21)
        Me.SrcTableCombo.TabIndex = 1
        '
        'DestFieldCombo
        '
        Me.DestFieldCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.DestFieldCombo.Location = New System.Drawing.Point(135, 73)
        Me.DestFieldCombo.Name = "DestFieldCombo"
        Me.DestFieldCombo.Size = New System.Drawing.Size(183, 21)
        Me.DestFieldCombo.TabIndex = 2
        '
        'EmailCombo
        '
        Me.EmailCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.EmailCombo.Location = New System.Drawing.Point(135, 114)
        Me.EmailCombo.Name = "EmailCombo"
        Me.EmailCombo.Size = New System.Drawing.Size(183, 21)
        Me.EmailCombo.TabIndex = 3
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(29, 40)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel1.TabIndex = 4
        Me.UltraLabel1.Text = "Table Name"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(29, 77)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel2.TabIndex = 5
        Me.UltraLabel2.Text = "Field Name"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(29, 118)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel3.TabIndex = 6
        Me.UltraLabel3.Text = "Email Mapping"
        '
        'EmailAddForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(386, 193)
        Me.Controls.Add(Me.OkUltraButton)
        Me.Controls.Add(Me.UltraLabel3)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.EmailCombo)
        Me.Controls.Add(Me.DestFieldCombo)
        Me.Controls.Add(Me.SrcTableCombo)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EmailAddForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Mapping"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.SrcTableCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DestFieldCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmailCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkUltraButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CancelUltraButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SrcTableCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents DestFieldCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents EmailCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
End Class
