<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectTableForm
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
        Me.comboTables = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OKUltraButton = New Infragistics.Win.Misc.UltraButton()
        Me.CancelUltraButton = New Infragistics.Win.Misc.UltraButton()
        CType(Me.comboTables, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'comboTables
        '
        Me.comboTables.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.comboTables.LimitToList = True
        Me.comboTables.Location = New System.Drawing.Point(12, 12)
        Me.comboTables.Name = "comboTables"
        Me.comboTables.Size = New System.Drawing.Size(278, 21)
        Me.comboTables.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OKUltraButton, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CancelUltraButton, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(144, 48)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 1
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
        'SelectTableForm
        '
        Me.AcceptButton = Me.OKUltraButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelUltraButton
        Me.ClientSize = New System.Drawing.Size(302, 89)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.comboTables)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "SelectTableForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select table to make child"
        CType(Me.comboTables, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents comboTables As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OKUltraButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CancelUltraButton As Infragistics.Win.Misc.UltraButton
End Class
