/*
 * Checks end to end that the Telemetry facade sends an event and a tracked exception, tagged with
 * the configured key, to the ingestion endpoint. The test takes a free loopback port and points
 * the connection string there through the environment. It also writes a config file carrying the
 * key and runs Caller in a new application domain that uses that file. An HttpListener on the port
 * reads the first request, unzipping it when gzip-encoded, and the body must hold the event name,
 * the key and the exception message. The finally block then unloads the domain and removes the
 * variable and file.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Net.Sockets;
using System.Threading.Tasks;
using JalriVik.Insights.Client;
using Xunit;

namespace Enterprise.Tests.CSharp.JalriVikInsights
{
    public class TelemetryTests
    {
        // Runs the telemetry facade in a domain of its own: its key comes from that domain's
        // application settings, and its client is built once per domain.
        public class Caller : MarshalByRefObject
        {
            /// <summary>
            /// Initialize runs first, then one event and one exception are queued. Flush sends them
            /// now rather than later, so the listener receives them within the test's wait.
            /// </summary>
            public void Report(string eventName, string exceptionMessage)
            {
                Telemetry.Initialize("1.0", "Tests");
                Telemetry.AddEvent(eventName);
                // The one-argument form that the data layer's callers use.
                Telemetry.TrackException(new InvalidOperationException(exceptionMessage));
                Telemetry.Flush();
            }
        }

        [Fact]
        public async Task EventsAndExceptions_AreSentWithTheKeyToTheConfiguredEndpoint()
        {
            const string key = "11111111-2222-3333-4444-555555555555";
            // Binding port 0 lets the system choose a free port, which is released at once so the
            // HttpListener below can take it.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            string config = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".config");
            File.WriteAllText(config, $"<configuration><appSettings><add key=\"InstrumentationKey\" value=\"{key}\" /></appSettings></configuration>");
            // The ingestion address is read from the environment by Application Insights itself.
            Environment.SetEnvironmentVariable("APPLICATIONINSIGHTS_CONNECTION_STRING", $"InstrumentationKey={key};IngestionEndpoint=http://127.0.0.1:{port}/");
            // ConfigurationFile makes the new domain read its appSettings key from the temp file.
            // ApplicationBase lets it load the same test assemblies.
            var domain = AppDomain.CreateDomain("telemetry", null, new AppDomainSetup { ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, ConfigurationFile = config });
            using (var listener = new HttpListener())
            {
                try
                {
                    listener.Prefixes.Add($"http://127.0.0.1:{port}/");
                    listener.Start();
                    // Answers the first item sent, as the ingestion service would, so Flush returns.
                    Task<string> received = Task.Run(() =>
                    {
                        // GetContext blocks until the first request, and only that request is
                        // read. The three assertions therefore need the event, key and exception
                        // to arrive in one payload.
                        HttpListenerContext context = listener.GetContext();
                        Stream body = context.Request.InputStream;
                        if (context.Request.Headers["Content-Encoding"] == "gzip") body = new GZipStream(body, CompressionMode.Decompress);
                        string text = new StreamReader(body).ReadToEnd();
                        context.Response.Close();
                        return text;
                    });
                    // Caller derives from MarshalByRefObject, so this is a proxy and Report runs
                    // inside the new domain with that domain's settings.
                    var caller = (Caller)domain.CreateInstanceAndUnwrap(typeof(Caller).Assembly.FullName, typeof(Caller).FullName);
                    caller.Report("Export to Word", "Cache could not be read");

                    // The 30-second delay bounds the wait: if nothing arrives, the delay task wins
                    // and Assert.Same fails instead of the test hanging.
                    Assert.Same(received, await Task.WhenAny(received, Task.Delay(TimeSpan.FromSeconds(30))));
                    string sent = await received;
                    Assert.Contains("\"Export to Word\"", sent);
                    Assert.Contains(key, sent);
                    Assert.Contains("Cache could not be read", sent);
                    
                }
                finally
                {
                    // Clearing the variable matters because it is process-wide and would otherwise
                    // keep later telemetry in this process aimed at the closed port.
                    AppDomain.Unload(domain);
                    Environment.SetEnvironmentVariable("APPLICATIONINSIGHTS_CONNECTION_STRING", null);
                    File.Delete(config);
                }
            }
        }
    }
}
