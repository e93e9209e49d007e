<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReorderTablesForm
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
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.DownButton = New Infragistics.Win.Misc.UltraButton
        Me.UpButton = New Infragistics.Win.Misc.UltraButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.CancelUButton = New Infragistics.Win.Misc.UltraButton
        Me.OKUButton = New Infragistics.Win.Misc.UltraButton
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.DownButton)
        Me.Panel1.Controls.Add(Me.UpButton)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(270, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(61, 337)
        Me.Panel1.TabIndex = 6
        '
        'DownButton
        '
        Appearance4.Image = Global.JALVERIA.My.Resources.Resources.Move_Down_Arrow32
        Me.DownButton.Appearance = Appearance4
        Me.DownButton.ImageSize = New System.Drawing.Size(32, 32)
        Me.DownButton.Location = New System.Drawing.Point(6, 64)
        Me.DownButton.Name = "DownButton"
        Me.DownButton.Size = New System.Drawing.Size(45, 45)
        Me.DownButton.TabIndex = 9
        '
        'UpButton
        '
        Appearance3.Image = Global.JALVERIA.My.Resources.Resources.Move_Up_Arrow32
        Me.UpButton.Appearance = Appearance3
        Me.UpButton.ImageSize = New System.Drawing.Size(32, 32)
        Me.UpButton.Location = New System.Drawing.Point(6, 12)
        Me.UpButton.Name = "UpButton"
        Me.UpButton.Size = New System.Drawing.Size(45, 45)
        Me.UpButton.TabIndex = 8
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.CancelUButton)
        Me.Panel2.Controls.Add(Me.OKUButton)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 296)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(270, 41)
        Me.Panel2.TabIndex = 7
        '
        'CancelUButton
        '
        Me.CancelUButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelUButton.Location = New System.Drawing.Point(88, 8)
        Me.CancelUButton.Name = "CancelUButton"
        Me.CancelUButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelUButton.TabIndex = 7
        Me.CancelUButton.Text = "&Cancel"
        '
        'OKUButton
        '
        Me.OKUButton.Location = New System.Drawing.Point(7, 8)
        Me.OKUButton.Name = "OKUButton"
        Me.OKUButton.Size = New System.Drawing.Size(75, 23)
        Me.OKUButton.TabIndex = 6
        Me.OKUButton.Text = "&OK"
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(0, 0)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(270, 290)
        Me.ListBox1.TabIndex = 8
        '
        'ReorderTablesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(331, 337)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReorderTablesForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Reorder Tables"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DownButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UpButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CancelUButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents OKUButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
End Class
