/*
 * Shows a message dialog with a large instruction line, a description and up to three buttons, and
 * records which button the user chose. Callers set the texts and button visibility before showing
 * it, then read ButtonClicked. Get Update raises DoGetUpdates but leaves the dialog open, while
 * Open read only and Close set DialogResult.OK and close it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ServiceMessages
{
    public partial class frmServiceMessageDialog : Form
    {
        /// <summary>
        /// The values are distinct bits, though each click stores only one of them.
        /// </summary>
        [Flags()]
        public enum ReturnButtonClicked
        {
            None = 0x0,
            GetUpdate = 0x1,
            ReadOnly = 0x2,
            Close = 0x4
        }

        public delegate void GetUpdatesDelegate(object sender, EventArgs e);
        public event GetUpdatesDelegate DoGetUpdates;
        /// <summary>
        /// Stays None if the dialog closes without any of the three buttons being clicked.
        /// </summary>
        private ReturnButtonClicked m_enmReturnValue;

        public void SetInstructionText(string value)
        {
            lblInstruction.Text = value;
        }

        public void SetDescriptionText(string value)
        {
            lblDescText1.Text = value;
        }

        public void ShowUpdateButton(bool value)
        {
            btnUpdate.Visible = value;
        }

        public void ShowReadOnlyButton(bool value)
        {
            btnReadOnly.Visible = value;
        }

        public frmServiceMessageDialog()
        {
            InitializeComponent();
            Text = Application.ProductName;
            Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath);
        }

        public ReturnButtonClicked ButtonClicked
        {
            get { return m_enmReturnValue; }
        }

        private void btnUpdate_Click(object sender, EventArgs e)
        {
            if (DoGetUpdates != null) DoGetUpdates(this, new EventArgs());
            m_enmReturnValue = ReturnButtonClicked.GetUpdate;
        }

        private void btnReadOnly_Click(object sender, EventArgs e)
        {
            m_enmReturnValue = ReturnButtonClicked.ReadOnly;
            // This button and Close both return OK, so only ButtonClicked tells them apart.
            DialogResult = DialogResult.OK;
            Close();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            m_enmReturnValue = ReturnButtonClicked.Close;
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}
