/*
 * Checks the service-message flow at start. GetMessages runs inside ConfiguredDomain, with the
 * service address stored under ServiceMessageManager.UrlKey. It is tested against an HttpListener
 * on a free loopback port that serves an XML list and records the version asked for, and against a
 * port with nothing listening. ShowMessages is then driven through its dialogs by a WinForms timer
 * that clicks buttons by control name. The returned outcome is checked: Continue for information
 * alone, ReadOnly when a read-only message is accepted, and Block when Close is pressed.
 */
using System;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using ServiceMessages;
using ServiceMessages.Enums;
using ServiceMessages.JalriVikServiceMessages;
using Xunit;

namespace Enterprise.Tests.CSharp
{
    /// <summary>
    /// Service messages at start: fetched from the service-messages service (here one answering on
    /// 127.0.0.1), then shown in the part's dialogs, whose buttons the tests press.
    /// </summary>
    public class ServiceMessageTests
    {
        /// <summary>
        /// Binding port 0 has the system pick a free port, which is released at once for the
        /// listener or left unused.
        /// </summary>
        private static int FreePort()
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        private static string Config(string url)
        {
            // The key name comes from ServiceMessageManager itself, so the config always matches
            // the setting it reads.
            return "<configuration><appSettings><add key='" + ServiceMessageManager.UrlKey + "' value='" + url + "'/></appSettings></configuration>";
        }

        [Fact]
        public void MessagesAreFetchedFromTheService()
        {
            string url = "http://127.0.0.1:" + FreePort() + "/ServiceMessages";
            using (var service = new HttpListener())
            {
                service.Prefixes.Add(url + "/");
                service.Start();
                string askedVersion = null;
                // Answers exactly one request, recording its version query value. It replies with
                // two messages: one non-blocking with Type ReadOnly, and one blocking with Type
                // Update.
                Task answered = Task.Run(() =>
                {
                    HttpListenerContext context = service.GetContext();
                    askedVersion = context.Request.QueryString["version"];
                    byte[] body = Encoding.UTF8.GetBytes(
                        "<messages><message ID='7' Type='ReadOnly' Title='Update required' Blocking='false'>Jobs open read-only.</message>" +
                        "<message ID='8' Type='Update' Title='Stopped' Blocking='true'>Get the update.</message></messages>");
                    context.Response.ContentType = "text/xml";
                    context.Response.OutputStream.Write(body, 0, body.Length);
                    context.Response.Close();
                });

                // Title becomes InstructionText and the element text becomes DescriptionText. Type
                // ReadOnly with Blocking false maps to ReadOnly with OfferUpdate False. Type
                // Update with Blocking true maps to Block with OfferUpdate True.
                string[] fetched = ConfiguredDomain.Run(Config(url), () =>
                    ServiceMessageManager.GetMessages().Select(m => m.MessageType + ":" + m.InstructionText + ":" + m.DescriptionText + ":" + m.OfferUpdate).ToArray());

                Assert.Equal(new[] { "ReadOnly:Update required:Jobs open read-only.:False", "Block:Stopped:Get the update.:True" }, fetched);
                // Waiting for the task means askedVersion has been written before it is checked.
                Assert.True(answered.Wait(5000));
                Assert.False(string.IsNullOrEmpty(askedVersion));
            }
        }

        [Fact]
        public void NoMessagesWhenTheServiceCannotBeReached()
        {
            // Nothing listens on this port, so the request fails. GetMessages gives an empty list
            // rather than throwing.
            Assert.Equal(0, ConfiguredDomain.Run(Config("http://127.0.0.1:" + FreePort() + "/none"), () => ServiceMessageManager.GetMessages().Count));
        }

        /// <summary>Presses the named button of each service-message dialog as it shows.</summary>
        private static ServiceMessageOutcome ShowAndPress(ServiceMessage[] messages, params string[] buttons)
        {
            // next is the index of the next button to press, and so the count pressed so far.
            int next = 0;
            int updates = 0;
            // This WinForms timer ticks through the message loop that runs while the dialogs are
            // shown, so the clicks happen while ShowMessages is still waiting.
            using (var timer = new Timer { Interval = 50 })
            {
                timer.Tick += (s, e) =>
                {
                    Form dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f is frmServiceMessageDialog || f is ServiceMessageWindow);
                    // Each tick presses at most one button, 50 ms apart, and only while a dialog
                    // is visible and buttons remain. The Find searches child controls, and Single
                    // fails if the name is missing or repeated.
                    if (dialog == null || !dialog.Visible || next >= buttons.Length) return;
                    ((Button)dialog.Controls.Find(buttons[next++], true).Single()).PerformClick();
                };
                timer.Start();
                ServiceMessageOutcome outcome = ServiceMessageManager.ShowMessages(messages, null, (s, e) => updates++);
                // Every listed button must have been pressed, so a dialog that never showed fails
                // here.
                Assert.Equal(buttons.Length, next);
                return outcome;
            }
        }

        [Fact]
        public void ABlockingMessageClosesTheProgramAndAReadOnlyOneOpensItReadOnly()
        {
            var information = new ServiceMessage { MessageType = ServiceMessageType.Information, Html = "<p>Planned maintenance</p>" };
            var readOnly = new ServiceMessage { MessageType = ServiceMessageType.ReadOnly, InstructionText = "Update required" };
            var block = new ServiceMessage { MessageType = ServiceMessageType.Block, InstructionText = "Stopped" };

            // Information alone needs only OK and leads to Continue.
            Assert.Equal(ServiceMessageOutcome.Continue, ShowAndPress(new[] { information }, "btnOk"));
            // OK on the information dialog, then Read-only on the next dialog, gives ReadOnly.
            Assert.Equal(ServiceMessageOutcome.ReadOnly, ShowAndPress(new[] { information, readOnly }, "btnOk", "btnReadOnly"));
            // Pressing Close on a read-only message also gives Block.
            Assert.Equal(ServiceMessageOutcome.Block, ShowAndPress(new[] { readOnly }, "btnClose"));
            // A blocking message ends the round: the messages after it are not shown.
            Assert.Equal(ServiceMessageOutcome.Block, ShowAndPress(new[] { block, readOnly }, "btnClose"));
        }
    }
}
