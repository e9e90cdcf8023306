using System;
using System.Diagnostics;
using System.IO;
using Xunit;

namespace Enterprise.Tests.CSharp.ExportMDB32
{
    public class MDBExporterTests
    {
        // Starts ExportMDB32.exe as the publishing export does: the paths joined by spaces, with
        // each space inside a path written as "[Space]". The .mdb itself needs Jet, which is not
        // here, so only the checks made before the database is opened are run.
        private static int Run(params string[] paths)
        {
            var process = new Process();
            process.StartInfo.FileName = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ExportMDB32.exe");
            process.StartInfo.Arguments = string.Join(" ", Array.ConvertAll(paths, p => p.Replace(" ", "[Space]")));
            process.StartInfo.UseShellExecute = false;
            process.Start();
            process.WaitForExit();
            // Exit codes are negative; where the system keeps only the low byte, it is read back as signed.
            return unchecked((sbyte)process.ExitCode);
        }

        [Fact]
        public void ExitCodes_TellWhichInputIsWrong()
        {
            string folder = Path.Combine(Path.GetTempPath(), "keynote export " + Guid.NewGuid());
            Directory.CreateDirectory(folder);
            try
            {
                string xml = Path.Combine(folder, "MDB32Export.xml");
                string mdb = Path.Combine(folder, "keynotes.mdb");
                File.WriteAllText(xml, "<MDBEXPORT><Groups /><KeyNotes /></MDBEXPORT>");

                Assert.Equal(-1, Run(mdb, xml));
                Assert.Equal(-5, Run(mdb, Path.Combine(folder, "missing.xml"), folder));
                // The XML is found through its "[Space]" path; the folder holds no KeynotesTemplate.mdb.
                Assert.Equal(-2, Run(mdb, xml, folder));
                Assert.False(File.Exists(mdb));
            }
            finally
            {
                Directory.Delete(folder, true);
            }
        }
    }
}
