<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DbLinkMainForm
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
        Dim UltraListViewSubItemColumn1 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("Src Table")
        Dim UltraListViewSubItemColumn2 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("Src Field")
        Dim UltraListViewSubItemColumn3 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("Dest Table")
        Dim UltraListViewSubItemColumn4 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("Dest Field")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("MainMenu")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("FileMenu")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Help")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Reload")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add new link")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add reverse link")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Edit link")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete link")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangeServer")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("FileMenu")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ReloadMenu")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangeArchiveServerMenu")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Exit")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add new link")
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add reverse link")
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Edit link")
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete link")
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Reload")
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ReloadMenu")
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Exit")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Help")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AboutMenu")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AboutMenu")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangeServer")
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangeArchiveServerMenu")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DbLinkMainForm))
        Me.Form1_Fill_Panel = New System.Windows.Forms.Panel
        Me.UltraListView1 = New Infragistics.Win.UltraWinListView.UltraListView
        Me._DbLinkMainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._DbLinkMainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._DbLinkMainForm_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._DbLinkMainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraStatusBar1 = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Me.Form1_Fill_Panel.SuspendLayout()
        CType(Me.UltraListView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Form1_Fill_Panel
        '
        Me.Form1_Fill_Panel.Controls.Add(Me.UltraListView1)
        Me.Form1_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Form1_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Form1_Fill_Panel.Location = New System.Drawing.Point(0, 64)
        Me.Form1_Fill_Panel.Name = "Form1_Fill_Panel"
        Me.Form1_Fill_Panel.Size = New System.Drawing.Size(722, 206)
        Me.Form1_Fill_Panel.TabIndex = 0
        '
        'UltraListView1
        '
        Me.UltraListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraListView1.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraListView1.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.[Single]
        Me.UltraListView1.Location = New System.Drawing.Point(0, 0)
        Me.UltraListView1.MainColumn.Key = "Description"
        Me.UltraListView1.MainColumn.Text = "Description"
        Me.UltraListView1.Name = "UltraListView1"
        Me.UltraListView1.Size = New System.Drawing.Size(722, 206)
        UltraListViewSubItemColumn1.Key = "Src Table"
        UltraListViewSubItemColumn1.Text = "Src Table"
        UltraListViewSubItemColumn2.Key = "Src Field"
        UltraListViewSubItemColumn2.Text = "Src Field"
        UltraListViewSubItemColumn3.Key = "Dest Table"
        UltraListViewSubItemColumn3.Text = "Dest Table"
        UltraListViewSubItemColumn4.Key = "Dest Field"
        UltraListViewSubItemColumn4.Text = "Dest Field"
        Me.UltraListView1.SubItemColumns.AddRange(New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn() {UltraListViewSubItemColumn1, UltraListViewSubItemColumn2, UltraListViewSubItemColumn3, UltraListViewSubItemColumn4})
        Me.UltraListView1.TabIndex = 0
        Me.UltraListView1.Text = "UltraListView1"
        Me.UltraListView1.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details
        Me.UltraListView1.ViewSettingsDetails.AllowColumnMoving = False
        Me.UltraListView1.ViewSettingsDetails.AllowColumnSorting = False
        Me.UltraListView1.ViewSettingsDetails.AutoFitColumns = Infragistics.Win.UltraWinListView.AutoFitColumns.ResizeAllColumns
        Me.UltraListView1.ViewSettingsDetails.ColumnAutoSizeMode = CType((Infragistics.Win.UltraWinListView.ColumnAutoSizeMode.Header Or Infragistics.Win.UltraWinListView.ColumnAutoSizeMode.AllItems), Infragistics.Win.UltraWinListView.ColumnAutoSizeMode)
        Me.UltraListView1.ViewSettingsDetails.FullRowSelect = True
        '
        '_DbLinkMainForm_Toolbars_Dock_Area_Left
        '
        Me._DbLinkMainForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbLinkMainForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._DbLinkMainForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._DbLinkMainForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DbLinkMainForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 64)
        Me._DbLinkMainForm_Toolbars_Dock_Area_Left.Name = "_DbLinkMainForm_Toolbars_Dock_Area_Left"
        Me._DbLinkMainForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 206)
        Me._DbLinkMainForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.UltraToolbarsManager1.LockToolbars = True
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.IsMainMenuBar = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, PopupMenuTool2})
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Text = "MainMenu"
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 1
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool3, ButtonTool1, ButtonTool10, ButtonTool12, ButtonTool13, ButtonTool8, ButtonTool5})
        UltraToolbar2.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar2.Text = "UltraToolbar1"
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2})
        PopupMenuTool3.SharedPropsInternal.Caption = "&File"
        ButtonTool11.InstanceProps.IsFirstInGroup = True
        ButtonTool4.InstanceProps.IsFirstInGroup = True
        PopupMenuTool3.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool2, ButtonTool11, ButtonTool4})
        Appearance26.Image = My.Resources.Resources.New32
        ButtonTool18.SharedPropsInternal.AppearancesLarge.Appearance = Appearance26
        ButtonTool18.SharedPropsInternal.Caption = "Add new link"
        Appearance27.Image = My.Resources.Resources.Connected32
        ButtonTool19.SharedPropsInternal.AppearancesLarge.Appearance = Appearance27
        ButtonTool19.SharedPropsInternal.Caption = "Add reverse link"
        Appearance28.Image = My.Resources.Resources.Edit32
        ButtonTool20.SharedPropsInternal.AppearancesLarge.Appearance = Appearance28
        ButtonTool20.SharedPropsInternal.Caption = "Edit link"
        Appearance29.Image = My.Resources.Resources.Delete32
        ButtonTool21.SharedPropsInternal.AppearancesLarge.Appearance = Appearance29
        ButtonTool21.SharedPropsInternal.Caption = "Delete link"
        Appearance30.Image = My.Resources.Resources.Refresh32
        ButtonTool14.SharedPropsInternal.AppearancesLarge.Appearance = Appearance30
        ButtonTool14.SharedPropsInternal.Caption = "Reload"
        ButtonTool16.SharedPropsInternal.Caption = "Reload"
        ButtonTool16.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.F5
        ButtonTool17.SharedPropsInternal.Caption = "E&xit"
        Appearance31.Image = My.Resources.Resources.Information32
        ButtonTool15.SharedPropsInternal.AppearancesLarge.Appearance = Appearance31
        ButtonTool15.SharedPropsInternal.Caption = "About DbLink"
        PopupMenuTool4.SharedPropsInternal.Caption = "&Help"
        PopupMenuTool4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool9})
        ButtonTool6.SharedPropsInternal.Caption = "&About"
        Appearance32.Image = My.Resources.Resources.PcServer32
        ButtonTool7.SharedPropsInternal.AppearancesLarge.Appearance = Appearance32
        ButtonTool7.SharedPropsInternal.Caption = "Change Server"
        ButtonTool22.SharedPropsInternal.Caption = "Change archive server"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool3, ButtonTool18, ButtonTool19, ButtonTool20, ButtonTool21, ButtonTool14, ButtonTool16, ButtonTool17, ButtonTool15, PopupMenuTool4, ButtonTool6, ButtonTool7, ButtonTool22})
        Me.UltraToolbarsManager1.UseLargeImagesOnToolbar = True
        '
        '_DbLinkMainForm_Toolbars_Dock_Area_Right
        '
        Me._DbLinkMainForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbLinkMainForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._DbLinkMainForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._DbLinkMainForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DbLinkMainForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(722, 64)
        Me._DbLinkMainForm_Toolbars_Dock_Area_Right.Name = "_DbLinkMainForm_Toolbars_Dock_Area_Right"
        Me._DbLinkMainForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 206)
        Me._DbLinkMainForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_DbLinkMainForm_Toolbars_Dock_Area_Top
        '
        Me._DbLinkMainForm_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbLinkMainForm_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._DbLinkMainForm_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._DbLinkMainForm_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DbLinkMainForm_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._DbLinkMainForm_Toolbars_Dock_Area_Top.Name = "_DbLinkMainForm_Toolbars_Dock_Area_Top"
        Me._DbLinkMainForm_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(722, 64)
        Me._DbLinkMainForm_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_DbLinkMainForm_Toolbars_Dock_Area_Bottom
        '
        Me._DbLinkMainForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbLinkMainForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._DbLinkMainForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._DbLinkMainForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DbLinkMainForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 270)
        Me._DbLinkMainForm_Toolbars_Dock_Area_Bottom.Name = "_DbLinkMainForm_Toolbars_Dock_Area_Bottom"
        Me._DbLinkMainForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(722, 0)
        Me._DbLinkMainForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraStatusBar1
        '
        Me.UltraStatusBar1.Location = New System.Drawing.Point(0, 270)
        Me.UltraStatusBar1.Name = "UltraStatusBar1"
        Me.UltraStatusBar1.Size = New System.Drawing.Size(722, 23)
        Me.UltraStatusBar1.TabIndex = 5
        Me.UltraStatusBar1.Text = " - "
        '
        'DbLinkMainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(722, 293)
        Me.Controls.Add(Me.Form1_Fill_Panel)
        Me.Controls.Add(Me._DbLinkMainForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._DbLinkMainForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._DbLinkMainForm_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._DbLinkMainForm_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me.UltraStatusBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DbLinkMainForm"
        Me.Text = "DbArchive Link Editor"
        Me.Form1_Fill_Panel.ResumeLayout(False)
        CType(Me.UltraListView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents Form1_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _DbLinkMainForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DbLinkMainForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DbLinkMainForm_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DbLinkMainForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents UltraListView1 As Infragistics.Win.UltraWinListView.UltraListView
    Friend WithEvents UltraStatusBar1 As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
End Class
