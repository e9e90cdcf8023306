using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using System.Net;
using System.Xml.Linq;
using System.Windows.Forms;
using ServiceMessages.Enums;
using ServiceMessages.JalriVikServiceMessages;

namespace ServiceMessages
{
    /// <summary>
    /// Fetches the service messages for this product and version at start-up, and shows them in the
    /// part's dialogs: a blocking message closes the program, a read-only one lets it open read-only.
    /// </summary>
    public static class ServiceMessageManager
    {
        /// <summary>The app.config (appSettings) key of the service-messages address.</summary>
        public const string UrlKey = "ServiceMessagesURL";

        /// <summary>
        /// The messages the service has for this program's version now; none when no address is
        /// configured or the service cannot be reached, so that start-up goes on.
        /// </summary>
        public static List<ServiceMessage> GetMessages()
        {
            string url = ConfigurationManager.AppSettings[UrlKey];
            if (string.IsNullOrEmpty(url)) return new List<ServiceMessage>();
            try
            {
                var request = (HttpWebRequest)WebRequest.Create(url + "?version=" + Uri.EscapeDataString(Application.ProductVersion));
                request.Timeout = 10000;
                request.Proxy = WebRequest.DefaultWebProxy;
                using (var response = request.GetResponse())
                using (var stream = response.GetResponseStream())
                {
                    return XDocument.Load(stream).Root.Elements("message").Select(ServiceMessage.FromXml).ToList();
                }
            }
            catch (Exception ex)
            {
                QUAVOVEXLogging.Logging.WriteLogEntry(ex);
                return new List<ServiceMessage>();
            }
        }

        /// <summary>
        /// Shows the messages one after another and tells how the program may go on: Block when a
        /// blocking message was shown or the user closed on a read-only one, ReadOnly when the user
        /// chose to open read-only, else Continue. getUpdates runs when the user asks for the update.
        /// </summary>
        public static ServiceMessageOutcome ShowMessages(IEnumerable<ServiceMessage> messages, IWin32Window owner, EventHandler getUpdates)
        {
            ServiceMessageOutcome outcome = ServiceMessageOutcome.Continue;
            foreach (ServiceMessage message in messages)
            {
                ServiceMessageOutcome shown = ShowMessage(message, owner, getUpdates);
                if (shown > outcome) outcome = shown;
                if (outcome == ServiceMessageOutcome.Block) break;
            }
            return outcome;
        }

        private static ServiceMessageOutcome ShowMessage(ServiceMessage message, IWin32Window owner, EventHandler getUpdates)
        {
            bool offerUpdate = message.OfferUpdate && getUpdates != null;

            if (message.MessageType == ServiceMessageType.Information && !string.IsNullOrEmpty(message.Html))
            {
                using (var window = new ServiceMessageWindow(message.Html, offerUpdate))
                {
                    if (offerUpdate) window.DoGetUpdates += (s, e) => getUpdates(s, e);
                    window.ShowDialog(owner);
                }
                return ServiceMessageOutcome.Continue;
            }

            using (var dialog = new frmServiceMessageDialog())
            {
                dialog.SetInstructionText(message.InstructionText);
                dialog.SetDescriptionText(message.DescriptionText);
                dialog.ShowUpdateButton(offerUpdate);
                dialog.ShowReadOnlyButton(message.MessageType == ServiceMessageType.ReadOnly);
                if (offerUpdate) dialog.DoGetUpdates += (s, e) => getUpdates(s, e);
                dialog.ShowDialog(owner);

                switch (message.MessageType)
                {
                    case ServiceMessageType.Block:
                        return ServiceMessageOutcome.Block;
                    case ServiceMessageType.ReadOnly:
                        return dialog.ButtonClicked == frmServiceMessageDialog.ReturnButtonClicked.ReadOnly
                            ? ServiceMessageOutcome.ReadOnly
                            : ServiceMessageOutcome.Block;
                    default:
                        return ServiceMessageOutcome.Continue;
                }
            }
        }
    }
}
