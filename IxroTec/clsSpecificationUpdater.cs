/*
 * Applies versioned SQL updates from an XML actions document to a SQLite specification database,
 * inside one database transaction. LoadUpdateXmlFile fills the shared XML root from a file on disk
 * or from an embedded resource, and LoadSpecFile builds the shared connection. Both must be called
 * before Update, which otherwise returns FAILED at once. Update reads the stored version from the
 * Document table and picks the action elements whose version is above it and no higher than the
 * target. It runs each of their transaction elements' text as SQL and commits only when no step
 * failed, reporting an UpdateResult plus a message through the ref string.
 */
using System;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using QUAVOVEXLogging;

namespace IxroTec
{
    /// <summary>
    /// Holds one actions root and one SQLite connection at a time. Loading a spec file replaces the
    /// connection, and the actions root is replaced only when a load succeeds.
    /// </summary>
    public class clsSpecificationUpdater
    {
        /// <summary>
        /// Built by LoadSpecFile but not opened there. Each property and Update opens it and closes
        /// it again in a finally block, so it stays closed between calls.
        /// </summary>
        private SQLiteConnection m_sqlConn;
        /// <summary>
        /// Its action children carry a version attribute and contain transaction elements whose
        /// text is the SQL to run. It stays null until LoadUpdateXmlFile succeeds, and Update fails
        /// while it is null.
        /// </summary>
        private XElement m_xElem;

        private string m_FilePath = string.Empty;
        /// <summary>
        /// These messages are both written to the log and handed back to the caller through
        /// Update's ref argument.
        /// </summary>
        private const string UPDATE_INFO_XML_FILE_NOT_LOADED = "XML file not loaded";
        private const string UPDATE_INFO_SPEC_FILE_NOT_LOADED = "Specification file not loaded";
        private const string UPDATE_INFO_UPDATE_NOT_REQUIRED = "Update not require - specification file is the same version as the update version";
        private const string UPDATE_INFO_NO_ACTIONS_FOUND = "No actions found for specification";
        private const string UPDATE_INFO_NO_TRANSACTIONS_FOUND = "No transactions found for actions";
        private const string UPDATE_INFO_COMMITTED_CHANGES = "Commited changes to datbase";
        /// <summary>
        /// Element and attribute names looked up in the actions document; the XML API matches them
        /// exactly, letter case included.
        /// </summary>
        private const string XML_ELEMENT_TEXT_ACTION = "action";            
        private const string XML_ELEMENT_TEXT_TRANSACTION = "transaction";
        private const string XML_ELEMENT_TEXT_VERSION = "version";
        private const string XML_ELEMENT_TEXT_ROWSAFFECTED = "rowsAffected";
        private const string XML_ELEMENT_TEXT_DESC = "desc";

        /// <summary>
        /// SUCCEEDED_WITH_WARNINGS covers two cases: a row-count mismatch whose changes were still
        /// committed, and a file already at the target version, where nothing runs.
        /// </summary>
        public enum UpdateResult { FAILED, SUCCEEDED_WITH_WARNINGS, SUCCEEDED }

        public clsSpecificationUpdater()
        {
            // Paired with the finalizer, which disposes the listener when this object is
            // collected.
            Logging.InitialiseTraceListener();
        }


        public string FilePath
        {
            get { return m_FilePath; }
            // Null or empty values are ignored, so assigning an empty string leaves the previous
            // path in place.
            set { if (!string.IsNullOrEmpty(value)) m_FilePath = value; }
        }

