using System.Linq;
using System.Management;

namespace JalriVik.Insights.Helpers
{
    public static class OperatingSystem
    {
        /// <summary>
        /// Builds one text line of the form "caption - version.spMajor.spMinor" from the first WMI
        /// operating system entry.
        /// </summary>
        public static string GetOperatingSystemVersion()
        {
            var searcher = new ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem");
            ManagementObject osVersion;
            // If the query returns no entry, every part below is null and the result is " - ..".
            // Where there is no WMI (Mono), the runtime's own name for the system is used.
            try { osVersion = searcher.Get().Cast<ManagementObject>().FirstOrDefault(); }
            catch (System.NotImplementedException) { return System.Environment.OSVersion.VersionString; }
            string caption = osVersion?.Properties["Caption"].Value.ToString();
            string version = osVersion?.Properties["Version"].Value.ToString();
            string spMajor = osVersion?.Properties["ServicePackMajorVersion"].Value.ToString();
            string spMinor =osVersion?.Properties["ServicePackMinorVersion"].Value.ToString();
            return $"{caption} - {version}.{spMajor}.{spMinor}";
        }
    }
}
