<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditTableForm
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
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1)
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Name")
        Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Display Name")
        Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Field Type")
        Dim UltraGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Max Length")
        Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Indexed")
        Dim UltraGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Required")
        Dim UltraGridColumn7 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Hidden")
        Dim UltraGridColumn8 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("System")
        Dim UltraGridColumn9 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Use Min Max")
        Dim UltraGridColumn10 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Min")
        Dim UltraGridColumn11 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Max")
        Dim UltraGridColumn12 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Comment")
        Dim UltraGridColumn13 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ChildID")
        Dim UltraDataColumn1 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Name")
        Dim UltraDataColumn2 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Display Name")
        Dim UltraDataColumn3 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Field Type")
        Dim UltraDataColumn4 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Max Length")
        Dim UltraDataColumn5 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Indexed")
        Dim UltraDataColumn6 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Required")
        Dim UltraDataColumn7 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Hidden")
        Dim UltraDataColumn8 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("System")
        Dim UltraDataColumn9 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Use Min Max")
        Dim UltraDataColumn10 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Min")
        Dim UltraDataColumn11 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Max")
        Dim UltraDataColumn12 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Comment")
        Dim UltraDataColumn13 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("ChildID")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveButton")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SetDisplayNameButton")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DocOptionsButton")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFieldButton")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteFieldButton")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("SetAdvancedButton", "")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FieldUp")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FieldDown")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveButton")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SetDisplayNameButton")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFieldButton")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteFieldButton")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("SetAdvancedButton", "")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DocOptionsButton")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FieldUp")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FieldDown")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditTableForm))
        Me.EditTableForm_Fill_Panel = New System.Windows.Forms.Panel
        Me.ugTable = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.UltraDataSource1 = New Infragistics.Win.UltraWinDataSource.UltraDataSource(Me.components)
        Me._EditTableForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._EditTableForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._EditTableForm_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._EditTableForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.EditTableForm_Fill_Panel.SuspendLayout()
        CType(Me.ugTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'EditTableForm_Fill_Panel
        '
        Me.EditTableForm_Fill_Panel.Controls.Add(Me.ugTable)
        Me.EditTableForm_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.EditTableForm_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditTableForm_Fill_Panel.Location = New System.Drawing.Point(0, 43)
        Me.EditTableForm_Fill_Panel.Name = "EditTableForm_Fill_Panel"
        Me.EditTableForm_Fill_Panel.Size = New System.Drawing.Size(610, 395)
        Me.EditTableForm_Fill_Panel.TabIndex = 0
        '
        'ugTable
        '
        Me.ugTable.DataSource = Me.UltraDataSource1
        Me.ugTable.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        UltraGridColumn1.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        UltraGridColumn1.Header.VisiblePosition = 0
        UltraGridColumn1.Width = 131
        UltraGridColumn2.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        UltraGridColumn2.Header.VisiblePosition = 1
        UltraGridColumn2.Width = 131
        UltraGridColumn3.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        UltraGridColumn3.Header.VisiblePosition = 2
        UltraGridColumn3.Width = 90
        UltraGridColumn4.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        UltraGridColumn4.Header.VisiblePosition = 3
        UltraGridColumn4.Width = 91
        UltraGridColumn5.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        UltraGridColumn5.Header.VisiblePosition = 4
        UltraGridColumn5.Width = 70
        UltraGridColumn6.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        UltraGridColumn6.Header.VisiblePosition = 5
        UltraGridColumn6.Width = 76
        UltraGridColumn7.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        UltraGridColumn7.Header.VisiblePosition = 6
        UltraGridColumn7.Hidden = True
        UltraGridColumn7.Width = 68
        UltraGridColumn8.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        UltraGridColumn8.Header.VisiblePosition = 7
        UltraGridColumn8.Hidden = True
        UltraGridColumn8.Width = 74
        UltraGridColumn9.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        UltraGridColumn9.Header.VisiblePosition = 8
        UltraGridColumn9.Hidden = True
        UltraGridColumn9.Width = 119
        UltraGridColumn10.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        UltraGridColumn10.Header.VisiblePosition = 9
        UltraGridColumn10.Hidden = True
        UltraGridColumn10.Width = 160
        UltraGridColumn11.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        UltraGridColumn11.Header.VisiblePosition = 10
        UltraGridColumn11.Hidden = True
        UltraGridColumn11.Width = 183
        UltraGridColumn12.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        UltraGridColumn12.Header.VisiblePosition = 11
        UltraGridColumn12.Hidden = True
        UltraGridColumn12.Width = 214
        UltraGridColumn13.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        UltraGridColumn13.Header.VisiblePosition = 12
        UltraGridColumn13.Hidden = True
        UltraGridColumn13.Width = 86
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn1, UltraGridColumn2, UltraGridColumn3, UltraGridColumn4, UltraGridColumn5, UltraGridColumn6, UltraGridColumn7, UltraGridColumn8, UltraGridColumn9, UltraGridColumn10, UltraGridColumn11, UltraGridColumn12, UltraGridColumn13})
        Me.ugTable.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.ugTable.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnTop
        Me.ugTable.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.ugTable.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.ugTable.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[True]
        Me.ugTable.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[True]
        Me.ugTable.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        Me.ugTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ugTable.Location = New System.Drawing.Point(0, 0)
        Me.ugTable.Name = "ugTable"
        Me.ugTable.Size = New System.Drawing.Size(610, 395)
        Me.ugTable.TabIndex = 0
        '
        'UltraDataSource1
        '
        UltraDataColumn1.AllowDBNull = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn1.DefaultValue = ""
        UltraDataColumn2.AllowDBNull = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn2.DefaultValue = ""
        UltraDataColumn3.AllowDBNull = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn3.DataType = GetType(Integer)
        UltraDataColumn3.DefaultValue = 9
        UltraDataColumn4.AllowDBNull = Infragistics.Win.DefaultableBoolean.[True]
        UltraDataColumn4.DataType = GetType(Integer)
        UltraDataColumn5.AllowDBNull = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn5.DataType = GetType(Boolean)
        UltraDataColumn5.DefaultValue = False
        UltraDataColumn6.AllowDBNull = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn6.DataType = GetType(Boolean)
        UltraDataColumn6.DefaultValue = False
        UltraDataColumn7.AllowDBNull = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn7.DataType = GetType(Boolean)
        UltraDataColumn7.DefaultValue = False
        UltraDataColumn8.AllowDBNull = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn8.DataType = GetType(Boolean)
        UltraDataColumn8.DefaultValue = False
        UltraDataColumn9.AllowDBNull = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn9.DataType = GetType(Boolean)
        UltraDataColumn9.DefaultValue = False
        UltraDataColumn10.AllowDBNull = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn10.DefaultValue = ""
        UltraDataColumn11.AllowDBNull = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn11.DefaultValue = ""
        UltraDataColumn12.AllowDBNull = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn12.DefaultValue = ""
        UltraDataColumn13.AllowDBNull = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn13.DataType = GetType(Boolean)
        UltraDataColumn13.DefaultValue = False
        Me.UltraDataSource1.Band.Columns.AddRange(New Object() {UltraDataColumn1, UltraDataColumn2, UltraDataColumn3, UltraDataColumn4, UltraDataColumn5, UltraDataColumn6, UltraDataColumn7, UltraDataColumn8, UltraDataColumn9, UltraDataColumn10, UltraDataColumn11, UltraDataColumn12, UltraDataColumn13})
        '
        '_EditTableForm_Toolbars_Dock_Area_Left
        '
        Me._EditTableForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._EditTableForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._EditTableForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._EditTableForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._EditTableForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 43)
        Me._EditTableForm_Toolbars_Dock_Area_Left.Name = "_EditTableForm_Toolbars_Dock_Area_Left"
        Me._EditTableForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 395)
        Me._EditTableForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_EditTableForm_Toolbars_Dock_Area_Right
        '
        Me._EditTableForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._EditTableForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._EditTableForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._EditTableForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._EditTableForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(610, 43)
        Me._EditTableForm_Toolbars_Dock_Area_Right.Name = "_EditTableForm_Toolbars_Dock_Area_Right"
        Me._EditTableForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 395)
        Me._EditTableForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_EditTableForm_Toolbars_Dock_Area_Top
        '
        Me._EditTableForm_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._EditTableForm_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._EditTableForm_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._EditTableForm_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._EditTableForm_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._EditTableForm_Toolbars_Dock_Area_Top.Name = "_EditTableForm_Toolbars_Dock_Area_Top"
        Me._EditTableForm_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(610, 43)
        Me._EditTableForm_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_EditTableForm_Toolbars_Dock_Area_Bottom
        '
        Me._EditTableForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._EditTableForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._EditTableForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._EditTableForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._EditTableForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 438)
        Me._EditTableForm_Toolbars_Dock_Area_Bottom.Name = "_EditTableForm_Toolbars_Dock_Area_Bottom"
        Me._EditTableForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(610, 0)
        Me._EditTableForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.UltraToolbarsManager1.LockToolbars = True
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        ButtonTool4.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3, ButtonTool4, ButtonTool5, StateButtonTool1, ButtonTool6, ButtonTool7})
        UltraToolbar1.Text = "UltraToolbar1"
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.UltraToolbarsManager1.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        Appearance1.Image = My.Resources.Resources.Save32
        ButtonTool8.SharedPropsInternal.AppearancesLarge.Appearance = Appearance1
        ButtonTool8.SharedPropsInternal.Caption = "Save changes"
        Appearance2.Image = My.Resources.Resources.FormatHeadings32
        ButtonTool9.SharedPropsInternal.AppearancesLarge.Appearance = Appearance2
        ButtonTool9.SharedPropsInternal.Caption = "Set display name"
        Appearance3.Image = My.Resources.Resources.New32
        ButtonTool10.SharedPropsInternal.AppearancesLarge.Appearance = Appearance3
        ButtonTool10.SharedPropsInternal.Caption = "Add field"
        ButtonTool10.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.Ins
        Appearance4.Image = My.Resources.Resources.Delete32
        ButtonTool11.SharedPropsInternal.AppearancesLarge.Appearance = Appearance4
        ButtonTool11.SharedPropsInternal.Caption = "Delete field"
        Appearance5.Image = My.Resources.Resources.DatabaseSelectAll32
        StateButtonTool2.SharedPropsInternal.AppearancesLarge.Appearance = Appearance5
        StateButtonTool2.SharedPropsInternal.Caption = "Enable advanced options"
        Appearance6.Image = My.Resources.Resources.StatusFlagBlueConfigure32
        ButtonTool12.SharedPropsInternal.AppearancesLarge.Appearance = Appearance6
        ButtonTool12.SharedPropsInternal.Caption = "Set Document Options"
        Appearance7.Image = My.Resources.Resources.Move_Up_Arrow32
        ButtonTool13.SharedPropsInternal.AppearancesLarge.Appearance = Appearance7
        ButtonTool13.SharedPropsInternal.Caption = "Move field Up"
        Appearance8.Image = My.Resources.Resources.Move_Down_Arrow32
        ButtonTool14.SharedPropsInternal.AppearancesLarge.Appearance = Appearance8
        ButtonTool14.SharedPropsInternal.Caption = "Move field down"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool8, ButtonTool9, ButtonTool10, ButtonTool11, StateButtonTool2, ButtonTool12, ButtonTool13, ButtonTool14})
        Me.UltraToolbarsManager1.UseLargeImagesOnToolbar = True
        '
        'EditTableForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(610, 438)
        Me.Controls.Add(Me.EditTableForm_Fill_Panel)
        Me.Controls.Add(Me._EditTableForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._EditTableForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._EditTableForm_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._EditTableForm_Toolbars_Dock_Area_Bottom)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EditTableForm"
        Me.Text = "EditTableForm"
        Me.EditTableForm_Fill_Panel.ResumeLayout(False)
        CType(Me.ugTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents EditTableForm_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _EditTableForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _EditTableForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _EditTableForm_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _EditTableForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents ugTable As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraDataSource1 As Infragistics.Win.UltraWinDataSource.UltraDataSource
End Class
