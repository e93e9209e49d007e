<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DbLinkAboutBox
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
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel
        Me.textBoxDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblCopyRight = New Infragistics.Win.Misc.UltraLabel
        Me.lblVersion = New Infragistics.Win.Misc.UltraLabel
        Me.btnOK = New Infragistics.Win.Misc.UltraButton
        Me.pbLogo = New System.Windows.Forms.PictureBox
        CType(Me.textBoxDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(1, 213)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(450, 18)
        Me.lblTitle.TabIndex = 30
        Me.lblTitle.Text = "DbLink"
        '
        'textBoxDescription
        '
        Me.textBoxDescription.Location = New System.Drawing.Point(1, 275)
        Me.textBoxDescription.Multiline = True
        Me.textBoxDescription.Name = "textBoxDescription"
        Me.textBoxDescription.ReadOnly = True
        Me.textBoxDescription.Size = New System.Drawing.Size(450, 115)
        Me.textBoxDescription.TabIndex = 34
        Me.textBoxDescription.Text = "DbArchive link editor"
        '
        'lblCopyRight
        '
        Me.lblCopyRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight.Location = New System.Drawing.Point(1, 251)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.Size = New System.Drawing.Size(450, 18)
        Me.lblCopyRight.TabIndex = 33
        Me.lblCopyRight.Text = "Copyright © ElviRa Ltd 2011"
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(1, 232)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(450, 18)
        Me.lblVersion.TabIndex = 32
        Me.lblVersion.Text = "Version {0}"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(376, 396)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 31
        Me.btnOK.Text = "OK"
        '
        'pbLogo
        '
        Me.pbLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbLogo.Location = New System.Drawing.Point(1, 2)
        Me.pbLogo.Name = "pbLogo"
        Me.pbLogo.Size = New System.Drawing.Size(450, 205)
        Me.pbLogo.TabIndex = 0
        Me.pbLogo.TabStop = False
        '
        'DbLinkAboutBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(454, 425)
        Me.Controls.Add(Me.textBoxDescription)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.pbLogo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DbLinkAboutBox"
        Me.Padding = New System.Windows.Forms.Padding(9)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About DbLink"
        CType(Me.textBoxDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbLogo As System.Windows.Forms.PictureBox
    Private WithEvents lblTitle As Infragistics.Win.Misc.UltraLabel
    Private WithEvents textBoxDescription As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Private WithEvents lblCopyRight As Infragistics.Win.Misc.UltraLabel
    Private WithEvents lblVersion As Infragistics.Win.Misc.UltraLabel
    Private WithEvents btnOK As Infragistics.Win.Misc.UltraButton

End Class
