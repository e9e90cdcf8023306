using System;
using System.Drawing;
using System.Windows.Forms;

namespace ServiceMessages
{
    public partial class frmServiceMessageDialog
    {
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
            btnClose = new System.Windows.Forms.Button();
            btnReadOnly = new System.Windows.Forms.Button();
            btnUpdate = new System.Windows.Forms.Button();
            Panel1 = new System.Windows.Forms.Panel();
            lblDescText1 = new DevComponents.DotNetBar.LabelX();
            lblInstruction = new DevComponents.DotNetBar.LabelX();
            Panel1.SuspendLayout();
            SuspendLayout();
            // 
            // btnClose
            // 
            btnClose.Location = new System.Drawing.Point(373, 217);
            btnClose.Name = "btnClose";
            btnClose.Size = new System.Drawing.Size(122, 31);
            btnClose.TabIndex = 0;
            btnClose.Text = "Close";
            btnClose.UseVisualStyleBackColor = true;
            btnClose.Click += new System.EventHandler(btnClose_Click);
            // 
            // btnReadOnly
            // 
            btnReadOnly.Location = new System.Drawing.Point(219, 217);
            btnReadOnly.Name = "btnReadOnly";
            btnReadOnly.Size = new System.Drawing.Size(148, 31);
            btnReadOnly.TabIndex = 1;
            btnReadOnly.Text = "Open read only";
            btnReadOnly.UseVisualStyleBackColor = true;
            btnReadOnly.Visible = false;
            btnReadOnly.Click += new System.EventHandler(btnReadOnly_Click);
            // 
            // btnUpdate
            // 
            btnUpdate.Location = new System.Drawing.Point(12, 217);
            btnUpdate.Name = "btnUpdate";
            btnUpdate.Size = new System.Drawing.Size(121, 31);
            btnUpdate.TabIndex = 2;
            btnUpdate.Text = "Get Update";
            btnUpdate.UseVisualStyleBackColor = true;
            btnUpdate.Visible = false;
            btnUpdate.Click += new System.EventHandler(btnUpdate_Click);
            // 
            // Panel1
            // 
            Panel1.BackColor = System.Drawing.SystemColors.Window;
            Panel1.BorderStyle = BorderStyle.Fixed3D;
            Panel1.Controls.Add(lblDescText1);
            Panel1.Controls.Add(lblInstruction);
            Panel1.Location = new System.Drawing.Point(-3, 0);
            Panel1.Name = "Panel1";
            Panel1.Size = new System.Drawing.Size(512, 211);
            Panel1.TabIndex = 3;
            // 
            // lblDescText1
            // 
            // 
            // 
            // 
            this.lblDescText1.BackgroundStyle.Class="";
            this.lblDescText1.BackgroundStyle.CornerType=DevComponents.DotNetBar.eCornerType.Square;
            this.lblDescText1.Location = new System.Drawing.Point(15, 57);
            this.lblDescText1.Margin = new System.Windows.Forms.Padding(3, 5, 3, 5);
            this.lblDescText1.Name = "lblDescText1";
            this.lblDescText1.Size = new System.Drawing.Size(479, 92);
            this.lblDescText1.TabIndex = 2;
            this.lblDescText1.Text = "blurb";
            this.lblDescText1.WordWrap = true;
            this.lblDescText1.ForeColor = System.Drawing.Color.Black;
            // 
            // lblInstruction
            // 
            // 
            // 
            // 
            this.lblInstruction.BackgroundStyle.Class="";
            this.lblInstruction.BackgroundStyle.CornerType=DevComponents.DotNetBar.eCornerType.Square;
            this.lblInstruction.Font = new System.Drawing.Font("Segoe UI", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblInstruction.Location = new System.Drawing.Point(14, 5);
            this.lblInstruction.Margin = new System.Windows.Forms.Padding(3, 5, 3, 5);
            this.lblInstruction.Name = "lblInstruction";
            this.lblInstruction.Size = new System.Drawing.Size(481, 44);
            this.lblInstruction.TabIndex = 0;
            this.lblInstruction.Text = "Main instruction";
            // 
            // frmServiceMessageDialog
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(7F, 17F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(507, 252);
            Controls.Add(btnUpdate);
            Controls.Add(btnReadOnly);
            Controls.Add(btnClose);
            Controls.Add(Panel1); 
            Font = new System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            FormBorderStyle = FormBorderStyle.FixedDialog;
            KeyPreview = true;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmServiceMessageDialog";
            StartPosition = FormStartPosition.CenterParent;
            Text = "frmServiceMessageDialog";
            Panel1.ResumeLayout(false);
            ResumeLayout(false);
        }

        private System.ComponentModel.IContainer components;
        private global::DevComponents.DotNetBar.LabelX lblInstruction;
        internal global::DevComponents.DotNetBar.LabelX lblDescText1;
        private Button btnClose;
        private Button btnReadOnly;
        private Button btnUpdate;
        internal Panel Panel1;
    }
}
