<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditPCForm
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
        Me.components = New System.ComponentModel.Container
        Dim lvColumn1 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("DisplayName")
        Dim lvColumn2 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("Type")
        Dim lvColumn3 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("Matches")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("mainToolbar")
        Dim buttonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("saveButton")
        Dim buttonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddNewChildButton")
        Dim buttonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddExistingButton")
        Dim buttonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RemoveChildButton")
        Dim buttonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteChildButton")
        Dim buttonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("saveButton")
        Dim appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim buttonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddNewChildButton")
        Dim appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim buttonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddExistingButton")
        Dim appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim buttonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RemoveChildButton")
        Dim appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteChildButton")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditPCForm))
        Me.EditPCForm_Fill_Panel = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.gbParent = New Infragistics.Win.Misc.UltraGroupBox
        Me.lvParent = New Infragistics.Win.UltraWinListView.UltraListView
        Me.gbChildren = New Infragistics.Win.Misc.UltraGroupBox
        Me.lvChildren = New Infragistics.Win.UltraWinListView.UltraListView
        Me._EditPCForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._EditPCForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._EditPCForm_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._EditPCForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.EditPCForm_Fill_Panel.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gbParent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbParent.SuspendLayout()
        CType(Me.lvParent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbChildren, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbChildren.SuspendLayout()
        CType(Me.lvChildren, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'EditPCForm_Fill_Panel
        '
        Me.EditPCForm_Fill_Panel.Controls.Add(Me.SplitContainer1)
        Me.EditPCForm_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.EditPCForm_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditPCForm_Fill_Panel.Location = New System.Drawing.Point(0, 43)
        Me.EditPCForm_Fill_Panel.Name = "EditPCForm_Fill_Panel"
        Me.EditPCForm_Fill_Panel.Size = New System.Drawing.Size(726, 465)
        Me.EditPCForm_Fill_Panel.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.gbParent)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gbChildren)
        Me.SplitContainer1.Size = New System.Drawing.Size(726, 465)
        Me.SplitContainer1.SplitterDistance = 411
        Me.SplitContainer1.TabIndex = 0
        '
        'gbParent
        '
        Me.gbParent.Controls.Add(Me.lvParent)
        Me.gbParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbParent.Location = New System.Drawing.Point(0, 0)
        Me.gbParent.Name = "gbParent"
        Me.gbParent.Size = New System.Drawing.Size(411, 465)
        Me.gbParent.TabIndex = 0
        Me.gbParent.Text = "Parent"
        '
        'lvParent
        '
        Me.lvParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvParent.Location = New System.Drawing.Point(3, 16)
        Me.lvParent.MainColumn.Key = "Name"
        Me.lvParent.MainColumn.Text = "Field Name"
        Me.lvParent.Name = "lvParent"
        Me.lvParent.Size = New System.Drawing.Size(405, 446)
        lvColumn1.Key = "DisplayName"
        lvColumn1.Text = "Display Name"
        lvColumn2.Key = "Type"
        lvColumn2.Text = "Type"
        Me.lvParent.SubItemColumns.AddRange(New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn() {lvColumn1, lvColumn2})
        Me.lvParent.TabIndex = 0
        Me.lvParent.Text = "UltraListView1"
        Me.lvParent.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details
        Me.lvParent.ViewSettingsDetails.AllowColumnMoving = False
        Me.lvParent.ViewSettingsDetails.AllowColumnSorting = False
        Me.lvParent.ViewSettingsDetails.FullRowSelect = True
        Me.lvParent.ViewSettingsDetails.ImageSize = New System.Drawing.Size(0, 0)
        '
        'gbChildren
        '
        Me.gbChildren.Controls.Add(Me.lvChildren)
        Me.gbChildren.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbChildren.Location = New System.Drawing.Point(0, 0)
        Me.gbChildren.Name = "gbChildren"
        Me.gbChildren.Size = New System.Drawing.Size(311, 465)
        Me.gbChildren.TabIndex = 0
        Me.gbChildren.Text = "Children"
        '
        'lvChildren
        '
        Me.lvChildren.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvChildren.Location = New System.Drawing.Point(3, 16)
        Me.lvChildren.MainColumn.Key = "Name"
        Me.lvChildren.MainColumn.Text = "Name"
        Me.lvChildren.Name = "lvChildren"
        Me.lvChildren.Size = New System.Drawing.Size(305, 446)
        lvColumn3.Key = "Matches"
        lvColumn3.Text = "Matched Fields"
        Me.lvChildren.SubItemColumns.AddRange(New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn() {lvColumn3})
        Me.lvChildren.TabIndex = 0
        Me.lvChildren.Text = "UltraListView2"
        Me.lvChildren.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details
        Me.lvChildren.ViewSettingsDetails.AllowColumnMoving = False
        Me.lvChildren.ViewSettingsDetails.FullRowSelect = True
        Me.lvChildren.ViewSettingsDetails.ImageSize = New System.Drawing.Size(0, 0)
        '
        '_EditPCForm_Toolbars_Dock_Area_Left
        '
        Me._EditPCForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._EditPCForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._EditPCForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._EditPCForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._EditPCForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 43)
        Me._EditPCForm_Toolbars_Dock_Area_Left.Name = "_EditPCForm_Toolbars_Dock_Area_Left"
        Me._EditPCForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 465)
        Me._EditPCForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_EditPCForm_Toolbars_Dock_Area_Right
        '
        Me._EditPCForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._EditPCForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._EditPCForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._EditPCForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._EditPCForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(726, 43)
        Me._EditPCForm_Toolbars_Dock_Area_Right.Name = "_EditPCForm_Toolbars_Dock_Area_Right"
        Me._EditPCForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 465)
        Me._EditPCForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_EditPCForm_Toolbars_Dock_Area_Top
        '
        Me._EditPCForm_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._EditPCForm_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._EditPCForm_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._EditPCForm_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._EditPCForm_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._EditPCForm_Toolbars_Dock_Area_Top.Name = "_EditPCForm_Toolbars_Dock_Area_Top"
        Me._EditPCForm_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(726, 43)
        Me._EditPCForm_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_EditPCForm_Toolbars_Dock_Area_Bottom
        '
        Me._EditPCForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._EditPCForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._EditPCForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._EditPCForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._EditPCForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 508)
        Me._EditPCForm_Toolbars_Dock_Area_Bottom.Name = "_EditPCForm_Toolbars_Dock_Area_Bottom"
        Me._EditPCForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(726, 0)
        Me._EditPCForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.UltraToolbarsManager1.LockToolbars = True
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {buttonTool11, buttonTool13, buttonTool14, buttonTool15, buttonTool16})
        UltraToolbar1.Text = "mainToolbar"
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.UltraToolbarsManager1.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        appearance48.Image = My.Resources.Resources.Save32
        buttonTool1.SharedPropsInternal.AppearancesLarge.Appearance = appearance48
        buttonTool1.SharedPropsInternal.Caption = "Save changes"
        buttonTool1.SharedPropsInternal.Visible = False
        appearance2.Image = My.Resources.Resources.New32
        buttonTool2.SharedPropsInternal.AppearancesLarge.Appearance = appearance2
        buttonTool2.SharedPropsInternal.Caption = "Add new child table"
        appearance8.Image = My.Resources.Resources.NodeAdd32
        buttonTool3.SharedPropsInternal.AppearancesLarge.Appearance = appearance8
        buttonTool3.SharedPropsInternal.Caption = "Mark existing table as child"
        appearance9.Image = My.Resources.Resources.NodeDelete32
        buttonTool4.SharedPropsInternal.AppearancesLarge.Appearance = appearance9
        buttonTool4.SharedPropsInternal.Caption = "Remove child status"
        Appearance1.Image = My.Resources.Resources.Delete32
        ButtonTool5.SharedPropsInternal.AppearancesLarge.Appearance = Appearance1
        ButtonTool5.SharedPropsInternal.Caption = "Delete child"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {buttonTool1, buttonTool2, buttonTool3, buttonTool4, ButtonTool5})
        Me.UltraToolbarsManager1.UseLargeImagesOnToolbar = True
        '
        'EditPCForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(726, 508)
        Me.Controls.Add(Me.EditPCForm_Fill_Panel)
        Me.Controls.Add(Me._EditPCForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._EditPCForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._EditPCForm_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._EditPCForm_Toolbars_Dock_Area_Bottom)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EditPCForm"
        Me.Text = "EditPCForm"
        Me.EditPCForm_Fill_Panel.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gbParent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbParent.ResumeLayout(False)
        CType(Me.lvParent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbChildren, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbChildren.ResumeLayout(False)
        CType(Me.lvChildren, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents EditPCForm_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _EditPCForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _EditPCForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _EditPCForm_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _EditPCForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents gbParent As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lvParent As Infragistics.Win.UltraWinListView.UltraListView
    Friend WithEvents gbChildren As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lvChildren As Infragistics.Win.UltraWinListView.UltraListView
End Class
