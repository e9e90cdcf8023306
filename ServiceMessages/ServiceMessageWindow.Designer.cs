using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace ServiceMessages
{
    public partial class ServiceMessageWindow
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

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            splitContainer1 = new System.Windows.Forms.SplitContainer();
            wbMessage = new System.Windows.Forms.WebBrowser();
            btnOk = new System.Windows.Forms.Button();
            btnGetUpdates = new System.Windows.Forms.Button();
            ((ISupportInitialize)(splitContainer1)).BeginInit();
            splitContainer1.Panel1.SuspendLayout();
            splitContainer1.Panel2.SuspendLayout();
            splitContainer1.SuspendLayout();
            SuspendLayout();
            // 
            // splitContainer1
            // 
            splitContainer1.Dock = DockStyle.Fill;
            splitContainer1.IsSplitterFixed = true;
            splitContainer1.Location = new Point(0, 0);
            splitContainer1.Name = "splitContainer1";
            splitContainer1.Orientation = Orientation.Horizontal;
            // 
            // splitContainer1.Panel1
            // 
            splitContainer1.Panel1.Controls.Add(wbMessage);
            splitContainer1.Panel2.Controls.Add(btnGetUpdates);
            splitContainer1.Panel2.Controls.Add(btnOk);
            splitContainer1.Size = new Size(350, 334);
            splitContainer1.SplitterDistance = 300;
            splitContainer1.SplitterWidth = 1;
            splitContainer1.TabIndex = 0;
            // 
            // wbMessage
            // 
            wbMessage.Dock = DockStyle.Fill;
            wbMessage.Location = new Point(0, 0);
            wbMessage.MinimumSize = new Size(20, 20);
            wbMessage.Name = "wbMessage";
            wbMessage.ScrollBarsEnabled = false;
            wbMessage.Size = new Size(350, 300);
            wbMessage.TabIndex = 0;
            // 
            // btnOk
            // 
            btnOk.DialogResult = DialogResult.Cancel;
            btnOk.Location = new Point(272, 5);
            btnOk.Name = "btnOk";
            btnOk.Size = new Size(75, 23);
            btnOk.TabIndex = 0;
            btnOk.Text = "Close";
            btnOk.UseVisualStyleBackColor = true;
            btnOk.Click += btnOk_Click;
            // 
            // btnGetUpdates
            // 
            btnGetUpdates.BackColor = System.Drawing.SystemColors.Info;
            btnGetUpdates.Location = new System.Drawing.Point(180, 5);
            btnGetUpdates.Name = "btnGetUpdates";
            btnGetUpdates.Size = new Size(86, 23);
            btnGetUpdates.TabIndex = 1;
            btnGetUpdates.Text = "Get Update";
            btnGetUpdates.UseVisualStyleBackColor = false;
            btnGetUpdates.Visible = false;
            btnGetUpdates.Click += btnGetUpdates_Click;
            // 
            // ServiceMessageDialog
            // 
            AcceptButton = btnOk;
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            CancelButton = btnOk;
            ClientSize = new System.Drawing.Size(350, 334);
            Controls.Add(splitContainer1);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "ServiceMessageDialog";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Service Message";
            TopMost = true;
            splitContainer1.Panel1.ResumeLayout(false);
            splitContainer1.Panel2.ResumeLayout(false);
            ((ISupportInitialize)(splitContainer1)).EndInit();
            splitContainer1.ResumeLayout(false);
            ResumeLayout(false);
        }

        #endregion

        private IContainer components;
        private SplitContainer splitContainer1;
        private Button btnOk;
        private WebBrowser wbMessage;
        private Button btnGetUpdates;
        public delegate void GetUpdatesDelegate(object sender, EventArgs e);
        public event GetUpdatesDelegate DoGetUpdates; 
    }
}
