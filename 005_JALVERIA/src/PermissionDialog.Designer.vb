<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PermissionDialog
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
        Me.components = New System.ComponentModel.Container()
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim FullPermButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FullPermButton")
        Dim NoPermButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("NoPermButton")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FullPermButton")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("NoPermButton")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OKUButton = New Infragistics.Win.Misc.UltraButton
        Me.CancelUButton = New Infragistics.Win.Misc.UltraButton
        Me.PermissionDialog_Fill_Panel = New System.Windows.Forms.Panel
        Me.ExportGroupBox = New Infragistics.Win.Misc.UltraGroupBox
        Me.ExportTagUCE = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.ExportImageUCE = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.AnnotationsGroupBox = New Infragistics.Win.Misc.UltraGroupBox
        Me.UpdateAnnoUCE = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.DeleteAnnoUCE = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.BurnAnnoUCE = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.CreateTempAnnoUCE = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.DocumentGroupBox = New Infragistics.Win.Misc.UltraGroupBox
        Me.ChangeValuesUCE = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.FillBlankValuesUCE = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.DeleteDocUCE = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.AddDocUCE = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.ViewDocUCE = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me._PermissionDialog_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._PermissionDialog_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._PermissionDialog_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._PermissionDialog_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.PermissionDialog_Fill_Panel.SuspendLayout()
        CType(Me.ExportGroupBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExportGroupBox.SuspendLayout()
        CType(Me.AnnotationsGroupBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AnnotationsGroupBox.SuspendLayout()
        CType(Me.DocumentGroupBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DocumentGroupBox.SuspendLayout()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OKUButton, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CancelUButton, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(254, 178)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OKUButton
        '
        Me.OKUButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005ToolbarButton
        Me.OKUButton.Location = New System.Drawing.Point(3, 3)
        Me.OKUButton.Name = "OKUButton"
        Me.OKUButton.Size = New System.Drawing.Size(67, 23)
        Me.OKUButton.TabIndex = 1
        Me.OKUButton.Text = "&OK"
        '
        'CancelUButton
        '
        Me.CancelUButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005ToolbarButton
        Me.CancelUButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelUButton.Location = New System.Drawing.Point(76, 3)
        Me.CancelUButton.Name = "CancelUButton"
        Me.CancelUButton.Size = New System.Drawing.Size(67, 23)
        Me.CancelUButton.TabIndex = 2
        Me.CancelUButton.Text = "&Cancel"
        '
        'PermissionDialog_Fill_Panel
        '
        Me.PermissionDialog_Fill_Panel.Controls.Add(Me.ExportGroupBox)
        Me.PermissionDialog_Fill_Panel.Controls.Add(Me.AnnotationsGroupBox)
        Me.PermissionDialog_Fill_Panel.Controls.Add(Me.DocumentGroupBox)
        Me.PermissionDialog_Fill_Panel.Controls.Add(Me.TableLayoutPanel1)
        Me.PermissionDialog_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.PermissionDialog_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PermissionDialog_Fill_Panel.Location = New System.Drawing.Point(0, 44)
        Me.PermissionDialog_Fill_Panel.Name = "PermissionDialog_Fill_Panel"
        Me.PermissionDialog_Fill_Panel.Size = New System.Drawing.Size(412, 219)
        Me.PermissionDialog_Fill_Panel.TabIndex = 0
        '
        'ExportGroupBox
        '
        Me.ExportGroupBox.Controls.Add(Me.ExportTagUCE)
        Me.ExportGroupBox.Controls.Add(Me.ExportImageUCE)
        Me.ExportGroupBox.Location = New System.Drawing.Point(274, 6)
        Me.ExportGroupBox.Name = "ExportGroupBox"
        Me.ExportGroupBox.Size = New System.Drawing.Size(125, 158)
        Me.ExportGroupBox.TabIndex = 3
        Me.ExportGroupBox.Text = "Export"
        '
        'ExportTagUCE
        '
        Me.ExportTagUCE.Location = New System.Drawing.Point(6, 45)
        Me.ExportTagUCE.Name = "ExportTagUCE"
        Me.ExportTagUCE.Size = New System.Drawing.Size(113, 20)
        Me.ExportTagUCE.TabIndex = 3
        Me.ExportTagUCE.Text = "Tag Data"
        '
        'ExportImageUCE
        '
        Me.ExportImageUCE.Location = New System.Drawing.Point(6, 19)
        Me.ExportImageUCE.Name = "ExportImageUCE"
        Me.ExportImageUCE.Size = New System.Drawing.Size(113, 20)
        Me.ExportImageUCE.TabIndex = 2
        Me.ExportImageUCE.Text = "Image Data"
        '
        'AnnotationsGroupBox
        '
        Me.AnnotationsGroupBox.Controls.Add(Me.UpdateAnnoUCE)
        Me.AnnotationsGroupBox.Controls.Add(Me.DeleteAnnoUCE)
        Me.AnnotationsGroupBox.Controls.Add(Me.BurnAnnoUCE)
        Me.AnnotationsGroupBox.Controls.Add(Me.CreateTempAnnoUCE)
        Me.AnnotationsGroupBox.Location = New System.Drawing.Point(143, 6)
        Me.AnnotationsGroupBox.Name = "AnnotationsGroupBox"
        Me.AnnotationsGroupBox.Size = New System.Drawing.Size(125, 158)
        Me.AnnotationsGroupBox.TabIndex = 2
        Me.AnnotationsGroupBox.Text = "Annotations"
        '
        'UpdateAnnoUCE
        '
        Me.UpdateAnnoUCE.Location = New System.Drawing.Point(6, 97)
        Me.UpdateAnnoUCE.Name = "UpdateAnnoUCE"
        Me.UpdateAnnoUCE.Size = New System.Drawing.Size(113, 20)
        Me.UpdateAnnoUCE.TabIndex = 4
        Me.UpdateAnnoUCE.Text = "Update"
        '
        'DeleteAnnoUCE
        '
        Me.DeleteAnnoUCE.Location = New System.Drawing.Point(6, 71)
        Me.DeleteAnnoUCE.Name = "DeleteAnnoUCE"
        Me.DeleteAnnoUCE.Size = New System.Drawing.Size(113, 20)
        Me.DeleteAnnoUCE.TabIndex = 3
        Me.DeleteAnnoUCE.Text = "Delete"
        '
        'BurnAnnoUCE
        '
        Me.BurnAnnoUCE.Location = New System.Drawing.Point(6, 45)
        Me.BurnAnnoUCE.Name = "BurnAnnoUCE"
        Me.BurnAnnoUCE.Size = New System.Drawing.Size(113, 20)
        Me.BurnAnnoUCE.TabIndex = 2
        Me.BurnAnnoUCE.Text = "Burn"
        '
        'CreateTempAnnoUCE
        '
        Me.CreateTempAnnoUCE.Location = New System.Drawing.Point(6, 19)
        Me.CreateTempAnnoUCE.Name = "CreateTempAnnoUCE"
        Me.CreateTempAnnoUCE.Size = New System.Drawing.Size(113, 20)
        Me.CreateTempAnnoUCE.TabIndex = 1
        Me.CreateTempAnnoUCE.Text = "Create Temporary"
        '
        'DocumentGroupBox
        '
        Me.DocumentGroupBox.Controls.Add(Me.ChangeValuesUCE)
        Me.DocumentGroupBox.Controls.Add(Me.FillBlankValuesUCE)
        Me.DocumentGroupBox.Controls.Add(Me.DeleteDocUCE)
        Me.DocumentGroupBox.Controls.Add(Me.AddDocUCE)
        Me.DocumentGroupBox.Controls.Add(Me.ViewDocUCE)
        Me.DocumentGroupBox.Location = New System.Drawing.Point(12, 6)
        Me.DocumentGroupBox.Name = "DocumentGroupBox"
        Me.DocumentGroupBox.Size = New System.Drawing.Size(125, 158)
        Me.DocumentGroupBox.TabIndex = 1
        Me.DocumentGroupBox.Text = "Document"
        '
        'ChangeValuesUCE
        '
        Me.ChangeValuesUCE.Location = New System.Drawing.Point(6, 123)
        Me.ChangeValuesUCE.Name = "ChangeValuesUCE"
        Me.ChangeValuesUCE.Size = New System.Drawing.Size(113, 20)
        Me.ChangeValuesUCE.TabIndex = 4
        Me.ChangeValuesUCE.Text = "Update Values"
        '
        'FillBlankValuesUCE
        '
        Me.FillBlankValuesUCE.Location = New System.Drawing.Point(6, 97)
        Me.FillBlankValuesUCE.Name = "FillBlankValuesUCE"
        Me.FillBlankValuesUCE.Size = New System.Drawing.Size(113, 20)
        Me.FillBlankValuesUCE.TabIndex = 3
        Me.FillBlankValuesUCE.Text = "Fill Blank Values"
        '
        'DeleteDocUCE
        '
        Me.DeleteDocUCE.Location = New System.Drawing.Point(6, 71)
        Me.DeleteDocUCE.Name = "DeleteDocUCE"
        Me.DeleteDocUCE.Size = New System.Drawing.Size(113, 20)
        Me.DeleteDocUCE.TabIndex = 2
        Me.DeleteDocUCE.Text = "Delete"
        '
        'AddDocUCE
        '
        Me.AddDocUCE.Location = New System.Drawing.Point(6, 45)
        Me.AddDocUCE.Name = "AddDocUCE"
        Me.AddDocUCE.Size = New System.Drawing.Size(113, 20)
        Me.AddDocUCE.TabIndex = 1
        Me.AddDocUCE.Text = "Add"
        '
        'ViewDocUCE
        '
        Me.ViewDocUCE.Location = New System.Drawing.Point(6, 19)
        Me.ViewDocUCE.Name = "ViewDocUCE"
        Me.ViewDocUCE.Size = New System.Drawing.Size(113, 20)
        Me.ViewDocUCE.TabIndex = 0
        Me.ViewDocUCE.Text = "View"
        '
        '_PermissionDialog_Toolbars_Dock_Area_Left
        '
        Me._PermissionDialog_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._PermissionDialog_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._PermissionDialog_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._PermissionDialog_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PermissionDialog_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 44)
        Me._PermissionDialog_Toolbars_Dock_Area_Left.Name = "_PermissionDialog_Toolbars_Dock_Area_Left"
        Me._PermissionDialog_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 219)
        Me._PermissionDialog_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_PermissionDialog_Toolbars_Dock_Area_Right
        '
        Me._PermissionDialog_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._PermissionDialog_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._PermissionDialog_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._PermissionDialog_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PermissionDialog_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(412, 44)
        Me._PermissionDialog_Toolbars_Dock_Area_Right.Name = "_PermissionDialog_Toolbars_Dock_Area_Right"
        Me._PermissionDialog_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 219)
        Me._PermissionDialog_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_PermissionDialog_Toolbars_Dock_Area_Top
        '
        Me._PermissionDialog_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._PermissionDialog_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._PermissionDialog_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._PermissionDialog_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PermissionDialog_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._PermissionDialog_Toolbars_Dock_Area_Top.Name = "_PermissionDialog_Toolbars_Dock_Area_Top"
        Me._PermissionDialog_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(412, 44)
        Me._PermissionDialog_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_PermissionDialog_Toolbars_Dock_Area_Bottom
        '
        Me._PermissionDialog_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._PermissionDialog_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._PermissionDialog_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._PermissionDialog_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PermissionDialog_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 263)
        Me._PermissionDialog_Toolbars_Dock_Area_Bottom.Name = "_PermissionDialog_Toolbars_Dock_Area_Bottom"
        Me._PermissionDialog_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(412, 0)
        Me._PermissionDialog_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.UltraToolbarsManager1.LockToolbars = True
        Me.UltraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {FullPermButton, NoPermButton})
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Text = "UltraToolbar1"
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Appearance1.Image = My.Resources.Resources.Enable32
        ButtonTool1.SharedPropsInternal.AppearancesLarge.Appearance = Appearance1
        ButtonTool1.SharedPropsInternal.Caption = "Full Permission"
        Appearance2.Image = My.Resources.Resources.Disable32
        ButtonTool2.SharedPropsInternal.AppearancesLarge.Appearance = Appearance2
        ButtonTool2.SharedPropsInternal.Caption = "No Permission"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2})
        Me.UltraToolbarsManager1.UseLargeImagesOnToolbar = True
        '
        'PermissionDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelUButton
        Me.ClientSize = New System.Drawing.Size(412, 263)
        Me.ControlBox = False
        Me.Controls.Add(Me.PermissionDialog_Fill_Panel)
        Me.Controls.Add(Me._PermissionDialog_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._PermissionDialog_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._PermissionDialog_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._PermissionDialog_Toolbars_Dock_Area_Bottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PermissionDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PermissionDialog"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.PermissionDialog_Fill_Panel.ResumeLayout(False)
        CType(Me.ExportGroupBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExportGroupBox.ResumeLayout(False)
        CType(Me.AnnotationsGroupBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AnnotationsGroupBox.ResumeLayout(False)
        CType(Me.DocumentGroupBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DocumentGroupBox.ResumeLayout(False)
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OKUButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CancelUButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents PermissionDialog_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _PermissionDialog_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PermissionDialog_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PermissionDialog_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PermissionDialog_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents DocumentGroupBox As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents DeleteDocUCE As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents AddDocUCE As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ViewDocUCE As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents AnnotationsGroupBox As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UpdateAnnoUCE As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents DeleteAnnoUCE As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents BurnAnnoUCE As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CreateTempAnnoUCE As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ChangeValuesUCE As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents FillBlankValuesUCE As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ExportGroupBox As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents ExportTagUCE As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ExportImageUCE As Infragistics.Win.UltraWinEditors.UltraCheckEditor
End Class