        public string SpecTitle
        {
            get
            {
                // Stays empty when there is no connection, when the Document table has no rows, or
                // when the query throws. With several rows, the last row read wins.
                string strSpecTitle = string.Empty;

                if (m_sqlConn != null)
                {

                    try
                    {
                        m_sqlConn.Open();
                        SQLiteDataReader reader = new SQLiteCommand("SELECT Title FROM Document;", m_sqlConn).ExecuteReader();
                        while (reader.Read()) strSpecTitle = reader.GetString(0);
                        reader.Close();
                    }
                    catch (Exception ex)
                    {
                        Logging.WriteLogEntry(ex);
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, "Failed to get title: " + ex.Message);
                    }

                    finally
                    {
                        if (m_sqlConn != null)
                        {
                            // Runs whether or not the read succeeded, so the next property or
                            // Update call finds the connection closed.
                            m_sqlConn.Close();
                        }
                    }
                }

                return strSpecTitle;
            }
        }


        public string FileVersion
        { 
            get
            {
                // Update feeds this string to the Version constructor. An empty result (no
                // connection, no row, or a failed query) therefore ends in Update's "Failed to
                // parse version number".
                string strDatabaseVersion = string.Empty;

                if (m_sqlConn != null)
                {

                    try
                    {
                        m_sqlConn.Open();
                        SQLiteDataReader reader = new SQLiteCommand("SELECT DatabaseVersion FROM Document;", m_sqlConn).ExecuteReader();
                        while (reader.Read()) strDatabaseVersion = reader.GetString(0);                        
                        reader.Close();
                    }
                    catch (Exception ex)
                    {
                        Logging.WriteLogEntry(ex);
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, "Failed to get database version: " + ex.Message);
                    }

                    finally
                    {
                        if (m_sqlConn != null)
                        {
                            m_sqlConn.Close();
                        }
                    }
                }

                return strDatabaseVersion;
            }
            set
            {
                // A null value is stored as an empty string. The statement has no WHERE clause, so
                // it rewrites DatabaseVersion on every Document row. A count other than one is
                // only written to the console, not the log.
                string strDatabaseVersion = value;

                try
                {
                    // Unlike the getter, this has no null check: with no spec file loaded, the
                    // call on the null field throws and the catch logs it.
                    m_sqlConn.Open();
                    SQLiteCommand cmdUpdate = new SQLiteCommand("UPDATE Document SET DatabaseVersion = @version;", m_sqlConn);
                    cmdUpdate.Parameters.AddWithValue("@version", strDatabaseVersion ?? string.Empty);
                    int iRowsAffected = cmdUpdate.ExecuteNonQuery();
                    if (iRowsAffected != 1) Console.WriteLine("Either didn't work or there's too many rows in the table");
                }

                catch (Exception ex)
                {
                    Logging.WriteLogEntry(ex);
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, "Failed to set database version: " + ex.Message);
                }

