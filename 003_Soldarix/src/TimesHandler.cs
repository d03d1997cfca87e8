/*
 * Keeps the local SQL Server Compact table tblTimes in step with a sync service; each row holds a
 * login with date, GPS position and signature and an optional logoff with the same details. The
 * constructor registers the insert, update, delete and exists methods with the base handler's
 * per-type command tables, so incoming rows can be applied by entity type; those overloads write
 * rows with IsDirty cleared. Outgoing changes go the other way: GetChanges reads up to 15 dirty
 * rows and records their keys in _changedTimes. ResetDirtyAndDeleteTombstones, which must run
 * after it, marks just those keys clean and purges tombstoned rows. AddTimes either closes an open
 * login with logoff data or inserts a new login row, and the caller chooses its IsDirty flag.
 */
using System;
using System.Data.SqlServerCe;
using Microsoft.Samples.Synchronization.ClientServices;

namespace Soldarix
{

    /// <summary>
    /// Relies on the base class for _connection, GetSqlCeConnection and the four command tables
    /// that the constructor fills.
    /// </summary>
    public class TimesHandler : SqlCEHandler
    {

        /// <summary>
        /// Neither IsTombstone nor IsDirty is selected, so readers of this query set IsTombstone to
        /// false themselves, which matches the WHERE filter.
        /// </summary>
        private const string GET_ALL_TIMES = @"SELECT [time_guid],[location_id],[supplier_guid],[user_guid],[user_type_id],[visit_type_id],[device_id],[login_date],[login_gps_longitude],[login_gps_latitude],[login_signature],[logoff_date],[logoff_gps_longitude],[logoff_gps_latitude],	[logoff_signature], [_MetadataID] FROM [tblTimes] WHERE [IsTombstone] = 0";

        private const string GET_TIME = @"SELECT [time_guid],[location_id],[supplier_guid],[user_guid],[user_type_id],[visit_type_id],[device_id],[login_date],[login_gps_longitude],[login_gps_latitude],[login_signature],[logoff_date],[logoff_gps_longitude],[logoff_gps_latitude],	[logoff_signature], [_MetadataID] FROM [tblTimes] WHERE [IsTombstone] = 0 and time_guid=@time_guid";

        /// <summary>
        /// Returns at most 15 rows per call, and ResetDirtyAndDeleteTombstones clears those rows.
        /// A backlog of 40 dirty rows therefore goes out over three rounds: 15, 15 and 10.
        /// </summary>
        private const string SELECT_CHANGED_TIMES = @"SELECT TOP (15) [time_guid],[location_id],[supplier_guid],[user_guid],[user_type_id],[visit_type_id],[device_id],[login_date],[login_gps_longitude],[login_gps_latitude],[login_signature],[logoff_date],[logoff_gps_longitude],[logoff_gps_latitude],	[logoff_signature], [IsTombstone], [_MetadataID] FROM [tblTimes] WHERE [IsTombstone] = 0 and IsDirty=1";

        /// <summary>
        /// There is no IsTombstone filter, so a tombstoned row with the same time_guid still counts
        /// as existing.
        /// </summary>
        private const string GET_TIMES = @"SELECT 1 FROM [tblTimes] WHERE [time_guid]=@ID";

        private const string INSERT_TIMES = @"INSERT INTO [tblTimes] ([time_guid],[location_id],[supplier_guid],[user_guid],[user_type_id],[visit_type_id],[device_id],[login_date],[login_gps_longitude],[login_gps_latitude],[login_signature],[logoff_date],[logoff_gps_longitude],[logoff_gps_latitude],	[logoff_signature], IsDirty, [_MetadataID]) VALUES (@time_guid, @location_id, @supplier_guid, @user_guid, @user_type_id, @visit_type_id, @device_id,@login_date,@login_gps_longitude,@login_gps_latitude,@login_signature,@logoff_date,@logoff_gps_longitude,@logoff_gps_latitude,@logoff_signature, @IsDirty, @MetadataId)";

        private const string UPDATE_TIMES = @"UPDATE [tblTimes] SET [location_id] = @location_id, [supplier_guid]=@supplier_guid, [user_guid]=@user_guid, [user_type_id]=@user_type_id, [visit_type_id]=@visit_type_id,[device_id]=@device_id,[login_date]=@login_date,[login_gps_longitude] =@login_gps_longitude,[login_gps_latitude]=@login_gps_latitude,[login_signature]=@login_signature,[logoff_date]=@logoff_date,[logoff_gps_longitude]=@logoff_gps_longitude,[logoff_gps_latitude]=@logoff_gps_latitude,[logoff_signature]=@logoff_signature, IsDirty=@IsDirty, [_MetadataID]=@MetadataId WHERE time_guid=@time_guid";

