namespace DbCapPerms
{
  partial class frmdbcaServerConnection
  {
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Windows Form Designer generated code

    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
      Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
      Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
      Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
      this.ulblServerName = new Infragistics.Win.Misc.UltraLabel();
      this.ulblPort = new Infragistics.Win.Misc.UltraLabel();
      this.utxtServerName = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
      this.utxtServerPort = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
      this.btnOK = new Infragistics.Win.Misc.UltraButton();
      this.btnCancel = new Infragistics.Win.Misc.UltraButton();
      this.errorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
      this.ulblDescription = new Infragistics.Win.Misc.UltraLabel();
      this.ucbDescription = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
      this.ulblEnvironment = new Infragistics.Win.Misc.UltraLabel();
      this.ucbEnvironment = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
      ((System.ComponentModel.ISupportInitialize)(this.utxtServerName)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.utxtServerPort)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.ucbDescription)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.ucbEnvironment)).BeginInit();
      this.SuspendLayout();
      // 
      // ulblServerName
      // 
      appearance4.TextVAlignAsString = "Middle";
      this.ulblServerName.Appearance = appearance4;
      this.ulblServerName.Location = new System.Drawing.Point(20, 69);
      this.ulblServerName.Name = "ulblServerName";
      this.ulblServerName.Size = new System.Drawing.Size(100, 23);
      this.ulblServerName.TabIndex = 5;
      this.ulblServerName.Text = "Server Name";
      // 
      // ulblPort
      // 
      appearance8.TextVAlignAsString = "Middle";
      this.ulblPort.Appearance = appearance8;
      this.ulblPort.Location = new System.Drawing.Point(20, 98);
      this.ulblPort.Name = "ulblPort";
      this.ulblPort.Size = new System.Drawing.Size(100, 23);
      this.ulblPort.TabIndex = 7;
      this.ulblPort.Text = "Port";
      // 
      // utxtServerName
      // 
      this.utxtServerName.Location = new System.Drawing.Point(145, 69);
      this.utxtServerName.Name = "utxtServerName";
      this.utxtServerName.Size = new System.Drawing.Size(220, 21);
      this.utxtServerName.TabIndex = 4;
      // 
      // utxtServerPort
      // 
      this.utxtServerPort.Location = new System.Drawing.Point(145, 98);
      this.utxtServerPort.Name = "utxtServerPort";
      this.utxtServerPort.Size = new System.Drawing.Size(220, 21);
      this.utxtServerPort.TabIndex = 6;
      // 
      // btnOK
      // 
      this.btnOK.Location = new System.Drawing.Point(209, 142);
      this.btnOK.Name = "btnOK";
      this.btnOK.Size = new System.Drawing.Size(75, 23);
      this.btnOK.TabIndex = 8;
      this.btnOK.Text = "OK";
      this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
      // 
      // btnCancel
      // 
      this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.btnCancel.Location = new System.Drawing.Point(290, 142);
      this.btnCancel.Name = "btnCancel";
      this.btnCancel.Size = new System.Drawing.Size(75, 23);
      this.btnCancel.TabIndex = 9;
      this.btnCancel.Text = "Cancel";
      this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
      // 
      // errorProvider1
      // 
      this.errorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
      this.errorProvider1.ContainerControl = this;
      // 
      // ulblDescription
      // 
      appearance5.TextVAlignAsString = "Middle";
      this.ulblDescription.Appearance = appearance5;
      this.ulblDescription.Location = new System.Drawing.Point(20, 42);
      this.ulblDescription.Name = "ulblDescription";
      this.ulblDescription.Size = new System.Drawing.Size(100, 23);
      this.ulblDescription.TabIndex = 3;
      this.ulblDescription.Text = "Description";
      // 
      // ucbDescription
      // 
      this.ucbDescription.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
      this.ucbDescription.Location = new System.Drawing.Point(145, 42);
      this.ucbDescription.Name = "ucbDescription";
      this.ucbDescription.Size = new System.Drawing.Size(220, 21);
      this.ucbDescription.TabIndex = 2;
      this.ucbDescription.ValueChanged += new System.EventHandler(this.ucbDescription_ValueChanged);
      // 
      // ulblEnvironment
      // 
      appearance3.TextVAlignAsString = "Middle";
      this.ulblEnvironment.Appearance = appearance3;
      this.ulblEnvironment.Location = new System.Drawing.Point(20, 15);
      this.ulblEnvironment.Name = "ulblEnvironment";
      this.ulblEnvironment.Size = new System.Drawing.Size(100, 23);
      this.ulblEnvironment.TabIndex = 1;
      this.ulblEnvironment.Text = "Environment";
      // 
      // ucbEnvironment
      // 
      this.ucbEnvironment.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
      this.ucbEnvironment.Location = new System.Drawing.Point(145, 15);
      this.ucbEnvironment.Name = "ucbEnvironment";
      this.ucbEnvironment.Size = new System.Drawing.Size(220, 21);
      this.ucbEnvironment.TabIndex = 0;
      this.ucbEnvironment.ValueChanged += new System.EventHandler(this.ucbEnvironment_ValueChanged);
      // 
      // frmdbcaServerConnection
      // 
      this.AcceptButton = this.btnOK;
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
      this.CancelButton = this.btnCancel;
      this.ClientSize = new System.Drawing.Size(397, 188);
      this.ControlBox = false;
      this.Controls.Add(this.ulblDescription);
      this.Controls.Add(this.ucbDescription);
      this.Controls.Add(this.ulblEnvironment);
      this.Controls.Add(this.ucbEnvironment);
      this.Controls.Add(this.btnCancel);
      this.Controls.Add(this.btnOK);
      this.Controls.Add(this.utxtServerPort);
      this.Controls.Add(this.utxtServerName);
      this.Controls.Add(this.ulblPort);
      this.Controls.Add(this.ulblServerName);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "frmdbcaServerConnection";
      this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
      this.Text = "DbCapture Server";
      this.Shown += new System.EventHandler(this.frmdbcaServerConnection_Shown);
      ((System.ComponentModel.ISupportInitialize)(this.utxtServerName)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.utxtServerPort)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.ucbDescription)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.ucbEnvironment)).EndInit();
      this.ResumeLayout(false);
      this.PerformLayout();

    }

    #endregion

    private Infragistics.Win.Misc.UltraLabel ulblServerName;
    private Infragistics.Win.Misc.UltraLabel ulblPort;
    private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtServerName;
    private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtServerPort;
    private Infragistics.Win.Misc.UltraButton btnOK;
    private Infragistics.Win.Misc.UltraButton btnCancel;
    private System.Windows.Forms.ErrorProvider errorProvider1;
    private Infragistics.Win.Misc.UltraLabel ulblDescription;
    private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbDescription;
    private Infragistics.Win.Misc.UltraLabel ulblEnvironment;
    private Infragistics.Win.UltraWinEditors.UltraComboEditor ucbEnvironment;
  }
}
