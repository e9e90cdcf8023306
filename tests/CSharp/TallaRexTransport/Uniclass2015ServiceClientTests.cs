/*
 * Checks Uniclass2015ServiceClient.GetMappings against a one-shot HttpListener on a free loopback
 * port. CallService starts the listener and builds the client with a licence token and the base
 * URL. It awaits the call and then the served request, so a test can check the method, path,
 * Authorization header and JSON body the client sent. One test reads a mapping reply; the other
 * shows that a 401 answer gives an empty result.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading.Tasks;
using TallaRex.Transport.Models;
using TallaRex.Transport.ServiceClient;
using Xunit;

namespace Enterprise.Tests.CSharp.TallaRexTransport
{
    public class Uniclass2015ServiceClientTests
    {
        // A mapping service on 127.0.0.1 that answers one request with the given status and body,
        // and hands back what it was sent.
        private static async Task<(T result, HttpListenerRequest request, string body)> CallService<T>(int status, string answer, Func<Uniclass2015ServiceClient, Task<T>> call)
        {
            // Port 0 lets the system pick a free port, which is released for the listener to bind.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            string url = $"http://127.0.0.1:{((IPEndPoint)probe.LocalEndpoint).Port}/api/";
            probe.Stop();
            using (var listener = new HttpListener())
            {
                listener.Prefixes.Add(url);
                listener.Start();
                // The request body is read in full before replying. The status and content type
                // are set before the body is written, because headers go out first. Disposing the
                // writer closes the output stream, which ends the response.
                Task<(HttpListenerRequest, string)> served = Task.Run(() =>
                {
                    HttpListenerContext context = listener.GetContext();
                    string body = new StreamReader(context.Request.InputStream).ReadToEnd();
                    context.Response.StatusCode = status;
                    context.Response.ContentType = "application/json";
                    using (var writer = new StreamWriter(context.Response.OutputStream)) writer.Write(answer);
                    return (context.Request, body);
                });
                // The client is disposed only after both the call and the served request are
                // awaited.
                using (var client = new Uniclass2015ServiceClient("licence-token", url))
                {
                    T result = await call(client);
                    // Awaiting the server task after the call means the request and its body are
                    // captured before anything is checked.
                    var (request, sent) = await served;
                    return (result, request, sent);
                }
            }
        }

        [Fact]
        public async Task GetMappings_PostsTheCodesWithTheTokenAndReadsTheMappings()
        {
            const string answer = "[{\"Target\":\"F10/110\",\"Mappings\":[{\"Title\":\"Brick walling\",\"Notation\":\"Ss_25_10_30_35\"}],\"Relationship\":\"OneToOne\"}]";

            var (mappings, request, sent) = await CallService(200, answer, c => c.GetMappings(new[] { "F10/110", "M20/120" }));

            Assert.Equal("POST", request.HttpMethod);
            Assert.Equal("/api/Uniclass2015/Get", request.Url.AbsolutePath);
            Assert.Equal("QUAVOVEX_API_KEY licence-token", request.Headers["Authorization"]);
            // Two codes go out as one JSON object whose QuavovexCodes array keeps the order they
            // were given in.
            Assert.Equal("{\"QuavovexCodes\":[\"F10/110\",\"M20/120\"]}", sent);
            var mapping = Assert.Single(mappings);
            Assert.Equal("F10/110", mapping.Target);
            Assert.Equal(MappingRelationship.OneToOne, mapping.Relationship);
            // A mapping's ToString is its Title and Notation joined by a space: 'Brick walling'
            // plus 'Ss_25_10_30_35'.
            Assert.Equal("Brick walling Ss_25_10_30_35", Assert.Single(mapping.Mappings).ToString());
        }

        [Fact]
        public async Task GetMappings_GivesNoMappingsWhenTheServiceRefuses()
        {
            var (mappings, _, _) = await CallService(401, "{\"Message\":\"Authorization has been denied\"}", c => c.GetMappings(new[] { "F10/110" }));

            // A 401 answer with an error message body leaves GetMappings with an empty sequence,
            // not an exception.
            Assert.Empty(mappings);
        }
    }
}
