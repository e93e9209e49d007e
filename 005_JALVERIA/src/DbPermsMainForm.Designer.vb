<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DbPermsMainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DbPermsMainForm))
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("MainMenu")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("FileMenu")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("HelpMenu")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Toolbar")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ReloadButton")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveButton")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CopyButton")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddButton")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteButton")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AdministratorButton")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FullPermButton")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("NoPermButton")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CustomPermButton")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AboutButton")
        Dim UltraToolbar3 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("ActionBar")
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("FileMenu")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ViewSystemTablesMenu", "")
        Dim StateButtonTool5 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ViewDefaultALMenu", "")
        Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ShowInternalTableNameMenu", "")
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveMenu")
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangeArchiveServerMenu")
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExitMenu")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("HelpMenu")
        Dim ButtonTool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AboutMenu")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveMenu")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExitMenu")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("-")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AboutMenu")
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ReloadButton")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveButton")
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CopyButton")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddButton")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteButton")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AdministratorButton")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ViewSystemTablesMenu", "")
        Dim StateButtonTool4 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ShowInternalTableNameMenu", "")
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FullPermButton")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("NoPermButton")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CustomPermButton")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AboutButton")
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool29 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangeArchiveServerMenu")
        Dim StateButtonTool6 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ViewDefaultALMenu", "")
        Me.Form1_Fill_Panel = New System.Windows.Forms.Panel
        Me.UltraGrid1 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me._DbPermsMainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._DbPermsMainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._DbPermsMainForm_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._DbPermsMainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraStatusBar1 = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Me.Form1_Fill_Panel.SuspendLayout()
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Form1_Fill_Panel
        '
        Me.Form1_Fill_Panel.Controls.Add(Me.UltraGrid1)
        Me.Form1_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Form1_Fill_Panel, "Form1_Fill_Panel")
        Me.Form1_Fill_Panel.Name = "Form1_Fill_Panel"
        '
        'UltraGrid1
        '
        Me.UltraGrid1.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.UltraGrid1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraGrid1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        resources.ApplyResources(Me.UltraGrid1, "UltraGrid1")
        Me.UltraGrid1.Name = "UltraGrid1"
        '
        '_DbPermsMainForm_Toolbars_Dock_Area_Left
        '
        Me._DbPermsMainForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbPermsMainForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._DbPermsMainForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._DbPermsMainForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me._DbPermsMainForm_Toolbars_Dock_Area_Left, "_DbPermsMainForm_Toolbars_Dock_Area_Left")
        Me._DbPermsMainForm_Toolbars_Dock_Area_Left.Name = "_DbPermsMainForm_Toolbars_Dock_Area_Left"
        Me._DbPermsMainForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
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
        UltraToolbar1.IsMainMenuBar = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, PopupMenuTool2})
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 1
        Appearance14.Image = My.Resources.Resources.Refresh_Purple32
        resources.ApplyResources(Appearance14.FontData, "Appearance14.FontData")
        resources.ApplyResources(Appearance14, "Appearance14")
        Appearance14.ForceApplyResources = "FontData|"
        ButtonTool1.InstanceProps.AppearancesLarge.Appearance = Appearance14
        Appearance12.Image = My.Resources.Resources.Save32
        resources.ApplyResources(Appearance12.FontData, "Appearance12.FontData")
        resources.ApplyResources(Appearance12, "Appearance12")
        Appearance12.ForceApplyResources = "FontData|"
        ButtonTool2.InstanceProps.AppearancesLarge.Appearance = Appearance12
        ButtonTool11.InstanceProps.IsFirstInGroup = True
        ButtonTool20.InstanceProps.IsFirstInGroup = True
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3, ButtonTool5, ButtonTool7, ButtonTool9, ButtonTool11, ButtonTool12, ButtonTool13, ButtonTool20})
        UltraToolbar2.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar2.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar2.Settings.UseLargeImages = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar3.DockedColumn = 0
        UltraToolbar3.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Floating
        UltraToolbar3.DockedRow = 0
        UltraToolbar3.FloatingLocation = New System.Drawing.Point(566, 186)
        UltraToolbar3.FloatingSize = New System.Drawing.Size(102, 22)
        UltraToolbar3.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar3.Settings.UseLargeImages = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar3.Visible = False
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2, UltraToolbar3})
        resources.ApplyResources(PopupMenuTool3.SharedPropsInternal, "PopupMenuTool3.SharedPropsInternal")
        ButtonTool22.InstanceProps.IsFirstInGroup = True
        ButtonTool23.InstanceProps.IsFirstInGroup = True
        ButtonTool26.InstanceProps.IsFirstInGroup = True
        PopupMenuTool3.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool1, StateButtonTool5, StateButtonTool3, ButtonTool22, ButtonTool23, ButtonTool26})
        PopupMenuTool3.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(PopupMenuTool4.SharedPropsInternal, "PopupMenuTool4.SharedPropsInternal")
        PopupMenuTool4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool28})
        PopupMenuTool4.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool4.SharedPropsInternal, "ButtonTool4.SharedPropsInternal")
        ButtonTool4.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        ButtonTool4.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool6.SharedPropsInternal, "ButtonTool6.SharedPropsInternal")
        ButtonTool6.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool8.SharedPropsInternal, "ButtonTool8.SharedPropsInternal")
        ButtonTool8.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        ButtonTool8.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool10.SharedPropsInternal, "ButtonTool10.SharedPropsInternal")
        ButtonTool10.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool14.SharedPropsInternal, "ButtonTool14.SharedPropsInternal")
        ButtonTool14.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.F5
        ButtonTool14.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool15.SharedPropsInternal, "ButtonTool15.SharedPropsInternal")
        ButtonTool15.ForceApplyResources = "SharedPropsInternal"
        Appearance15.Image = My.Resources.Resources.Copy32
        resources.ApplyResources(Appearance15.FontData, "Appearance15.FontData")
        resources.ApplyResources(Appearance15, "Appearance15")
        Appearance15.ForceApplyResources = "FontData|"
        ButtonTool16.SharedPropsInternal.AppearancesLarge.Appearance = Appearance15
        resources.ApplyResources(ButtonTool16.SharedPropsInternal, "ButtonTool16.SharedPropsInternal")
        ButtonTool16.ForceApplyResources = "SharedPropsInternal"
        Appearance11.Image = My.Resources.Resources.New_Add32
        resources.ApplyResources(Appearance11.FontData, "Appearance11.FontData")
        resources.ApplyResources(Appearance11, "Appearance11")
        Appearance11.ForceApplyResources = "FontData|"
        ButtonTool17.SharedPropsInternal.AppearancesLarge.Appearance = Appearance11
        resources.ApplyResources(ButtonTool17.SharedPropsInternal, "ButtonTool17.SharedPropsInternal")
        ButtonTool17.ForceApplyResources = "SharedPropsInternal"
        Appearance13.Image = My.Resources.Resources.Delete32
        resources.ApplyResources(Appearance13.FontData, "Appearance13.FontData")
        resources.ApplyResources(Appearance13, "Appearance13")
        Appearance13.ForceApplyResources = "FontData|"
        ButtonTool18.SharedPropsInternal.AppearancesLarge.Appearance = Appearance13
        resources.ApplyResources(ButtonTool18.SharedPropsInternal, "ButtonTool18.SharedPropsInternal")
        ButtonTool18.ForceApplyResources = "SharedPropsInternal"
        Appearance16.Image = My.Resources.Resources.Key32
        resources.ApplyResources(Appearance16.FontData, "Appearance16.FontData")
        resources.ApplyResources(Appearance16, "Appearance16")
        Appearance16.ForceApplyResources = "FontData|"
        ButtonTool19.SharedPropsInternal.AppearancesLarge.Appearance = Appearance16
        resources.ApplyResources(ButtonTool19.SharedPropsInternal, "ButtonTool19.SharedPropsInternal")
        ButtonTool19.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(StateButtonTool2.SharedPropsInternal, "StateButtonTool2.SharedPropsInternal")
        StateButtonTool2.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(StateButtonTool4.SharedPropsInternal, "StateButtonTool4.SharedPropsInternal")
        StateButtonTool4.ForceApplyResources = "SharedPropsInternal"
        Appearance17.Image = My.Resources.Resources.Enable32
        resources.ApplyResources(Appearance17.FontData, "Appearance17.FontData")
        resources.ApplyResources(Appearance17, "Appearance17")
        Appearance17.ForceApplyResources = "FontData|"
        ButtonTool24.SharedPropsInternal.AppearancesLarge.Appearance = Appearance17
        resources.ApplyResources(ButtonTool24.SharedPropsInternal, "ButtonTool24.SharedPropsInternal")
        ButtonTool24.ForceApplyResources = "SharedPropsInternal"
        Appearance18.Image = My.Resources.Resources.Disable32
        resources.ApplyResources(Appearance18.FontData, "Appearance18.FontData")
        resources.ApplyResources(Appearance18, "Appearance18")
        Appearance18.ForceApplyResources = "FontData|"
        ButtonTool25.SharedPropsInternal.AppearancesLarge.Appearance = Appearance18
        resources.ApplyResources(ButtonTool25.SharedPropsInternal, "ButtonTool25.SharedPropsInternal")
        ButtonTool25.ForceApplyResources = "SharedPropsInternal"
        Appearance19.Image = My.Resources.Resources.Edit32
        resources.ApplyResources(Appearance19.FontData, "Appearance19.FontData")
        resources.ApplyResources(Appearance19, "Appearance19")
        Appearance19.ForceApplyResources = "FontData|"
        ButtonTool27.SharedPropsInternal.AppearancesLarge.Appearance = Appearance19
        resources.ApplyResources(ButtonTool27.SharedPropsInternal, "ButtonTool27.SharedPropsInternal")
        ButtonTool27.ForceApplyResources = "SharedPropsInternal"
        Appearance20.Image = My.Resources.Resources.Information32
        resources.ApplyResources(Appearance20.FontData, "Appearance20.FontData")
        resources.ApplyResources(Appearance20, "Appearance20")
        Appearance20.ForceApplyResources = "FontData|"
        ButtonTool21.SharedPropsInternal.AppearancesLarge.Appearance = Appearance20
        resources.ApplyResources(ButtonTool21.SharedPropsInternal, "ButtonTool21.SharedPropsInternal")
        ButtonTool21.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool29.SharedPropsInternal, "ButtonTool29.SharedPropsInternal")
        ButtonTool29.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(StateButtonTool6.SharedPropsInternal, "StateButtonTool6.SharedPropsInternal")
        StateButtonTool6.ForceApplyResources = "SharedPropsInternal"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool3, PopupMenuTool4, ButtonTool4, ButtonTool6, ButtonTool8, ButtonTool10, ButtonTool14, ButtonTool15, ButtonTool16, ButtonTool17, ButtonTool18, ButtonTool19, StateButtonTool2, StateButtonTool4, ButtonTool24, ButtonTool25, ButtonTool27, ButtonTool21, ButtonTool29, StateButtonTool6})
        '
        '_DbPermsMainForm_Toolbars_Dock_Area_Right
        '
        Me._DbPermsMainForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbPermsMainForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._DbPermsMainForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._DbPermsMainForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me._DbPermsMainForm_Toolbars_Dock_Area_Right, "_DbPermsMainForm_Toolbars_Dock_Area_Right")
        Me._DbPermsMainForm_Toolbars_Dock_Area_Right.Name = "_DbPermsMainForm_Toolbars_Dock_Area_Right"
        Me._DbPermsMainForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_DbPermsMainForm_Toolbars_Dock_Area_Top
        '
        Me._DbPermsMainForm_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbPermsMainForm_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._DbPermsMainForm_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._DbPermsMainForm_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me._DbPermsMainForm_Toolbars_Dock_Area_Top, "_DbPermsMainForm_Toolbars_Dock_Area_Top")
        Me._DbPermsMainForm_Toolbars_Dock_Area_Top.Name = "_DbPermsMainForm_Toolbars_Dock_Area_Top"
        Me._DbPermsMainForm_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_DbPermsMainForm_Toolbars_Dock_Area_Bottom
        '
        Me._DbPermsMainForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbPermsMainForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._DbPermsMainForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._DbPermsMainForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me._DbPermsMainForm_Toolbars_Dock_Area_Bottom, "_DbPermsMainForm_Toolbars_Dock_Area_Bottom")
        Me._DbPermsMainForm_Toolbars_Dock_Area_Bottom.Name = "_DbPermsMainForm_Toolbars_Dock_Area_Bottom"
        Me._DbPermsMainForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraStatusBar1
        '
        resources.ApplyResources(Me.UltraStatusBar1, "UltraStatusBar1")
        Me.UltraStatusBar1.Name = "UltraStatusBar1"
        '
        'DbPermsMainForm
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Form1_Fill_Panel)
        Me.Controls.Add(Me._DbPermsMainForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._DbPermsMainForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._DbPermsMainForm_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._DbPermsMainForm_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me.UltraStatusBar1)
        Me.Name = "DbPermsMainForm"
        Me.Form1_Fill_Panel.ResumeLayout(False)
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents Form1_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _DbPermsMainForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DbPermsMainForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DbPermsMainForm_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DbPermsMainForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents UltraGrid1 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraStatusBar1 As Infragistics.Win.UltraWinStatusBar.UltraStatusBar

End Class
