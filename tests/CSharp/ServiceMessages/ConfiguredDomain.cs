using System;
using System.IO;

namespace Enterprise.Tests.CSharp
{
    /// <summary>
    /// Runs a piece of a test in an application domain of its own whose app.config is the given
    /// text, as the program's is, so that settings and service endpoints read from configuration
    /// can be pointed at 127.0.0.1. The function runs in the new domain and its result comes back.
    /// </summary>
    public sealed class ConfiguredDomain : MarshalByRefObject
    {
        public static T Run<T>(string configXml, Func<T> work)
        {
            string configFile = Path.Combine(Path.GetTempPath(), "test-" + Guid.NewGuid().ToString("N") + ".config");
            File.WriteAllText(configFile, configXml);
            AppDomain domain = AppDomain.CreateDomain("configured", null, new AppDomainSetup
            {
                ApplicationBase = AppDomain.CurrentDomain.BaseDirectory,
                ConfigurationFile = configFile
            });
            try
            {
                var runner = (ConfiguredDomain)domain.CreateInstanceAndUnwrap(typeof(ConfiguredDomain).Assembly.FullName, typeof(ConfiguredDomain).FullName);
                return (T)runner.Invoke(work);
            }
            finally
            {
                AppDomain.Unload(domain);
                File.Delete(configFile);
            }
        }

        public object Invoke(Delegate work)
        {
            return work.DynamicInvoke();
        }
    }
}
