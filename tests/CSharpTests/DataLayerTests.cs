/*
 * Integration tests for the Soldarix data layer. Each test builds entities with the small factory
 * methods, writes them through one or more handlers into a new SQL Server Compact file, and reads
 * them back through the same handlers. The checks cover sort order, null columns, update rules and
 * which rows GetChanges reports as pending. The constructor and Dispose bracket every test. Where
 * a test needs a state the handlers cannot produce, such as a back-dated creation_date, Execute
 * runs raw SQL on its own connection. The SqlCe collection stops xUnit from running these tests in
 * parallel over the handlers' shared connection.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlServerCe;
using System.IO;
using System.Linq;
using Soldarix;
using Soldarix.DataEntities;
using Xunit;

namespace CSharpTests
{
    // Each test works on a new database file made by DataStoreHelper.InitializeDataStore, which also closes the
    // handlers' shared static connection; it is closed again after every test.
    [Collection("SqlCe")]
    public class DataLayerTests : IDisposable
    {
        /// <summary>
        /// xUnit creates a new instance for every test, so each test gets its own randomly named
        /// temp directory and database file.
        /// </summary>
        readonly string _dir = Path.Combine(Path.GetTempPath(), "soldarix-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Computed once, when the class is initialized, and truncated to the start of the current
        /// hour. Offsets from it therefore fall exactly on hour boundaries; for example, at 10:37
        /// Hour is 10:00 today.
        /// </summary>
        static readonly DateTime Hour = DateTime.Now.Date.AddHours(DateTime.Now.Hour);

        public DataLayerTests()
        {
            // Set before InitializeDataStore, because that call creates the database at this path.
            DataStoreHelper.ListDbFileName = Path.Combine(_dir, "Database/Test.sdf");
            DataStoreHelper.InitializeDataStore();
        }

        public void Dispose()
        {
            // The shared connection is closed before the recursive delete, so the .sdf file is not
            // held open while its directory is removed.
            SqlCEHandler.CloseConnection();
            Directory.Delete(_dir, true);
        }

        /// <summary>
        /// Builds an open visit with no logoff_date. It always uses device 7, which matches
        /// Device(), and user and visit type 1. Each call gets a new time_guid and supplier_guid.
        /// </summary>
        static tblTimes Visit(Guid user, int location, DateTime login)
        {
            return new tblTimes { time_guid = Guid.NewGuid(), user_guid = user, supplier_guid = Guid.NewGuid(), location_id = location, user_type_id = 1, visit_type_id = 1, device_id = 7, login_date = login, login_gps_latitude = 51.5m, login_gps_longitude = -0.12m, login_signature = new byte[] { 1 } };
        }

        /// <summary>
        /// Builds a user under client 3 with a new user_guid. Callers choose whether the insert
        /// marks it for upload.
        /// </summary>
        static tblUsers User(Guid supplier, string first, string last)
        {
            return new tblUsers { user_guid = Guid.NewGuid(), client_id = 3, supplier_guid = supplier, user_type_id = 2, first_name = first, last_name = last, mobile = "0123" };
        }

        /// <summary>
        /// Builds the single device that GetThisDevice is expected to return; its id 7 matches the
        /// visits and errors the tests create.
        /// </summary>
        static tblDevices Device()
        {
            return new tblDevices { device_id = 7, device_name = "Gate", client_id = 3, network_id = 1, device_model_id = 1, sync_freq = 15, pin = "1234", deviceuniqueid = "DEV", tz_offset = 0 };
        }

        /// <summary>
        /// The coordinates have six decimal places, so LocationsAndPPE can check that decimal
        /// precision survives a round trip.
        /// </summary>
        static tblLocations Location(int id, string name)
        {
            return new tblLocations { location_id = id, location_guid = Guid.NewGuid(), client_id = 3, location_name = name, gps_latitude = 51.501234m, gps_longitude = -0.141234m, gps_perimeter = 100, use_BREEAM = true };
        }

        [Fact]
        public void LookupListsComeBackSortedAndTyped()
        {
            var h = new LookupHandler();
            // Insert order differs from sort order on purpose: the Car row (sort 2) goes in before
            // the Bus row (sort 1). The read must follow sort, not id or insertion order.
            h.InsertJourneyType(new tblJourneyType { id = 1, name = "Car", sort = 2, use_fuel_type = true });
            h.InsertJourneyType(new tblJourneyType { id = 2, name = "Bus", sort = 1, passenger = true });
            h.InsertFuelType(new tblFuelType { id = 1, name = "Diesel", sort = 3 });
            h.InsertFuelType(new tblFuelType { id = 2, name = "Petrol", sort = 1 });
            h.InsertVisitType(new tblVisitType { visit_type_id = 4, visit_name = "Delivery" });
            h.InsertEvacuationType(new tblEvacuationTypes { evac_type_id = 1, evac_type_name = "Fire" });
            h.InsertUserType(new tblUserType { user_type_id = 2, user_type_name = "Visitor" });

            List<tblJourneyType> journeys = h.GetAllJourneyType();
            Assert.Equal(new[] { "Bus", "Car" }, journeys.Select(j => j.name));
            Assert.True(journeys[0].passenger && journeys[1].use_fuel_type);
            // Diesel has sort 3 and Petrol sort 1, so the sorted read yields Petrol first.
            Assert.Equal(new[] { "Petrol", "Diesel" }, h.GetAllFuelType().Select(f => f.name));
            Assert.Equal("Delivery", h.GetAllVisitType().Single().visit_name);
            Assert.Equal("Fire", h.GetAllEvacuationType().Single().evac_type_name);
            Assert.Equal(2, h.GetAllUserType().Single().user_type_id);
        }

        [Fact]
        public void DeviceRecordIsReadBeforeAndAfterItsFirstSync()
        {
            var h = new DeviceHandler();
            h.InsertDevices(Device());
            // GetThisDevice takes no id, so this test inserts exactly one device. Before any
            // update, lastsync_date reads back as null.
            tblDevices device = h.GetThisDevice();
            Assert.Null(device.lastsync_date);

            device.lastsync_date = new DateTime(2024, 3, 4, 5, 6, 7);
            h.UpdateDevices(device, true);
            Assert.Equal(new DateTime(2024, 3, 4, 5, 6, 7), h.GetThisDevice().lastsync_date);
            // A second read confirms that the update kept the columns it was not asked to change,
            // such as pin.
            Assert.Equal("1234", h.GetThisDevice().pin);
        }

        [Fact]
        public void LocationsAndPPE()
        {
            var h = new DeviceSpecHandler();
            h.InsertLocation(Location(1, "North"));
            h.InsertLocation(Location(2, "South"));
            h.InsertPPE(new tblPPE { ppe_id = 5, ppe_item = "Hard hat" });
            h.InsertLocationPPE(new tblLocationPPE { location_ppe_id = 1, location_id = 1, ppe_id = 5 });
            h.InsertLocationPPE(new tblLocationPPE { location_ppe_id = 2, location_id = 2, ppe_id = 5 });
            // Inserting a location leaves is_current false.
            Assert.All(h.GetAllLocation(), l => Assert.False(l.is_current));

            h.SetLocationCurrent(h.GetLocation(2));
            Assert.True(h.GetLocation(2).is_current);
            // Making location 1 current after location 2 must clear the flag on location 2, so
            // exactly one location is current.
            h.SetLocationCurrent(h.GetLocation(1));
            Assert.Equal(new[] { 1 }, h.GetAllLocation().Where(l => l.is_current).Select(l => l.location_id));

            tblLocations north = h.GetLocation(1);
            Assert.Equal(51.501234m, north.gps_latitude);
            north.location_name = "North gate";
            h.UpdateLocation(north, true);
            Assert.Equal("North gate", h.GetLocation(1).location_name);
            // A null client_id must come back as null from both the single-row and the list read
            // paths.
            tblLocations noClient = Location(3, "West");
            noClient.client_id = null;
            h.InsertLocation(noClient);
            Assert.Null(h.GetLocation(3).client_id);
            Assert.Null(h.GetAllLocation().Single(l => l.location_id == 3).client_id);

            Assert.Equal("Hard hat", h.GetAllPPE().Single().ppe_item);
            // Both locations share ppe 5, but the query filtered to location 1 returns only its
            // own link row, id 1.
            Assert.Equal(1, h.GetAllLocationPPE_for_Location(1).Single().location_ppe_id);
        }

        [Fact]
        public void UsersSuppliersAndFingerprints()
        {
            var h = new ClientHandler();
            var supplier = new tblSuppliers { supplier_guid = Guid.NewGuid(), client_id = 3, supplier_name = "Acme" };
            // Inserted with the true flag, so the supplier also appears in GetChanges. The test
            // then checks the null acceptance_date on both the direct and the change-list read
            // paths.
            h.InsertSuppliers(supplier, true);
            Assert.Null(h.GetSupplier(supplier.supplier_guid).acceptance_date);
            Assert.Null(h.GetChanges(Guid.Empty).OfType<tblSuppliers>().Single().acceptance_date);
            supplier.acceptance_date = new DateTime(2024, 1, 2, 3, 4, 5);
            supplier.is_risk_assessment = true;
            // UpdateSuppliers writes a nullable date and a bool; the single row returned by
            // GetAllSuppliers must carry both.
            h.UpdateSuppliers(supplier);
            tblSuppliers read = h.GetAllSuppliers().Single();
            Assert.Equal(supplier.acceptance_date, read.acceptance_date);
            Assert.True(read.is_risk_assessment);

            tblUsers user = User(supplier.supplier_guid, "Anna", "Smith");
            h.InsertUsers(user, true);
            user.mobile = "0999";
            h.UpdateUsers(user);
            Assert.Equal("0999", h.GetUser(user.user_guid).mobile);
            Assert.Equal(supplier.supplier_guid, h.GetUser(user.user_guid).supplier_guid);

            // The fingerprint template is binary. The assertion compares bytes, so the stored blob
            // must match exactly.
            h.InsertFingerPrints(new tblFingerPrints { fingerprint_guid = Guid.NewGuid(), user_guid = user.user_guid, fingerprint_template = new byte[] { 9, 8, 7 } }, true);
            Assert.Equal(new byte[] { 9, 8, 7 }, h.GetAllFingerPrints().Single().fingerprint_template);
        }

        [Fact]
        public void UserPPEAndUserLocations()
        {
            var h = new ClientHandler();
            Guid user = Guid.NewGuid();
            h.InsertUserPPE(new tblUserPPE { user_ppe_guid = Guid.NewGuid(), user_guid = user, location_id = 1, ppe_id = 5 }, true);
            h.InsertUserPPE(new tblUserPPE { user_ppe_guid = Guid.NewGuid(), user_guid = user, location_id = 2, ppe_id = 5 }, true);
            // Of the two PPE rows for this user, only the location 1 row is deleted; the location
            // 2 row remains.
            h.DeleteUserPPE_For_User_Location(user, 1);
            Assert.Equal(2, h.GetAllUserPPE().Single().location_id);

            // Before any insert, a missing user/location pair returns null rather than throwing.
            Assert.Null(h.GetUserLocation_By_UserAndLocation(user, 1));
            h.InsertUserLocations(new tblUserLocations { user_location_guid = Guid.NewGuid(), user_guid = user, location_id = 1, is_jobsafety = true }, true);
            tblUserLocations ul = h.GetUserLocation_By_UserAndLocation(user, 1);
            // is_inducted was not set on insert and must read back false.
            Assert.True(ul.is_jobsafety && !ul.is_inducted);
            ul.is_inducted = true;
            h.UpdateUserLocations(ul);
            Assert.True(h.GetUserLocation_By_UserAndLocation(user, 1).is_inducted);
        }

        [Fact]
        public void PresentUsersAreThoseWithAnOpenVisitTodayAtTheLocation()
        {
            var client = new ClientHandler();
            var times = new TimesHandler();
            Guid supplier = Guid.NewGuid();
            // Four users cover the cases. The first has an open visit today at location 1. The
            // second signed out. The third is at location 2. The fourth visited location 1
            // yesterday.
            tblUsers here = User(supplier, "Anna", "Smith"), left = User(supplier, "Ben", "Jones"), elsewhere = User(supplier, "Cy", "Brown"), yesterday = User(supplier, "Di", "Green");
            foreach (tblUsers u in new[] { here, left, elsewhere, yesterday })
                client.InsertUsers(u, false);
            // Minutes after midnight, so both times are today and the yesterday visit at early
            // minus one day is before today.
            DateTime early = DateTime.Today.AddMinutes(1), late = DateTime.Today.AddMinutes(2);
            times.InsertTimes(Visit(here.user_guid, 1, early));
            times.InsertTimes(Visit(here.user_guid, 1, late));
            tblTimes closed = Visit(left.user_guid, 1, early);
            closed.logoff_date = late;
            times.InsertTimes(closed);
            times.InsertTimes(Visit(elsewhere.user_guid, 2, early));
            times.InsertTimes(Visit(yesterday.user_guid, 1, early.AddDays(-1)));

            // Only the user with open visits today at location 1 qualifies. That user has two
            // visits, and LastLogin must be the later one, at 00:02.
            tblUsers present = client.GetPresetUsers(1).Single();
            Assert.Equal(here.user_guid, present.user_guid);
            Assert.Equal(late, present.LastLogin);
        }

        [Fact]
        public void AddTimesOpensAVisitAndTheNextCallClosesIt()
        {
            var h = new TimesHandler();
            Guid user = Guid.NewGuid();
            tblTimes signIn = Visit(user, 1, DateTime.Now.AddHours(-2));
            // The first AddTimes has no logoff_date, so it inserts a new open visit with null
            // logoff fields.
            h.AddTimes(signIn, true);
            Assert.Null(h.GetTime(signIn.time_guid).logoff_date);
            Assert.Null(h.GetAllTimes().Single().logoff_signature);
            tblTimes signOut = Visit(user, 1, DateTime.Now);
            signOut.logoff_date = DateTime.Now;
            signOut.logoff_gps_latitude = 52.25m;
            signOut.logoff_signature = new byte[] { 2 };
            // This call carries a logoff_date for the same user and location within the open
            // window. It updates the open row instead of inserting, so only one dirty row exists
            // and it keeps the sign-in time_guid.
            h.AddTimes(signOut, true);

            tblTimes visit = h.GetChanges(Guid.Empty).Cast<tblTimes>().Single();
            Assert.Equal(signIn.time_guid, visit.time_guid);
            Assert.Equal(52.25m, visit.logoff_gps_latitude);
            // The dates are compared as "s" strings, which compares them only to the second.
            Assert.Equal(signOut.logoff_date.Value.ToString("s"), visit.logoff_date.Value.ToString("s"));
            // GetLastInsert for location 1 returns the latest activity there, which here is the
            // sign-out time.
            Assert.Equal(signOut.logoff_date.Value.ToString("s"), h.GetLastInsert(1).ToString("s"));
        }

        [Fact]
        public void DeviceErrorsKeepOneRowPerExceptionTypePerDay()
        {
            var h = new FinalHandler();
            var error = new tblDeviceErrors { error_guid = Guid.NewGuid(), device_id = 7, exception_type = "System.IO.IOException", error_message = "first" };
            // Before any insert, there is no error of this exception type today.
            Assert.False(h.DeviceSyncErrorsExistsToday(error));
            h.InsertDeviceErrors(error, true);
            var again = new tblDeviceErrors { error_guid = Guid.NewGuid(), device_id = 7, exception_type = error.exception_type, error_message = "second" };
            Assert.True(h.DeviceSyncErrorsExistsToday(again));
            // The second error takes over the first row's error_guid, so UpdateDeviceErrors
            // rewrites that row. Today's table keeps one row per exception type.
            again.error_guid = h.GetTodaysDeviceErrorSync(again.exception_type).error_guid;
            h.UpdateDeviceErrors(again, true);
            Assert.Equal("second", h.GetChanges(Guid.Empty).Cast<tblDeviceErrors>().Single().error_message);

            // Back-dating every row to yesterday must make the same exception type count as new
            // again.
            Execute("UPDATE tblDeviceErrors SET creation_date = @d", DateTime.Now.AddDays(-1));
            Assert.False(h.DeviceSyncErrorsExistsToday(again));
        }

        [Fact]
        public void BreeamAndEvacuationRecordsAreStored()
        {
            var h = new FinalHandler();
            Guid user = Guid.NewGuid();
            h.InsertBREEAMs(new tblBREEAM { id = Guid.NewGuid(), user_guid = user, journey_type_id = 1, mileage = 10, location_id = 1 }, true);
            // The first row is back-dated five minutes, so the second insert is strictly newer.
            // GetLastByUser must pick it: mileage 25 and fuel type 3.
            Execute("UPDATE tblBREEAM SET creation_date = @d", DateTime.Now.AddMinutes(-5));
            h.InsertBREEAMs(new tblBREEAM { id = Guid.NewGuid(), user_guid = user, journey_type_id = 2, fuel_type_id = 3, mileage = 25, location_id = 1, is_arrival = true }, true);
            tblBREEAM last = h.GetLastByUser(user);
            Assert.Equal(25, last.mileage);
            Assert.Equal(3, last.fuel_type_id);
            Assert.Null(h.GetLastByUser(Guid.NewGuid()));

            var evac = new tblEvacuation { evac_guid = Guid.NewGuid(), evac_type_id = 1, device_id = 7, location_id = 1, evac_date = DateTime.Now, evac_signature = new byte[] { 4 }, user_guid = user };
            h.InsertEvacuations(evac, true);
            h.InsertEvacuationUsers(new tblEvacuationUsers { evac_user_guid = Guid.NewGuid(), evac_guid = evac.evac_guid, user_guid = user }, true);
            // Materialized once so the three typed filters read the same change set.
            List<SqlCeOfflineEntity> changes = h.GetChanges(Guid.Empty).ToList();
            Assert.Equal(evac.evac_guid, changes.OfType<tblEvacuationUsers>().Single().evac_guid);
            Assert.Equal(new byte[] { 4 }, changes.OfType<tblEvacuation>().Single().evac_signature);
            // Both BREEAM rows were inserted with the true flag, so both are pending.
            Assert.Equal(2, changes.OfType<tblBREEAM>().Count());
        }

        [Fact]
        public void GetChangesReturnsDirtyRowsAndResetClearsThem()
        {
            var client = new ClientHandler();
            var device = new DeviceHandler();
            var times = new TimesHandler();
            var final = new FinalHandler();
            tblUsers user = User(Guid.NewGuid(), "Anna", "Smith");
            client.InsertUsers(user, true);
            client.InsertSuppliers(new tblSuppliers { supplier_guid = user.supplier_guid, client_id = 3, supplier_name = "Acme", acceptance_date = DateTime.Now }, true);
            // Inserted with false, so this user is stored but never reported. The client handler's
            // count is 2, the dirty user plus the supplier, not 3.
            client.InsertUsers(User(user.supplier_guid, "Clean", "Row"), false);
            device.InsertDevices(Device(), true);
            times.AddTimes(Visit(user.user_guid, 1, DateTime.Now), true);
            final.InsertDeviceErrors(new tblDeviceErrors { error_guid = Guid.NewGuid(), device_id = 7, exception_type = "x" }, true);
            SqlCEHandler[] handlers = { client, device, times, final };

            // The expected counts, in handler order, are client 2, device 1, times 1 and final 1.
            Assert.Equal(new[] { 2, 1, 1, 1 }, handlers.Select(h => h.GetChanges(Guid.Empty).Count()));
            // The first client change carries an OData-style id built from the table name and the
            // user_guid.
            Assert.Contains("tblUsers(user_guid=guid'" + user.user_guid + "')", client.GetChanges(Guid.Empty).First().ServiceMetadata.Id);
            foreach (SqlCEHandler h in handlers)
                h.ResetDirtyAndDeleteTombstones();
            Assert.All(handlers, h => Assert.Empty(h.GetChanges(Guid.Empty)));

            // A visit signed out between GetChanges and the reset is not cleared with the batch of 15.
            for (int i = 0; i < 16; i++)
                times.AddTimes(Visit(Guid.NewGuid(), 1, DateTime.Now), true);
            // 16 dirty visits exist, but one GetChanges call returns at most 15.
            Assert.Equal(15, times.GetChanges(Guid.Empty).Count());
            tblTimes signOut = Visit(user.user_guid, 1, DateTime.Now);
            signOut.logoff_date = DateTime.Now;
            times.AddTimes(signOut, true);
            times.ResetDirtyAndDeleteTombstones();
            // The batch of 15 is cleared. The sign-out updated the earlier, already-reset visit of
            // this user, so that row is dirty again and stays pending, alongside the 16th new
            // visit.
            Assert.Contains(times.GetChanges(Guid.Empty).Cast<tblTimes>(), t => t.user_guid == user.user_guid);
        }

        [Fact]
        public void TimesUploadGoesOutFifteenRowsAtATime()
        {
            var h = new TimesHandler();
            for (int i = 0; i < 20; i++)
                h.InsertTimes(Visit(Guid.NewGuid(), 1, DateTime.Now.AddMinutes(-i)), true);
            // 20 dirty rows give a first batch of 15. Resetting it leaves 20 − 15 = 5.
            Assert.Equal(15, h.GetChanges(Guid.Empty).Count());
            h.ResetDirtyAndDeleteTombstones();
            Assert.Equal(5, h.GetChanges(Guid.Empty).Count());
        }

        // DATEDIFF(hh) counts hour boundaries: a visit opened 14 boundaries ago is still open, one opened 15
        // boundaries ago (less than 15 hours) is not, so the sign-out opens a new visit instead.
        [Fact]
        public void OpenVisitWindowCountsHourBoundaries()
        {
            var h = new TimesHandler();
            Guid inWindow = Guid.NewGuid(), outside = Guid.NewGuid();
            h.InsertTimes(Visit(inWindow, 1, Hour.AddHours(-14)));
            // Example: at 10:37, Hour is 10:00 and this visit starts at 19:59 the previous day.
            // Elapsed time is 14 h 38 min, but the hours 20:00 through 10:00 are 15 boundaries, so
            // this visit falls outside the window.
            h.InsertTimes(Visit(outside, 1, Hour.AddHours(-15).AddMinutes(59)));
            foreach (Guid user in new[] { inWindow, outside })
            {
                tblTimes signOut = Visit(user, 1, DateTime.Now);
                signOut.logoff_date = DateTime.Now;
                // The in-window user's sign-out closes the existing open row. The other user's
                // sign-out becomes a separate row, which the assertions below identify by its null
                // logoff_date.
                h.AddTimes(signOut, true);
            }
            List<tblTimes> dirty = h.GetChanges(Guid.Empty).Cast<tblTimes>().ToList();
            Assert.NotNull(dirty.Single(t => t.user_guid == inWindow).logoff_date);
            Assert.Null(dirty.Single(t => t.user_guid == outside).logoff_date);
        }

        // The main program passes GUIDs as strings and joins names with '+' (frmUserName.vb).
        [Fact]
        public void StringGuidParametersMatchRowsWrittenWithGuids()
        {
            var client = new ClientHandler();
            Guid supplier = Guid.NewGuid();
            tblUsers enrolled = User(supplier, "Anna", "Smith"), pending = User(supplier, "Ben", "Jones");
            client.InsertUsers(enrolled, false);
            client.InsertUsers(pending, false);
            // Only the first user gets a fingerprint, so the NOT IN subquery leaves just the
            // second user.
            client.InsertFingerPrints(new tblFingerPrints { fingerprint_guid = Guid.NewGuid(), user_guid = enrolled.user_guid, fingerprint_template = new byte[1] });
            using (var conn = new SqlCeConnection(DataStoreHelper.DbConnectionString))
            {
                conn.Open();
                var cmd = new SqlCeCommand("SELECT    last_name + ', ' + first_name AS full_name, user_guid FROM     tblUsers WHERE    supplier_guid=@supplier_guid AND user_guid NOT IN (SELECT DISTINCT user_guid FROM tblFingerPrints) ORDER BY last_name ", conn);
                // The parameter is a string while the column was written as a Guid. The match
                // relies on the engine converting the string.
                cmd.Parameters.AddWithValue("@supplier_guid", supplier.ToString());
                SqlCeDataReader reader = cmd.ExecuteReader();
                Assert.True(reader.Read());
                Assert.Equal("Jones, Ben", reader["full_name"]);
                // The column comes back as a Guid value, not a string, so it compares equal to
                // pending.user_guid.
                Assert.Equal(pending.user_guid, reader["user_guid"]);
                Assert.False(reader.Read());
            }
        }

        static void Execute(string sql, object date)
        {
            using (var conn = new SqlCeConnection(DataStoreHelper.DbConnectionString))
            {
                conn.Open();
                var cmd = new SqlCeCommand(sql, conn);
                cmd.Parameters.AddWithValue("@d", date);
                cmd.ExecuteNonQuery();
            }
        }
    }
}
