<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DbTableMainForm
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
        Dim DisplayName_SubItemColumn1 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("DisplayName")
        Dim PC_SubItemColumn1 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("PC")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("MainMenu")
        Dim FileMenu_PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("FileMenu")
        Dim HelpMenu_PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("HelpMenu")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim ReloadButton_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ReloadButton")
        Dim ImportButton_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportButton")
        Dim ExportButton_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExportButton")
        Dim AddButton_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddButton")
        Dim CopyButton_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CopyButton")
        Dim DeleteButton_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteButton")
        Dim EditButton_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EditButton")
        Dim PCButton_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PCButton")
        Dim ReorderButton_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ReorderButton")
        Dim AboutButton_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AboutButton")
        Dim FileMenu_PopupMenuTool As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("FileMenu")
        Dim ReloadMenu_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ReloadMenu")
        Dim ShowSystemTables_StateButtonTool As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ShowSystemTables", "")
        Dim ImportMenu_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportMenu")
        Dim ExportMenu_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExportMenu")
        Dim ChangeArchiveServerMenu_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangeArchiveServerMenu")
        Dim ExitMenu_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExitMenu")
        Dim ReloadButton_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ReloadButton")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ImportButton_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportButton")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ExportButton_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExportButton")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim AddButton_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddButton")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim CopyButton_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CopyButton")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim DeleteButton_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteButton")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim EditButton_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EditButton")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UpButton_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("UpButton")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim DownButton_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DownButton")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ReorderButton_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ReorderButton")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ReloadMenu_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ReloadMenu")
        Dim ImportMenu_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportMenu")
        Dim ExportMenu_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExportMenu")
        Dim ExitMenu_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExitMenu")
        Dim AboutButton_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AboutButton")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim HelpMenu_PopupMenuTool As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("HelpMenu")
        Dim AboutMenu_ButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AboutMenu")
        Dim AboutMenu_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AboutMenu")
        Dim ChangeArchiveServerMenu_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangeArchiveServerMenu")
        Dim ShowSystemTables_StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ShowSystemTables", "")
        Dim PCButton_ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PCButton")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DbTableMainForm))
        Me.Form1_Fill_Panel = New System.Windows.Forms.Panel
        Me.UltraListView1 = New Infragistics.Win.UltraWinListView.UltraListView
        Me._DbTableMainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._DbTableMainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._DbTableMainForm_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._DbTableMainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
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
        Me.Form1_Fill_Panel.Size = New System.Drawing.Size(559, 296)
        Me.Form1_Fill_Panel.TabIndex = 0
        '
        'UltraListView1
        '
        Me.UltraListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraListView1.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraListView1.ItemSettings.DefaultImage = My.Resources.Resources.DatabaseTable32
        Me.UltraListView1.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.[Single]
        Me.UltraListView1.Location = New System.Drawing.Point(0, 0)
        Me.UltraListView1.MainColumn.AllowSizing = Infragistics.Win.DefaultableBoolean.[True]
        Me.UltraListView1.MainColumn.Key = "Name"
        Me.UltraListView1.MainColumn.Text = "Name"
        Me.UltraListView1.MainColumn.Width = 100
        Me.UltraListView1.Name = "UltraListView1"
        Me.UltraListView1.Size = New System.Drawing.Size(559, 296)
        DisplayName_SubItemColumn1.Key = "DisplayName"
        DisplayName_SubItemColumn1.Text = "Display Name"
        PC_SubItemColumn1.Key = "PC"
        PC_SubItemColumn1.Text = "Parent/Child"
        PC_SubItemColumn1.VisibleInDetailsView = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraListView1.SubItemColumns.AddRange(New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn() {DisplayName_SubItemColumn1, PC_SubItemColumn1})
        Me.UltraListView1.TabIndex = 0
        Me.UltraListView1.Text = "UltraListView1"
        Me.UltraListView1.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details
        Me.UltraListView1.ViewSettingsDetails.AllowColumnMoving = False
        Me.UltraListView1.ViewSettingsDetails.AutoFitColumns = Infragistics.Win.UltraWinListView.AutoFitColumns.ResizeAllColumns
        Me.UltraListView1.ViewSettingsDetails.ColumnAutoSizeMode = CType((Infragistics.Win.UltraWinListView.ColumnAutoSizeMode.Header Or Infragistics.Win.UltraWinListView.ColumnAutoSizeMode.AllItems), Infragistics.Win.UltraWinListView.ColumnAutoSizeMode)
        Me.UltraListView1.ViewSettingsDetails.FullRowSelect = True
        '
        '_DbTableMainForm_Toolbars_Dock_Area_Left
        '
        Me._DbTableMainForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbTableMainForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._DbTableMainForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._DbTableMainForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DbTableMainForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 64)
        Me._DbTableMainForm_Toolbars_Dock_Area_Left.Name = "_DbTableMainForm_Toolbars_Dock_Area_Left"
        Me._DbTableMainForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 296)
        Me._DbTableMainForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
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
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {FileMenu_PopupMenuTool1, HelpMenu_PopupMenuTool1})
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Text = "MainMenu"
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 1
        AddButton_ButtonTool.InstanceProps.IsFirstInGroup = True
        ReorderButton_ButtonTool.InstanceProps.IsFirstInGroup = True
        AboutButton_ButtonTool.InstanceProps.IsFirstInGroup = True
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ReloadButton_ButtonTool, ImportButton_ButtonTool, ExportButton_ButtonTool, AddButton_ButtonTool, CopyButton_ButtonTool, DeleteButton_ButtonTool, EditButton_ButtonTool, PCButton_ButtonTool, ReorderButton_ButtonTool, AboutButton_ButtonTool})
        UltraToolbar2.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar2.Text = "UltraToolbar1"
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2})
        FileMenu_PopupMenuTool.SharedPropsInternal.Caption = "&File"
        ImportMenu_ButtonTool.InstanceProps.IsFirstInGroup = True
        ChangeArchiveServerMenu_ButtonTool.InstanceProps.IsFirstInGroup = True
        ExitMenu_ButtonTool.InstanceProps.IsFirstInGroup = True
        FileMenu_PopupMenuTool.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ReloadMenu_ButtonTool, ShowSystemTables_StateButtonTool, ImportMenu_ButtonTool, ExportMenu_ButtonTool, ChangeArchiveServerMenu_ButtonTool, ExitMenu_ButtonTool})
        Appearance1.Image = My.Resources.Resources.Refresh_Purple32
        ReloadButton_ButtonTool1.SharedPropsInternal.AppearancesLarge.Appearance = Appearance1
        ReloadButton_ButtonTool1.SharedPropsInternal.Caption = "Reload from server"
        Appearance2.Image = My.Resources.Resources.Open32
        ImportButton_ButtonTool1.SharedPropsInternal.AppearancesLarge.Appearance = Appearance2
        ImportButton_ButtonTool1.SharedPropsInternal.Caption = "Import from XML"
        Appearance3.Image = My.Resources.Resources.Save32
        ExportButton_ButtonTool1.SharedPropsInternal.AppearancesLarge.Appearance = Appearance3
        ExportButton_ButtonTool1.SharedPropsInternal.Caption = "Export to XML"
        Appearance4.Image = My.Resources.Resources.New32
        AddButton_ButtonTool1.SharedPropsInternal.AppearancesLarge.Appearance = Appearance4
        AddButton_ButtonTool1.SharedPropsInternal.Caption = "Add table"
        Appearance5.Image = My.Resources.Resources.Copy32
        CopyButton_ButtonTool1.SharedPropsInternal.AppearancesLarge.Appearance = Appearance5
        CopyButton_ButtonTool1.SharedPropsInternal.Caption = "Copy table"
        Appearance8.Image = My.Resources.Resources.Delete32
        DeleteButton_ButtonTool1.SharedPropsInternal.AppearancesLarge.Appearance = Appearance8
        DeleteButton_ButtonTool1.SharedPropsInternal.Caption = "Delete Table"
        Appearance9.Image = My.Resources.Resources.Edit32
        EditButton_ButtonTool1.SharedPropsInternal.AppearancesLarge.Appearance = Appearance9
        EditButton_ButtonTool1.SharedPropsInternal.Caption = "Edit Table"
        Appearance6.Image = My.Resources.Resources.Move_Up_Arrow32
        UpButton_ButtonTool.SharedPropsInternal.AppearancesLarge.Appearance = Appearance6
        UpButton_ButtonTool.SharedPropsInternal.Caption = "Move table up"
        Appearance7.Image = My.Resources.Resources.Move_Down_Arrow32
        DownButton_ButtonTool.SharedPropsInternal.AppearancesLarge.Appearance = Appearance7
        DownButton_ButtonTool.SharedPropsInternal.Caption = "Move table down"
        Appearance10.Image = My.Resources.Resources.FormatSortAZ32
        ReorderButton_ButtonTool1.SharedPropsInternal.AppearancesLarge.Appearance = Appearance10
        ReorderButton_ButtonTool1.SharedPropsInternal.Caption = "Reorder Tables"
        ReloadMenu_ButtonTool1.SharedPropsInternal.Caption = "Reload from server"
        ReloadMenu_ButtonTool1.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.F5
        ImportMenu_ButtonTool1.SharedPropsInternal.Caption = "Import from XML"
        ExportMenu_ButtonTool1.SharedPropsInternal.Caption = "Export to XML"
        ExitMenu_ButtonTool1.SharedPropsInternal.Caption = "E&xit"
        Appearance11.Image = My.Resources.Resources.Information32
        AboutButton_ButtonTool1.SharedPropsInternal.AppearancesLarge.Appearance = Appearance11
        AboutButton_ButtonTool1.SharedPropsInternal.Caption = "About DbTable"
        HelpMenu_PopupMenuTool.SharedPropsInternal.Caption = "&Help"
        HelpMenu_PopupMenuTool.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {AboutMenu_ButtonTool})
        AboutMenu_ButtonTool1.SharedPropsInternal.Caption = "&About DbTable"
        ChangeArchiveServerMenu_ButtonTool1.SharedPropsInternal.Caption = "Change archive server"
        ShowSystemTables_StateButtonTool1.SharedPropsInternal.Caption = "Show system tables"
        Appearance12.Image = My.Resources.Resources.Node32
        PCButton_ButtonTool1.SharedPropsInternal.AppearancesLarge.Appearance = Appearance12
        PCButton_ButtonTool1.SharedPropsInternal.Caption = "Manage Parent/Child"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {FileMenu_PopupMenuTool, ReloadButton_ButtonTool1, ImportButton_ButtonTool1, ExportButton_ButtonTool1, AddButton_ButtonTool1, CopyButton_ButtonTool1, DeleteButton_ButtonTool1, EditButton_ButtonTool1, UpButton_ButtonTool, DownButton_ButtonTool, ReorderButton_ButtonTool1, ReloadMenu_ButtonTool1, ImportMenu_ButtonTool1, ExportMenu_ButtonTool1, ExitMenu_ButtonTool1, AboutButton_ButtonTool1, HelpMenu_PopupMenuTool, AboutMenu_ButtonTool1, ChangeArchiveServerMenu_ButtonTool1, ShowSystemTables_StateButtonTool1, PCButton_ButtonTool1})
        Me.UltraToolbarsManager1.UseLargeImagesOnToolbar = True
        '
        '_DbTableMainForm_Toolbars_Dock_Area_Right
        '
        Me._DbTableMainForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbTableMainForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._DbTableMainForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._DbTableMainForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DbTableMainForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(559, 64)
        Me._DbTableMainForm_Toolbars_Dock_Area_Right.Name = "_DbTableMainForm_Toolbars_Dock_Area_Right"
        Me._DbTableMainForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 296)
        Me._DbTableMainForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_DbTableMainForm_Toolbars_Dock_Area_Top
        '
        Me._DbTableMainForm_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbTableMainForm_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._DbTableMainForm_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._DbTableMainForm_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DbTableMainForm_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._DbTableMainForm_Toolbars_Dock_Area_Top.Name = "_DbTableMainForm_Toolbars_Dock_Area_Top"
        Me._DbTableMainForm_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(559, 64)
        Me._DbTableMainForm_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_DbTableMainForm_Toolbars_Dock_Area_Bottom
        '
        Me._DbTableMainForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbTableMainForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._DbTableMainForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._DbTableMainForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DbTableMainForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 360)
        Me._DbTableMainForm_Toolbars_Dock_Area_Bottom.Name = "_DbTableMainForm_Toolbars_Dock_Area_Bottom"
        Me._DbTableMainForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(559, 0)
        Me._DbTableMainForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "tables.xml"
        Me.OpenFileDialog1.Filter = "XML files|*.xml|All files|*.*"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.FileName = "tables.xml"
        Me.SaveFileDialog1.Filter = "XML files|*.xml|All files|*.*"
        '
        'UltraStatusBar1
        '
        Me.UltraStatusBar1.Location = New System.Drawing.Point(0, 360)
        Me.UltraStatusBar1.Name = "UltraStatusBar1"
        Me.UltraStatusBar1.Size = New System.Drawing.Size(559, 23)
        Me.UltraStatusBar1.TabIndex = 5
        Me.UltraStatusBar1.Text = " - "
        '
        'DbTableMainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(559, 383)
        Me.Controls.Add(Me.Form1_Fill_Panel)
        Me.Controls.Add(Me._DbTableMainForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._DbTableMainForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._DbTableMainForm_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._DbTableMainForm_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me.UltraStatusBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DbTableMainForm"
        Me.Text = "DbArchive Table Editor"
        Me.Form1_Fill_Panel.ResumeLayout(False)
        CType(Me.UltraListView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents Form1_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _DbTableMainForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DbTableMainForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DbTableMainForm_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DbTableMainForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents UltraListView1 As Infragistics.Win.UltraWinListView.UltraListView
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents UltraStatusBar1 As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
End Class
