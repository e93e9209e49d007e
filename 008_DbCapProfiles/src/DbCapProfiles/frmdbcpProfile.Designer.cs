namespace DbCapProfiles
{
    partial class frmdbcpProfile
    {
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance25 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance26 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance27 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance28 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance29 = new Infragistics.Win.Appearance();
            Infragistics.Win.ValueListItem valueListItem5 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.ValueListItem valueListItem6 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance32 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance33 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance34 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance37 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance38 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance39 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance40 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance36 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance35 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab3 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab4 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar1 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("contextMenu");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool1 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("PopupMenuTool1");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool2 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("PopupMenuTool1");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool12 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircAppendAtBottom");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool13 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircReorder");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool14 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircAppend");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool15 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircInsert");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool16 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircEdit");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool17 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircDelete");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool5 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircAppendAtBottom");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool10 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircAppend");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool6 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircInsert");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool11 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircDelete");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool7 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircEdit");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool8 = new Infragistics.Win.UltraWinToolbars.ButtonTool("mnircReorder");
            this.ultraTabPageControl2 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ubtnEdit = new Infragistics.Win.Misc.UltraButton();
            this.ubtnInsert = new Infragistics.Win.Misc.UltraButton();
            this.ubtnOrder = new Infragistics.Win.Misc.UltraButton();
            this.ubtnDelete = new Infragistics.Win.Misc.UltraButton();
            this.ubtnAppend = new Infragistics.Win.Misc.UltraButton();
            this.ulblInternalValidation = new Infragistics.Win.Misc.UltraLabel();
            this.ucbInternalValidation = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.utxtDisplayName = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.utxtName = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ulblDisplayName = new Infragistics.Win.Misc.UltraLabel();
            this.ulblName = new Infragistics.Win.Misc.UltraLabel();
            this.ugpFieldProps = new Infragistics.Win.Misc.UltraGroupBox();
            this.gvSubProps = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.ugpFieldTree = new Infragistics.Win.Misc.UltraGroupBox();
            this.tvSubProps = new Infragistics.Win.UltraWinTree.UltraTree();
            this.ultraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ugpLineLevel = new Infragistics.Win.Misc.UltraGroupBox();
            this.uchkShowLineGridByDefault = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.uchkLineLevelEnabled = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.ugpOCRProcessing = new Infragistics.Win.Misc.UltraGroupBox();
            this.ucbDocFilterSearchMode = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ulblTemplateIdSearchDesc = new System.Windows.Forms.Label();
            this.uchkOutText = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.ulblOtherDesc = new Infragistics.Win.Misc.UltraLabel();
            this.ubtnDiscard = new Infragistics.Win.Misc.UltraButton();
            this.ulblTemplateDetect = new Infragistics.Win.Misc.UltraLabel();
            this.ucbTemplateDetect = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ulblDocFilterDocFilterSearchMode = new Infragistics.Win.Misc.UltraLabel();
            this.uchkDocFilterInDocument = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.ulblDocumentFilterDesc = new System.Windows.Forms.Label();
            this.ulblOCRPagesDesc = new System.Windows.Forms.Label();
            this.uoptsOCRPages = new Infragistics.Win.UltraWinEditors.UltraOptionSet();
            this.uchkFlattenDuplex = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.uchkOCREnabled = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.ugpScripts = new Infragistics.Win.Misc.UltraGroupBox();
            this.ulblOnEntryScript = new Infragistics.Win.Misc.UltraLabel();
            this.ucbOnEntryScript = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ucbRejectScript = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ucbDeleteScript = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ucbExportScript = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ucbValidationScript = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ulblRejectScript = new Infragistics.Win.Misc.UltraLabel();
            this.ulblDeleteScript = new Infragistics.Win.Misc.UltraLabel();
            this.ulblExportScript = new Infragistics.Win.Misc.UltraLabel();
            this.ulblValidationScript = new Infragistics.Win.Misc.UltraLabel();
            this.ultraTabPageControl3 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ubtnStateEdit = new Infragistics.Win.Misc.UltraButton();
            this.ubtnStateMoveDown = new Infragistics.Win.Misc.UltraButton();
            this.ubtnStateMoveUp = new Infragistics.Win.Misc.UltraButton();
            this.ubtnStateRemove = new Infragistics.Win.Misc.UltraButton();
            this.ubtnStateAdd = new Infragistics.Win.Misc.UltraButton();
            this.gvStates = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.ultraTabPageControl4 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ugpDeleteReasons = new Infragistics.Win.Misc.UltraGroupBox();
            this.lvDeleteReasons = new Infragistics.Win.UltraWinListView.UltraListView();
            this.ubtnDeleteReasonEdit = new Infragistics.Win.Misc.UltraButton();
            this.ubtnDeleteReasonMoveDown = new Infragistics.Win.Misc.UltraButton();
            this.ubtnDeleteReasonMoveUp = new Infragistics.Win.Misc.UltraButton();
            this.ubtnDeleteReasonDelete = new Infragistics.Win.Misc.UltraButton();
            this.ubtnDeleteReasonAdd = new Infragistics.Win.Misc.UltraButton();
            this.ugpOnHoldReasons = new Infragistics.Win.Misc.UltraGroupBox();
            this.lvOnHoldReasons = new Infragistics.Win.UltraWinListView.UltraListView();
            this.ubtnOnHoldReasonEdit = new Infragistics.Win.Misc.UltraButton();
            this.ubtnOnHoldReasonMoveDown = new Infragistics.Win.Misc.UltraButton();
            this.ubtnOnHoldReasonMoveUp = new Infragistics.Win.Misc.UltraButton();
            this.ubtnOnHoldReasonDelete = new Infragistics.Win.Misc.UltraButton();
            this.ubtnOnHoldReasonAdd = new Infragistics.Win.Misc.UltraButton();
            this.btnOK = new Infragistics.Win.Misc.UltraButton();
            this.btnCancel = new Infragistics.Win.Misc.UltraButton();
            this.errorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
            this.utabProperties = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.ultraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.frmProfile_Fill_Panel = new System.Windows.Forms.Panel();
            this._frmdbcpProfile_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
            this._frmdbcpProfile_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._frmdbcpProfile_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._frmdbcpProfile_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this.ultraTabPageControl2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ucbInternalValidation)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxtDisplayName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxtName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugpFieldProps)).BeginInit();
            this.ugpFieldProps.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gvSubProps)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugpFieldTree)).BeginInit();
            this.ugpFieldTree.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tvSubProps)).BeginInit();
            this.ultraTabPageControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ugpLineLevel)).BeginInit();
            this.ugpLineLevel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ugpOCRProcessing)).BeginInit();
            this.ugpOCRProcessing.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDocFilterSearchMode)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbTemplateDetect)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.uoptsOCRPages)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugpScripts)).BeginInit();
            this.ugpScripts.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ucbOnEntryScript)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbRejectScript)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDeleteScript)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbExportScript)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbValidationScript)).BeginInit();
            this.ultraTabPageControl3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gvStates)).BeginInit();
            this.ultraTabPageControl4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ugpDeleteReasons)).BeginInit();
            this.ugpDeleteReasons.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.lvDeleteReasons)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugpOnHoldReasons)).BeginInit();
            this.ugpOnHoldReasons.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.lvOnHoldReasons)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.utabProperties)).BeginInit();
            this.utabProperties.SuspendLayout();
            this.frmProfile_Fill_Panel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
            this.SuspendLayout();
            // 
            // ultraTabPageControl2
            // 
            this.ultraTabPageControl2.Controls.Add(this.ubtnEdit);
            this.ultraTabPageControl2.Controls.Add(this.ubtnInsert);
            this.ultraTabPageControl2.Controls.Add(this.ubtnOrder);
            this.ultraTabPageControl2.Controls.Add(this.ubtnDelete);
            this.ultraTabPageControl2.Controls.Add(this.ubtnAppend);
            this.ultraTabPageControl2.Controls.Add(this.ulblInternalValidation);
            this.ultraTabPageControl2.Controls.Add(this.ucbInternalValidation);
            this.ultraTabPageControl2.Controls.Add(this.utxtDisplayName);
            this.ultraTabPageControl2.Controls.Add(this.utxtName);
            this.ultraTabPageControl2.Controls.Add(this.ulblDisplayName);
            this.ultraTabPageControl2.Controls.Add(this.ulblName);
            this.ultraTabPageControl2.Controls.Add(this.ugpFieldProps);
            this.ultraTabPageControl2.Controls.Add(this.ugpFieldTree);
            this.ultraTabPageControl2.Location = new System.Drawing.Point(2, 24);
            this.ultraTabPageControl2.Name = "ultraTabPageControl2";
            this.ultraTabPageControl2.Size = new System.Drawing.Size(785, 621);
            // 
            // ubtnEdit
            // 
            this.ubtnEdit.Location = new System.Drawing.Point(183, 579);
            this.ubtnEdit.Name = "ubtnEdit";
            this.ubtnEdit.Size = new System.Drawing.Size(80, 23);
            this.ubtnEdit.TabIndex = 13;
            this.ubtnEdit.Text = "Edit";
            this.ubtnEdit.Click += new System.EventHandler(this.ubtnEdit_Click);
            // 
            // ubtnInsert
            // 
            this.ubtnInsert.Location = new System.Drawing.Point(95, 579);
            this.ubtnInsert.Name = "ubtnInsert";
            this.ubtnInsert.Size = new System.Drawing.Size(80, 23);
            this.ubtnInsert.TabIndex = 12;
            this.ubtnInsert.Text = "Insert";
            this.ubtnInsert.Click += new System.EventHandler(this.ubtnInsert_Click);
            // 
            // ubtnOrder
            // 
            this.ubtnOrder.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnOrder.Location = new System.Drawing.Point(355, 579);
            this.ubtnOrder.Name = "ubtnOrder";
            this.ubtnOrder.Size = new System.Drawing.Size(80, 23);
            this.ubtnOrder.TabIndex = 15;
            this.ubtnOrder.Text = "Reorder";
            this.ubtnOrder.Click += new System.EventHandler(this.ubtnOrder_Click);
            // 
            // ubtnDelete
            // 
            this.ubtnDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnDelete.Location = new System.Drawing.Point(269, 579);
            this.ubtnDelete.Name = "ubtnDelete";
            this.ubtnDelete.Size = new System.Drawing.Size(80, 23);
            this.ubtnDelete.TabIndex = 14;
            this.ubtnDelete.Text = "Delete";
            this.ubtnDelete.Click += new System.EventHandler(this.ubtnDelete_Click);
            // 
            // ubtnAppend
            // 
            this.ubtnAppend.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnAppend.Location = new System.Drawing.Point(9, 579);
            this.ubtnAppend.Name = "ubtnAppend";
            this.ubtnAppend.Size = new System.Drawing.Size(80, 23);
            this.ubtnAppend.TabIndex = 11;
            this.ubtnAppend.Text = "Append";
            this.ubtnAppend.Click += new System.EventHandler(this.ubtnAppend_Click);
            // 
            // ulblInternalValidation
            // 
            appearance9.TextVAlignAsString = "Middle";
            this.ulblInternalValidation.Appearance = appearance9;
            this.ulblInternalValidation.Location = new System.Drawing.Point(9, 80);
            this.ulblInternalValidation.Name = "ulblInternalValidation";
            this.ulblInternalValidation.Size = new System.Drawing.Size(168, 23);
            this.ulblInternalValidation.TabIndex = 6;
            this.ulblInternalValidation.Text = "Data format error";
            // 
            // ucbInternalValidation
            // 
            this.ucbInternalValidation.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
            this.ucbInternalValidation.Location = new System.Drawing.Point(183, 80);
            this.ucbInternalValidation.Name = "ucbInternalValidation";
            this.ucbInternalValidation.Size = new System.Drawing.Size(218, 21);
            this.ucbInternalValidation.TabIndex = 5;
            // 
            // utxtDisplayName
            // 
            this.utxtDisplayName.Location = new System.Drawing.Point(183, 40);
            this.utxtDisplayName.Name = "utxtDisplayName";
            this.utxtDisplayName.Size = new System.Drawing.Size(461, 21);
            this.utxtDisplayName.TabIndex = 3;
            // 
            // utxtName
            // 
            this.utxtName.Location = new System.Drawing.Point(183, 13);
            this.utxtName.Name = "utxtName";
            this.utxtName.Size = new System.Drawing.Size(461, 21);
            this.utxtName.TabIndex = 1;
            // 
            // ulblDisplayName
            // 
            appearance10.TextVAlignAsString = "Middle";
            this.ulblDisplayName.Appearance = appearance10;
            this.ulblDisplayName.Location = new System.Drawing.Point(9, 40);
            this.ulblDisplayName.Name = "ulblDisplayName";
            this.ulblDisplayName.Size = new System.Drawing.Size(100, 23);
            this.ulblDisplayName.TabIndex = 4;
            this.ulblDisplayName.Text = "Display name";
            // 
            // ulblName
            // 
            appearance14.TextVAlignAsString = "Middle";
            this.ulblName.Appearance = appearance14;
            this.ulblName.Location = new System.Drawing.Point(9, 13);
            this.ulblName.Name = "ulblName";
            this.ulblName.Size = new System.Drawing.Size(100, 23);
            this.ulblName.TabIndex = 2;
            this.ulblName.Text = "Name";
            // 
            // ugpFieldProps
            // 
            this.ugpFieldProps.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ugpFieldProps.Controls.Add(this.gvSubProps);
            this.ugpFieldProps.Location = new System.Drawing.Point(367, 119);
            this.ugpFieldProps.Name = "ugpFieldProps";
            this.ugpFieldProps.Size = new System.Drawing.Size(416, 445);
            this.ugpFieldProps.TabIndex = 9;
            this.ugpFieldProps.Text = "Properties";
            // 
            // gvSubProps
            // 
            this.gvSubProps.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            appearance15.BackColor = System.Drawing.SystemColors.Window;
            appearance15.BorderColor = System.Drawing.SystemColors.InactiveCaption;
            this.gvSubProps.DisplayLayout.Appearance = appearance15;
            this.gvSubProps.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this.gvSubProps.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            appearance16.BackColor = System.Drawing.SystemColors.ActiveBorder;
            appearance16.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance16.BorderColor = System.Drawing.SystemColors.Window;
            this.gvSubProps.DisplayLayout.GroupByBox.Appearance = appearance16;
            appearance17.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gvSubProps.DisplayLayout.GroupByBox.BandLabelAppearance = appearance17;
            this.gvSubProps.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            appearance18.BackColor = System.Drawing.SystemColors.ControlLightLight;
            appearance18.BackColor2 = System.Drawing.SystemColors.Control;
            appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance18.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gvSubProps.DisplayLayout.GroupByBox.PromptAppearance = appearance18;
            this.gvSubProps.DisplayLayout.MaxColScrollRegions = 1;
            this.gvSubProps.DisplayLayout.MaxRowScrollRegions = 1;
            appearance19.BackColor = System.Drawing.SystemColors.Window;
            appearance19.ForeColor = System.Drawing.SystemColors.ControlText;
            this.gvSubProps.DisplayLayout.Override.ActiveCellAppearance = appearance19;
            appearance20.BackColor = System.Drawing.SystemColors.Highlight;
            appearance20.ForeColor = System.Drawing.SystemColors.HighlightText;
            this.gvSubProps.DisplayLayout.Override.ActiveRowAppearance = appearance20;
            this.gvSubProps.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
            this.gvSubProps.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
            appearance21.BackColor = System.Drawing.SystemColors.Window;
            this.gvSubProps.DisplayLayout.Override.CardAreaAppearance = appearance21;
            appearance22.BorderColor = System.Drawing.Color.Silver;
            appearance22.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.gvSubProps.DisplayLayout.Override.CellAppearance = appearance22;
            this.gvSubProps.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;
            this.gvSubProps.DisplayLayout.Override.CellPadding = 0;
            appearance23.BackColor = System.Drawing.SystemColors.Control;
            appearance23.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance23.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance23.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance23.BorderColor = System.Drawing.SystemColors.Window;
            this.gvSubProps.DisplayLayout.Override.GroupByRowAppearance = appearance23;
            appearance25.TextHAlignAsString = "Left";
            this.gvSubProps.DisplayLayout.Override.HeaderAppearance = appearance25;
            this.gvSubProps.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
            this.gvSubProps.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
            appearance24.BackColor = System.Drawing.SystemColors.Window;
            appearance24.BorderColor = System.Drawing.Color.Silver;
            this.gvSubProps.DisplayLayout.Override.RowAppearance = appearance24;
            this.gvSubProps.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            appearance26.BackColor = System.Drawing.SystemColors.ControlLight;
            this.gvSubProps.DisplayLayout.Override.TemplateAddRowAppearance = appearance26;
            this.gvSubProps.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
            this.gvSubProps.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.gvSubProps.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy;
            this.gvSubProps.Location = new System.Drawing.Point(6, 19);
            this.gvSubProps.Name = "gvSubProps";
            this.gvSubProps.Size = new System.Drawing.Size(404, 420);
            this.gvSubProps.TabIndex = 10;
            this.gvSubProps.Text = "ultraGrid1";
            this.gvSubProps.AfterCellUpdate += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.gvSubProps_AfterCellUpdate);
            this.gvSubProps.CellListSelect += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.gvSubProps_CellListSelect);
            this.gvSubProps.BeforeExitEditMode += new Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventHandler(this.gvSubProps_BeforeExitEditMode);
            this.gvSubProps.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.gvSubProps_InitializeLayout);
            // 
            // ugpFieldTree
            // 
            this.ugpFieldTree.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ugpFieldTree.Controls.Add(this.tvSubProps);
            this.ugpFieldTree.Location = new System.Drawing.Point(3, 119);
            this.ugpFieldTree.Name = "ugpFieldTree";
            this.ugpFieldTree.Size = new System.Drawing.Size(364, 445);
            this.ugpFieldTree.TabIndex = 7;
            this.ugpFieldTree.Text = "Structure";
            // 
            // tvSubProps
            // 
            this.tvSubProps.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tvSubProps.Location = new System.Drawing.Point(6, 19);
            this.tvSubProps.Name = "tvSubProps";
            this.tvSubProps.Size = new System.Drawing.Size(352, 420);
            this.tvSubProps.TabIndex = 8;
            this.tvSubProps.AfterSelect += new Infragistics.Win.UltraWinTree.AfterNodeSelectEventHandler(this.tvSubProps_AfterSelect);
            this.tvSubProps.MouseDown += new System.Windows.Forms.MouseEventHandler(this.tvSubProps_MouseDown);
            this.tvSubProps.MouseUp += new System.Windows.Forms.MouseEventHandler(this.tvSubProps_MouseUp);
            this.tvSubProps.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.tvSubProps_MouseDoubleClick);
            this.tvSubProps.BeforeSelect += new Infragistics.Win.UltraWinTree.BeforeNodeSelectEventHandler(this.tvSubProps_BeforeSelect);
            // 
            // ultraTabPageControl1
            // 
            this.ultraTabPageControl1.Controls.Add(this.ugpLineLevel);
            this.ultraTabPageControl1.Controls.Add(this.ugpOCRProcessing);
            this.ultraTabPageControl1.Controls.Add(this.ugpScripts);
            this.ultraTabPageControl1.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl1.Name = "ultraTabPageControl1";
            this.ultraTabPageControl1.Size = new System.Drawing.Size(785, 621);
            this.ultraTabPageControl1.Paint += new System.Windows.Forms.PaintEventHandler(this.ultraTabPageControl1_Paint);
            // 
            // ugpLineLevel
            // 
            this.ugpLineLevel.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left
            | System.Windows.Forms.AnchorStyles.Right;
            this.ugpLineLevel.Controls.Add(this.uchkShowLineGridByDefault);
            this.ugpLineLevel.Controls.Add(this.uchkLineLevelEnabled);
            this.ugpLineLevel.Location = new System.Drawing.Point(18, 539);
            this.ugpLineLevel.Name = "ugpLineLevel";
            this.ugpLineLevel.Size = new System.Drawing.Size(746, 70);
            this.ugpLineLevel.TabIndex = 48;
            this.ugpLineLevel.Text = "Line level";
            // 
            // uchkShowLineGridByDefault
            // 
            this.uchkShowLineGridByDefault.Location = new System.Drawing.Point(345, 28);
            this.uchkShowLineGridByDefault.Name = "uchkShowLineGridByDefault";
            this.uchkShowLineGridByDefault.Size = new System.Drawing.Size(335, 20);
            this.uchkShowLineGridByDefault.TabIndex = 45;
            this.uchkShowLineGridByDefault.Text = "Show line level grid by default";
            // 
            // uchkLineLevelEnabled
            // 
            this.uchkLineLevelEnabled.Location = new System.Drawing.Point(128, 28);
            this.uchkLineLevelEnabled.Name = "uchkLineLevelEnabled";
            this.uchkLineLevelEnabled.Size = new System.Drawing.Size(120, 20);
            this.uchkLineLevelEnabled.TabIndex = 44;
            this.uchkLineLevelEnabled.Text = "Enabled";
            this.uchkLineLevelEnabled.CheckedChanged += new System.EventHandler(this.uchkLineLevelEnabled_CheckedChanged);
            // 
            // ugpOCRProcessing
            // 
            this.ugpOCRProcessing.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ugpOCRProcessing.Controls.Add(this.ucbDocFilterSearchMode);
            this.ugpOCRProcessing.Controls.Add(this.ulblTemplateIdSearchDesc);
            this.ugpOCRProcessing.Controls.Add(this.uchkOutText);
            this.ugpOCRProcessing.Controls.Add(this.ulblOtherDesc);
            this.ugpOCRProcessing.Controls.Add(this.ubtnDiscard);
            this.ugpOCRProcessing.Controls.Add(this.ulblTemplateDetect);
            this.ugpOCRProcessing.Controls.Add(this.ucbTemplateDetect);
            this.ugpOCRProcessing.Controls.Add(this.ulblDocFilterDocFilterSearchMode);
            this.ugpOCRProcessing.Controls.Add(this.uchkDocFilterInDocument);
            this.ugpOCRProcessing.Controls.Add(this.ulblDocumentFilterDesc);
            this.ugpOCRProcessing.Controls.Add(this.ulblOCRPagesDesc);
            this.ugpOCRProcessing.Controls.Add(this.uoptsOCRPages);
            this.ugpOCRProcessing.Controls.Add(this.uchkFlattenDuplex);
            this.ugpOCRProcessing.Controls.Add(this.uchkOCREnabled);
            this.ugpOCRProcessing.Location = new System.Drawing.Point(18, 172);
            this.ugpOCRProcessing.Name = "ugpOCRProcessing";
            this.ugpOCRProcessing.Size = new System.Drawing.Size(746, 361);
            this.ugpOCRProcessing.TabIndex = 47;
            this.ugpOCRProcessing.Text = "OCR processing";
            // 
            // ucbDocFilterSearchMode
            // 
            this.ucbDocFilterSearchMode.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
            this.ucbDocFilterSearchMode.Location = new System.Drawing.Point(329, 261);
            this.ucbDocFilterSearchMode.Name = "ucbDocFilterSearchMode";
            this.ucbDocFilterSearchMode.Size = new System.Drawing.Size(203, 21);
            this.ucbDocFilterSearchMode.TabIndex = 40;
            // 
            // ulblTemplateIdSearchDesc
            // 
            this.ulblTemplateIdSearchDesc.AutoSize = true;
            this.ulblTemplateIdSearchDesc.Location = new System.Drawing.Point(83, 129);
            this.ulblTemplateIdSearchDesc.Name = "ulblTemplateIdSearchDesc";
            this.ulblTemplateIdSearchDesc.Size = new System.Drawing.Size(151, 13);
            this.ulblTemplateIdSearchDesc.TabIndex = 34;
            this.ulblTemplateIdSearchDesc.Text = "Template identification search:";
            // 
            // uchkOutText
            // 
            this.uchkOutText.Location = new System.Drawing.Point(128, 324);
            this.uchkOutText.Name = "uchkOutText";
            this.uchkOutText.Size = new System.Drawing.Size(266, 20);
            this.uchkOutText.TabIndex = 43;
            this.uchkOutText.Text = "Export page text";
            // 
            // ulblOtherDesc
            // 
            appearance27.TextVAlignAsString = "Middle";
            this.ulblOtherDesc.Appearance = appearance27;
            this.ulblOtherDesc.Location = new System.Drawing.Point(86, 304);
            this.ulblOtherDesc.Name = "ulblOtherDesc";
            this.ulblOtherDesc.Size = new System.Drawing.Size(226, 14);
            this.ulblOtherDesc.TabIndex = 42;
            this.ulblOtherDesc.Text = "Other proprties";
            // 
            // ubtnDiscard
            // 
            this.ubtnDiscard.Location = new System.Drawing.Point(538, 158);
            this.ubtnDiscard.Name = "ubtnDiscard";
            this.ubtnDiscard.Size = new System.Drawing.Size(142, 23);
            this.ubtnDiscard.TabIndex = 37;
            this.ubtnDiscard.Text = "Ignore Identifiers";
            this.ubtnDiscard.Click += new System.EventHandler(this.ubtnDiscard_Click);
            // 
            // ulblTemplateDetect
            // 
            appearance28.TextVAlignAsString = "Middle";
            this.ulblTemplateDetect.Appearance = appearance28;
            this.ulblTemplateDetect.Location = new System.Drawing.Point(128, 158);
            this.ulblTemplateDetect.Name = "ulblTemplateDetect";
            this.ulblTemplateDetect.Size = new System.Drawing.Size(125, 23);
            this.ulblTemplateDetect.TabIndex = 36;
            this.ulblTemplateDetect.Text = "Include pages";
            // 
            // ucbTemplateDetect
            // 
            this.ucbTemplateDetect.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
            this.ucbTemplateDetect.Location = new System.Drawing.Point(329, 160);
            this.ucbTemplateDetect.Name = "ucbTemplateDetect";
            this.ucbTemplateDetect.Size = new System.Drawing.Size(203, 21);
            this.ucbTemplateDetect.TabIndex = 35;
            // 
            // ulblDocFilterDocFilterSearchMode
            // 
            appearance29.TextVAlignAsString = "Middle";
            this.ulblDocFilterDocFilterSearchMode.Appearance = appearance29;
            this.ulblDocFilterDocFilterSearchMode.Location = new System.Drawing.Point(128, 261);
            this.ulblDocFilterDocFilterSearchMode.Name = "ulblDocFilterDocFilterSearchMode";
            this.ulblDocFilterDocFilterSearchMode.Size = new System.Drawing.Size(276, 23);
            this.ulblDocFilterDocFilterSearchMode.TabIndex = 41;
            this.ulblDocFilterDocFilterSearchMode.Text = "Search sheet front/back";
            // 
            // uchkDocFilterInDocument
            // 
            this.uchkDocFilterInDocument.Location = new System.Drawing.Point(128, 235);
            this.uchkDocFilterInDocument.Name = "uchkDocFilterInDocument";
            this.uchkDocFilterInDocument.Size = new System.Drawing.Size(363, 20);
            this.uchkDocFilterInDocument.TabIndex = 39;
            this.uchkDocFilterInDocument.Text = "Identification mark document inclusive";
            // 
            // ulblDocumentFilterDesc
            // 
            this.ulblDocumentFilterDesc.AutoSize = true;
            this.ulblDocumentFilterDesc.Location = new System.Drawing.Point(83, 205);
            this.ulblDocumentFilterDesc.Name = "ulblDocumentFilterDesc";
            this.ulblDocumentFilterDesc.Size = new System.Drawing.Size(238, 13);
            this.ulblDocumentFilterDesc.TabIndex = 38;
            this.ulblDocumentFilterDesc.Text = "Document filtering used to separate attachments:";
            // 
            // ulblOCRPagesDesc
            // 
            this.ulblOCRPagesDesc.AutoSize = true;
            this.ulblOCRPagesDesc.Location = new System.Drawing.Point(83, 62);
            this.ulblOCRPagesDesc.Name = "ulblOCRPagesDesc";
            this.ulblOCRPagesDesc.Size = new System.Drawing.Size(181, 13);
            this.ulblOCRPagesDesc.TabIndex = 31;
            this.ulblOCRPagesDesc.Text = "Pages to process within a document:";
            // 
            // uoptsOCRPages
            // 
            this.uoptsOCRPages.BorderStyle = Infragistics.Win.UIElementBorderStyle.None;
            this.uoptsOCRPages.CheckedIndex = 0;
            valueListItem5.DataValue = true;
            valueListItem5.DisplayText = "All pages";
            valueListItem6.DataValue = false;
            valueListItem6.DisplayText = "Front/back only";
            this.uoptsOCRPages.Items.AddRange(new Infragistics.Win.ValueListItem[] {
            valueListItem5,
            valueListItem6});
            this.uoptsOCRPages.ItemSpacingVertical = 8;
            this.uoptsOCRPages.Location = new System.Drawing.Point(130, 89);
            this.uoptsOCRPages.Name = "uoptsOCRPages";
            this.uoptsOCRPages.Size = new System.Drawing.Size(220, 23);
            this.uoptsOCRPages.TabIndex = 32;
            this.uoptsOCRPages.Text = "All pages";
            // 
            // uchkFlattenDuplex
            // 
            this.uchkFlattenDuplex.Location = new System.Drawing.Point(409, 89);
            this.uchkFlattenDuplex.Name = "uchkFlattenDuplex";
            this.uchkFlattenDuplex.Size = new System.Drawing.Size(235, 20);
            this.uchkFlattenDuplex.TabIndex = 33;
            this.uchkFlattenDuplex.Text = "Flatten duplex";
            this.uchkFlattenDuplex.CheckedChanged += new System.EventHandler(this.uchkFlattenDuplex_CheckedChanged_1);
            // 
            // uchkOCREnabled
            // 
            this.uchkOCREnabled.Location = new System.Drawing.Point(13, 29);
            this.uchkOCREnabled.Name = "uchkOCREnabled";
            this.uchkOCREnabled.Size = new System.Drawing.Size(100, 20);
            this.uchkOCREnabled.TabIndex = 30;
            this.uchkOCREnabled.Text = "Enabled";
            this.uchkOCREnabled.CheckedChanged += new System.EventHandler(this.uchkOCREnabled_CheckedChanged);
            // 
            // ugpScripts
            // 
            this.ugpScripts.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ugpScripts.Controls.Add(this.ulblOnEntryScript);
            this.ugpScripts.Controls.Add(this.ucbOnEntryScript);
            this.ugpScripts.Controls.Add(this.ucbRejectScript);
            this.ugpScripts.Controls.Add(this.ucbDeleteScript);
            this.ugpScripts.Controls.Add(this.ucbExportScript);
            this.ugpScripts.Controls.Add(this.ucbValidationScript);
            this.ugpScripts.Controls.Add(this.ulblRejectScript);
            this.ugpScripts.Controls.Add(this.ulblDeleteScript);
            this.ugpScripts.Controls.Add(this.ulblExportScript);
            this.ugpScripts.Controls.Add(this.ulblValidationScript);
            this.ugpScripts.Location = new System.Drawing.Point(18, 3);
            this.ugpScripts.Name = "ugpScripts";
            this.ugpScripts.Size = new System.Drawing.Size(746, 163);
            this.ugpScripts.TabIndex = 46;
            this.ugpScripts.Text = "Scripts";
            // 
            // ulblOnEntryScript
            // 
            appearance1.TextVAlignAsString = "Middle";
            this.ulblOnEntryScript.Appearance = appearance1;
            this.ulblOnEntryScript.Location = new System.Drawing.Point(13, 127);
            this.ulblOnEntryScript.Name = "ulblOnEntryScript";
            this.ulblOnEntryScript.Size = new System.Drawing.Size(76, 23);
            this.ulblOnEntryScript.TabIndex = 29;
            this.ulblOnEntryScript.Text = "On Entry";
            this.ulblOnEntryScript.Click += new System.EventHandler(this.ulblOnEntryScript_Click);
            // 
            // ucbOnEntryScript
            // 
            this.ucbOnEntryScript.Location = new System.Drawing.Point(165, 127);
            this.ucbOnEntryScript.Name = "ucbOnEntryScript";
            this.ucbOnEntryScript.Size = new System.Drawing.Size(443, 21);
            this.ucbOnEntryScript.TabIndex = 28;
            this.ucbOnEntryScript.BeforeDropDown += new System.ComponentModel.CancelEventHandler(this.ucbOnEntryScript_BeforeDropDown);
            // 
            // ucbRejectScript
            // 
            this.ucbRejectScript.Location = new System.Drawing.Point(165, 100);
            this.ucbRejectScript.Name = "ucbRejectScript";
            this.ucbRejectScript.Size = new System.Drawing.Size(443, 21);
            this.ucbRejectScript.TabIndex = 26;
            this.ucbRejectScript.ValueChanged += new System.EventHandler(this.ucbRejectScript_ValueChanged);
            this.ucbRejectScript.BeforeDropDown += new System.ComponentModel.CancelEventHandler(this.ucbRejectScript_BeforeDropDown);
            // 
            // ucbDeleteScript
            // 
            this.ucbDeleteScript.Location = new System.Drawing.Point(165, 73);
            this.ucbDeleteScript.Name = "ucbDeleteScript";
            this.ucbDeleteScript.Size = new System.Drawing.Size(443, 21);
            this.ucbDeleteScript.TabIndex = 24;
            this.ucbDeleteScript.BeforeDropDown += new System.ComponentModel.CancelEventHandler(this.ucbDeleteScript_BeforeDropDown);
            // 
            // ucbExportScript
            // 
            this.ucbExportScript.Location = new System.Drawing.Point(165, 46);
            this.ucbExportScript.Name = "ucbExportScript";
            this.ucbExportScript.Size = new System.Drawing.Size(443, 21);
            this.ucbExportScript.TabIndex = 22;
            this.ucbExportScript.BeforeDropDown += new System.ComponentModel.CancelEventHandler(this.ucbExportScript_BeforeDropDown);
            // 
            // ucbValidationScript
            // 
            this.ucbValidationScript.Location = new System.Drawing.Point(165, 19);
            this.ucbValidationScript.Name = "ucbValidationScript";
            this.ucbValidationScript.Size = new System.Drawing.Size(443, 21);
            this.ucbValidationScript.TabIndex = 20;
            this.ucbValidationScript.BeforeDropDown += new System.ComponentModel.CancelEventHandler(this.ucbValidationScript_BeforeDropDown);
            // 
            // ulblRejectScript
            // 
            appearance2.TextVAlignAsString = "Middle";
            this.ulblRejectScript.Appearance = appearance2;
            this.ulblRejectScript.Location = new System.Drawing.Point(13, 100);
            this.ulblRejectScript.Name = "ulblRejectScript";
            this.ulblRejectScript.Size = new System.Drawing.Size(146, 23);
            this.ulblRejectScript.TabIndex = 27;
            this.ulblRejectScript.Text = "On Hold/Reject";
            // 
            // ulblDeleteScript
            // 
            appearance3.TextVAlignAsString = "Middle";
            this.ulblDeleteScript.Appearance = appearance3;
            this.ulblDeleteScript.Location = new System.Drawing.Point(12, 73);
            this.ulblDeleteScript.Name = "ulblDeleteScript";
            this.ulblDeleteScript.Size = new System.Drawing.Size(74, 23);
            this.ulblDeleteScript.TabIndex = 25;
            this.ulblDeleteScript.Text = "Delete";
            // 
            // ulblExportScript
            // 
            appearance4.TextVAlignAsString = "Middle";
            this.ulblExportScript.Appearance = appearance4;
            this.ulblExportScript.Location = new System.Drawing.Point(12, 46);
            this.ulblExportScript.Name = "ulblExportScript";
            this.ulblExportScript.Size = new System.Drawing.Size(74, 23);
            this.ulblExportScript.TabIndex = 23;
            this.ulblExportScript.Text = "Export";
            // 
            // ulblValidationScript
            // 
            appearance5.TextVAlignAsString = "Middle";
            this.ulblValidationScript.Appearance = appearance5;
            this.ulblValidationScript.Location = new System.Drawing.Point(12, 19);
            this.ulblValidationScript.Name = "ulblValidationScript";
            this.ulblValidationScript.Size = new System.Drawing.Size(74, 23);
            this.ulblValidationScript.TabIndex = 21;
            this.ulblValidationScript.Text = "Validation";
            // 
            // ultraTabPageControl3
            // 
            this.ultraTabPageControl3.Controls.Add(this.ubtnStateEdit);
            this.ultraTabPageControl3.Controls.Add(this.ubtnStateMoveDown);
            this.ultraTabPageControl3.Controls.Add(this.ubtnStateMoveUp);
            this.ultraTabPageControl3.Controls.Add(this.ubtnStateRemove);
            this.ultraTabPageControl3.Controls.Add(this.ubtnStateAdd);
            this.ultraTabPageControl3.Controls.Add(this.gvStates);
            this.ultraTabPageControl3.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl3.Name = "ultraTabPageControl3";
            this.ultraTabPageControl3.Size = new System.Drawing.Size(785, 621);
            // 
            // ubtnStateEdit
            // 
            this.ubtnStateEdit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnStateEdit.Location = new System.Drawing.Point(583, 583);
            this.ubtnStateEdit.Name = "ubtnStateEdit";
            this.ubtnStateEdit.Size = new System.Drawing.Size(75, 23);
            this.ubtnStateEdit.TabIndex = 62;
            this.ubtnStateEdit.Text = "Edit";
            this.ubtnStateEdit.Click += new System.EventHandler(this.ubtnStateEdit_Click);
            // 
            // ubtnStateMoveDown
            // 
            this.ubtnStateMoveDown.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnStateMoveDown.Font = new System.Drawing.Font("Wingdings 3", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(2)));
            this.ubtnStateMoveDown.Location = new System.Drawing.Point(745, 89);
            this.ubtnStateMoveDown.Name = "ubtnStateMoveDown";
            this.ubtnStateMoveDown.Size = new System.Drawing.Size(33, 23);
            this.ubtnStateMoveDown.TabIndex = 65;
            this.ubtnStateMoveDown.Text = "q";
            this.ubtnStateMoveDown.Click += new System.EventHandler(this.ubtnStateMoveDown_Click);
            // 
            // ubtnStateMoveUp
            // 
            this.ubtnStateMoveUp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnStateMoveUp.Font = new System.Drawing.Font("Wingdings 3", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(2)));
            this.ubtnStateMoveUp.Location = new System.Drawing.Point(745, 60);
            this.ubtnStateMoveUp.Name = "ubtnStateMoveUp";
            this.ubtnStateMoveUp.Size = new System.Drawing.Size(33, 23);
            this.ubtnStateMoveUp.TabIndex = 64;
            this.ubtnStateMoveUp.Text = "p";
            this.ubtnStateMoveUp.Click += new System.EventHandler(this.ubtnStateMoveUp_Click);
            // 
            // ubtnStateRemove
            // 
            this.ubtnStateRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnStateRemove.Location = new System.Drawing.Point(664, 583);
            this.ubtnStateRemove.Name = "ubtnStateRemove";
            this.ubtnStateRemove.Size = new System.Drawing.Size(75, 23);
            this.ubtnStateRemove.TabIndex = 63;
            this.ubtnStateRemove.Text = "Delete";
            this.ubtnStateRemove.Click += new System.EventHandler(this.ubtnStateRemove_Click);
            // 
            // ubtnStateAdd
            // 
            this.ubtnStateAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnStateAdd.Location = new System.Drawing.Point(502, 583);
            this.ubtnStateAdd.Name = "ubtnStateAdd";
            this.ubtnStateAdd.Size = new System.Drawing.Size(75, 23);
            this.ubtnStateAdd.TabIndex = 61;
            this.ubtnStateAdd.Text = "Add";
            this.ubtnStateAdd.Click += new System.EventHandler(this.ubtnStateAdd_Click);
            // 
            // gvStates
            // 
            this.gvStates.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            appearance32.BackColor = System.Drawing.SystemColors.Window;
            appearance32.BorderColor = System.Drawing.SystemColors.InactiveCaption;
            this.gvStates.DisplayLayout.Appearance = appearance32;
            this.gvStates.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this.gvStates.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            appearance33.BackColor = System.Drawing.SystemColors.ActiveBorder;
            appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance33.BorderColor = System.Drawing.SystemColors.Window;
            this.gvStates.DisplayLayout.GroupByBox.Appearance = appearance33;
            appearance34.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gvStates.DisplayLayout.GroupByBox.BandLabelAppearance = appearance34;
            this.gvStates.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            appearance37.BackColor = System.Drawing.SystemColors.ControlLightLight;
            appearance37.BackColor2 = System.Drawing.SystemColors.Control;
            appearance37.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance37.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gvStates.DisplayLayout.GroupByBox.PromptAppearance = appearance37;
            this.gvStates.DisplayLayout.MaxColScrollRegions = 1;
            this.gvStates.DisplayLayout.MaxRowScrollRegions = 1;
            appearance38.BackColor = System.Drawing.SystemColors.Window;
            appearance38.ForeColor = System.Drawing.SystemColors.ControlText;
            this.gvStates.DisplayLayout.Override.ActiveCellAppearance = appearance38;
            appearance39.BackColor = System.Drawing.SystemColors.Highlight;
            appearance39.ForeColor = System.Drawing.SystemColors.HighlightText;
            this.gvStates.DisplayLayout.Override.ActiveRowAppearance = appearance39;
            this.gvStates.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
            this.gvStates.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
            appearance40.BackColor = System.Drawing.SystemColors.Window;
            this.gvStates.DisplayLayout.Override.CardAreaAppearance = appearance40;
            appearance6.BorderColor = System.Drawing.Color.Silver;
            appearance6.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.gvStates.DisplayLayout.Override.CellAppearance = appearance6;
            this.gvStates.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;
            this.gvStates.DisplayLayout.Override.CellPadding = 0;
            appearance7.BackColor = System.Drawing.SystemColors.Control;
            appearance7.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance7.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance7.BorderColor = System.Drawing.SystemColors.Window;
            this.gvStates.DisplayLayout.Override.GroupByRowAppearance = appearance7;
            appearance36.TextHAlignAsString = "Left";
            this.gvStates.DisplayLayout.Override.HeaderAppearance = appearance36;
            this.gvStates.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
            this.gvStates.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
            appearance13.BackColor = System.Drawing.SystemColors.Window;
            appearance13.BorderColor = System.Drawing.Color.Silver;
            this.gvStates.DisplayLayout.Override.RowAppearance = appearance13;
            this.gvStates.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            appearance35.BackColor = System.Drawing.SystemColors.ControlLight;
            this.gvStates.DisplayLayout.Override.TemplateAddRowAppearance = appearance35;
            this.gvStates.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
            this.gvStates.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.gvStates.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy;
            this.gvStates.Location = new System.Drawing.Point(24, 24);
            this.gvStates.Name = "gvStates";
            this.gvStates.Size = new System.Drawing.Size(715, 542);
            this.gvStates.TabIndex = 60;
            this.gvStates.Text = "ultraGrid1";
            this.gvStates.BeforeExitEditMode += new Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventHandler(this.gvStates_BeforeExitEditMode);
            this.gvStates.DoubleClickCell += new Infragistics.Win.UltraWinGrid.DoubleClickCellEventHandler(this.gvStates_DoubleClickCell);
            // 
            // ultraTabPageControl4
            // 
            this.ultraTabPageControl4.Controls.Add(this.ugpDeleteReasons);
            this.ultraTabPageControl4.Controls.Add(this.ugpOnHoldReasons);
            this.ultraTabPageControl4.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl4.Name = "ultraTabPageControl4";
            this.ultraTabPageControl4.Size = new System.Drawing.Size(785, 621);
            // 
            // ugpDeleteReasons
            // 
            this.ugpDeleteReasons.Controls.Add(this.lvDeleteReasons);
            this.ugpDeleteReasons.Controls.Add(this.ubtnDeleteReasonEdit);
            this.ugpDeleteReasons.Controls.Add(this.ubtnDeleteReasonMoveDown);
            this.ugpDeleteReasons.Controls.Add(this.ubtnDeleteReasonMoveUp);
            this.ugpDeleteReasons.Controls.Add(this.ubtnDeleteReasonDelete);
            this.ugpDeleteReasons.Controls.Add(this.ubtnDeleteReasonAdd);
            this.ugpDeleteReasons.Location = new System.Drawing.Point(392, 3);
            this.ugpDeleteReasons.Name = "ugpDeleteReasons";
            this.ugpDeleteReasons.Size = new System.Drawing.Size(390, 603);
            this.ugpDeleteReasons.TabIndex = 73;
            this.ugpDeleteReasons.Text = "Delete reasons";
            // 
            // lvDeleteReasons
            // 
            this.lvDeleteReasons.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.False;
            this.lvDeleteReasons.ItemSettings.HideSelection = false;
            this.lvDeleteReasons.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Single;
            this.lvDeleteReasons.Location = new System.Drawing.Point(6, 28);
            this.lvDeleteReasons.Name = "lvDeleteReasons";
            this.lvDeleteReasons.Size = new System.Drawing.Size(340, 510);
            this.lvDeleteReasons.TabIndex = 78;
            this.lvDeleteReasons.Text = "ultraListView1";
            this.lvDeleteReasons.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details;
            this.lvDeleteReasons.Enter += new System.EventHandler(this.lvDeleteReasons_Enter);
            this.lvDeleteReasons.ItemDoubleClick += new Infragistics.Win.UltraWinListView.ItemDoubleClickEventHandler(this.lvDeleteReasons_ItemDoubleClick);
            this.lvDeleteReasons.ItemActivated += new Infragistics.Win.UltraWinListView.ItemActivatedEventHandler(this.lvDeleteReasons_ItemActivated);
            // 
            // ubtnDeleteReasonEdit
            // 
            this.ubtnDeleteReasonEdit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnDeleteReasonEdit.Location = new System.Drawing.Point(271, 559);
            this.ubtnDeleteReasonEdit.Name = "ubtnDeleteReasonEdit";
            this.ubtnDeleteReasonEdit.Size = new System.Drawing.Size(75, 23);
            this.ubtnDeleteReasonEdit.TabIndex = 81;
            this.ubtnDeleteReasonEdit.Text = "Edit";
            this.ubtnDeleteReasonEdit.Click += new System.EventHandler(this.ubtnDeleteReasonEdit_Click);
            // 
            // ubtnDeleteReasonMoveDown
            // 
            this.ubtnDeleteReasonMoveDown.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnDeleteReasonMoveDown.Font = new System.Drawing.Font("Wingdings 3", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(2)));
            this.ubtnDeleteReasonMoveDown.Location = new System.Drawing.Point(352, 57);
            this.ubtnDeleteReasonMoveDown.Name = "ubtnDeleteReasonMoveDown";
            this.ubtnDeleteReasonMoveDown.Size = new System.Drawing.Size(33, 23);
            this.ubtnDeleteReasonMoveDown.TabIndex = 83;
            this.ubtnDeleteReasonMoveDown.Text = "q";
            this.ubtnDeleteReasonMoveDown.Click += new System.EventHandler(this.ubtnDeleteReasonMoveDown_Click);
            // 
            // ubtnDeleteReasonMoveUp
            // 
            this.ubtnDeleteReasonMoveUp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnDeleteReasonMoveUp.Font = new System.Drawing.Font("Wingdings 3", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(2)));
            this.ubtnDeleteReasonMoveUp.Location = new System.Drawing.Point(352, 28);
            this.ubtnDeleteReasonMoveUp.Name = "ubtnDeleteReasonMoveUp";
            this.ubtnDeleteReasonMoveUp.Size = new System.Drawing.Size(33, 23);
            this.ubtnDeleteReasonMoveUp.TabIndex = 82;
            this.ubtnDeleteReasonMoveUp.Text = "p";
            this.ubtnDeleteReasonMoveUp.Click += new System.EventHandler(this.ubtnDeleteReasonMoveUp_Click);
            // 
            // ubtnDeleteReasonDelete
            // 
            this.ubtnDeleteReasonDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnDeleteReasonDelete.Location = new System.Drawing.Point(190, 559);
            this.ubtnDeleteReasonDelete.Name = "ubtnDeleteReasonDelete";
            this.ubtnDeleteReasonDelete.Size = new System.Drawing.Size(75, 23);
            this.ubtnDeleteReasonDelete.TabIndex = 80;
            this.ubtnDeleteReasonDelete.Text = "Delete";
            this.ubtnDeleteReasonDelete.Click += new System.EventHandler(this.ubtnDeleteReasonDelete_Click);
            // 
            // ubtnDeleteReasonAdd
            // 
            this.ubtnDeleteReasonAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnDeleteReasonAdd.Location = new System.Drawing.Point(109, 559);
            this.ubtnDeleteReasonAdd.Name = "ubtnDeleteReasonAdd";
            this.ubtnDeleteReasonAdd.Size = new System.Drawing.Size(75, 23);
            this.ubtnDeleteReasonAdd.TabIndex = 79;
            this.ubtnDeleteReasonAdd.Text = "Add";
            this.ubtnDeleteReasonAdd.Click += new System.EventHandler(this.ubtnDeleteReasonAdd_Click);
            // 
            // ugpOnHoldReasons
            // 
            this.ugpOnHoldReasons.Controls.Add(this.lvOnHoldReasons);
            this.ugpOnHoldReasons.Controls.Add(this.ubtnOnHoldReasonEdit);
            this.ugpOnHoldReasons.Controls.Add(this.ubtnOnHoldReasonMoveDown);
            this.ugpOnHoldReasons.Controls.Add(this.ubtnOnHoldReasonMoveUp);
            this.ugpOnHoldReasons.Controls.Add(this.ubtnOnHoldReasonDelete);
            this.ugpOnHoldReasons.Controls.Add(this.ubtnOnHoldReasonAdd);
            this.ugpOnHoldReasons.Location = new System.Drawing.Point(1, 3);
            this.ugpOnHoldReasons.Name = "ugpOnHoldReasons";
            this.ugpOnHoldReasons.Size = new System.Drawing.Size(390, 603);
            this.ugpOnHoldReasons.TabIndex = 72;
            this.ugpOnHoldReasons.Text = "On hold reasons";
            // 
            // lvOnHoldReasons
            // 
            this.lvOnHoldReasons.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.False;
            this.lvOnHoldReasons.ItemSettings.HideSelection = false;
            this.lvOnHoldReasons.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Single;
            this.lvOnHoldReasons.Location = new System.Drawing.Point(6, 28);
            this.lvOnHoldReasons.Name = "lvOnHoldReasons";
            this.lvOnHoldReasons.Size = new System.Drawing.Size(340, 510);
            this.lvOnHoldReasons.TabIndex = 72;
            this.lvOnHoldReasons.Text = "ultraListView1";
            this.lvOnHoldReasons.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details;
            this.lvOnHoldReasons.Enter += new System.EventHandler(this.lvOnHoldReasons_Enter);
            this.lvOnHoldReasons.ItemDoubleClick += new Infragistics.Win.UltraWinListView.ItemDoubleClickEventHandler(this.lvOnHoldReasons_ItemDoubleClick);
            this.lvOnHoldReasons.ItemActivated += new Infragistics.Win.UltraWinListView.ItemActivatedEventHandler(this.lvOnHoldReasons_ItemActivated);
            // 
            // ubtnOnHoldReasonEdit
            // 
            this.ubtnOnHoldReasonEdit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnOnHoldReasonEdit.Location = new System.Drawing.Point(271, 559);
            this.ubtnOnHoldReasonEdit.Name = "ubtnOnHoldReasonEdit";
            this.ubtnOnHoldReasonEdit.Size = new System.Drawing.Size(75, 23);
            this.ubtnOnHoldReasonEdit.TabIndex = 75;
            this.ubtnOnHoldReasonEdit.Text = "Edit";
            this.ubtnOnHoldReasonEdit.Click += new System.EventHandler(this.ubtnOnHoldReasonEdit_Click);
            // 
            // ubtnOnHoldReasonMoveDown
            // 
            this.ubtnOnHoldReasonMoveDown.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnOnHoldReasonMoveDown.Font = new System.Drawing.Font("Wingdings 3", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(2)));
            this.ubtnOnHoldReasonMoveDown.Location = new System.Drawing.Point(348, 57);
            this.ubtnOnHoldReasonMoveDown.Name = "ubtnOnHoldReasonMoveDown";
            this.ubtnOnHoldReasonMoveDown.Size = new System.Drawing.Size(33, 23);
            this.ubtnOnHoldReasonMoveDown.TabIndex = 77;
            this.ubtnOnHoldReasonMoveDown.Text = "q";
            this.ubtnOnHoldReasonMoveDown.Click += new System.EventHandler(this.ubtnOnHoldReasonMoveDown_Click);
            // 
            // ubtnOnHoldReasonMoveUp
            // 
            this.ubtnOnHoldReasonMoveUp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnOnHoldReasonMoveUp.Font = new System.Drawing.Font("Wingdings 3", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(2)));
            this.ubtnOnHoldReasonMoveUp.Location = new System.Drawing.Point(348, 28);
            this.ubtnOnHoldReasonMoveUp.Name = "ubtnOnHoldReasonMoveUp";
            this.ubtnOnHoldReasonMoveUp.Size = new System.Drawing.Size(33, 23);
            this.ubtnOnHoldReasonMoveUp.TabIndex = 76;
            this.ubtnOnHoldReasonMoveUp.Text = "p";
            this.ubtnOnHoldReasonMoveUp.Click += new System.EventHandler(this.ubtnOnHoldReasonMoveUp_Click);
            // 
            // ubtnOnHoldReasonDelete
            // 
            this.ubtnOnHoldReasonDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnOnHoldReasonDelete.Location = new System.Drawing.Point(190, 559);
            this.ubtnOnHoldReasonDelete.Name = "ubtnOnHoldReasonDelete";
            this.ubtnOnHoldReasonDelete.Size = new System.Drawing.Size(75, 23);
            this.ubtnOnHoldReasonDelete.TabIndex = 74;
            this.ubtnOnHoldReasonDelete.Text = "Delete";
            this.ubtnOnHoldReasonDelete.Click += new System.EventHandler(this.ubtnOnHoldReasonDelete_Click);
            // 
            // ubtnOnHoldReasonAdd
            // 
            this.ubtnOnHoldReasonAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ubtnOnHoldReasonAdd.Location = new System.Drawing.Point(109, 559);
            this.ubtnOnHoldReasonAdd.Name = "ubtnOnHoldReasonAdd";
            this.ubtnOnHoldReasonAdd.Size = new System.Drawing.Size(75, 23);
            this.ubtnOnHoldReasonAdd.TabIndex = 73;
            this.ubtnOnHoldReasonAdd.Text = "Add";
            this.ubtnOnHoldReasonAdd.Click += new System.EventHandler(this.ubtnOnHoldReasonAdd_Click);
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.Location = new System.Drawing.Point(626, 654);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 100;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(707, 654);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 101;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // errorProvider1
            // 
            this.errorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
            this.errorProvider1.ContainerControl = this;
            // 
            // utabProperties
            // 
            this.utabProperties.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.utabProperties.Controls.Add(this.ultraTabSharedControlsPage1);
            this.utabProperties.Controls.Add(this.ultraTabPageControl3);
            this.utabProperties.Controls.Add(this.ultraTabPageControl2);
            this.utabProperties.Controls.Add(this.ultraTabPageControl1);
            this.utabProperties.Controls.Add(this.ultraTabPageControl4);
            this.utabProperties.Location = new System.Drawing.Point(1, 1);
            this.utabProperties.Name = "utabProperties";
            this.utabProperties.SharedControlsPage = this.ultraTabSharedControlsPage1;
            this.utabProperties.Size = new System.Drawing.Size(789, 647);
            this.utabProperties.TabIndex = 37;
            ultraTab1.TabPage = this.ultraTabPageControl2;
            ultraTab1.Text = "Main";
            ultraTab2.TabPage = this.ultraTabPageControl1;
            ultraTab2.Text = "Miscellaneous";
            ultraTab3.TabPage = this.ultraTabPageControl3;
            ultraTab3.Text = "Queue states";
            ultraTab4.TabPage = this.ultraTabPageControl4;
            ultraTab4.Text = "Reason messages";
            this.utabProperties.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab1,
            ultraTab2,
            ultraTab3,
            ultraTab4});
            this.utabProperties.SelectedTabChanged += new Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventHandler(this.utabProperties_SelectedTabChanged);
            this.utabProperties.TabIndexChanged += new System.EventHandler(this.utabProperties_TabIndexChanged);
            // 
            // ultraTabSharedControlsPage1
            // 
            this.ultraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabSharedControlsPage1.Name = "ultraTabSharedControlsPage1";
            this.ultraTabSharedControlsPage1.Size = new System.Drawing.Size(785, 621);
            // 
            // frmProfile_Fill_Panel
            // 
            this.frmProfile_Fill_Panel.Controls.Add(this.utabProperties);
            this.frmProfile_Fill_Panel.Controls.Add(this.btnCancel);
            this.frmProfile_Fill_Panel.Controls.Add(this.btnOK);
            this.frmProfile_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
            this.frmProfile_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.frmProfile_Fill_Panel.Location = new System.Drawing.Point(0, 0);
            this.frmProfile_Fill_Panel.Name = "frmProfile_Fill_Panel";
            this.frmProfile_Fill_Panel.Size = new System.Drawing.Size(793, 689);
            this.frmProfile_Fill_Panel.TabIndex = 0;
            // 
            // _frmdbcpProfile_Toolbars_Dock_Area_Left
            // 
            this._frmdbcpProfile_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcpProfile_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcpProfile_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
            this._frmdbcpProfile_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcpProfile_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 0);
            this._frmdbcpProfile_Toolbars_Dock_Area_Left.Name = "_frmdbcpProfile_Toolbars_Dock_Area_Left";
            this._frmdbcpProfile_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 689);
            this._frmdbcpProfile_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // ultraToolbarsManager1
            // 
            this.ultraToolbarsManager1.DesignerFlags = 1;
            this.ultraToolbarsManager1.DockWithinContainer = this;
            this.ultraToolbarsManager1.DockWithinContainerBaseType = typeof(System.Windows.Forms.Form);
            this.ultraToolbarsManager1.ShowFullMenusDelay = 500;
            ultraToolbar1.DockedColumn = 0;
            ultraToolbar1.DockedRow = 0;
            ultraToolbar1.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            popupMenuTool1});
            ultraToolbar1.Text = "contextMenu";
            ultraToolbar1.Visible = false;
            this.ultraToolbarsManager1.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] {
            ultraToolbar1});
            popupMenuTool2.SharedPropsInternal.Caption = "PopupMenuTool1";
            popupMenuTool2.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool12,
            buttonTool13,
            buttonTool14,
            buttonTool15,
            buttonTool16,
            buttonTool17});
            buttonTool5.SharedPropsInternal.Caption = "Add";
            buttonTool10.SharedPropsInternal.Caption = "Append";
            buttonTool6.SharedPropsInternal.Caption = "Insert";
            buttonTool11.SharedPropsInternal.Caption = "Delete";
            buttonTool7.SharedPropsInternal.Caption = "Edit";
            buttonTool8.SharedPropsInternal.Caption = "Reorder";
            this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            popupMenuTool2,
            buttonTool5,
            buttonTool10,
            buttonTool6,
            buttonTool11,
            buttonTool7,
            buttonTool8});
            this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
            // 
            // _frmdbcpProfile_Toolbars_Dock_Area_Right
            // 
            this._frmdbcpProfile_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcpProfile_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcpProfile_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
            this._frmdbcpProfile_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcpProfile_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(793, 0);
            this._frmdbcpProfile_Toolbars_Dock_Area_Right.Name = "_frmdbcpProfile_Toolbars_Dock_Area_Right";
            this._frmdbcpProfile_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 689);
            this._frmdbcpProfile_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _frmdbcpProfile_Toolbars_Dock_Area_Top
            // 
            this._frmdbcpProfile_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcpProfile_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcpProfile_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
            this._frmdbcpProfile_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcpProfile_Toolbars_Dock_Area_Top.Location = new System.Drawing.Point(0, 0);
            this._frmdbcpProfile_Toolbars_Dock_Area_Top.Name = "_frmdbcpProfile_Toolbars_Dock_Area_Top";
            this._frmdbcpProfile_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(793, 0);
            this._frmdbcpProfile_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _frmdbcpProfile_Toolbars_Dock_Area_Bottom
            // 
            this._frmdbcpProfile_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmdbcpProfile_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control;
            this._frmdbcpProfile_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
            this._frmdbcpProfile_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmdbcpProfile_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 689);
            this._frmdbcpProfile_Toolbars_Dock_Area_Bottom.Name = "_frmdbcpProfile_Toolbars_Dock_Area_Bottom";
            this._frmdbcpProfile_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(793, 0);
            this._frmdbcpProfile_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // frmdbcpProfile
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(793, 689);
            this.Controls.Add(this.frmProfile_Fill_Panel);
            this.Controls.Add(this._frmdbcpProfile_Toolbars_Dock_Area_Left);
            this.Controls.Add(this._frmdbcpProfile_Toolbars_Dock_Area_Right);
            this.Controls.Add(this._frmdbcpProfile_Toolbars_Dock_Area_Top);
            this.Controls.Add(this._frmdbcpProfile_Toolbars_Dock_Area_Bottom);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmdbcpProfile";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Profile Properties";
            this.Load += new System.EventHandler(this.frmdbcpProfile_Load);
            this.Shown += new System.EventHandler(this.frmdbcpProfile_Shown);
            this.ultraTabPageControl2.ResumeLayout(false);
            this.ultraTabPageControl2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ucbInternalValidation)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxtDisplayName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxtName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugpFieldProps)).EndInit();
            this.ugpFieldProps.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.gvSubProps)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugpFieldTree)).EndInit();
            this.ugpFieldTree.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.tvSubProps)).EndInit();
            this.ultraTabPageControl1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ugpLineLevel)).EndInit();
            this.ugpLineLevel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ugpOCRProcessing)).EndInit();
            this.ugpOCRProcessing.ResumeLayout(false);
            this.ugpOCRProcessing.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDocFilterSearchMode)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbTemplateDetect)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.uoptsOCRPages)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugpScripts)).EndInit();
            this.ugpScripts.ResumeLayout(false);
            this.ugpScripts.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ucbOnEntryScript)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbRejectScript)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbDeleteScript)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbExportScript)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucbValidationScript)).EndInit();
            this.ultraTabPageControl3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.gvStates)).EndInit();
            this.ultraTabPageControl4.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ugpDeleteReasons)).EndInit();
            this.ugpDeleteReasons.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.lvDeleteReasons)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ugpOnHoldReasons)).EndInit();
            this.ugpOnHoldReasons.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.lvOnHoldReasons)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.utabProperties)).EndInit();
            this.utabProperties.ResumeLayout(false);
            this.frmProfile_Fill_Panel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
