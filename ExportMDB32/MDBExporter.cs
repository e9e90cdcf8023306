/*
 * Builds a keynotes Access database from an XML file by copying a template .mdb to the destination
 * and opening it through OLE DB. It then stamps the Fingerprint row and inserts one Groups row per
 * group element and one Keynotes row per KeyNote element. All steps run in Main in that order,
 * each needing the file or connection made before it. Results are reported only through the exit
 * code: 0 on success, negative per failing stage.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using System.Threading;
using System.IO;
using System.Data.OleDb;


namespace ExportMDB32
{
    public class MDBExporter
    {
        private static void Main(string[] args)
        {
            // Arguments are destination file, source XML file and template folder; any other count
            // exits with -1.
            if (args.Count() != 3) {
                Environment.Exit(-1);
            }
            int exitwith = 0;
            // Paths carry the literal token "[Space]" for spaces, so "My[Space]Notes.mdb" becomes
            // "My Notes.mdb".
            string pathDest = args[0].Replace("[Space]", " ");
            string pathSource = args[1].Replace("[Space]", " ");
            string pathTemplate = args[2].Replace("[Space]", " ");


            FileInfo dbTemplateFile = new FileInfo(System.IO.Path.Combine(pathTemplate,"KeynotesTemplate.mdb"));


            if (!(File.Exists(pathSource))) {
                Environment.Exit(-5);
            }
            XDocument xdoc = XDocument.Load(pathSource);

            string sqlGroup = "INSERT INTO Groups (ID, Parent, [Group], Description, MODIFIED) VALUES (?, ?, ?, ?, ?)";
            string sqlNote = "INSERT INTO Keynotes (ID, [Key], [Note], [Parent Group]) VALUES (?, ?, ?, ?)";

            if (dbTemplateFile.Exists)
            {
                try{
                    // Overwrites any existing destination file; a missing template or a failed
                    // copy both exit with -2.
                    System.IO.File.Copy(dbTemplateFile.FullName, pathDest, true);

                }
                catch {
                    Environment.Exit(-2);
                }
                
            }
            else {
                Environment.Exit(-2);
            }


            OleDbConnection myConn = null;
            string connectString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + pathDest + ";";
            
            myConn = new OleDbConnection(connectString);

            
            Thread.Sleep(100);

            try{
                myConn.Open();
            }catch{
                // If the copied file cannot be opened, the process exits with -3 before any write.
                Environment.Exit(-3);
                
            }
            
            try{

                ///   Update Fingerprint

                string keyNoteName = Path.GetFileNameWithoutExtension(pathDest) + " keynotes";
                // For a destination "Site Plan.mdb" the display name is "Site Plan keynotes", and
                // the description appends today's short date.
                string keyNoteDescr = keyNoteName + " created using NBS Create " + DateTime.Now.ToShortDateString();

                string sql = "UPDATE Fingerprint SET [GUID]=?, DisplayName=?, Description=? WHERE ID=1";
            
                // OLE DB binds ? placeholders by position, so parameters must be added in the SQL
                // column order; their names are not matched.
                var fingerprintCommand = new OleDbCommand(sql, myConn);
                fingerprintCommand.Parameters.Add(new OleDbParameter("GUID", "{" + Guid.NewGuid().ToString().ToUpper() + "}"));
                fingerprintCommand.Parameters.Add(new OleDbParameter("DisplayName", keyNoteName));
                fingerprintCommand.Parameters.Add(new OleDbParameter("Description", keyNoteDescr));
                fingerprintCommand.ExecuteNonQuery();
            

                ///   Work on Keynote File
                var newGroups = from e in xdoc.Descendants("Groups") select e;
                // Every child element of any Groups element counts as one group and needs ID,
                // Parent, Group, Description and Modified children; a missing child or non-numeric
                // ID jumps to the catch.
                foreach (var group in newGroups.ToArray().Elements()) {
                    int ID = int.Parse(group.Element("ID").Value);
                    int Parent = int.Parse(group.Element("Parent").Value);
                    string GroupName = group.Element("Group").Value;
                    string Description = group.Element("Description").Value;
                    bool bmodified;
                    // Only the exact text "True" sets the flag; "true" or "1" are stored as false.
                    if (group.Element("Modified").Value.Equals("True")) {
                        bmodified = true;
                    }
                    else
                    {
                        bmodified = false;
                    }
                
                    var groupCommand = new OleDbCommand(sqlGroup, myConn);
                    groupCommand.Parameters.Add(new OleDbParameter("ID", ID));
                    groupCommand.Parameters.Add(new OleDbParameter("Parent", Parent));
                    groupCommand.Parameters.Add(new OleDbParameter("Group", GroupName));
                    groupCommand.Parameters.Add(new OleDbParameter("Description", Description));
                    groupCommand.Parameters.Add(new OleDbParameter("MODIFIED", bmodified));
                    groupCommand.ExecuteNonQuery();


                }


                // Only KeyNote elements directly under a KeyNotes element are read.
                var newKeynotes = from e in xdoc.Descendants("KeyNotes").Elements("KeyNote") select e;
                foreach (var node in newKeynotes.ToArray()) {
                    int ID = int.Parse(node.Element("ID").Value);
                    string Key = node.Element("Key").Value;
                    string Note = node.Element("Note").Value;
                    int ParentGroup = int.Parse(node.Element("ParentGroup").Value);

                    var keynoteCommand = new OleDbCommand(sqlNote, myConn);
                    keynoteCommand.Parameters.Add(new OleDbParameter("ID", ID));
                    keynoteCommand.Parameters.Add(new OleDbParameter("Key", Key));
                    keynoteCommand.Parameters.Add(new OleDbParameter("Note", Note));
                    keynoteCommand.Parameters.Add(new OleDbParameter("Parent Group", ParentGroup));
                    keynoteCommand.ExecuteNonQuery();

                }
            
            }
            catch{
                exitwith = -4;
            
            }
            finally 
            {
                if (myConn != null)
                {
                    myConn.Close();
                    myConn = null;
                }

                // Inside finally, this ends the process after every outcome of the try block: 0 on
                // success, -4 after any caught failure.
                Environment.Exit(exitwith);
            
            }

        }
    }

    
}
