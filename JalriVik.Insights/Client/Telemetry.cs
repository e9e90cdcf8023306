/*
 * Sends events, metrics, page views and exceptions to Application Insights through one
 * TelemetryClient, created on first use and kept in a static dictionary under the instrumentation
 * key read from the app settings. Creating the client builds a default configuration, adds
 * UserInitalizer so every item gets user and session ids, and fills the client context with
 * machine, display and product details. Initialize must run before the first tracking or Flush
 * call, because the product name and version are copied into the context only when the client is
 * created.
 */
using Microsoft.ApplicationInsights;
using Microsoft.ApplicationInsights.DataContracts;
using Microsoft.ApplicationInsights.Extensibility;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Windows.Forms;
using JalriVik.Insights.Helpers;

namespace JalriVik.Insights.Client
{
    public static class Telemetry
    {
        private static readonly string Key = ConfigurationManager.AppSettings["InstrumentationKey"];
        private static string ProductVersion { get; set; }
        private static string ProductName { get; set; }

        /// <summary>
        /// Keeps the configuration beside its client; only the entry for Key is ever added.
        /// </summary>
        private static Dictionary<string, Tuple<TelemetryClient, TelemetryConfiguration>> _clientsAndConfigs = new Dictionary<string, Tuple<TelemetryClient, TelemetryConfiguration>>();

        /// <summary>
        /// Every public call reaches the client through here, so the first call of any kind creates
        /// it.
        /// </summary>
        private static TelemetryClient Client => GetOrCreate();

        /// <summary>
        /// Only stores the values; a client that already exists keeps the ones it was built with.
        /// </summary>
        public static void Initialize(string productVersion, string productName)
        {
            ProductVersion = productVersion;
            ProductName = productName;
        }

        private static TelemetryClient GetOrCreate()
        {
            // Create runs once; later calls find the entry and reuse the same client.
            if (!_clientsAndConfigs.TryGetValue(Key, out var _)) Create();
            return _clientsAndConfigs[Key].Item1;
        }
        private static void Create()
        {
            var configuration = TelemetryConfiguration.CreateDefault();
            configuration.InstrumentationKey = Key;
            configuration.TelemetryInitializers.Add(new UserInitalizer());

            var client = new TelemetryClient(configuration) { InstrumentationKey = Key };

            // Runs once per client, so the context properties are added a single time and never
            // refreshed.
            SetContext(client);

            _clientsAndConfigs.Add(Key, Tuple.Create(client, configuration));
        }
        private static void SetContext(TelemetryClient client)
        {
            client.Context.InstrumentationKey = Key;
            client.Context.Device.OperatingSystem = Helpers.OperatingSystem.GetOperatingSystemVersion();
            client.Context.Component.Version = ProductVersion;
            client.Context.Properties.Add("64BitOS", Environment.Is64BitOperatingSystem.ToString());
            client.Context.Properties.Add("64BitProcess", Environment.Is64BitProcess.ToString());
            client.Context.Properties.Add("ProductName", ProductName);
            client.Context.Properties.Add("ClientVersion", ProductVersion);
            // Scaling arrives as percent text, for example 1.25 written with two decimals as
            // 125.00 with a percent sign.
            client.Context.Properties.Add("DPI", Helpers.Display.GetScalingFactor());
            client.Context.Properties.Add("Machine name", Environment.MachineName);
            client.Context.Properties.Add("Processor Count", Environment.ProcessorCount.ToString());
            client.Context.Properties.Add("Screen Resolution", $"{Helpers.Display.ScreenResolution.width} x {Helpers.Display.ScreenResolution.height}");
        }

        public static void AddEvent(string name, Dictionary<string, string> properties = null, Dictionary<string, double> metrics = null)
        {
            Client.TrackEvent(name, properties, metrics);
        }
        public static void AddMetric(string name, double time)
        {
            // The value is sent as one metric sample under the given name.
            Client.TrackMetric(new MetricTelemetry(name, time));
        }
        public static void TrackPageView(string name)
        {
            Client.TrackPageView(name);
        }

        /// <summary>
        /// The message, where given, and severity override the defaults on the exception telemetry. Extra
        /// properties are copied one by one, and a null dictionary adds nothing.
        /// </summary>
        public static void TrackException(Exception ex, string message = null, SeverityLevel level = SeverityLevel.Error, Dictionary<string, string> properties = null)
        {
            var telemetry = new ExceptionTelemetry(ex)
            {
                SeverityLevel = level,
                // Without a message of its own, the exception's message is kept.
                Message = message ?? ex.Message
            };

            if (properties != null)
            {
                foreach (var item in properties)
                {
                    telemetry.Properties.Add(item.Key, item.Value);
                }
            }
            Client.TrackException(telemetry);
        }

        public static void Flush()
        {
            Client.Flush();
        }
    }
}
