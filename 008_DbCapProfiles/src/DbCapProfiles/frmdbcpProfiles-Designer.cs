/*
 * Lays out the profile list view, the Infragistics menu bar, toolbar and hidden context menu, the
 * status bar, a timer and file dialogs, and hooks their events to handlers.
 */
namespace DbCapProfiles
{
    partial class frmdbcpProfiles
    {
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmdbcpProfiles));
            Infragistics.Win.UltraWinToolbars.UltraToolbar mainMenubar = new Infragistics.Win.UltraWinToolbars.UltraToolbar("mainMenubar");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool mnFile = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnFile");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool mnHelp = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnHelp");
            Infragistics.Win.UltraWinToolbars.UltraToolbar mainToolbar = new Infragistics.Win.UltraWinToolbars.UltraToolbar("mainToolbar");
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiRefresh = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiRefresh");
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiSave = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiSave");
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiImportProfile = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiImportProfile");
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiExportProfile = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiExportProfile");
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiAdd = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiAdd");
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiCopy = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiCopy");
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiDelete = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiDelete");
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiEditProfile = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiEditProfile");
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiAbout = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiAbout");
            Infragistics.Win.UltraWinToolbars.UltraToolbar contextMenu = new Infragistics.Win.UltraWinToolbars.UltraToolbar("contextMenu");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool PopupMenuTool1 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("PopupMenuTool1");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool mnFile1 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnFile");
            Infragistics.Win.UltraWinToolbars.ButtonTool mniSave = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniSave");
            Infragistics.Win.UltraWinToolbars.ButtonTool mniImportProfile = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniImportProfile");
            Infragistics.Win.UltraWinToolbars.ButtonTool mniExportProfile = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniExportProfile");
            Infragistics.Win.UltraWinToolbars.ButtonTool mniChangeServer = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniChangeServer");
            Infragistics.Win.UltraWinToolbars.ButtonTool mniExit = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniExit");
            Infragistics.Win.UltraWinToolbars.ButtonTool mniExit1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniExit");
            Infragistics.Win.UltraWinToolbars.ButtonTool mniSave1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniSave");
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiRefresh1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiRefresh");
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiSave1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiSave");
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiAdd1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiAdd");
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiDelete1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiDelete");
            Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiEditProfile1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiEditProfile");
            Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiCopy1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiCopy");
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.PopupMenuTool mnHelp1 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnHelp");
            Infragistics.Win.UltraWinToolbars.ButtonTool mniSystemInfo = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniSystemInfo");
            Infragistics.Win.UltraWinToolbars.ButtonTool mniAbout = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniAbout");
            Infragistics.Win.UltraWinToolbars.ButtonTool mniSystemInfo1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniSystemInfo");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool PopupMenuTool2 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("PopupMenuTool1");
            Infragistics.Win.UltraWinToolbars.ButtonTool mnircEdit = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircEdit");
            Infragistics.Win.UltraWinToolbars.ButtonTool mnircCopy = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircCopy");
            Infragistics.Win.UltraWinToolbars.ButtonTool mnircDelete = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircDelete");
            Infragistics.Win.UltraWinToolbars.ButtonTool mnurcExportProfile = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnurcExportProfile");
            Infragistics.Win.UltraWinToolbars.ButtonTool mnircEdit1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircEdit");
            Infragistics.Win.UltraWinToolbars.ButtonTool mnircCopy1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircCopy");
            Infragistics.Win.UltraWinToolbars.ButtonTool mnircDelete1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircDelete");
            Infragistics.Win.UltraWinToolbars.ButtonTool mniChangeServer1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniChangeServer");
            Infragistics.Win.UltraWinToolbars.ButtonTool mniAbout1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniAbout");
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiAbout1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiAbout");
            Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiImportProfile1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiImportProfile");
            Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool tbiExportProfile1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("tbiExportProfile");
            Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool mniImportProfile1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniImportProfile");
            Infragistics.Win.UltraWinToolbars.ButtonTool mniExportProfile1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mniExportProfile");
            Infragistics.Win.UltraWinToolbars.ButtonTool mnurcExportProfile1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnurcExportProfile");
            Infragistics.Win.UltraWinStatusBar.UltraStatusPanel sbMainPanel1 = new Infragistics.Win.UltraWinStatusBar.UltraStatusPanel();
            Form1_Fill_Panel = new System.Windows.Forms.Panel();
            lvProfiles = new Infragistics.Win.UltraWinListView.UltraListView();
            _frmdbcpProfiles_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
            _frmdbcpProfiles_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            _frmdbcpProfiles_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            _frmdbcpProfiles_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            timer1 = new System.Windows.Forms.Timer(this.components);
            openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            sbMain = new Infragistics.Win.UltraWinStatusBar.UltraStatusBar();
            this.Form1_Fill_Panel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.lvProfiles)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
            this.SuspendLayout();
            // 
            // Form1_Fill_Panel
            // 
            this.Form1_Fill_Panel.Controls.Add(this.lvProfiles);
            this.Form1_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
            this.Form1_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Form1_Fill_Panel.Location = new System.Drawing.Point(0, 64);
            this.Form1_Fill_Panel.Name = "Form1_Fill_Panel";
            this.Form1_Fill_Panel.Size = new System.Drawing.Size(629, 329);
            this.Form1_Fill_Panel.TabIndex = 0;
            // 
            // lvProfiles
            // 
            this.lvProfiles.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lvProfiles.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Extended;
            this.lvProfiles.Location = new System.Drawing.Point(0, 0);
            appearance18.Image = ((object)(resources.GetObject("appearance18.Image")));
            this.lvProfiles.MainColumn.ItemAppearance = appearance18;
            this.lvProfiles.Name = "lvProfiles";
            this.lvProfiles.Size = new System.Drawing.Size(629, 329);
            this.lvProfiles.TabIndex = 0;
            this.lvProfiles.Text = "ultraListView1";
            this.lvProfiles.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details;
            this.lvProfiles.ViewSettingsDetails.FullRowSelect = true;
            this.lvProfiles.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.lvProfiles_MouseDoubleClick);
            this.lvProfiles.MouseUp += new System.Windows.Forms.MouseEventHandler(this.lvProfiles_MouseUp);
            this.lvProfiles.ItemDoubleClick += new Infragistics.Win.UltraWinListView.ItemDoubleClickEventHandler(this.lvProfiles_ItemDoubleClick);
            // 
            // _frmdbcpProfiles_Toolbars_Dock_Area_Left
            // 
            this._frmdbcpProfiles_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 64);
            this._frmdbcpProfiles_Toolbars_Dock_Area_Left.Name = "_frmdbcpProfiles_Toolbars_Dock_Area_Left";
            this._frmdbcpProfiles_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 329);
            this._frmdbcpProfiles_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // ultraToolbarsManager1
            // 
            this.ultraToolbarsManager1.DesignerFlags = 1;
            this.ultraToolbarsManager1.DockWithinContainer = this;
            this.ultraToolbarsManager1.DockWithinContainerBaseType = typeof(System.Windows.Forms.Form);
            this.ultraToolbarsManager1.LockToolbars = true;
            this.ultraToolbarsManager1.ShowFullMenusDelay = 500;
            mainMenubar.DockedColumn = 0;
            mainMenubar.DockedRow = 0;
            mainMenubar.FloatingLocation = new System.Drawing.Point(459, 355);
            mainMenubar.FloatingSize = new System.Drawing.Size(160, 22);
            mainMenubar.IsMainMenuBar = true;
            mainMenubar.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            mnFile,
            mnHelp});
            mainMenubar.Text = "mainMenubar";
            mainToolbar.DockedColumn = 0;
            mainToolbar.DockedRow = 1;
            tbiImportProfile.InstanceProps.IsFirstInGroup = true;
            tbiAdd.InstanceProps.IsFirstInGroup = true;
            tbiAbout.InstanceProps.IsFirstInGroup = true;
            mainToolbar.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            tbiRefresh,
            tbiSave,
            tbiImportProfile,
            tbiExportProfile,
            tbiAdd,
            tbiCopy,
            tbiDelete,
            tbiEditProfile,
            tbiAbout});
            mainToolbar.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False;
            mainToolbar.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.False;
            mainToolbar.Text = "mainToolbar";
            contextMenu.DockedColumn = 0;
            contextMenu.DockedRow = 2;
            contextMenu.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            PopupMenuTool1});
            contextMenu.Text = "contextMenu";
            contextMenu.Visible = false;
            this.ultraToolbarsManager1.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] {
            mainMenubar,
            mainToolbar,
            contextMenu});
            mnFile1.SharedPropsInternal.Caption = "&File";
            mniImportProfile.InstanceProps.IsFirstInGroup = true;
            mniChangeServer.InstanceProps.IsFirstInGroup = true;
            mniExit.InstanceProps.IsFirstInGroup = true;
            mnFile1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            mniSave,
            mniImportProfile,
            mniExportProfile,
            mniChangeServer,
            mniExit});
            mniExit1.SharedPropsInternal.Caption = "E&xit";
            mniSave1.SharedPropsInternal.Caption = "Save";
            mniSave1.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlS;
            appearance11.Image = ((object)(resources.GetObject("appearance11.Image")));
            tbiRefresh1.SharedPropsInternal.AppearancesLarge.Appearance = appearance11;
            tbiRefresh1.SharedPropsInternal.Caption = "Reload profiles from server";
            appearance12.Image = ((object)(resources.GetObject("appearance12.Image")));
            tbiSave1.SharedPropsInternal.AppearancesLarge.Appearance = appearance12;
            tbiSave1.SharedPropsInternal.Caption = "Save profiles to server";
            appearance13.Image = ((object)(resources.GetObject("appearance13.Image")));
            tbiAdd1.SharedPropsInternal.AppearancesLarge.Appearance = appearance13;
            tbiAdd1.SharedPropsInternal.Caption = "Add new profile";
            appearance15.Image = ((object)(resources.GetObject("appearance15.Image")));
            tbiDelete1.SharedPropsInternal.AppearancesSmall.Appearance = appearance15;
            tbiDelete1.SharedPropsInternal.Caption = "Delete profile";
            appearance16.Image = ((object)(resources.GetObject("appearance16.Image")));
            tbiEditProfile1.SharedPropsInternal.AppearancesLarge.Appearance = appearance16;
            tbiEditProfile1.SharedPropsInternal.Caption = "Edit profile";
            appearance14.Image = ((object)(resources.GetObject("appearance14.Image")));
            tbiCopy1.SharedPropsInternal.AppearancesLarge.Appearance = appearance14;
            tbiCopy1.SharedPropsInternal.Caption = "Copy profile";
            mnHelp1.SharedPropsInternal.Caption = "&Help";
            mniAbout.InstanceProps.IsFirstInGroup = true;
            mnHelp1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            mniSystemInfo,
            mniAbout});
            mniSystemInfo1.SharedPropsInternal.Caption = "System Information";
            PopupMenuTool2.SharedPropsInternal.Caption = "PopupMenuTool1";
            mnurcExportProfile.InstanceProps.IsFirstInGroup = true;
            PopupMenuTool2.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            mnircEdit,
            mnircCopy,
            mnircDelete,
            mnurcExportProfile});
            mnircEdit1.SharedPropsInternal.Caption = "Edit";
            mnircCopy1.SharedPropsInternal.Caption = "Copy";
            mnircDelete1.SharedPropsInternal.Caption = "Delete";
            mniChangeServer1.SharedPropsInternal.Caption = "Change server";
            mniAbout1.SharedPropsInternal.Caption = "About";
            appearance17.Image = ((object)(resources.GetObject("appearance17.Image")));
            tbiAbout1.SharedPropsInternal.AppearancesLarge.Appearance = appearance17;
            tbiAbout1.SharedPropsInternal.Caption = "About";
            appearance19.Image = ((object)(resources.GetObject("appearance19.Image")));
            tbiImportProfile1.SharedPropsInternal.AppearancesLarge.Appearance = appearance19;
            tbiImportProfile1.SharedPropsInternal.Caption = "Import Profiles";
            appearance20.Image = ((object)(resources.GetObject("appearance20.Image")));
            tbiExportProfile1.SharedPropsInternal.AppearancesLarge.Appearance = appearance20;
            tbiExportProfile1.SharedPropsInternal.Caption = "Export Profile";
            mniImportProfile1.SharedPropsInternal.Caption = "Import Profiles";
            mniExportProfile1.SharedPropsInternal.Caption = "Export Profile";
            mnurcExportProfile1.SharedPropsInternal.Caption = "Export";
            this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            mnFile1,
            mniExit1,
            mniSave1,
            tbiRefresh1,
            tbiSave1,
            tbiAdd1,
            tbiDelete1,
            tbiEditProfile1,
            tbiCopy1,
            mnHelp1,
            mniSystemInfo1,
            PopupMenuTool2,
            mnircEdit1,
            mnircCopy1,
            mnircDelete1,
            mniChangeServer1,
            mniAbout1,
            tbiAbout1,
            tbiImportProfile1,
            tbiExportProfile1,
            mniImportProfile1,
            mniExportProfile1,
            mnurcExportProfile1});
            this.ultraToolbarsManager1.UseLargeImagesOnToolbar = true;
            this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
            // 
            // _frmdbcpProfiles_Toolbars_Dock_Area_Right
            // 
            this._frmdbcpProfiles_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(629, 64);
            this._frmdbcpProfiles_Toolbars_Dock_Area_Right.Name = "_frmdbcpProfiles_Toolbars_Dock_Area_Right";
            this._frmdbcpProfiles_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 329);
            this._frmdbcpProfiles_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _frmdbcpProfiles_Toolbars_Dock_Area_Top
            // 
            this._frmdbcpProfiles_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Top.Location = new System.Drawing.Point(0, 0);
            this._frmdbcpProfiles_Toolbars_Dock_Area_Top.Name = "_frmdbcpProfiles_Toolbars_Dock_Area_Top";
            this._frmdbcpProfiles_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(629, 64);
            this._frmdbcpProfiles_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _frmdbcpProfiles_Toolbars_Dock_Area_Bottom
            // 
            this._frmdbcpProfiles_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcpProfiles_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 393);
            this._frmdbcpProfiles_Toolbars_Dock_Area_Bottom.Name = "_frmdbcpProfiles_Toolbars_Dock_Area_Bottom";
            this._frmdbcpProfiles_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(629, 0);
            this._frmdbcpProfiles_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // timer1
            // 
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.FileName = "openFileDialog1";
            // 
            // sbMain
            // 
            this.sbMain.Location = new System.Drawing.Point(0, 393);
            this.sbMain.Name = "sbMain";
            sbMainPanel1.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring;
            this.sbMain.Panels.AddRange(new Infragistics.Win.UltraWinStatusBar.UltraStatusPanel[] {
            sbMainPanel1});
            this.sbMain.Size = new System.Drawing.Size(629, 23);
            this.sbMain.TabIndex = 5;
            this.sbMain.Text = "ultraStatusBar1";
            // 
            // frmdbcpProfiles
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(629, 416);
            this.Controls.Add(this.Form1_Fill_Panel);
            this.Controls.Add(this._frmdbcpProfiles_Toolbars_Dock_Area_Left);
            this.Controls.Add(this._frmdbcpProfiles_Toolbars_Dock_Area_Right);
            this.Controls.Add(this._frmdbcpProfiles_Toolbars_Dock_Area_Top);
            this.Controls.Add(this._frmdbcpProfiles_Toolbars_Dock_Area_Bottom);
            this.Controls.Add(this.sbMain);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmdbcpProfiles";
            this.Text = "DbCapture Profiles Manager";
            this.Load += new System.EventHandler(this.frmdbcpProfiles_Load);
            this.Shown += new System.EventHandler(this.frmdbcpProfiles_Shown);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.frmdbcpProfiles_FormClosed);
            this.Form1_Fill_Panel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.lvProfiles)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
