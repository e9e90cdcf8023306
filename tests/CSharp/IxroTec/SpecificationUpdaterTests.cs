/*
 * Checks clsSpecificationUpdater against a real SQLite job file that each test gets in a fresh
 * temporary folder, holding a Document row with title 'Old' at version 1.0.0. Each test loads
 * update actions (written XML or the embedded set) and then the job, runs Update, and reads
 * SpecTitle before DisconnectFromSpec. The title read back shows whether the changes were
 * committed or undone: after success, after a failing step, and after a commit blocked by an open
 * reader. The last test checks that the embedded actions create the tables that newer jobs need.
 */
using System;
using System.Data.SQLite;
using System.IO;
using IxroTec;
using Xunit;

namespace Enterprise.Tests.CSharp.IxroTec
{
    public class SpecificationUpdaterTests : IDisposable
    {
        /// <summary>
        /// The GUID keeps each test's folder apart, so no test sees another's job file.
        /// </summary>
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "ixrotec-" + Guid.NewGuid());
        private readonly string _job;
        private readonly string _actions;

        public SpecificationUpdaterTests()
        {
            Directory.CreateDirectory(_folder);
            _job = Path.Combine(_folder, "job.spex");
            _actions = Path.Combine(_folder, "actions.xml");
            // The tests compare against this one row: 'Old' means nothing was committed, and any
            // other title shows which action ran.
            Execute("CREATE TABLE Document (Title TEXT, DatabaseVersion TEXT); INSERT INTO Document VALUES ('Old', '1.0.0');");
        }

        public void Dispose()
        {
            // System.Data.SQLite pools connections, and a pooled connection keeps the job file
            // open; without clearing the pools, Directory.Delete can fail on the locked file.
            SQLiteConnection.ClearAllPools();
            Directory.Delete(_folder, true);
        }

        private void Execute(string sql)
        {
            // Each call opens and closes its own connection, so setup and checks never share the
            // connection the updater uses.
            using (var connection = new SQLiteConnection("Data Source=" + _job + ";Version=3;"))
            {
                connection.Open();
                new SQLiteCommand(sql, connection).ExecuteNonQuery();
            }
        }

        /// <summary>
        /// The update XML must be loaded before the job file. SpecTitle is read before
        /// DisconnectFromSpec. A failed load stops the test at the Assert here, not through the
        /// UpdateResult.
        /// </summary>
        private clsSpecificationUpdater.UpdateResult Update(string actions, out string title)
        {
            File.WriteAllText(_actions, actions);
            var updater = new clsSpecificationUpdater();
            Assert.True(updater.LoadUpdateXmlFile(_actions));
            Assert.True(updater.LoadSpecFile(_job));
            string info = null;
            clsSpecificationUpdater.UpdateResult result = updater.Update(ref info);
            title = updater.SpecTitle;
            updater.DisconnectFromSpec();
            return result;
        }

        [Fact]
        public void PendingUpgradeRunsOnTheJobFile()
        {
            // The job is at 1.0.0 and the 1.1.0 action renames the row to 'New'. With one row in
            // Document, that UPDATE touches exactly the one row named by rowsAffected. SUCCEEDED
            // together with 'New' shows the pending action was committed.
            var result = Update("<updateActions>" +
                "<action version=\"1.0.0\"><transaction>UPDATE Document SET Title = 'Too old';</transaction></action>" +
                "<action version=\"1.1.0\"><transaction rowsAffected=\"1\" desc=\"Rename\">UPDATE Document SET Title = 'New';</transaction></action>" +
                "</updateActions>", out string title);

            Assert.Equal(clsSpecificationUpdater.UpdateResult.SUCCEEDED, result);
            Assert.Equal("New", title);
        }

        [Fact]
        public void FailingStepRollsBackTheStepsBeforeIt()
        {
            // The 1.1.0 step succeeds, and the 1.2.0 step fails because no Missing table exists.
            // FAILED with the title still 'Old' shows the 1.1.0 change was undone as well.
            var result = Update("<updateActions>" +
                "<action version=\"1.1.0\"><transaction>UPDATE Document SET Title = 'New';</transaction></action>" +
                "<action version=\"1.2.0\"><transaction>UPDATE Missing SET X = 1;</transaction></action>" +
                "</updateActions>", out string title);

            Assert.Equal(clsSpecificationUpdater.UpdateResult.FAILED, result);
            Assert.Equal("Old", title);
        }

        [Fact]
        public void AnUpgradeThatCannotCommitWhileTheJobIsBeingReadFailsAndLeavesTheJobAsItWas()
        {
            // After Read, this reader is stopped partway through its result, so its connection
            // keeps a read lock on the job. The updater's write then cannot commit while the
            // reader is open.
            using (var reader = new SQLiteConnection("Data Source=" + _job + ";Version=3;"))
            {
                reader.Open();
                using (SQLiteDataReader rows = new SQLiteCommand("SELECT Title FROM Document;", reader).ExecuteReader())
                {
                    Assert.True(rows.Read());
                    var result = Update("<updateActions>" +
                        "<action version=\"1.1.0\"><transaction>UPDATE Document SET Title = 'New';</transaction></action>" +
                        "</updateActions>", out string title);
                    Assert.Equal(clsSpecificationUpdater.UpdateResult.FAILED, result);
                }
                // The reader is closed by now, and the same connection still reads 'Old', so the
                // failed update left nothing in the file.
                Assert.Equal("Old", new SQLiteCommand("SELECT Title FROM Document;", reader).ExecuteScalar());
            }
        }

        [Fact]
        public void EmbeddedUpdateActionsBringAnOlderJobUpToTheSchema()
        {
            var updater = new clsSpecificationUpdater();
            // The parameterless overload loads the update actions built into the library instead
            // of a file.
            Assert.True(updater.LoadUpdateXmlFile());
            Assert.True(updater.LoadSpecFile(_job));
            string info = null;
            // The title staying 'Old' shows that the embedded actions leave Document.Title
            // untouched.
            Assert.Equal(clsSpecificationUpdater.UpdateResult.SUCCEEDED, updater.Update(ref info, new Version("1.5.0.0")));
            Assert.Equal("Old", updater.SpecTitle);
            updater.DisconnectFromSpec();
            // These inserts succeed only if the upgrade created ValidatePolling with a Complete
            // column and Entity with a Title column. Otherwise ExecuteNonQuery throws and the test
            // fails.
            Execute("INSERT INTO ValidatePolling (Complete) VALUES (1); INSERT INTO Entity (Title) VALUES ('Roof');");
        }
    }
}
