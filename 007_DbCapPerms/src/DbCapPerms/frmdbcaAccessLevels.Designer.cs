namespace DbCapPerms
{
    partial class frmdbcaAccessLevels
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar1 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("mainMenubar");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool1 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnFile");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool2 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnHelp");
            Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar2 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("mainToolbar");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiRefresh");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiSave");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool3 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiCopy");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool4 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiAdd");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool5 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiDelete");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool6 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiFullControl");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool7 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiReadOnly");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool8 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiEditAccessLevel");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool9 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiAbout");
            Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar3 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("contextMenu");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool3 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("PopupMenuTool1");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool4 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnFile");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool10 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniSave");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool11 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniChangeServer");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool12 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniExit");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool13 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniExit");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool14 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniSave");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool15 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiRefresh");
            Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool16 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiSave");
            Infragistics.Win.Appearance appearance26 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool17 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiAdd");
            Infragistics.Win.Appearance appearance25 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool18 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiDelete");
            Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool19 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiEditAccessLevel");
            Infragistics.Win.Appearance appearance28 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool20 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiCopy");
            Infragistics.Win.Appearance appearance27 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool21 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiFullControl");
            Infragistics.Win.Appearance appearance29 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool22 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiReadOnly");
            Infragistics.Win.Appearance appearance30 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool5 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("PopupMenuTool1");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool23 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircEdit");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool24 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircCopy");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool25 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircDelete");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool26 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircEdit");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool27 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircCopy");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool28 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircDelete");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool29 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniChangeServer");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool6 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnHelp");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool30 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniAbout");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool31 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniAbout");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool32 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiAbout");
            Infragistics.Win.Appearance appearance31 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinStatusBar.UltraStatusPanel ultraStatusPanel1 = new Infragistics.Win.UltraWinStatusBar.UltraStatusPanel();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmdbcaAccessLevels));
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.Form1_Fill_Panel = new System.Windows.Forms.Panel();
            this.gvAccessLevels = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this.sbMain = new Infragistics.Win.UltraWinStatusBar.UltraStatusBar();
            this.Form1_Fill_Panel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gvAccessLevels)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
            this.SuspendLayout();
            // 
            // timer1
            // 
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // Form1_Fill_Panel
            // 
            this.Form1_Fill_Panel.Controls.Add(this.gvAccessLevels);
            this.Form1_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
            this.Form1_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Form1_Fill_Panel.Location = new System.Drawing.Point(0, 64);
            this.Form1_Fill_Panel.Name = "Form1_Fill_Panel";
            this.Form1_Fill_Panel.Size = new System.Drawing.Size(674, 344);
            this.Form1_Fill_Panel.TabIndex = 0;
            // 
            // gvAccessLevels
            // 
            appearance1.BackColor = System.Drawing.SystemColors.Window;
            appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption;
            this.gvAccessLevels.DisplayLayout.Appearance = appearance1;
            this.gvAccessLevels.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this.gvAccessLevels.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder;
            appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance2.BorderColor = System.Drawing.SystemColors.Window;
            this.gvAccessLevels.DisplayLayout.GroupByBox.Appearance = appearance2;
            appearance3.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gvAccessLevels.DisplayLayout.GroupByBox.BandLabelAppearance = appearance3;
            this.gvAccessLevels.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight;
            appearance4.BackColor2 = System.Drawing.SystemColors.Control;
            appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance4.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gvAccessLevels.DisplayLayout.GroupByBox.PromptAppearance = appearance4;
            this.gvAccessLevels.DisplayLayout.MaxColScrollRegions = 1;
            this.gvAccessLevels.DisplayLayout.MaxRowScrollRegions = 1;
            appearance5.BackColor = System.Drawing.SystemColors.Window;
            appearance5.ForeColor = System.Drawing.SystemColors.ControlText;
            this.gvAccessLevels.DisplayLayout.Override.ActiveCellAppearance = appearance5;
            appearance6.BackColor = System.Drawing.SystemColors.Highlight;
            appearance6.ForeColor = System.Drawing.SystemColors.HighlightText;
            this.gvAccessLevels.DisplayLayout.Override.ActiveRowAppearance = appearance6;
            this.gvAccessLevels.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
            this.gvAccessLevels.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
            appearance7.BackColor = System.Drawing.SystemColors.Window;
            this.gvAccessLevels.DisplayLayout.Override.CardAreaAppearance = appearance7;
            appearance8.BorderColor = System.Drawing.Color.Silver;
            appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.gvAccessLevels.DisplayLayout.Override.CellAppearance = appearance8;
            this.gvAccessLevels.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;
            this.gvAccessLevels.DisplayLayout.Override.CellPadding = 0;
            appearance9.BackColor = System.Drawing.SystemColors.Control;
            appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance9.BorderColor = System.Drawing.SystemColors.Window;
            this.gvAccessLevels.DisplayLayout.Override.GroupByRowAppearance = appearance9;
            appearance10.TextHAlignAsString = "Left";
            this.gvAccessLevels.DisplayLayout.Override.HeaderAppearance = appearance10;
            this.gvAccessLevels.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
            this.gvAccessLevels.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
            appearance11.BackColor = System.Drawing.SystemColors.Window;
            appearance11.BorderColor = System.Drawing.Color.Silver;
            this.gvAccessLevels.DisplayLayout.Override.RowAppearance = appearance11;
            this.gvAccessLevels.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            appearance12.BackColor = System.Drawing.SystemColors.ControlLight;
            this.gvAccessLevels.DisplayLayout.Override.TemplateAddRowAppearance = appearance12;
            this.gvAccessLevels.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
            this.gvAccessLevels.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.gvAccessLevels.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy;
            this.gvAccessLevels.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gvAccessLevels.Location = new System.Drawing.Point(0, 0);
            this.gvAccessLevels.Name = "gvAccessLevels";
            this.gvAccessLevels.Size = new System.Drawing.Size(674, 344);
            this.gvAccessLevels.TabIndex = 0;
            this.gvAccessLevels.Text = "ultraGrid1";
            this.gvAccessLevels.MouseUp += new System.Windows.Forms.MouseEventHandler(this.gvAccessLevels_MouseUp);
            this.gvAccessLevels.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.gvAccessLevels_InitializeLayout);
            this.gvAccessLevels.DoubleClickCell += new Infragistics.Win.UltraWinGrid.DoubleClickCellEventHandler(this.gvAccessLevels_DoubleClickCell);
            // 
            // _frmdbcaAccessLevels_Toolbars_Dock_Area_Left
            // 
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 64);
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Left.Name = "_frmdbcaAccessLevels_Toolbars_Dock_Area_Left";
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 344);
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // ultraToolbarsManager1
            // 
            this.ultraToolbarsManager1.DesignerFlags = 1;
            this.ultraToolbarsManager1.DockWithinContainer = this;
            this.ultraToolbarsManager1.DockWithinContainerBaseType = typeof(System.Windows.Forms.Form);
            this.ultraToolbarsManager1.LockToolbars = true;
            this.ultraToolbarsManager1.ShowFullMenusDelay = 500;
            ultraToolbar1.DockedColumn = 0;
            ultraToolbar1.DockedRow = 0;
            ultraToolbar1.IsMainMenuBar = true;
            ultraToolbar1.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            popupMenuTool1,
            popupMenuTool2});
            ultraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False;
            ultraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.False;
            ultraToolbar1.Text = "mainMenubar";
            ultraToolbar2.DockedColumn = 0;
            ultraToolbar2.DockedRow = 1;
            buttonTool1.InstanceProps.IsFirstInGroup = true;
            buttonTool3.InstanceProps.IsFirstInGroup = true;
            buttonTool6.InstanceProps.IsFirstInGroup = true;
            buttonTool9.InstanceProps.IsFirstInGroup = true;
            ultraToolbar2.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool1,
            buttonTool2,
            buttonTool3,
            buttonTool4,
            buttonTool5,
            buttonTool6,
            buttonTool7,
            buttonTool8,
            buttonTool9});
            ultraToolbar2.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False;
            ultraToolbar2.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.False;
            ultraToolbar2.Text = "mainToolbar";
            ultraToolbar3.DockedColumn = 0;
            ultraToolbar3.DockedRow = 2;
            ultraToolbar3.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            popupMenuTool3});
            ultraToolbar3.Text = "contextMenu";
            ultraToolbar3.Visible = false;
            this.ultraToolbarsManager1.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] {
            ultraToolbar1,
            ultraToolbar2,
            ultraToolbar3});
            popupMenuTool4.SharedPropsInternal.Caption = "&File";
            buttonTool11.InstanceProps.IsFirstInGroup = true;
            buttonTool12.InstanceProps.IsFirstInGroup = true;
            popupMenuTool4.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool10,
            buttonTool11,
            buttonTool12});
            buttonTool13.SharedPropsInternal.Caption = "E&xit";
            buttonTool14.SharedPropsInternal.Caption = "Save";
            buttonTool14.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlS;
            appearance24.Image = resources.GetObject("appearance24.Image");
            buttonTool15.SharedPropsInternal.AppearancesLarge.Appearance = appearance24;
            buttonTool15.SharedPropsInternal.Caption = "Reload access levels from server";
            appearance26.Image = resources.GetObject("appearance26.Image");
            buttonTool16.SharedPropsInternal.AppearancesLarge.Appearance = appearance26;
            buttonTool16.SharedPropsInternal.Caption = "Save access levels to server";
            appearance25.Image = resources.GetObject("appearance25.Image");
            buttonTool17.SharedPropsInternal.AppearancesLarge.Appearance = appearance25;
            buttonTool17.SharedPropsInternal.Caption = "Add  new access level";
            appearance23.Image = resources.GetObject("appearance23.Image");
            buttonTool18.SharedPropsInternal.AppearancesLarge.Appearance = appearance23;
            buttonTool18.SharedPropsInternal.Caption = "Delete access level";
            appearance28.Image = resources.GetObject("appearance28.Image");
            buttonTool19.SharedPropsInternal.AppearancesLarge.Appearance = appearance28;
            buttonTool19.SharedPropsInternal.Caption = "Custom permission setting";
            appearance27.Image = resources.GetObject("appearance27.Image");
            buttonTool20.SharedPropsInternal.AppearancesLarge.Appearance = appearance27;
            buttonTool20.SharedPropsInternal.Caption = "Copy access level";
            appearance29.Image = resources.GetObject("appearance29.Image");
            buttonTool21.SharedPropsInternal.AppearancesLarge.Appearance = appearance29;
            buttonTool21.SharedPropsInternal.Caption = "Grant full permissions";
            appearance30.Image = resources.GetObject("appearance30.Image");
            buttonTool22.SharedPropsInternal.AppearancesLarge.Appearance = appearance30;
            buttonTool22.SharedPropsInternal.Caption = "Grant read-only permissions";
            popupMenuTool5.SharedPropsInternal.Caption = "PopupMenuTool1";
            popupMenuTool5.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool23,
            buttonTool24,
            buttonTool25});
            buttonTool26.SharedPropsInternal.Caption = "Edit";
            buttonTool27.SharedPropsInternal.Caption = "Copy";
            buttonTool28.SharedPropsInternal.Caption = "Delete";
            buttonTool29.SharedPropsInternal.Caption = "Change server";
            popupMenuTool6.SharedPropsInternal.Caption = "&Help";
            popupMenuTool6.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool30});
            buttonTool31.SharedPropsInternal.Caption = "About";
            appearance31.Image = resources.GetObject("appearance31.Image");
            buttonTool32.SharedPropsInternal.AppearancesLarge.Appearance = appearance31;
            buttonTool32.SharedPropsInternal.Caption = "About";
            this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            popupMenuTool4,
            buttonTool13,
            buttonTool14,
            buttonTool15,
            buttonTool16,
            buttonTool17,
            buttonTool18,
            buttonTool19,
            buttonTool20,
            buttonTool21,
            buttonTool22,
            popupMenuTool5,
            buttonTool26,
            buttonTool27,
            buttonTool28,
            buttonTool29,
            popupMenuTool6,
            buttonTool31,
            buttonTool32});
            this.ultraToolbarsManager1.UseLargeImagesOnToolbar = true;
            this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
            // 
            // _frmdbcaAccessLevels_Toolbars_Dock_Area_Right
            // 
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(674, 64);
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Right.Name = "_frmdbcaAccessLevels_Toolbars_Dock_Area_Right";
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 344);
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _frmdbcaAccessLevels_Toolbars_Dock_Area_Top
            // 
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Top.Location = new System.Drawing.Point(0, 0);
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Top.Name = "_frmdbcaAccessLevels_Toolbars_Dock_Area_Top";
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(674, 64);
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _frmdbcaAccessLevels_Toolbars_Dock_Area_Bottom
            // 
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 408);
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Bottom.Name = "_frmdbcaAccessLevels_Toolbars_Dock_Area_Bottom";
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(674, 0);
            this._frmdbcaAccessLevels_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // sbMain
            // 
            this.sbMain.Location = new System.Drawing.Point(0, 408);
            this.sbMain.Name = "sbMain";
            ultraStatusPanel1.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring;
            this.sbMain.Panels.AddRange(new Infragistics.Win.UltraWinStatusBar.UltraStatusPanel[] {
            ultraStatusPanel1});
            this.sbMain.Size = new System.Drawing.Size(674, 23);
            this.sbMain.TabIndex = 5;
            this.sbMain.Text = "ultraStatusBar1";
            // 
            // frmdbcaAccessLevels
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(674, 431);
            this.Controls.Add(this.Form1_Fill_Panel);
            this.Controls.Add(this._frmdbcaAccessLevels_Toolbars_Dock_Area_Left);
            this.Controls.Add(this._frmdbcaAccessLevels_Toolbars_Dock_Area_Right);
            this.Controls.Add(this._frmdbcaAccessLevels_Toolbars_Dock_Area_Top);
            this.Controls.Add(this._frmdbcaAccessLevels_Toolbars_Dock_Area_Bottom);
            this.Controls.Add(this.sbMain);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmdbcaAccessLevels";
            this.Text = "DbCapture Permissions";
            this.Load += new System.EventHandler(this.frmdbcaAccessLevels_Load);
            this.Shown += new System.EventHandler(this.frmdbcaAccessLevels_Shown);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.frmdbcaAccessLevels_FormClosed);
            this.Form1_Fill_Panel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.gvAccessLevels)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Timer timer1;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
        private System.Windows.Forms.Panel Form1_Fill_Panel;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmdbcaAccessLevels_Toolbars_Dock_Area_Left;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmdbcaAccessLevels_Toolbars_Dock_Area_Right;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmdbcaAccessLevels_Toolbars_Dock_Area_Top;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmdbcaAccessLevels_Toolbars_Dock_Area_Bottom;
        private Infragistics.Win.UltraWinGrid.UltraGrid gvAccessLevels;
        private Infragistics.Win.UltraWinStatusBar.UltraStatusBar sbMain;
    }
}