        /// <summary>
        /// The row is matched on _MetadataID, the sync id stored with each row, not on time_guid.
        /// </summary>
        private const string DELETE_TIMES = @"DELETE FROM [tblTimes] WHERE [_MetadataID]=@ID";

        /// <summary>
        /// The rows the last GetChanges returned, the ones ResetDirtyAndDeleteTombstones marks clean.
        /// </summary>
        private readonly System.Collections.Generic.List<Guid> _changedTimes = new System.Collections.Generic.List<Guid>();

        #region Constructors
        /// <summary>
        /// Each table is keyed by the entity type, so one handler instance serves every tblTimes
        /// row the sync layer applies; a second registration for the same type in the same tables
        /// would throw from Add.
        /// </summary>
        public TimesHandler()
        {
            _insertCommands.Add(typeof(Soldarix.DataEntities.tblTimes), InsertTimes);
            _updateCommands.Add(typeof(Soldarix.DataEntities.tblTimes), UpdateTimes);
            _deleteCommands.Add(typeof(Soldarix.DataEntities.tblTimes), DeleteTimes);
            _getCommands.Add(typeof(Soldarix.DataEntities.tblTimes), TimesExists);
        }
        #endregion

        #region Public methods

        /// <summary>
        /// Runs after a batch of changes has been handed over. Tombstoned rows are removed for
        /// good, then the rows the last GetChanges returned are marked clean. Any failure rolls
        /// back both steps and rethrows.
        /// </summary>
        public override void ResetDirtyAndDeleteTombstones()
        {
            using (var conn = GetSqlCeConnection())
            {
                var tran = _connection.BeginTransaction();
                try
                {
                    //Delete tombstones
                    var deleteTombstonesString = "DELETE FROM [tblTimes] WHERE [IsTombstone]=1;";
                    using (var deleteTombstonesComm = new SqlCeCommand())
                    {
                        deleteTombstonesComm.CommandText = deleteTombstonesString;
                        deleteTombstonesComm.Connection = GetSqlCeConnection();
                        deleteTombstonesComm.ExecuteNonQuery();
                    }
                    // Only the batch GetChanges returned is cleared, so the next call returns the
                    // next batch, and a row outside the batch made dirty since then waits for it.
                    var resetDirtyString = "UPDATE [tblTimes] SET [IsDirty]=0 WHERE [time_guid]=@time_guid";
                    // The list is not cleared here; it keeps the guids until the next GetChanges
                    // clears it, so a second call resets the same rows again, which leaves IsDirty
                    // at 0. A guid with no matching row updates zero rows without error.
                    foreach (Guid time_guid in _changedTimes)
                    using (var resetDirtyComm = new SqlCeCommand())
                    {
                        resetDirtyComm.CommandText = resetDirtyString;
                        resetDirtyComm.Parameters.AddWithValue("@time_guid", time_guid);
                        resetDirtyComm.Connection = GetSqlCeConnection();
                        var rows = resetDirtyComm.ExecuteNonQuery();
                    }

                    // Commit is reached only when the purge and every reset have succeeded, so a
                    // partial reset never persists on its own.
                    tran.Commit();
                }
                catch
                {
                    tran.Rollback();
                    throw;
                }
            }
        }

