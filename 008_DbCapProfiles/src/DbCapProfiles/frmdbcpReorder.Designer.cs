using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace DbCapProfiles
{
    public partial class frmdbcpReorder : System.Windows.Forms.Form
    {
        //Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.btnOK = new Infragistics.Win.Misc.UltraButton();
            this.btnCancel = new Infragistics.Win.Misc.UltraButton();
            this.ubtnWordUp = new Infragistics.Win.Misc.UltraButton();
            this.ubtnWordDown = new Infragistics.Win.Misc.UltraButton();
            this.ulvDisplayText = new Infragistics.Win.UltraWinListView.UltraListView();
            ((System.ComponentModel.ISupportInitialize)(this.ulvDisplayText)).BeginInit();
            this.SuspendLayout();
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(153, 425);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 3;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(234, 425);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 4;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // ubtnWordUp
            // 
            this.ubtnWordUp.Font = new System.Drawing.Font("Wingdings 3", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(2)));
            this.ubtnWordUp.Location = new System.Drawing.Point(326, 12);
            this.ubtnWordUp.Name = "ubtnWordUp";
            this.ubtnWordUp.Size = new System.Drawing.Size(33, 23);
            this.ubtnWordUp.TabIndex = 0;
            this.ubtnWordUp.Text = "p";
            this.ubtnWordUp.Click += new System.EventHandler(this.ubtnWordUp_Click);
            // 
            // ubtnWordDown
            // 
            this.ubtnWordDown.Font = new System.Drawing.Font("Wingdings 3", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(2)));
            this.ubtnWordDown.Location = new System.Drawing.Point(326, 41);
            this.ubtnWordDown.Name = "ubtnWordDown";
            this.ubtnWordDown.Size = new System.Drawing.Size(33, 23);
            this.ubtnWordDown.TabIndex = 2;
            this.ubtnWordDown.Text = "q";
            this.ubtnWordDown.Click += new System.EventHandler(this.ubtnWordDown_Click);
            // 
            // ulvDisplayText
            // 
            this.ulvDisplayText.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.False;
            this.ulvDisplayText.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Single;
            this.ulvDisplayText.Location = new System.Drawing.Point(12, 12);
            this.ulvDisplayText.Name = "ulvDisplayText";
            this.ulvDisplayText.Size = new System.Drawing.Size(297, 396);
            this.ulvDisplayText.TabIndex = 5;
            this.ulvDisplayText.Text = "ultraListView1";
            this.ulvDisplayText.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.List;
            // 
            // frmdbcpReorder
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(369, 460);
            this.Controls.Add(this.ulvDisplayText);
            this.Controls.Add(this.ubtnWordDown);
            this.Controls.Add(this.ubtnWordUp);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmdbcpReorder";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Re-order";
            this.Load += new System.EventHandler(this.frmdbcpReorder_Load);
            this.Shown += new System.EventHandler(this.frmdbcpReorder_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.ulvDisplayText)).EndInit();
            this.ResumeLayout(false);

        }
        private Infragistics.Win.Misc.UltraButton btnOK;
        private Infragistics.Win.Misc.UltraButton btnCancel;
        private Infragistics.Win.Misc.UltraButton ubtnWordUp;
        private Infragistics.Win.Misc.UltraButton ubtnWordDown;
        private Infragistics.Win.UltraWinListView.UltraListView ulvDisplayText;
    }
}
