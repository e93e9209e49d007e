namespace DbCapProfiles
{
    partial class frmdbcpStateEntry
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

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            this.utxtstate = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.utxttbc = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.utxtonhold = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.errorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
            this.ulblstate = new Infragistics.Win.Misc.UltraLabel();
            this.ulbltbc = new Infragistics.Win.Misc.UltraLabel();
            this.ulblonhold = new Infragistics.Win.Misc.UltraLabel();
            this.btnOK = new Infragistics.Win.Misc.UltraButton();
            this.btnCancel = new Infragistics.Win.Misc.UltraButton();
            ((System.ComponentModel.ISupportInitialize)(this.utxtstate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxttbc)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxtonhold)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
            this.SuspendLayout();
            // 
            // utxtstate
            // 
            this.utxtstate.Location = new System.Drawing.Point(178, 21);
            this.utxtstate.Name = "utxtstate";
            this.utxtstate.Size = new System.Drawing.Size(167, 21);
            this.utxtstate.TabIndex = 1;
            this.utxtstate.KeyDown += new System.Windows.Forms.KeyEventHandler(this.utxtstate_KeyDown);
            // 
            // utxttbc
            // 
            this.utxttbc.Location = new System.Drawing.Point(178, 57);
            this.utxttbc.Name = "utxttbc";
            this.utxttbc.Size = new System.Drawing.Size(360, 21);
            this.utxttbc.TabIndex = 2;
            // 
            // utxtonhold
            // 
            this.utxtonhold.Location = new System.Drawing.Point(178, 90);
            this.utxtonhold.Name = "utxtonhold";
            this.utxtonhold.Size = new System.Drawing.Size(360, 21);
            this.utxtonhold.TabIndex = 3;
            // 
            // errorProvider1
            // 
            this.errorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
            this.errorProvider1.ContainerControl = this;
            // 
            // ulblstate
            // 
            appearance1.TextVAlignAsString = "Middle";
            this.ulblstate.Appearance = appearance1;
            this.ulblstate.Location = new System.Drawing.Point(11, 21);
            this.ulblstate.Name = "ulblstate";
            this.ulblstate.Size = new System.Drawing.Size(100, 23);
            this.ulblstate.TabIndex = 6;
            this.ulblstate.Text = "State";
            // 
            // ulbltbc
            // 
            appearance2.TextVAlignAsString = "Middle";
            this.ulbltbc.Appearance = appearance2;
            this.ulbltbc.Location = new System.Drawing.Point(11, 57);
            this.ulbltbc.Name = "ulbltbc";
            this.ulbltbc.Size = new System.Drawing.Size(152, 23);
            this.ulbltbc.TabIndex = 7;
            this.ulbltbc.Text = "To be checked description";
            // 
            // ulblonhold
            // 
            appearance3.TextVAlignAsString = "Middle";
            this.ulblonhold.Appearance = appearance3;
            this.ulblonhold.Location = new System.Drawing.Point(12, 90);
            this.ulblonhold.Name = "ulblonhold";
            this.ulblonhold.Size = new System.Drawing.Size(151, 23);
            this.ulblonhold.TabIndex = 8;
            this.ulblonhold.Text = "On hold description";
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(201, 134);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 4;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(282, 134);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 5;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // frmdbcpStateEntry
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(561, 169);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.ulblonhold);
            this.Controls.Add(this.ulbltbc);
            this.Controls.Add(this.ulblstate);
            this.Controls.Add(this.utxtonhold);
            this.Controls.Add(this.utxttbc);
            this.Controls.Add(this.utxtstate);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmdbcpStateEntry";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Add State";
            this.Shown += new System.EventHandler(this.frmdbcpStateEntry_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.utxtstate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxttbc)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.utxtonhold)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion

        private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtstate;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor utxttbc;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor utxtonhold;
        private System.Windows.Forms.ErrorProvider errorProvider1;
        private Infragistics.Win.Misc.UltraLabel ulblonhold;
        private Infragistics.Win.Misc.UltraLabel ulbltbc;
        private Infragistics.Win.Misc.UltraLabel ulblstate;
        private Infragistics.Win.Misc.UltraButton btnCancel;
        private Infragistics.Win.Misc.UltraButton btnOK;
    }
}