        /// <summary>
        /// Returns changes in the database (up to a maximum of 15 rows)
        /// </summary>
        /// <param name="state">Guid for state tracking</param>
        /// <returns></returns>
        public override System.Collections.Generic.IEnumerable<SqlCeOfflineEntity> GetChanges(Guid state)
        {
            System.Collections.Generic.List<SqlCeOfflineEntity> returnEntities = new System.Collections.Generic.List<SqlCeOfflineEntity>();
            using (var conn = GetSqlCeConnection())
            {
                var tran = _connection.BeginTransaction();
                try
                {
                    using (SqlCeCommand comm = new SqlCeCommand(SELECT_CHANGED_TIMES, GetSqlCeConnection()))
                    {
                        // Clearing before the read makes the list mirror this batch only; if a
                        // read fails partway, the list keeps the guids read so far and the
                        // exception is rethrown.
                        _changedTimes.Clear();
                        SqlCeDataReader rdr = comm.ExecuteReader();
                        while (rdr.Read())
                        {
                            // Every column except logoff_date and logoff_signature is cast
                            // directly, so a NULL in any of them throws an invalid cast; the catch
                            // then rolls back and rethrows, and no entities are returned.
                            // IsTombstone is read from the row, but the query limits it to 0.
                            Soldarix.DataEntities.tblTimes newEntity = new Soldarix.DataEntities.tblTimes()
                            {
                                time_guid = (Guid)rdr["time_guid"],
                                supplier_guid = (Guid)rdr["supplier_guid"],
                                user_guid = (Guid)rdr["user_guid"],
                                location_id = (int)rdr["location_id"],
                                user_type_id = (int)rdr["user_type_id"],
                                device_id = (int)rdr["device_id"],
                                visit_type_id = (int)rdr["visit_type_id"],
                                login_date = (DateTime)rdr["login_date"],
                                login_gps_longitude = (decimal)rdr["login_gps_longitude"],
                                login_gps_latitude = (decimal)rdr["login_gps_latitude"],
                                login_signature = (byte[])rdr["login_signature"],
                                logoff_gps_longitude = (decimal)rdr["logoff_gps_longitude"],
                                logoff_gps_latitude = (decimal)rdr["logoff_gps_latitude"],
                                ServiceMetadata = new Microsoft.Samples.Synchronization.ClientServices.OfflineEntityMetadata()
                                {
                                    IsTombstone = (bool)rdr["IsTombstone"],
                                    Id = rdr["_MetadataID"] as String
                                }
                            };
                            // logoff_date and logoff_signature are left unset when the row has no
                            // logoff yet, since casting DBNull would throw.
                            if (!(rdr["logoff_date"] is System.DBNull))
                                newEntity.logoff_date = (DateTime?)rdr["logoff_date"];
                            if (!(rdr["logoff_signature"] is System.DBNull))
                                newEntity.logoff_signature = (byte[])rdr["logoff_signature"];

                            returnEntities.Add(newEntity);
                            // Recording the key alongside each returned entity is what lets
                            // ResetDirtyAndDeleteTombstones clear exactly the rows handed out, no
                            // more and no fewer.
                            _changedTimes.Add(newEntity.time_guid);
                        }
                    }
                }
                catch
                {
                    tran.Rollback();
                    throw;
                }
            }
            // The list is filled eagerly, so the reader has finished before the caller starts
            // iterating.
            return returnEntities;
        }

        /// <summary>
        /// Returns every non-tombstoned row, in whatever order the engine yields, without a
        /// transaction; an empty table gives an empty list, not null.
        /// </summary>
        public System.Collections.Generic.List<Soldarix.DataEntities.tblTimes> GetAllTimes()
        {
            System.Collections.Generic.List<Soldarix.DataEntities.tblTimes> returnVal =
                new System.Collections.Generic.List<Soldarix.DataEntities.tblTimes>();

            using (SqlCeCommand comm = new SqlCeCommand())
            {
                comm.Connection = GetSqlCeConnection();
                comm.CommandText = GET_ALL_TIMES;
                SqlCeDataReader rdr = comm.ExecuteReader();
                while (rdr.Read())
                {
                    // The as-casts turn a DBNull logoff_date or logoff_signature into null instead
                    // of throwing, while the other columns still use direct casts.
                    Soldarix.DataEntities.tblTimes aVal = new Soldarix.DataEntities.tblTimes()
                    {
                        time_guid = (Guid)rdr["time_guid"],
                        supplier_guid = (Guid)rdr["supplier_guid"],
                        user_guid = (Guid)rdr["user_guid"],
                        location_id = (int)rdr["location_id"],
                        user_type_id = (int)rdr["user_type_id"],
                        visit_type_id = (int?)rdr["visit_type_id"],
                        device_id = (int)rdr["device_id"],
                        login_date = (DateTime)rdr["login_date"],
                        logoff_date = rdr["logoff_date"] as DateTime?,
                        login_gps_longitude = (decimal)rdr["login_gps_longitude"],
                        login_gps_latitude = (decimal)rdr["login_gps_latitude"],
                        login_signature = (byte[])rdr["login_signature"],
                        logoff_gps_longitude = (decimal)rdr["logoff_gps_longitude"],
                        logoff_gps_latitude = (decimal)rdr["logoff_gps_latitude"],
                        logoff_signature = rdr["logoff_signature"] as byte[],
                        ServiceMetadata = new Microsoft.Samples.Synchronization.ClientServices.OfflineEntityMetadata()
                        {
                            IsTombstone = false,
                            Id = rdr["_MetadataID"] as String
                        }
                    };

                    returnVal.Add(aVal);
                }
            }
            return returnVal;
        }

