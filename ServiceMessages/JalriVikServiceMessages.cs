using System;
using System.Linq;
using System.Xml.Linq;
using ServiceMessages.Enums;

// The messages of the service-messages service. The service answers GET <ServiceMessagesURL>?version=V
// with <messages><message ID="" Type="" Title="" Blocking="">text</message>...</messages>, the messages
// that stand for that client version now.
namespace ServiceMessages.JalriVikServiceMessages
{
    /// <summary>One message from the vendor to the users of a product version.</summary>
    [Serializable]
    public class ServiceMessage
    {
        public string MessageID { get; set; }

        /// <summary>Whether the program may go on after the message, only read-only, or not at all.</summary>
        public ServiceMessageType MessageType { get; set; }

        /// <summary>The main instruction, shown large.</summary>
        public string InstructionText { get; set; }

        public string DescriptionText { get; set; }

        /// <summary>An HTML page to show instead of the two texts, for an information message.</summary>
        public string Html { get; set; }

        /// <summary>Whether the message offers the "Get Update" button.</summary>
        public bool OfferUpdate { get; set; }

        /// <summary>
        /// Reads one message element: Blocking="true" blocks the program; Type="ReadOnly" lets it open
        /// read-only; Type="Update" offers the update; a child html element is shown as a page.
        /// </summary>
        public static ServiceMessage FromXml(XElement message)
        {
            string type = (string)message.Attribute("Type") ?? "";
            bool blocking = string.Equals((string)message.Attribute("Blocking"), "true", StringComparison.OrdinalIgnoreCase);
            XElement html = message.Element("html");
            return new ServiceMessage
            {
                MessageID = (string)message.Attribute("ID"),
                MessageType = blocking ? ServiceMessageType.Block
                    : string.Equals(type, "ReadOnly", StringComparison.OrdinalIgnoreCase) ? ServiceMessageType.ReadOnly
                    : ServiceMessageType.Information,
                InstructionText = (string)message.Attribute("Title"),
                DescriptionText = string.Concat(message.Nodes().OfType<XText>().Select(t => t.Value)).Trim(),
                Html = html == null ? null : string.Concat(html.Nodes()),
                OfferUpdate = string.Equals(type, "Update", StringComparison.OrdinalIgnoreCase)
            };
        }
    }
}

namespace ServiceMessages.Enums
{
    public enum ServiceMessageType
    {
        /// <summary>The user reads it and the program goes on.</summary>
        Information = 0,
        /// <summary>The program may only be opened read-only.</summary>
        ReadOnly = 1,
        /// <summary>The program must not be used: it closes.</summary>
        Block = 2
    }

    /// <summary>How the program goes on after the messages were shown.</summary>
    public enum ServiceMessageOutcome
    {
        Continue = 0,
        ReadOnly = 1,
        Block = 2
    }
}
