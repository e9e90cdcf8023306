using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using QuadaTix;
using Xunit;

namespace Enterprise.Tests.CSharp
{
    /// <summary>
    /// Usage statistics: StatLogger runs as written over the tracker stand-in, which sends nothing
    /// and only writes each event to the program's trace, where these tests read it.
    /// </summary>
    public class StatLoggerTests
    {
        private const string Config =
            "<configuration><appSettings>" +
            "<add key='TrackingAccount' value='UA-TEST-1'/>" +
            "<add key='QUAVOVEXGuidanceURL' value='http://127.0.0.1:9/guidance'/>" +
            "</appSettings></configuration>";

        /// <summary>
        /// The listener is added before Initialize and removed after Log, so it catches exactly
        /// this sign-in and event. The string array is what returns across the domain boundary.
        /// </summary>
        private static string[] SignInAndLog(string licence, StatLogger.Tristate anonymous)
        {
            var listener = new Capture();
            Trace.Listeners.Add(listener);
            StatLogger.Initialize("Create", "1.2.3");
            StatLogger.SignIn(licence, "ann@example.org", "u1", anonymous);
            StatLogger.Log("Job", "Opened", "a.spex", true);
            Trace.Listeners.Remove(listener);
            return listener.Lines.ToArray();
        }

        [Fact]
        public void AnEventIsLoggedWithTheObfuscatedSignIn()
        {
            // A new domain per run gives StatLogger fresh static state and its own settings, so an
            // earlier sign-in cannot leak into this line.
            string[] lines = ConfiguredDomain.Run(Config, () => SignInAndLog("LIC-123", StatLogger.Tristate.False));

            string line = Assert.Single(lines);
            Assert.Contains("UA-TEST-1 Create/1.2.3", line);
            Assert.Contains("category=Job action=Opened label=a.spex", line);
            // The expected values are computed by the test from the same licence and user name.
            // The check therefore fixes the field numbers and names, and the last check confirms
            // the plain user name never appears.
            Assert.Contains("1:CompanyID=" + ElteNex.ObfuscatorOld.Obfuscate("LIC-123"), line);
            Assert.Contains("2:UserID=" + ElteNex.ObfuscatorOld.Obfuscate("ann@example.org"), line);
            Assert.DoesNotContain("ann@example.org", line);
            Assert.Contains("4:timestamp=", line);
        }

        [Fact]
        public void AnonymousAndUnlicensedSessionsHideWhoIsSignedIn()
        {
            // Tristate.True marks the session anonymous: the host and both IDs become 'anon' even
            // though a licence is given.
            string anonymous = ConfiguredDomain.Run(Config, () => SignInAndLog("LIC-123", StatLogger.Tristate.True)).Single();
            Assert.Contains("host=anon", anonymous);
            Assert.Contains("1:CompanyID=anon;2:UserID=anon", anonymous);

            // An empty licence with a non-anonymous sign-in puts 'readonly' in both ID fields.
            string readOnly = ConfiguredDomain.Run(Config, () => SignInAndLog("", StatLogger.Tristate.False)).Single();
            Assert.Contains("1:CompanyID=readonly;2:UserID=readonly", readOnly);
        }

        /// <summary>
        /// Only the WriteLine overload that has a category records anything. Other trace output is
        /// dropped, so Assert.Single counts tracker lines alone.
        /// </summary>
        private sealed class Capture : TraceListener
        {
            public readonly List<string> Lines = new List<string>();
            public override void Write(string message) { }
            public override void WriteLine(string message) { }
            public override void WriteLine(string message, string category)
            {
                if (category == "GoogleAnalyticsTracker") Lines.Add(message);
            }
        }
    }
}