        /// <summary>
        /// Returns null when no non-tombstoned row has this time_guid; otherwise only the first
        /// matching row is read.
        /// </summary>
        public Soldarix.DataEntities.tblTimes GetTime(System.Guid time_guid)
        {
            Soldarix.DataEntities.tblTimes returnVal = null;

            using (SqlCeCommand comm = new SqlCeCommand())
            {
                comm.Connection = GetSqlCeConnection();
                comm.CommandText = GET_TIME;
                comm.Parameters.Add("@time_guid", System.Data.SqlDbType.UniqueIdentifier).Value = time_guid;
                SqlCeDataReader rdr = comm.ExecuteReader();
                if (rdr.Read())
                {
                    returnVal = new Soldarix.DataEntities.tblTimes()
                    {
                        time_guid = (Guid)rdr["time_guid"],
                        supplier_guid = (Guid)rdr["supplier_guid"],
                        user_guid = (Guid)rdr["user_guid"],
                        location_id = (int)rdr["location_id"],
                        user_type_id = (int)rdr["user_type_id"],
                        visit_type_id = (int?)rdr["visit_type_id"],
                        device_id = (int)rdr["device_id"],
                        login_date = (DateTime)rdr["login_date"],
                        logoff_date = rdr["logoff_date"] as DateTime?,
                        login_gps_longitude = (decimal)rdr["login_gps_longitude"],
                        login_gps_latitude = (decimal)rdr["login_gps_latitude"],
                        login_signature = (byte[])rdr["login_signature"],
                        logoff_gps_longitude = (decimal)rdr["logoff_gps_longitude"],
                        logoff_gps_latitude = (decimal)rdr["logoff_gps_latitude"],
                        logoff_signature = rdr["logoff_signature"] as byte[],
                        ServiceMetadata = new Microsoft.Samples.Synchronization.ClientServices.OfflineEntityMetadata()
                        {
                            IsTombstone = false,
                            Id = rdr["_MetadataID"] as String
                        }
                    };
                }
            }
            return returnVal;
        }
        #endregion

        #region Local database crud operations

        /// <summary>
        /// SELECT 1 yields 1 for a match and ExecuteScalar returns null when no row comes back, so
        /// the result is true exactly when some row has the entity's time_guid.
        /// </summary>
        public bool TimesExists(SqlCeOfflineEntity entity)
        {
            Soldarix.DataEntities.tblTimes custdata = (Soldarix.DataEntities.tblTimes)entity;
            using (SqlCeCommand comm = new SqlCeCommand())
            {
                comm.Connection = GetSqlCeConnection();
                comm.CommandText = GET_TIMES;
                comm.Parameters.Add("@ID", System.Data.SqlDbType.UniqueIdentifier).Value = (Object)custdata.time_guid;
                var val = comm.ExecuteScalar();
                return (val != null);
            }
        }

        /// <summary>
        /// Gives the newest timestamp recorded anywhere in tblTimes, taken over login and logoff
        /// dates alike.
        /// </summary>
        public DateTime GetLastInsert(int location_id)
        {
            using (SqlCeCommand comm = new SqlCeCommand())
            {
                comm.Connection = GetSqlCeConnection();
                // The inner UNION gives the newest login_date and the newest logoff_date, and the
                // outer MAX picks the later. Example: newest login 09:00 and newest logoff 17:30
                // give 17:30; MAX ignores NULLs, so rows with no logoff do not matter.
                string cmdText = "SELECT MAX(last_date) " +
                    " FROM (SELECT MAX([login_date]) as [last_date] " +
                    "   FROM [tblTimes] " +
                    "   UNION SELECT MAX([logoff_date]) as [last_date] " +
                    "   FROM [tblTimes]) as t";
                comm.CommandText = cmdText;
                comm.Parameters.Add("@location_id", System.Data.SqlDbType.Int).Value = location_id;
                try
                {
                    return (DateTime)comm.ExecuteScalar();
                }
                catch
                {
                    // On an empty table MAX returns NULL and casting DBNull to DateTime throws, so
                    // the result is DateTime.MinValue; any other failure lands here too.
                    return default(DateTime);
                }
            }
        }

        /// <summary>
        /// Inserts a record into table [tblTimes]    DataEntities.tblTimes
        /// </summary>
        /// <param name="entity">Item in location to be inserted</param>
        public void InsertTimes(SqlCeOfflineEntity entity)
        {
            // This overload is the one registered for incoming sync rows, so those rows are stored
            // clean and GetChanges does not send them back.
            InsertTimes(entity, false);
        }

