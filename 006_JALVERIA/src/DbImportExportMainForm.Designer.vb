<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DbImportExportMainForm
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
        Dim UltraListViewSubItemColumn1 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("DisplayName")
        Dim UltraListViewSubItemColumn2 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("CSVSize")
        Dim UltraListViewSubItemColumn3 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("CSVDate")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("MainMenu")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("FileMenu")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RefreshButton")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("LoadButton")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("UnloadButton")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ClearButton")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportButton")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExportButton")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About DbImportExport")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("FileMenu")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RefreshMenu")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ShowSystemTables", "")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangeArchiveServerMenu")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExitMenu")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RefreshMenu")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExitMenu")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RefreshButton")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("LoadButton")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("UnloadButton")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ClearButton")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ImportButton")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExportButton")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangeArchiveServerMenu")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About DbImportExport")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ShowSystemTables", "")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DbImportExportMainForm))
        Me.DbImportExportMainForm_Fill_Panel = New System.Windows.Forms.Panel
        Me.UltraListView1 = New Infragistics.Win.UltraWinListView.UltraListView
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.UltraStatusBar1 = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Me.DbImportExportMainForm_Fill_Panel.SuspendLayout()
        CType(Me.UltraListView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DbImportExportMainForm_Fill_Panel
        '
        Me.DbImportExportMainForm_Fill_Panel.Controls.Add(Me.UltraListView1)
        Me.DbImportExportMainForm_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.DbImportExportMainForm_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DbImportExportMainForm_Fill_Panel.Location = New System.Drawing.Point(0, 64)
        Me.DbImportExportMainForm_Fill_Panel.Name = "DbImportExportMainForm_Fill_Panel"
        Me.DbImportExportMainForm_Fill_Panel.Size = New System.Drawing.Size(635, 209)
        Me.DbImportExportMainForm_Fill_Panel.TabIndex = 0
        '
        'UltraListView1
        '
        Me.UltraListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraListView1.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraListView1.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Extended
        Me.UltraListView1.Location = New System.Drawing.Point(0, 0)
        Me.UltraListView1.MainColumn.Key = "Name"
        Me.UltraListView1.MainColumn.Text = "Name"
        Me.UltraListView1.Name = "UltraListView1"
        Me.UltraListView1.Size = New System.Drawing.Size(635, 209)
        UltraListViewSubItemColumn1.Key = "DisplayName"
        UltraListViewSubItemColumn1.Text = "Display Name"
        UltraListViewSubItemColumn2.DataType = GetType(Integer)
        UltraListViewSubItemColumn2.Key = "CSVSize"
        UltraListViewSubItemColumn2.Text = "CSV Size"
        UltraListViewSubItemColumn3.Key = "CSVDate"
        UltraListViewSubItemColumn3.Text = "CSV Date"
        Me.UltraListView1.SubItemColumns.AddRange(New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn() {UltraListViewSubItemColumn1, UltraListViewSubItemColumn2, UltraListViewSubItemColumn3})
        Me.UltraListView1.TabIndex = 0
        Me.UltraListView1.Text = "UltraListView1"
        Me.UltraListView1.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details
        Me.UltraListView1.ViewSettingsDetails.AllowColumnMoving = False
        Me.UltraListView1.ViewSettingsDetails.AutoFitColumns = Infragistics.Win.UltraWinListView.AutoFitColumns.ResizeAllColumns
        Me.UltraListView1.ViewSettingsDetails.FullRowSelect = True
        '
        '_DbImportExportMainForm_Toolbars_Dock_Area_Left
        '
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 64)
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Left.Name = "_DbImportExportMainForm_Toolbars_Dock_Area_Left"
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 209)
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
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
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1})
        UltraToolbar1.Text = "MainMenu"
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 1
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool6, ButtonTool7, ButtonTool8, ButtonTool9, ButtonTool10, ButtonTool1, ButtonTool5})
        UltraToolbar2.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar2.Text = "UltraToolbar1"
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2})
        PopupMenuTool2.SharedPropsInternal.Caption = "&File"
        ButtonTool3.InstanceProps.IsFirstInGroup = True
        ButtonTool4.InstanceProps.IsFirstInGroup = True
        PopupMenuTool2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool2, StateButtonTool1, ButtonTool3, ButtonTool4})
        ButtonTool11.SharedPropsInternal.Caption = "Refresh"
        ButtonTool11.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.F5
        ButtonTool12.SharedPropsInternal.Caption = "E&xit"
        Appearance9.Image = My.Resources.Resources.Refresh32
        ButtonTool13.SharedPropsInternal.AppearancesLarge.Appearance = Appearance9
        ButtonTool13.SharedPropsInternal.Caption = "Refresh"
        Appearance10.Image = My.Resources.Resources.Folder32
        ButtonTool14.SharedPropsInternal.AppearancesLarge.Appearance = Appearance10
        ButtonTool14.SharedPropsInternal.Caption = "Load"
        Appearance11.Image = My.Resources.Resources.Save32
        ButtonTool15.SharedPropsInternal.AppearancesLarge.Appearance = Appearance11
        ButtonTool15.SharedPropsInternal.Caption = "Unload"
        Appearance12.Image = My.Resources.Resources.RemoveBlue32
        ButtonTool16.SharedPropsInternal.AppearancesLarge.Appearance = Appearance12
        ButtonTool16.SharedPropsInternal.Caption = "Clear"
        Appearance13.Image = My.Resources.Resources.FolderAdd32
        ButtonTool17.SharedPropsInternal.AppearancesLarge.Appearance = Appearance13
        ButtonTool17.SharedPropsInternal.Caption = "Import from local file"
        Appearance14.Image = My.Resources.Resources.SaveAdd32
        ButtonTool18.SharedPropsInternal.AppearancesLarge.Appearance = Appearance14
        ButtonTool18.SharedPropsInternal.Caption = "Export to local file"
        ButtonTool19.SharedPropsInternal.Caption = "Change archive server"
        Appearance15.Image = My.Resources.Resources.Information32
        ButtonTool20.SharedPropsInternal.AppearancesLarge.Appearance = Appearance15
        ButtonTool20.SharedPropsInternal.Caption = "About DbImportExport"
        StateButtonTool2.SharedPropsInternal.Caption = "Show system tables"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool2, ButtonTool11, ButtonTool12, ButtonTool13, ButtonTool14, ButtonTool15, ButtonTool16, ButtonTool17, ButtonTool18, ButtonTool19, ButtonTool20, StateButtonTool2})
        Me.UltraToolbarsManager1.UseLargeImagesOnToolbar = True
        '
        '_DbImportExportMainForm_Toolbars_Dock_Area_Right
        '
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(635, 64)
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Right.Name = "_DbImportExportMainForm_Toolbars_Dock_Area_Right"
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 209)
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_DbImportExportMainForm_Toolbars_Dock_Area_Top
        '
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Top.Name = "_DbImportExportMainForm_Toolbars_Dock_Area_Top"
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(635, 64)
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_DbImportExportMainForm_Toolbars_Dock_Area_Bottom
        '
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 273)
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Bottom.Name = "_DbImportExportMainForm_Toolbars_Dock_Area_Bottom"
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(635, 0)
        Me._DbImportExportMainForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "CSV files|*.csv|All files|*.*"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "csv"
        Me.SaveFileDialog1.Filter = "CSV files|*.csv|All files|*.*"
        '
        'UltraStatusBar1
        '
        Me.UltraStatusBar1.Location = New System.Drawing.Point(0, 273)
        Me.UltraStatusBar1.Name = "UltraStatusBar1"
        Me.UltraStatusBar1.Size = New System.Drawing.Size(635, 23)
        Me.UltraStatusBar1.TabIndex = 5
        Me.UltraStatusBar1.Text = " - "
        '
        'DbImportExportMainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(635, 296)
        Me.Controls.Add(Me.DbImportExportMainForm_Fill_Panel)
        Me.Controls.Add(Me._DbImportExportMainForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._DbImportExportMainForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._DbImportExportMainForm_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._DbImportExportMainForm_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me.UltraStatusBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DbImportExportMainForm"
        Me.Text = "DbImportExport"
        Me.DbImportExportMainForm_Fill_Panel.ResumeLayout(False)
        CType(Me.UltraListView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents DbImportExportMainForm_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _DbImportExportMainForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DbImportExportMainForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DbImportExportMainForm_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DbImportExportMainForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents UltraListView1 As Infragistics.Win.UltraWinListView.UltraListView
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents UltraStatusBar1 As Infragistics.Win.UltraWinStatusBar.UltraStatusBar

End Class
