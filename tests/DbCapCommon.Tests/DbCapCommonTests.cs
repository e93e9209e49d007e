/*
 * Runs xUnit tests of the DbCapCommon client layer in two groups. ServiceTests opens a WCF session
 * in its constructor on the local host, at the port in DBCAP_PORT, and closes it in Dispose, so
 * each test works on its own session. Those tests save, read back and remove access levels and
 * profiles, run queries on the service tables and check how a lost connection is reported.
 * LocalTests need no server: they check the SQL name and keyword rules, and they write a profile
 * to a temporary file, read it back and copy it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using DbCapCommon;
using Xunit;

namespace DbCapCommonTests
{
    /// <summary>
    /// Through ClientIf and wcfClientService against the DbCapture stand-in on DBCAP_PORT.
    /// </summary>
    public class ServiceTests : IDisposable
    {
        readonly wcfClientService m_connection = new wcfClientService();
        /// <summary>
        /// Filled by ConnectWcf in the constructor; m_session is handed to every ClientIf call
        /// below.
        /// </summary>
        object m_session;
        int m_version;
        /// <summary>
        /// Holds the error text of the last failing call and is passed as each assertion's message,
        /// so a failure shows the service's reason.
        /// </summary>
        string m_err = "";
        /// <summary>
        /// Ticks at construction. xUnit builds a new instance for each test, so names made from
        /// this value differ between tests and between runs.
        /// </summary>
        readonly string m_unique = DateTime.Now.Ticks.ToString();

        public ServiceTests()
        {
            object filetransfer = null;
            // ConnectionFaulted is static and LostConnectionIsReportedAndFlagged sets it, so it is
            // cleared here before each test connects.
            ClientIf.ConnectionFaulted = false;
            Assert.True(m_connection.ConnectWcf("127.0.0.1", ref m_session, ref filetransfer, Port, ref m_version, ref m_err), m_err);
        }

        /// <summary>
        /// int.Parse throws when DBCAP_PORT is unset, which makes every ServiceTests test fail in
        /// its constructor.
        /// </summary>
        static int Port { get { return int.Parse(Environment.GetEnvironmentVariable("DBCAP_PORT")); } }

        public void Dispose()
        {
            // The session is closed before the connection it was opened through.
            ClientIf.TryCloseSession(m_session, ref m_err);
            m_connection.Close();
        }

        [Fact]
        public void ConnectsWithVersionAndIsRefusedALicence()
        {
            Assert.True(m_version >= 107);
            Assert.True(ClientIf.TrySetEnvironment(m_session, "administrator", ref m_err), m_err);
            string licence = "", company = "";
            bool linelevel = true, ocr = true, pdf = true;
            // Validation returns 0 and puts the refusal text into m_err. It clears all three
            // feature flags, which start true so that the clearing shows.
            Assert.Equal(0, ClientIf.TryLicenceValidation3(m_session, ref licence, ref company, ref linelevel, ref ocr, ref pdf, ref m_err));
            Assert.Equal("not licensed", m_err);
            Assert.False(linelevel || ocr || pdf);
        }

        [Fact]
        public void AccessLevelsAreSavedAndReadBack()
        {
            List<AccessLevel> original;
            Assert.True(ClientIf.TryGetAccessLevels(m_session, out original, ref m_err), m_err);
            // Only the copies are edited, so original keeps the list as it was and can be saved
            // back in the finally block.
            List<AccessLevel> levels = original.ConvertAll(a => a.Copy());
            levels.Add(new AccessLevel { Name = "Level " + m_unique, Description = "test", AcceptDocument = true, ExtractLines = true });
            Assert.True(ClientIf.TrySaveAccessLevels(m_session, levels, ref m_err), m_err);
            try
            {
                List<AccessLevel> read;
                Assert.True(ClientIf.TryGetAccessLevels(m_session, out read, ref m_err), m_err);
                AccessLevel level = read.Find(a => a.Name == "Level " + m_unique);
                // Only AcceptDocument and ExtractLines were set, so DeleteDocument must come back
                // false and the mix counts as custom.
                Assert.True(level.AcceptDocument && level.ExtractLines && !level.DeleteDocument);
                Assert.Equal((int)AccessLevel.AccessLevelCategory.alcCustom, level.PermissionCatagory());
                Assert.Equal(original.Count + 1, read.Count);
            }
            finally
            {
                // Saving the original list removes the added level again, even when an assertion
                // above failed.
                Assert.True(ClientIf.TrySaveAccessLevels(m_session, original, ref m_err), m_err);
            }
        }

        [Fact]
        public void ProfileIsSavedReadBackAndDeleted()
        {
            Profile profile = new Profile { Name = "Test" + m_unique, DisplayName = "Test profile", ValidateScript = "validate_invoice" };
            profile.Fields.Add(new Field { Name = "InvoiceNo", DataType = 1 });
            profile.DbcStates.Add(new dbcState { State = 100, TbcDisplayMessage = "Waiting" });
            TemplateDetectTypes detection = new TemplateDetectTypes();
            detection.DiscardIndentifiers.Add("Remittance");
            Assert.True(ClientIf.TrySaveProfile(m_session, profile, detection, true, ref m_err), m_err);

            List<Profile> profiles;
            List<TemplateDetectTypes> detections;
            // TryGetProfiles reports failure with a negative result.
            Assert.True(ClientIf.TryGetProfiles(m_session, out profiles, out detections, ref m_err) >= 0, m_err);
            // The same index n is used on detections, so the two lists pair up by position.
            int n = profiles.FindIndex(p => p.Name == profile.Name);
            Assert.Equal("InvoiceNo", profiles[n].Fields[0].Name);
            Assert.Equal("Waiting", profiles[n].DbcStates[0].TbcDisplayMessage);
            Assert.Equal("Remittance", detections[n].DiscardIndentifiers[0]);

            Assert.True(ClientIf.TryDeleteProfile(m_session, profile, ref m_err), m_err);
            Assert.True(ClientIf.TryGetProfiles(m_session, out profiles, out detections, ref m_err) >= 0, m_err);
            Assert.DoesNotContain(profiles, p => p.Name == profile.Name);
            Assert.True(ClientIf.TryDeleteProfile(m_session, profile, ref m_err), m_err); // nothing left to remove
        }

        [Fact]
        public void QueueQueryRunsOnTheServiceTables()
        {
            DataSet dataset = null;
            // Returns the row count and fills dataset; the service must hold at least one document
            // queued for Invoices.
            int rows = ClientIf.TrySQLExecuteQueryData(m_session, "SELECT doc_id FROM Queue WHERE profile = 'Invoices'", ref dataset, ref m_err);
            Assert.True(rows > 0, m_err);
            Assert.Equal(rows, dataset.Tables[0].Rows.Count);
            Assert.IsType<int>(dataset.Tables[0].Rows[0]["doc_id"]);
            // The doubled quote is SQL's escape inside a literal. A query that matches nothing
            // returns 0, not -1.
            Assert.Equal(0, ClientIf.TrySQLExecuteQueryData(m_session, "SELECT doc_id FROM Queue WHERE profile = 'No''such'", ref dataset, ref m_err));
            // -1 marks a statement that was not run: a DELETE and a query on an unknown table both
            // get it.
            Assert.Equal(-1, ClientIf.TrySQLExecuteQueryData(m_session, "DELETE FROM Queue", ref dataset, ref m_err));
            Assert.Equal(-1, ClientIf.TrySQLExecuteQueryData(m_session, "SELECT doc_id FROM Nowhere", ref dataset, ref m_err));
            // A profile with queued documents is kept.
            Assert.False(ClientIf.TryDeleteProfile(m_session, new Profile { Name = "Invoices" }, ref m_err));
        }

        [Fact]
        public void LostConnectionIsReportedAndFlagged()
        {
            string err = "";
            // A null session makes the call fail, fill err and set the static ConnectionFaulted
            // flag.
            Assert.False(ClientIf.TrySetEnvironment(null, "administrator", ref err));
            Assert.NotEqual("", err);
            Assert.True(ClientIf.ConnectionFaulted);

            object session = null, filetransfer = null;
            int version = 0;
            err = "";
            // A fresh client aimed at port 1 fails to connect and reports why in err.
            Assert.False(new wcfClientService().ConnectWcf("127.0.0.1", ref session, ref filetransfer, 1, ref version, ref err));
            Assert.NotEqual("", err);
        }
    }

    public class LocalTests
    {
        [Fact]
        public void NameChecksFollowTheSqlRules()
        {
            // Valid names start with a letter, an underscore, # or $, may contain $ and digits
            // later, and may be up to 128 characters long.
            foreach (string name in new[] { "a", "_Total$1", "#tmp", "$x", new string('n', 128) })
                Assert.True(Globals.SQLNameSequenceIsValid(name), name);
            // Each of these is rejected: empty, null, a leading digit, a space, a hyphen, a
            // non-ASCII letter, and 129 characters.
            foreach (string name in new[] { "", null, "1abc", "a b", "a-b", "caf\u00e9", new string('n', 129) })
                Assert.False(Globals.SQLNameSequenceIsValid(name), name);
            // A table prefix that starts with a digit and holds a space is refused.
            Assert.False(Globals.SQLTablePrefixSequenceIsValid("2019 Invoices"));
            // A lowercase SQL keyword and an uppercase service table name are both recognised; an
            // ordinary word is not.
            Assert.True(Globals.IsDBaseKeyword("select"));
            Assert.False(Globals.IsDBaseKeyword("Invoice"));
            Assert.True(Globals.IsDBCaptureKeyword("QUEUE"));
            Assert.False(Globals.IsDBCaptureKeyword("Invoice"));
        }

        [Fact]
        public void ProfileFileRoundTripsAndCopiesIntoTheTarget()
        {
            Profile profile = new Profile { Name = "Invoices", DisplayName = "Supplier invoices", ExportScript = "export_invoice", TemplateDetectPages = "FRONT", OCREnabled = 1, InternalValidateLevel = 257, DocEndMarkSideMode = 2 };
            profile.Fields.Add(new Field { Name = "Total", DataType = 4, DataLocation = -3, Candidate = "Currency" });
            LineHeader lineheader = new LineHeader();
            lineheader.Name = "Price";
            profile.LineHeaders.Add(lineheader);
            profile.DbcStates.Add(new dbcState { State = 101, OnHoldDisplayMessage = "Held" });
            profile.OnHoldReasons.Add("Price query");
            profile.DeleteReasons.Add("Duplicate");

            // A Guid in the name keeps runs from sharing a file. The finally block deletes the
            // file even when Write or Read fails.
            string file = Path.Combine(Path.GetTempPath(), "dbcp" + Guid.NewGuid() + ".dbcp");
            string err = "";
            Profile read = new Profile();
            try
            {
                Assert.True(profile.Write(file, ref err), err);
                Assert.True(read.Read(file, ref err), err);
            }
            finally
            {
                File.Delete(file);
            }
            // All values are compared in one assertion, so one failure shows the whole set:
            // top-level settings, the first field, line header and state, and both reason lists.
            Assert.Equal(new object[] { "Invoices", "Supplier invoices", "export_invoice", "FRONT", 1, 257, 2, "Total", -3, "Currency", "Price", 101, "Held", "Price query", "Duplicate" },
                new object[] { read.Name, read.DisplayName, read.ExportScript, read.TemplateDetectPages, read.OCREnabled, read.InternalValidateLevel, read.DocEndMarkSideMode,
                    read.Fields[0].Name, read.Fields[0].DataLocation, read.Fields[0].Candidate, read.LineHeaders[0].Name, read.DbcStates[0].State, read.DbcStates[0].OnHoldDisplayMessage,
                    read.OnHoldReasons[0], read.DeleteReasons[0] });

            // The file is gone now, so Read fails and sets err, and the Name read earlier stays in
            // place.
            Assert.False(read.Read(file, ref err));
            Assert.NotEqual("", err);
            Assert.Equal("Invoices", read.Name);

            // Copy(target) writes this profile into the target, deep.
            Profile target = new Profile();
            // Copy writes into target. Renaming the target's field must leave the source's field
            // alone, which shows the Fields list is not shared.
            profile.Copy(target);
            target.Fields[0].Name = "Changed";
            Assert.Equal("Total", profile.Fields[0].Name);
            Assert.Equal("Supplier invoices", target.DisplayName);
        }
    }
}
