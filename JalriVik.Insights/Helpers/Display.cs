/*
 * Reports the primary screen's size and its display scaling as text. GetScalingFactor divides the
 * desktop's physical vertical resolution by the logical one through GDI, and falls back to dots
 * per inch over 96 where GetDeviceCaps cannot be found.
 */
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace JalriVik.Insights.Helpers
{
    public static class Display
    {
        /// <summary>
        /// GetDeviceCaps indices for the logical and physical vertical resolution.
        /// </summary>
        public enum DeviceCap
        {
            VERTRES = 10,
            DESKTOPVERTRES = 117
        }

        [DllImport("gdi32.dll")]
        private static extern int GetDeviceCaps(System.IntPtr hdc, int nIndex);

        public static (string width, string height) ScreenResolution => (Screen.PrimaryScreen.Bounds.Width.ToString(),
            Screen.PrimaryScreen.Bounds.Height.ToString());
        public static string GetScalingFactor()
        {
            var g = System.Drawing.Graphics.FromHwnd(System.IntPtr.Zero);
            var desktop = g.GetHdc();
            float screenScalingFactor = 0;
            bool hasGdi = true;
            try
            {
                int LogicalScreenHeight = GetDeviceCaps(desktop, (int)DeviceCap.VERTRES);
                int PhysicalScreenHeight = GetDeviceCaps(desktop, (int)DeviceCap.DESKTOPVERTRES);
                // A display of 1080 physical rows reported as 864 logical rows gives 1080 / 864 =
                // 1.25.
                screenScalingFactor = (float)PhysicalScreenHeight / (float)LogicalScreenHeight;
            }
            catch (System.EntryPointNotFoundException)
            {
                hasGdi = false;
            }
            
            // Released on both paths, before the fallback reads DpiY.
            g.ReleaseHdc(desktop);
            // No gdi32 here (Mono): the scaling is the display's dots per inch over the 96 of an
            // unscaled screen.
            if (!hasGdi) screenScalingFactor = g.DpiY / 96f;

            return string.Format("{0:P2}", screenScalingFactor);
        }
    }
}
