/*
 * Integration tests that run the sync scopes through Utility against a ScopeServer in the same
 * process and a new client database for each test. The constructor and Dispose give every test its
 * own temp folder, loopback port, server data file and client file, and point the static
 * Utility.Address and DataStoreHelper.ListDbFileName at them. The helpers read and edit the
 * server's XML file directly, so tests can check what was uploaded or fake a server-side change.
 * Because that configuration is static, the tests depend on xUnit running the tests of one class
 * one after another.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Xml.Linq;
using Soldarix;
using Soldarix.DataEntities;
using SyncServer;
using Xunit;

namespace CSharpTests
{
    /// <summary>
    /// The sync scopes through Utility as 007 calls them, against the sync server stand-in (in this process,
    /// on a free loopback port, on a temp copy of its seed) and a fresh local database per test.
    /// </summary>
    public class SyncTests : IDisposable
    {
        /// <summary>
        /// A new GUID per instance keeps each test's files apart; Dispose deletes this whole
        /// folder.
        /// </summary>
        readonly string _dir = Path.Combine(Path.GetTempPath(), "synctests-" + Guid.NewGuid().ToString("N"));
        readonly string _serverData;
        readonly ScopeServer _server;

        public SyncTests()
        {
            Directory.CreateDirectory(_dir);
            _serverData = Path.Combine(_dir, "server-data.xml");
            // Binding to port 0 lets the OS choose a free port, which is read back and released so
            // ScopeServer can bind it itself.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            // The second path is the working file in the temp folder, which tests read and edit.
            // The third is the server-data.xml copied next to the test binaries.
            _server = new ScopeServer(port, _serverData, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "server-data.xml"));
            _server.Start();
            Utility.Address = "127.0.0.1:" + port;
            DataStoreHelper.ListDbFileName = Path.Combine(_dir, "client.sdf");
            DataStoreHelper.InitializeDataStore();
            SqlCEHandler.CloseConnection();
        }

        public void Dispose()
        {
            _server.Stop();
            // The client connection is closed before the folder holding client.sdf is deleted.
            SqlCEHandler.CloseConnection();
            Directory.Delete(_dir, true);
        }

        IEnumerable<XElement> ServerRows(string table)
        {
            // Single throws if the file has no table with this name, or more than one.
            return XDocument.Load(_serverData).Root.Elements("table").Single(t => (string)t.Attribute("name") == table).Elements("row");
        }

        /// <summary>Changes a server row as a person editing the data file would: new value, no _version.</summary>
        void EditServerRow(string table, string key, string value, string column, string newValue)
        {
            XDocument doc = XDocument.Load(_serverData);
            XElement row = doc.Root.Elements("table").Single(t => (string)t.Attribute("name") == table)
                .Elements("row").Single(r => (string)r.Attribute(key) == value);
            row.SetAttributeValue(column, newValue);
            // Setting an attribute to null removes it, so the row no longer carries its earlier
            // _version.
            row.SetAttributeValue("_version", null);
            doc.Save(_serverData);
        }

        /// <summary>
        /// Runs the download scopes in the order the first test relies on. SyncClient returns true
        /// only when it brought rows down.
        /// </summary>
        static void DownloadAll()
        {
            Utility.SyncInit();
            Utility.SyncDevice();
            Utility.SyncDeviceSpec();
            Assert.True(Utility.SyncClient());
        }

        [Fact]
        public void DownloadScopesBringThisDevicesRowsAndThenOnlyWhatChanged()
        {
            DownloadAll();

            // These values come from the seed file, so changing the seed means changing these
            // expectations.
            Assert.Equal(new[] { "Meeting", "Site inspection", "Delivery" }, new LookupHandler().GetAllVisitType().Select(v => v.visit_name));
            Assert.Equal(4, new LookupHandler().GetAllJourneyType().Count);
            tblDevices device = new DeviceHandler().GetThisDevice();
            Assert.Equal("STANDIN-DEVICE-0001", device.deviceuniqueid);
            Assert.Equal("1234", device.pin);
            tblLocations location = new DeviceSpecHandler().GetAllLocation().Single();
            Assert.True(location.use_BREEAM);
            Assert.StartsWith("Site rules", location.hs_text);
            Assert.Equal(3, new DeviceSpecHandler().GetAllLocationPPE_for_Location(location.location_id).Count);
            Assert.Equal("Acme Scaffolding", new ClientHandler().GetAllSuppliers().Single().supplier_name);
            Assert.Equal("Sam", new ClientHandler().GetAllUsers().Single().first_name);

            // Nothing changed on the server: the client scope downloads nothing.
            Assert.False(Utility.SyncClient());

            EditServerRow("tblUsers", "user_guid", "c1000000-0000-0000-0000-000000000001", "first_name", "Samuel");
            EditServerRow("tblVisitType", "visit_type_id", "3", "visit_name", "Collection");
            // Only the changed rows come down: the first pass reports a download and the immediate
            // second pass finds nothing.
            Assert.True(Utility.SyncClient());
            Assert.False(Utility.SyncClient());
            // The visit type edit is checked only after SyncInit runs again; the user edit is
            // already there after SyncClient.
            Utility.SyncInit();
            Assert.Equal("Samuel", new ClientHandler().GetAllUsers().Single().first_name);
            Assert.Equal("Collection", new LookupHandler().GetAllVisitType().Single(v => v.visit_type_id == 3).visit_name);
        }

        [Fact]
        public void TimesAndFinalUploadDirtyRowsAndClearThem()
        {
            var times = new TimesHandler();
            // 16 visits: the Times scope uploads 15 rows a pass, so it takes a second pass.
            for (int i = 0; i < 16; i++)
                times.AddTimes(new tblTimes
                {
                    time_guid = Guid.NewGuid(), location_id = 1, supplier_guid = Guid.NewGuid(), user_guid = Guid.NewGuid(),
                    user_type_id = 1, visit_type_id = 1, device_id = 1, login_date = DateTime.Now, login_signature = new byte[] { 1, 2 }
                }, true);
            // The final scope carries the device error, BREEAM and evacuation rows that are
            // checked below.
            var final = new FinalHandler();
            Guid error = Guid.NewGuid(), breeam = Guid.NewGuid(), evac = Guid.NewGuid();
            final.InsertDeviceErrors(new tblDeviceErrors { error_guid = error, device_id = 1, exception_type = "Test", error_message = "boom" }, true);
            final.InsertBREEAMs(new tblBREEAM { id = breeam, user_guid = Guid.NewGuid(), journey_type_id = 1, location_id = 1, mileage = 12, is_arrival = true }, true);
            final.InsertEvacuations(new tblEvacuation { evac_guid = evac, evac_type_id = 1, device_id = 1, location_id = 1, evac_date = DateTime.Now }, true);

            Utility.SyncTimes();
            Utility.SyncFinal();

            // GetChanges(Guid.Empty) lists the rows still waiting to upload, so an empty result
            // means every pass cleared what it sent.
            Assert.Empty(times.GetChanges(Guid.Empty));
            Assert.Empty(final.GetChanges(Guid.Empty));
            // A count of 16 shows the second Times pass ran as well as the first.
            Assert.Equal(16, ServerRows("tblTimes").Count());
            Assert.Equal("boom", (string)ServerRows("tblDeviceErrors").Single(r => (string)r.Attribute("error_guid") == error.ToString()).Attribute("error_message"));
            // Server values are XML attribute text, so the mileage of 12 is compared as the string
            // "12".
            Assert.Equal("12", (string)ServerRows("tblBREEAM").Single(r => (string)r.Attribute("id") == breeam.ToString()).Attribute("mileage"));
            Assert.Single(ServerRows("tblEvacuation").Where(r => (string)r.Attribute("evac_guid") == evac.ToString()));
        }

        [Fact]
        public void SyncAllRunsEveryScopeWithProgressAndReportsClientDownloads()
        {
            var progress = new List<int>();
            // Progress is a static event, so the handler is removed in finally. Otherwise it would
            // keep adding to this list during later tests.
            Utility.ProgressHandler handler = (u, e) => progress.Add(e.percentage);
            Utility.Progress += handler;
            try
            {
                Assert.True(Utility.SyncAll());
                // The exact sequence of percentages is checked, so adding, removing or reordering
                // a scope inside SyncAll breaks this assertion.
                Assert.Equal(new[] { 10, 20, 30, 40, 50, 51, 70, 80, 90 }, progress);
                // A second SyncAll right after the first finds nothing for the client scope and
                // returns false.
                Assert.False(Utility.SyncAll());
            }
            finally
            {
                Utility.Progress -= handler;
            }
            // The closing device sync stamped lastsync_date and uploaded it.
            Assert.NotNull(ServerRows("tblDevices").Single(r => (string)r.Attribute("deviceuniqueid") == "STANDIN-DEVICE-0001").Attribute("lastsync_date"));
        }

        [Fact]
        public void ScopeFailsWhenTheServerIsDown()
        {
            _server.Stop();
            // With the server stopped, SyncInit lets the connection failure escape. ThrowsAny also
            // accepts subclasses of WebException.
            Assert.ThrowsAny<WebException>(() => Utility.SyncInit());
        }
    }
}
