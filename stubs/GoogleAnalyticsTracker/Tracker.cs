// Stand-in for the analytics tracker library (GoogleAnalyticsTracker and its ElreViaSelection proxy
// choice) that the usage-statistics logger (QuadaTix) uses. Only the members StatLogger calls.
// It sends nothing anywhere: each event, with the custom variables set for it, is written to the
// program's trace (category "GoogleAnalyticsTracker") and stays on the machine.
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Net;
using ElreViaSelection;

namespace GoogleAnalyticsTracker
{
    public class Tracker
    {
        private readonly SortedDictionary<int, KeyValuePair<string, string>> _customVariables = new SortedDictionary<int, KeyValuePair<string, string>>();

        public Tracker(string trackingAccount, string trackingDomain, string appName, string appVersion)
        {
            TrackingAccount = trackingAccount;
            TrackingDomain = trackingDomain;
            AppName = appName;
            AppVersion = appVersion;
        }

        public string TrackingAccount { get; set; }
        public string TrackingDomain { get; set; }
        public string AppName { get; set; }
        public string AppVersion { get; set; }
        public string Hostname { get; set; }
        public bool DoubleTrack { get; set; }
        public string QUAVOVEXBeaconUrl { get; set; }
        public IWebProxy mProxy { get; set; }
        public ElreVia.PROXY_SELECTION SelectedProxy { get; set; }

        /// <summary>Sets a custom variable that goes with every later event; a slot set again is overwritten.</summary>
        public void SetCustomVariable(int position, string name, string value)
        {
            lock (_customVariables)
            {
                _customVariables[position] = new KeyValuePair<string, string>(name, value);
            }
        }

        /// <summary>Records one event with the current custom variables (to the trace only).</summary>
        public void TrackEvent(string category, string action, string label, int value)
        {
            string variables;
            lock (_customVariables)
            {
                variables = string.Join(";", _customVariables.Select(v => v.Key + ":" + v.Value.Key + "=" + v.Value.Value));
            }
            Trace.WriteLine(string.Format("{0} {1} host={2} category={3} action={4} label={5} value={6} vars={7}",
                TrackingAccount, AppName + "/" + AppVersion, Hostname, category, action, label, value, variables), "GoogleAnalyticsTracker");
        }
    }
}

namespace ElreViaSelection
{
    public class ElreVia
    {
        /// <summary>Which proxy the tracker would go through.</summary>
        public enum PROXY_SELECTION
        {
            USE_DEFAULT_PROXY_SETTINGS
        }
    }
}