                finally
                {
                    if (m_sqlConn != null)
                    {
                        m_sqlConn.Close();
                    }
                }
            }
        }


        /// <summary>
        /// Loads the XML file containing the actions required to perform updates
        /// Uses the alternative XML file if it exists.
        /// Will attempt to use the embedded file if there is a problem loading the alternative
        /// </summary>
        /// <param name="strAltUpdateActionsFile">Path to the alternative update actions file</param>
        /// <returns>Returns true if the XML file is loaded, returns false otherwise</returns>
        public bool LoadUpdateXmlFile(string strAltUpdateActionsFile = "")
        {
            // Only the alternative file or the embedded resource can set this true. If neither
            // loads and nothing is rethrown, m_xElem keeps whatever it held before, because it is
            // assigned only after a load succeeds.
            bool blnResult = false;

            // Try and load the alternative XML actions file if there is one
            try
            {
                // With an empty argument or a missing file, control goes straight to the embedded
                // resource.
                if (!string.IsNullOrEmpty(strAltUpdateActionsFile) && File.Exists(strAltUpdateActionsFile))
                {
                    try
                    {
                        m_xElem = XElement.Load(strAltUpdateActionsFile);
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Loaded alternative update actions file at " + strAltUpdateActionsFile);
                        blnResult = true;

                    }
                    catch (Exception ex)
                    {
                        Logging.WriteLogEntry(ex);
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, "Failed to load alternative update actions file: " + ex.Message);
                        // This FormatException is raised inside the outer try, so the outer catch
                        // logs it again. Because it carries an inner exception, the outer catch
                        // then throws a plain Exception wrapping the original inner exception.
                        // When the load error has no inner exception, nothing is thrown and the
                        // embedded resource is tried instead.
                        if (ex.InnerException != null) throw new FormatException(string.Format("Failed to load XML file at '{0}'", strAltUpdateActionsFile), ex.InnerException);
                    }
                }
            }
            catch (Exception ex)
            {
                Logging.WriteLogEntry(ex);
                Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, "Failed to check if alternative update actions file existed: " + ex.Message);
                if (ex.InnerException != null) throw new Exception(string.Format("Failed to check if file at '{0}' existed", strAltUpdateActionsFile), ex.InnerException);
            }


            // Reached when no alternative path was given, when the file does not exist, or when
            // its load failed without an inner exception.
            if (!blnResult)
            {
                // Use the embedded XML actions file if no alternative file was loaded
                try
                {
                    m_xElem = XElement.Parse(Properties.Resources.xmlUpdateActions);
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Loaded embedded update actions file");                    
                    blnResult = true;
                }

                catch (Exception ex)
                {
                    Logging.WriteLogEntry(ex);
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, "Failed to load embedded update actions file: " + ex.Message);
                    // An error without an inner exception is only logged, and the method then
                    // returns false.
                    if (ex.InnerException != null) throw new Exception("Failed to load embedded XML file: ", ex.InnerException);
                }

            }
           
            return blnResult;
        }

        /// <summary>
        /// Loads the specification data file
        /// </summary>
        /// <param name="strSpecFile">The specification file</param>
        public bool LoadSpecFile(string strSpecFile)
        {
            bool blnResult = false;
            // Releases any earlier connection before a new one is built. If the constructor below
            // throws, the field stays as DisconnectFromSpec left it.
            DisconnectFromSpec();
            try
            {
                string strDbConn = strSpecFile;

                // A path that starts with a backslash gets one more prepended for the connection
                // string: "\\srv\share\spec.db" becomes "\\\srv\share\spec.db". FilePath keeps the
                // path exactly as given.
                if (strDbConn.StartsWith(@"\")) strDbConn = strDbConn.Insert(0, @"\");
                
                // The constructor only records the connection string and the file is not opened
                // here. A true result therefore does not show that the file exists or holds the
                // expected tables.
                m_sqlConn = new SQLiteConnection(string.Format("Data Source={0};Version=3;", strDbConn));
                FilePath = strSpecFile;
                blnResult = true;
            }

            catch (Exception ex)
            {
                Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, "Failed to load file: " + ex.Message);
                if (m_sqlConn != null && m_sqlConn.State == System.Data.ConnectionState.Open)
                {
                    DisconnectFromSpec();
                }
            }

            return blnResult;
        }

        /// <summary>
        /// Disconnects from the specification data file
        /// </summary>
        public void DisconnectFromSpec()
        {
            
            if (m_sqlConn != null)
            {
                try
                {
                    // Close then Dispose. Any exception is swallowed, and if one is thrown here
                    // the field keeps its old reference.
                    m_sqlConn.Close();
                    m_sqlConn.Dispose();
                    m_sqlConn = null;
                }

                catch { }
            }

            FilePath = string.Empty;    
        }
        
        /// <summary>
        /// Performs the update on the database.
        /// The default version number will always perform an update using all update actions
        /// If a version number is specified, it will use that version to determine if an update is required
        /// If the version is set to the same as the file version we will do nothing      
        /// </summary>
        /// <param name="objUpdateVersion">The version to perform an update for</param>
        /// <returns>Result of the update</returns>
        public UpdateResult Update(ref string strUpdateInfo, Version objUpdateVersion = null)
        {
            // Starts optimistic, and later steps only lower it. A row-count mismatch gives
            // SUCCEEDED_WITH_WARNINGS and any error gives FAILED. Since every failure breaks out
            // of both loops, nothing raises the result again.
            UpdateResult eResult = UpdateResult.SUCCEEDED; 
            // Overwritten by each warning or failure, so when several row counts mismatch only the
            // last one is reported.
            strUpdateInfo = UPDATE_INFO_COMMITTED_CHANGES;

            Version objSpecVersion = null;


            // Both checks come before any database work, so these early returns leave the
            // connection untouched.
            if (m_xElem == null)
            {
                Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, UPDATE_INFO_XML_FILE_NOT_LOADED);
                strUpdateInfo = UPDATE_INFO_XML_FILE_NOT_LOADED;
                return UpdateResult.FAILED;
            }


            if (m_sqlConn == null)
            {
                Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, UPDATE_INFO_SPEC_FILE_NOT_LOADED);
                strUpdateInfo = UPDATE_INFO_SPEC_FILE_NOT_LOADED;
                return UpdateResult.FAILED;
            }



            // Reading FileVersion opens and closes the connection itself. That is why it happens
            // here, before the transaction below opens the connection again.
            try
            {                
                // Get the version of the file
                objSpecVersion = new Version(FileVersion);

                // Clean up the version values if there are negatives
                int iMajor = objSpecVersion.Major;
                int iMinor = objSpecVersion.Minor;
                int iBuild = objSpecVersion.Build;
                int iRevision = objSpecVersion.Revision;

                // A Version parsed from "1.2" reports Build and Revision as -1, and the
                // four-number constructor below rejects negative parts. Raising them to 0 turns
                // "1.2" into 1.2.0.0.
                if (iMajor < 0) iMajor = 0;
                if (iMinor < 0) iMinor = 0;
                if (iBuild < 0) iBuild = 0;
                if (iRevision < 0) iRevision = 0;

                objSpecVersion = new Version(iMajor, iMinor, iBuild, iRevision);


                // If the version isn't set just set it to very high
                if (objUpdateVersion == null) objUpdateVersion = new Version(int.MaxValue, int.MaxValue, int.MaxValue, int.MaxValue);
                // Compared with the cleaned-up file version, so missing parts count as 0 here too
                objUpdateVersion = new Version(Math.Max(objUpdateVersion.Major, 0), Math.Max(objUpdateVersion.Minor, 0), Math.Max(objUpdateVersion.Build, 0), Math.Max(objUpdateVersion.Revision, 0));

                // No need to do an update if the file version is already the same
                if (objSpecVersion == objUpdateVersion)
                {                    
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, UPDATE_INFO_UPDATE_NOT_REQUIRED);
                    strUpdateInfo = UPDATE_INFO_UPDATE_NOT_REQUIRED;
                    return UpdateResult.SUCCEEDED_WITH_WARNINGS;
                }
                else
                {
                    try
                    {                                               
                        // Find the patches that needs to be applied
                        var actionNodes = from el in m_xElem.Elements(XML_ELEMENT_TEXT_ACTION)
                                          orderby Version.Parse(el.Attribute(XML_ELEMENT_TEXT_VERSION).Value)
                                          where Version.Parse(el.Attribute(XML_ELEMENT_TEXT_VERSION).Value) > objSpecVersion
                                          && Version.Parse(el.Attribute(XML_ELEMENT_TEXT_VERSION).Value) <= objUpdateVersion
                                          select el;

                        // If there's actions to do...
                        if (actionNodes.Any())
                        {
                            // Reset before every transaction element, so a missing attribute never
                            // inherits the value of the previous element.
                            bool blnRowsAffectedPresent = false;
                            string strSQLCommand = string.Empty;
                            string strDesc = string.Empty;                            
                            int iRowsAffected = 0;

                            // Opened once for the whole run, so BEGIN, every statement and the
                            // commit share one connection and one transaction.
                            m_sqlConn.Open();

                            #region Initiate BEGIN TRANSACTION
                            // Everything after this belongs to one transaction. A failure at any
                            // step can therefore undo earlier actions from this run, not just the
                            // failing statement.
                            new SQLiteCommand("BEGIN TRANSACTION;", m_sqlConn).ExecuteNonQuery();
                            #endregion


                            #region Run the SQL within each node
                            #region FOREACH Action Node
                            foreach (XElement actionNode in actionNodes)
                            {
                                // An action without any transaction children fails the whole
                                // update in the else branch below.
                                var transactionNodes = from el in actionNode.Elements(XML_ELEMENT_TEXT_TRANSACTION)
                                                       select el;
                                
                                // If there are transactions run them
                                if (transactionNodes.Any())
                                {
                                    #region FOREACH child node
                                    foreach (XElement transactionNode in transactionNodes)
                                    {
                                        blnRowsAffectedPresent = false;
                                        iRowsAffected = 0;
                                        strSQLCommand = string.Empty;
                                        strDesc = string.Empty;


                                        // Check for the rows affected attribute
                                        if (transactionNode.Attribute(XML_ELEMENT_TEXT_ROWSAFFECTED) != null)
                                        {
                                            // int.Parse throws on a non-numeric value. That
                                            // happens outside the SQL try block, so the handler
                                            // that reports "Failed to process XML" catches it.
                                            iRowsAffected = int.Parse(transactionNode.Attribute(XML_ELEMENT_TEXT_ROWSAFFECTED).Value);
                                            blnRowsAffectedPresent = true;
                                        }

                                        // Check if the description attribute is present
                                        if (transactionNode.Attribute(XML_ELEMENT_TEXT_DESC) != null)
                                        {
                                            // The description is used only in the log line before
                                            // the statement runs.
                                            strDesc = transactionNode.Attribute(XML_ELEMENT_TEXT_DESC).Value;
                                        }


                                        // Set the SQL command
                                        strSQLCommand = transactionNode.Value;

                                            
                                        try
                                        {

                                            Logging.WriteLogEntry(Logging.enumItemSeverity.Information, string.Format("Executing SQL command ({0}): {1}", strDesc, strSQLCommand));

                                            // Runs the element's whole text, including text nested
                                            // in any child elements, as one command.
                                            int iRowsAffectedActual = new SQLiteCommand(strSQLCommand, m_sqlConn).ExecuteNonQuery();

                                            // Check the rows affected
                                            if (blnRowsAffectedPresent && iRowsAffected != iRowsAffectedActual)
                                            {
                                                // For example, rowsAffected="1" on an UPDATE that
                                                // touches 3 rows gives "expected 1, got 3". The
                                                // statement's changes stay in the transaction and
                                                // are still committed.
                                                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, string.Format("WARNING: Something went wrong, expected {0}, got {1}", iRowsAffected, iRowsAffectedActual));
                                                strUpdateInfo = string.Format("WARNING: Something went wrong, expected {0}, got {1}", iRowsAffected, iRowsAffectedActual);
                                                eResult = UpdateResult.SUCCEEDED_WITH_WARNINGS;                                                
                                            }

                                            Logging.WriteLogEntry(Logging.enumItemSeverity.Information, string.Format("Number of rows affected: {0}", iRowsAffectedActual));
                                        }

                                        catch (Exception ex)
                                        {
                                                
                                            // The first failing statement stops the run: the
                                            // result becomes FAILED and the whole transaction is
                                            // undone.
                                            Logging.WriteLogEntry(ex);
                                            Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, "Failed SQL execution");
                                            strUpdateInfo = "Failed SQL execution";                                            
                                            eResult = UpdateResult.FAILED;

                                            #region Attempt a ROLLBACK
                                            try
                                            {
                                                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Attempting rollback");
                                                // Undoes every statement since BEGIN TRANSACTION,
                                                // including those from earlier actions in this run.
                                                new SQLiteCommand("ROLLBACK;", m_sqlConn).ExecuteNonQuery();
                                                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Rollback completed");
                                            }
                                            catch
                                            {
                                                // Logs the SQL failure again; the exception from the
                                                // rollback itself is not captured.
                                                Logging.WriteLogEntry(ex);
                                                Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, "Failed to rollback");
                                            }
                                            #endregion
                                            // Leaves the transaction loop; the FAILED check after
                                            // the loop then leaves the action loop too.
                                            break;
                                        }
                                    }
                                    #endregion                                   

                                    // Stop processing further actions once the transaction has been rolled back
                                    if (eResult == UpdateResult.FAILED) break;
                                }
                                else
                                {                                    
                                    // Stops before any later action runs. Because the result is
                                    // FAILED, the commit step below is skipped and no COMMIT is
                                    // issued.
                                    Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, UPDATE_INFO_NO_TRANSACTIONS_FOUND);
                                    strUpdateInfo = UPDATE_INFO_NO_TRANSACTIONS_FOUND;
                                    eResult = UpdateResult.FAILED;
                                    break;
                                }
                            }
                            #endregion
                            #endregion

                        }
                        else
                        {                          
                            // Also reached when the target is below the file's version. In that
                            // case no transaction was begun and the connection was never opened.
                            Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, UPDATE_INFO_NO_ACTIONS_FOUND);
                            strUpdateInfo = UPDATE_INFO_NO_ACTIONS_FOUND;
                            eResult = UpdateResult.FAILED;
                        }



                        #region Commit or ROLLBACK?
                        // Only FAILED blocks the commit, so row-count warnings still commit their
                        // changes.
                        if (eResult != UpdateResult.FAILED)
                        {
                            Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Attempting commit");
                            try
                            {
                                // In SQLite, END TRANSACTION is the same as COMMIT.
                                new SQLiteCommand("END TRANSACTION;", m_sqlConn).ExecuteNonQuery();
                                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, UPDATE_INFO_COMMITTED_CHANGES);                                
                            }
                            catch(Exception ex)
                            {
                                Logging.WriteLogEntry(ex);
                                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Failed to commit");
                                strUpdateInfo = "Failed to commit";
                                eResult = UpdateResult.FAILED;
                                // A commit refused as busy leaves the transaction open, holding
                                // the file's lock until it is ended; any other failure has ended it.
                                try { new SQLiteCommand("ROLLBACK;", m_sqlConn).ExecuteNonQuery(); }
                                catch { }
                            }
                        }
                        #endregion

                    }
                    catch (Exception ex)
                    {
                        Logging.WriteLogEntry(ex);
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, "Failed to process XML");
                        strUpdateInfo = "Failed to process XML";
                        eResult = UpdateResult.FAILED;
                    }

                    finally
                    {

                        // Closes after success or failure. The outer finally closes again, which
                        // also covers the early return for an unchanged version.
                        if (m_sqlConn != null)
                        {
                            m_sqlConn.Close();
                        }
                    }

                }
            }

            catch(Exception ex)
            {
                // Besides a FileVersion string the Version constructor rejects, such as an empty
                // one from a missing row, this catches anything thrown outside the inner try.
                Logging.WriteLogEntry(ex);
                Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, "Failed to parse version number");
                strUpdateInfo = "Failed to parse version number";
                eResult = UpdateResult.FAILED;
            }

            finally
            {
                if (m_sqlConn != null)
                {
                    m_sqlConn.Close();
                }
            }

            return eResult;
        }

        /// <summary>
        /// Runs whenever the garbage collector collects the object. It only disposes the trace
        /// listener; the connection is released only through DisconnectFromSpec, which LoadSpecFile
        /// also calls.
        /// </summary>
        ~clsSpecificationUpdater()
        {
            Logging.DisposeTraceListener();
        }
    }

    
}