        /// <summary>
        /// Writes every column of the entity as a new row; a time_guid already in the table makes
        /// the insert fail if the table enforces that key.
        /// </summary>
        public void InsertTimes(SqlCeOfflineEntity entity, bool isDirty)
        {
            Soldarix.DataEntities.tblTimes custdata = (Soldarix.DataEntities.tblTimes)entity;
            using (SqlCeCommand comm = new SqlCeCommand())
            {
                comm.Connection = GetSqlCeConnection();

                comm.Parameters.AddWithValue("@time_guid", custdata.time_guid);
                comm.Parameters.Add("@supplier_guid", System.Data.SqlDbType.UniqueIdentifier).Value = (Object)custdata.supplier_guid;
                comm.Parameters.Add("@user_guid", System.Data.SqlDbType.UniqueIdentifier).Value = (Object)custdata.user_guid;
                comm.Parameters.Add("@user_type_id", System.Data.SqlDbType.Int).Value = (Object)custdata.user_type_id;
                comm.Parameters.Add("@location_id", System.Data.SqlDbType.Int).Value = (Object)custdata.location_id;
                comm.Parameters.Add("@device_id", System.Data.SqlDbType.Int).Value = (Object)custdata.device_id;
                comm.Parameters.Add("@visit_type_id", System.Data.SqlDbType.Int).Value = (Object)custdata.visit_type_id;
                comm.Parameters.Add("@login_date", System.Data.SqlDbType.DateTime).Value = (Object)custdata.login_date;
                comm.Parameters.Add("@login_gps_longitude", System.Data.SqlDbType.Decimal).Value = (Object)custdata.login_gps_longitude;
                comm.Parameters.Add("@login_gps_latitude", System.Data.SqlDbType.Decimal).Value = (Object)custdata.login_gps_latitude;
                comm.Parameters.Add("@login_signature", System.Data.SqlDbType.Binary).Value = (Object)custdata.login_signature;
                // A missing logoff date or signature is written as DBNull, so the row reads back
                // as not logged off.
                if (custdata.logoff_date.HasValue)
                    comm.Parameters.Add("@logoff_date", System.Data.SqlDbType.DateTime).Value = (Object)custdata.logoff_date;
                else
                    comm.Parameters.Add("@logoff_date", System.Data.SqlDbType.DateTime).Value = (Object)System.DBNull.Value;
                comm.Parameters.Add("@logoff_gps_longitude", System.Data.SqlDbType.Decimal).Value = (Object)custdata.logoff_gps_longitude;
                comm.Parameters.Add("@logoff_gps_latitude", System.Data.SqlDbType.Decimal).Value = (Object)custdata.logoff_gps_latitude;
                if (custdata.logoff_signature != null)
                    comm.Parameters.Add("@logoff_signature", System.Data.SqlDbType.Binary).Value = (Object)custdata.logoff_signature;
                else
                    comm.Parameters.Add("@logoff_signature", System.Data.SqlDbType.Binary).Value = (Object)System.DBNull.Value;
                comm.Parameters.Add("@IsDirty", System.Data.SqlDbType.Bit).Value = isDirty;
                // A row created locally has no sync id yet, so one is built from
                // SyncServiceUrlTimes with its ADDRESS token replaced by Utility.Address, followed
                // by tblTimes(time_guid=guid'…') holding the row's guid. DeleteTimes later finds
                // the row by this id.
                if (null == custdata.ServiceMetadata.Id)
                {
                    comm.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = Soldarix.Settings.SyncServiceUrlTimes.Replace("ADDRESS", Soldarix.Utility.Address) + "tblTimes(time_guid=guid'" + custdata.time_guid + "')";
                }
                else
                {
                    comm.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = (Object)custdata.ServiceMetadata.Id;
                }
                comm.CommandText = INSERT_TIMES;
                comm.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Acts as a login/logoff toggle: an open row for the same user and location is closed with
        /// this entity's logoff data; otherwise the entity is inserted as a new login.
        /// </summary>
        public void AddTimes(SqlCeOfflineEntity entity, bool isDirty)
        {
            Soldarix.DataEntities.tblTimes custdata = (Soldarix.DataEntities.tblTimes)entity;
            using (SqlCeCommand comm = new SqlCeCommand())
            {
                comm.Connection = GetSqlCeConnection();

                // These four parameters are shared by the lookup and by whichever write follows,
                // so they are added once, before the SELECT.
                comm.Parameters.Add("@user_guid", System.Data.SqlDbType.UniqueIdentifier).Value = (Object)custdata.user_guid;
                comm.Parameters.Add("@location_id", System.Data.SqlDbType.Int).Value = (Object)custdata.location_id;
                comm.Parameters.Add("@IsDirty", System.Data.SqlDbType.Bit).Value = isDirty;
                // Unlike InsertTimes, no sync id is built here, so a locally added row keeps a
                // NULL _MetadataID.
                if (null == custdata.ServiceMetadata.Id)
                {
                    comm.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = System.DBNull.Value;
                }
                else
                {
                    comm.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = (Object)custdata.ServiceMetadata.Id;
                }

                // A row is open when it has no logoff_date and DATEDIFF counts at most 14 hour
                // boundaries since login_date. Example: a login at 06:00 still matches at 20:59
                // (14) but not at 21:00 (15), so the latter starts a new row.
                string updatestring = @"SELECT  t.time_guid " +
                    " FROM    tblTimes t WHERE (user_guid = @user_guid)" +
                    " AND (location_id = @location_id) AND (logoff_date IS NULL)" +
                    " AND DATEDIFF(hh, login_date, GETDATE()) <= 14";
                comm.CommandText = updatestring;

                Guid time_guid = Guid.Empty;
                try
                {
                    // When nothing matches, ExecuteScalar returns null and the unboxing throws;
                    // the empty catch leaves time_guid as Guid.Empty, which selects the insert
                    // branch. With several open rows, the first one returned is used.
                    time_guid = (Guid)comm.ExecuteScalar();
                }
                catch (Exception)
                {
                }

                // The update changes only the logoff columns, IsDirty and _MetadataID; the
                // entity's own time_guid and login fields are ignored in this branch.
                if (time_guid != Guid.Empty)    //active
                {
                    comm.Parameters.AddWithValue("@time_guid", time_guid);

                    //update
                    updatestring = " UPDATE tblTimes SET " +
                        " logoff_signature=@logoff_signature, logoff_date = @logoff_date, logoff_gps_longitude=@logoff_gps_longitude," +
                        " logoff_gps_latitude=@logoff_gps_latitude, IsDirty=@IsDirty, [_MetadataID]=@MetadataId " +
                        " WHERE (time_guid = @time_guid) ";
                    comm.Parameters.Add("@logoff_date", System.Data.SqlDbType.DateTime).Value = (Object)custdata.logoff_date;
                    comm.Parameters.Add("@logoff_gps_longitude", System.Data.SqlDbType.Decimal).Value = (Object)custdata.logoff_gps_longitude;
                    comm.Parameters.Add("@logoff_gps_latitude", System.Data.SqlDbType.Decimal).Value = (Object)custdata.logoff_gps_latitude;
                    comm.Parameters.Add("@logoff_signature", System.Data.SqlDbType.Binary).Value = (Object)custdata.logoff_signature;
                    comm.CommandText = updatestring;
                    comm.ExecuteNonQuery();
                }
                else    //no time found
                {
                    // The new row takes the entity's time_guid. The logoff columns are not listed,
                    // so the insert does not set them.
                    comm.Parameters.AddWithValue("@time_guid", custdata.time_guid);
                    //insert
                    comm.CommandText = @"INSERT INTO [tblTimes] (
                                       [time_guid],[location_id],[supplier_guid],[user_guid],[user_type_id],[visit_type_id],[device_id]
                                       ,[login_date],[login_gps_longitude],[login_gps_latitude],[login_signature],[IsDirty],[_MetadataID]
                                       ) VALUES (
                                       @time_guid, @location_id, @supplier_guid, @user_guid, @user_type_id, @visit_type_id, @device_id
                                       ,@login_date,@login_gps_longitude,@login_gps_latitude,@login_signature, @IsDirty, @MetadataId)";
                    comm.Parameters.Add("@supplier_guid", System.Data.SqlDbType.UniqueIdentifier).Value = (Object)custdata.supplier_guid;
                    comm.Parameters.Add("@user_type_id", System.Data.SqlDbType.Int).Value = (Object)custdata.user_type_id;
                    comm.Parameters.Add("@device_id", System.Data.SqlDbType.Int).Value = (Object)custdata.device_id;
                    comm.Parameters.Add("@visit_type_id", System.Data.SqlDbType.Int).Value = (Object)custdata.visit_type_id;
                    comm.Parameters.Add("@login_date", System.Data.SqlDbType.DateTime).Value = (Object)custdata.login_date;
                    comm.Parameters.Add("@login_gps_longitude", System.Data.SqlDbType.Decimal).Value = (Object)custdata.login_gps_longitude;
                    comm.Parameters.Add("@login_gps_latitude", System.Data.SqlDbType.Decimal).Value = (Object)custdata.login_gps_latitude;
                    comm.Parameters.Add("@login_signature", System.Data.SqlDbType.Binary).Value = (Object)custdata.login_signature;
                    comm.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Updates a record in table [tblTimes] DataEntities.tblTimes
        /// </summary>
        /// <param name="entity">Item in location to be updated</param>
        public void UpdateTimes(SqlCeOfflineEntity entity)
        {
            // Like the one-argument InsertTimes, this is the registered overload, so updates
            // coming from sync leave the row clean.
            UpdateTimes(entity, false);
        }

        /// <summary>
        /// Overwrites every column of the row whose time_guid matches the entity; when no row
        /// matches, zero rows change and no error is raised.
        /// </summary>
        public void UpdateTimes(SqlCeOfflineEntity entity, bool isDirty)
        {
            Soldarix.DataEntities.tblTimes custdata = (Soldarix.DataEntities.tblTimes)entity;
            using (SqlCeCommand comm = new SqlCeCommand())
            {
                comm.Connection = GetSqlCeConnection();
                comm.CommandText = UPDATE_TIMES;
                comm.Parameters.AddWithValue("@time_guid", custdata.time_guid);
                comm.Parameters.Add("@location_id", System.Data.SqlDbType.Int).Value = (Object)custdata.location_id;
                comm.Parameters.Add("@device_id", System.Data.SqlDbType.Int).Value = (Object)custdata.device_id;
                comm.Parameters.Add("@supplier_guid", System.Data.SqlDbType.UniqueIdentifier).Value = (Object)custdata.supplier_guid;
                comm.Parameters.Add("@user_guid", System.Data.SqlDbType.UniqueIdentifier).Value = (Object)custdata.user_guid;
                comm.Parameters.Add("@user_type_id", System.Data.SqlDbType.Int).Value = (Object)custdata.user_type_id;
                comm.Parameters.Add("@visit_type_id", System.Data.SqlDbType.Int).Value = (Object)custdata.visit_type_id;
                comm.Parameters.Add("@login_date", System.Data.SqlDbType.DateTime).Value = (Object)custdata.login_date;
                // Boxing an empty DateTime? yields null, so ?? substitutes DBNull; the same
                // happens for a null logoff_signature below.
                comm.Parameters.Add("@logoff_date", System.Data.SqlDbType.DateTime).Value = (Object)custdata.logoff_date ?? System.DBNull.Value;
                comm.Parameters.Add("@login_gps_longitude", System.Data.SqlDbType.Decimal).Value = (Object)custdata.login_gps_longitude;
                comm.Parameters.Add("@login_gps_latitude", System.Data.SqlDbType.Decimal).Value = (Object)custdata.login_gps_latitude;
                comm.Parameters.Add("@logoff_gps_longitude", System.Data.SqlDbType.Decimal).Value = (Object)custdata.logoff_gps_longitude;
                comm.Parameters.Add("@logoff_gps_latitude", System.Data.SqlDbType.Decimal).Value = (Object)custdata.logoff_gps_latitude;
                comm.Parameters.Add("@login_signature", System.Data.SqlDbType.Binary).Value = (Object)custdata.login_signature;
                comm.Parameters.Add("@logoff_signature", System.Data.SqlDbType.Binary).Value = (Object)custdata.logoff_signature ?? System.DBNull.Value;
                comm.Parameters.Add("@IsDirty", System.Data.SqlDbType.Bit).Value = isDirty;
                // A null sync id is written as DBNull, which clears any _MetadataID the row
                // already had.
                if (null == custdata.ServiceMetadata.Id)
                {
                    comm.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = System.DBNull.Value;
                }
                else
                {
                    comm.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = (Object)custdata.ServiceMetadata.Id;
                }

                comm.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Deletes a record from table [tblTimes] DataEntities.tblTimes
        /// </summary>
        /// <param name="entity">Item to be deleted</param>
        public void DeleteTimes(SqlCeOfflineEntity entity)
        {
            // Removes the row outright by its sync id, with no tombstone left behind; an id that
            // matches nothing deletes zero rows.
            Soldarix.DataEntities.tblTimes custdata = (Soldarix.DataEntities.tblTimes)entity;
            using (SqlCeCommand comm = new SqlCeCommand())
            {
                comm.Connection = GetSqlCeConnection();
                comm.CommandText = DELETE_TIMES;
                comm.Parameters.Add("@ID", System.Data.SqlDbType.NVarChar).Value = custdata.ServiceMetadata.Id;
                comm.ExecuteNonQuery();
            }
        }

        #endregion
    }

    #region Generated Entities

namespace DataEntities
{

    /// <summary>
    /// Datatable for Evacuations
    /// </summary>
    public class tblEvacuation : SqlCeOfflineEntity
    {
        #region Private fields
        /// <summary>
        /// Description for evac_guid
        /// </summary>
        private Guid _evac_guid;

        /// <summary>
        /// Like the fields after it, this plain value is exposed unchanged through the property of
        /// the same name.
        /// </summary>
        private Int32 _evac_type_id;

        private Int32 _device_id;

        private Int32 _location_id;

        /// <summary>
        /// Nullable, so an evacuation with no recorded date carries null here rather than a default
        /// DateTime.
        /// </summary>
        private Nullable<DateTime> _evac_date;

        private Byte[] _evac_signature;

        /// <summary>
        /// Nullable, unlike the non-nullable user_guid columns that TimesHandler reads for
        /// tblTimes.
        /// </summary>
        private Nullable<Guid> _user_guid;
        #endregion

        #region Public Properties
        /// <summary>
        /// KeyAttribute from the sync client library marks evac_guid as this entity's key.
        /// </summary>
        [Microsoft.Samples.Synchronization.ClientServices.KeyAttribute]
        public Guid evac_guid
        {
            get { return this._evac_guid; }
            set { this._evac_guid = value; }
        }
        public Int32 evac_type_id
        {
            get { return this._evac_type_id; }
            set { this._evac_type_id = value; }
        }
        public Int32 device_id
        {
            get { return this._device_id; }
            set { this._device_id = value; }
        }
        public Int32 location_id
        {
            get { return this._location_id; }
            set { this._location_id = value; }
        }
        public Nullable<DateTime> evac_date
        {
            get { return this._evac_date; }
            set { this._evac_date = value; }
        }
        public Byte[] evac_signature
        {
            get { return this._evac_signature; }
            set { this._evac_signature = value; }
        }
        public Nullable<Guid> user_guid
        {
            get { return this._user_guid; }
            set { this._user_guid = value; }
        }
        #endregion
    }
    /// <summary>
    /// Datatable for tblLocationPPE
    /// </summary>
    public class tblLocationPPE : SqlCeOfflineEntity
    {
        #region Private fields
        /// <summary>
        /// Description for location_ppe_id
        /// </summary>
        private Int32 _location_ppe_id;

        private Int32 _location_id;

        private Guid _location_guid;

        private Int32 _ppe_id;
        #endregion

        #region Public Properties
        /// <summary>
        /// The key here is an integer, unlike the Guid key of tblEvacuation.
        /// </summary>
        [Microsoft.Samples.Synchronization.ClientServices.KeyAttribute]
        public Int32 location_ppe_id
        {
            get { return this._location_ppe_id; }
            set { this._location_ppe_id = value; }
        }
        public Int32 location_id
        {
            get { return this._location_id; }
            set { this._location_id = value; }
        }
        public Guid location_guid
        {
            get { return this._location_guid; }
            set { this._location_guid = value; }
        }
        public Int32 ppe_id
        {
            get { return this._ppe_id; }
            set { this._ppe_id = value; }
        }
        #endregion
    }
    /// <summary>
    /// Datatable for tblFuelType
    /// </summary>
    public class tblFuelType : SqlCeOfflineEntity
    {
        #region Private fields
        /// <summary>
        /// Description for id
        /// </summary>
        private Int32 _id;

        private String _name;

        /// <summary>
        /// Stored as given; nothing in this class orders instances by sort.
        /// </summary>
        private Int32 _sort;
        #endregion

        #region Public Properties
        /// <summary>
        /// KeyAttribute marks the integer id as the entity key; name and sort are plain data.
        /// </summary>
        [Microsoft.Samples.Synchronization.ClientServices.KeyAttribute]
        public Int32 id
        {
            get { return this._id; }
            set { this._id = value; }
        }
        public String name
        {
            get { return this._name; }
            set { this._name = value; }
        }
        public Int32 sort
        {
            get { return this._sort; }
            set { this._sort = value; }
        }
        #endregion
    }
}
    #endregion
}
