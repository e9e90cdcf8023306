/*
 * Shows a service message as HTML in an embedded browser with a Close button; when asked, it also
 * shows a Get Update button that raises DoGetUpdates to any subscriber and then closes the window.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ServiceMessages
{
    public partial class ServiceMessageWindow : Form
    {
        public ServiceMessageWindow()
        {
            InitializeComponent();
            Text = Application.ProductName;
            Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath);
        }
        public ServiceMessageWindow(string strHTML, bool blnOfferUpdate = false)
            : this()
        { 
            wbMessage.DocumentText = strHTML;

            if(blnOfferUpdate)
            { 
                btnGetUpdates.Visible = true;
            }
        }
        private void btnOk_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void btnGetUpdates_Click(object sender, EventArgs e)
        {
            // The event fires before Close, so subscribers must be attached before the window is
            // shown.
            if (DoGetUpdates != null)
                DoGetUpdates(this, new EventArgs());
            Close();
        }


    }
}
