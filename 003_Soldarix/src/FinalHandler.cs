/*
 * Keeps the local SQL Server Compact copies of four upload-only tables and plugs them into the
 * handler's per-type dispatch, where the constructor files an insert, update, delete and exists
 * delegate for each entity type. Calls that pass isDirty true mark rows for upload. GetChanges
 * then collects every live dirty row of the four tables, and once the upload is accepted
 * ResetDirtyAndDeleteTombstones drops tombstones and clears the flags in one transaction. Every
 * command runs on the connection GetSqlCeConnection returns, and new rows get a _MetadataID built
 * from the Final sync URL and their key.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlServerCe;
using Soldarix.DataEntities;
using Microsoft.Samples.Synchronization.ClientServices;

namespace Soldarix
{
    /// <summary>
    /// Local store for the records the device only uploads (the Final scope): device errors, BREEAM
    /// travel records, evacuations and the people in them. Rows written here with isDirty true are
    /// returned by GetChanges and cleared by ResetDirtyAndDeleteTombstones after the upload.
    /// </summary>
    public class FinalHandler : SqlCEHandler
    {
        /// <summary>
        /// The column list is shared by the insert and both selects, so a column added here needs a
        /// matching parameter in INSERT_DEVICEERRORS and DeviceErrorsCommand and a read in
        /// ReadDeviceErrors.
        /// </summary>
        const string DEVICEERRORS_COLUMNS = @"[error_guid], [device_id], [exception_type], [error_message], [exception_message], [exception_innerexception], [exception_stacktrace]";
        /// <summary>
        /// IsDirty comes from the caller and _MetadataID from MetadataId; the other columns, such
        /// as IsTombstone and creation_date, are not set by this statement.
        /// </summary>
        const string INSERT_DEVICEERRORS = @"INSERT INTO [tblDeviceErrors] (" + DEVICEERRORS_COLUMNS + @", IsDirty, [_MetadataID]) VALUES (@error_guid, @device_id, @exception_type, @error_message, @exception_message, @exception_innerexception, @exception_stacktrace, @IsDirty, @MetadataId)";
        const string UPDATE_DEVICEERRORS = @"UPDATE [tblDeviceErrors] SET [device_id]=@device_id, [exception_type]=@exception_type, [error_message]=@error_message, [exception_message]=@exception_message, [exception_innerexception]=@exception_innerexception, [exception_stacktrace]=@exception_stacktrace, IsDirty=@IsDirty WHERE [error_guid]=@error_guid";
        /// <summary>
        /// "Today" is the calendar day of the row's creation_date, which the table fills in itself.
        /// </summary>
        const string GET_TODAYS_DEVICEERRORS = @"SELECT " + DEVICEERRORS_COLUMNS + @", [_MetadataID] FROM [tblDeviceErrors] WHERE [IsTombstone] = 0 AND [exception_type]=@exception_type AND DATEDIFF(dd, [creation_date], GETDATE()) = 0";
        /// <summary>
        /// Tombstoned rows are left out even when dirty. The [IsTombstone] column is still selected
        /// because GetChanges reads the metadata with withTombstone true.
        /// </summary>
        const string SELECT_CHANGED_DEVICEERRORS = @"SELECT " + DEVICEERRORS_COLUMNS + @", [IsTombstone], [_MetadataID] FROM [tblDeviceErrors] WHERE [IsTombstone] = 0 and IsDirty=1";
        const string BREEAM_COLUMNS = @"[id], [user_guid], [journey_type_id], [start_time], [end_time], [fuel_type_id], [location_id], [mileage], [is_arrival]";
        const string INSERT_BREEAM = @"INSERT INTO [tblBREEAM] (" + BREEAM_COLUMNS + @", IsDirty, [_MetadataID]) VALUES (@id, @user_guid, @journey_type_id, @start_time, @end_time, @fuel_type_id, @location_id, @mileage, @is_arrival, @IsDirty, @MetadataId)";
        const string UPDATE_BREEAM = @"UPDATE [tblBREEAM] SET [user_guid]=@user_guid, [journey_type_id]=@journey_type_id, [start_time]=@start_time, [end_time]=@end_time, [fuel_type_id]=@fuel_type_id, [location_id]=@location_id, [mileage]=@mileage, [is_arrival]=@is_arrival, IsDirty=@IsDirty, [_MetadataID]=@MetadataId WHERE [id]=@id";
        /// <summary>
        /// TOP (1) with creation_date descending gives the newest live row. Rows with equal
        /// creation_date come back in no fixed order.
        /// </summary>
        const string GET_LAST_BREEAM_BY_USER = @"SELECT TOP (1) " + BREEAM_COLUMNS + @", [_MetadataID] FROM [tblBREEAM] WHERE [IsTombstone] = 0 AND [user_guid]=@user_guid ORDER BY [creation_date] DESC";
        const string SELECT_CHANGED_BREEAM = @"SELECT " + BREEAM_COLUMNS + @", [IsTombstone], [_MetadataID] FROM [tblBREEAM] WHERE [IsTombstone] = 0 and IsDirty=1";
        const string EVACUATION_COLUMNS = @"[evac_guid], [evac_type_id], [device_id], [location_id], [evac_date], [evac_signature], [user_guid]";
        const string INSERT_EVACUATION = @"INSERT INTO [tblEvacuation] (" + EVACUATION_COLUMNS + @", IsDirty, [_MetadataID]) VALUES (@evac_guid, @evac_type_id, @device_id, @location_id, @evac_date, @evac_signature, @user_guid, @IsDirty, @MetadataId)";
        const string UPDATE_EVACUATION = @"UPDATE [tblEvacuation] SET [evac_type_id]=@evac_type_id, [device_id]=@device_id, [location_id]=@location_id, [evac_date]=@evac_date, [evac_signature]=@evac_signature, [user_guid]=@user_guid, IsDirty=@IsDirty, [_MetadataID]=@MetadataId WHERE [evac_guid]=@evac_guid";
        const string SELECT_CHANGED_EVACUATION = @"SELECT " + EVACUATION_COLUMNS + @", [IsTombstone], [_MetadataID] FROM [tblEvacuation] WHERE [IsTombstone] = 0 and IsDirty=1";
        const string INSERT_EVACUATIONUSERS = @"INSERT INTO [tblEvacuationUsers] ([evac_user_guid], [evac_guid], [user_guid], IsDirty, [_MetadataID]) VALUES (@evac_user_guid, @evac_guid, @user_guid, @IsDirty, @MetadataId)";
        const string UPDATE_EVACUATIONUSERS = @"UPDATE [tblEvacuationUsers] SET [evac_guid]=@evac_guid, [user_guid]=@user_guid, IsDirty=@IsDirty, [_MetadataID]=@MetadataId WHERE [evac_user_guid]=@evac_user_guid";
        const string SELECT_CHANGED_EVACUATIONUSERS = @"SELECT [evac_user_guid], [evac_guid], [user_guid], [IsTombstone], [_MetadataID] FROM [tblEvacuationUsers] WHERE [IsTombstone] = 0 and IsDirty=1";

        /// <summary>
        /// The four synced tables with their key column, for the exists and delete commands and the reset.
        /// </summary>
        static readonly Dictionary<Type, string[]> Tables = new Dictionary<Type, string[]>
        {
            { typeof(tblDeviceErrors), new[] { "tblDeviceErrors", "error_guid" } },
            { typeof(tblBREEAM), new[] { "tblBREEAM", "id" } },
            { typeof(tblEvacuation), new[] { "tblEvacuation", "evac_guid" } },
            { typeof(tblEvacuationUsers), new[] { "tblEvacuationUsers", "evac_user_guid" } },
        };

        /// <summary>
        /// The one-argument overloads are the ones registered, and each writes isDirty false, so
        /// rows saved through these dispatch tables are not picked up by GetChanges. Only the
        /// two-argument overloads called with true mark a row for upload.
        /// </summary>
        public FinalHandler()
        {
            _insertCommands.Add(typeof(tblDeviceErrors), new Action<SqlCeOfflineEntity>(InsertDeviceErrors));
            _insertCommands.Add(typeof(tblBREEAM), new Action<SqlCeOfflineEntity>(InsertBREEAMs));
            _insertCommands.Add(typeof(tblEvacuation), new Action<SqlCeOfflineEntity>(InsertEvacuations));
            _insertCommands.Add(typeof(tblEvacuationUsers), new Action<SqlCeOfflineEntity>(InsertEvacuationUsers));

            _updateCommands.Add(typeof(tblDeviceErrors), new Action<SqlCeOfflineEntity>(UpdateDeviceErrors));
            _updateCommands.Add(typeof(tblBREEAM), new Action<SqlCeOfflineEntity>(UpdateBREEAMs));
            _updateCommands.Add(typeof(tblEvacuation), new Action<SqlCeOfflineEntity>(UpdateEvacuations));
            _updateCommands.Add(typeof(tblEvacuationUsers), new Action<SqlCeOfflineEntity>(UpdateEvacuationUsers));

            // Delete and Exists work from the Tables entry of the entity's runtime type, so one
            // delegate of each serves all four types.
            foreach (Type type in Tables.Keys)
            {
                _deleteCommands.Add(type, new Action<SqlCeOfflineEntity>(Delete));
                _getCommands.Add(type, new Func<SqlCeOfflineEntity, bool>(Exists));
            }
        }

        #region Device errors
        public void InsertDeviceErrors(SqlCeOfflineEntity entity)
        {
            InsertDeviceErrors(entity, false);
        }

        /// <summary>
        /// isDirty true stores IsDirty 1, so GetChanges returns the row until
        /// ResetDirtyAndDeleteTombstones clears the flag after an accepted upload.
        /// </summary>
        public void InsertDeviceErrors(SqlCeOfflineEntity entity, bool isDirty)
        {
            tblDeviceErrors e = (tblDeviceErrors)entity;
            using (SqlCeCommand cmd = DeviceErrorsCommand(INSERT_DEVICEERRORS, e, isDirty))
            {
                // A row that already carries a service id keeps it. Otherwise one is built whose
                // key part reads tblDeviceErrors(error_guid=guid'<the row's guid>').
                cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = MetadataId(e, "tblDeviceErrors(error_guid=guid'" + e.error_guid + "')");
                cmd.ExecuteNonQuery();
            }
        }

        public void UpdateDeviceErrors(SqlCeOfflineEntity entity)
        {
            UpdateDeviceErrors(entity, false);
        }

        /// <summary>
        /// Only the row's fields and IsDirty are rewritten, matched on error_guid, and _MetadataID
        /// keeps its stored value. When no row matches, nothing is updated and no error is raised.
        /// </summary>
        public void UpdateDeviceErrors(SqlCeOfflineEntity entity, bool isDirty)
        {
            using (SqlCeCommand cmd = DeviceErrorsCommand(UPDATE_DEVICEERRORS, (tblDeviceErrors)entity, isDirty))
            {
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// True when a row of the same exception type was written today.
        /// </summary>
        public bool DeviceSyncErrorsExistsToday(tblDeviceErrors entity)
        {
            // A null exception_type is sent as DBNull, and an equality test against NULL matches
            // no row, so null yields false.
            return GetTodaysDeviceErrorSync(entity.exception_type) != null;
        }

        /// <summary>
        /// Today's row of this exception type, or null when there is none.
        /// </summary>
        public tblDeviceErrors GetTodaysDeviceErrorSync(string exception_type)
        {
            using (SqlCeCommand cmd = new SqlCeCommand(GET_TODAYS_DEVICEERRORS, GetSqlCeConnection()))
            {
                cmd.Parameters.Add("@exception_type", SqlDbType.NVarChar, 250).Value = Value(exception_type);
                // Only the first row is read. With several rows of that type today the query has
                // no ORDER BY, so which one is returned is not fixed. withTombstone is false
                // because this select returns no [IsTombstone] column.
                SqlCeDataReader rdr = cmd.ExecuteReader();
                return rdr.Read() ? ReadDeviceErrors(rdr, false) : null;
            }
        }

        SqlCeCommand DeviceErrorsCommand(string sql, tblDeviceErrors e, bool isDirty)
        {
            SqlCeCommand cmd = new SqlCeCommand(sql, GetSqlCeConnection());
            cmd.Parameters.Add("@error_guid", SqlDbType.UniqueIdentifier).Value = e.error_guid;
            cmd.Parameters.Add("@device_id", SqlDbType.Int).Value = e.device_id;
            cmd.Parameters.Add("@exception_type", SqlDbType.NVarChar, 250).Value = Value(e.exception_type);
            cmd.Parameters.Add("@error_message", SqlDbType.NText).Value = Value(e.error_message);
            cmd.Parameters.Add("@exception_message", SqlDbType.NText).Value = Value(e.exception_message);
            cmd.Parameters.Add("@exception_innerexception", SqlDbType.NText).Value = Value(e.exception_innerexception);
            cmd.Parameters.Add("@exception_stacktrace", SqlDbType.NText).Value = Value(e.exception_stacktrace);
            cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
            return cmd;
        }

        static tblDeviceErrors ReadDeviceErrors(SqlCeDataReader rdr, bool withTombstone)
        {
            // NULL text columns come back as DBNull, which 'as string' turns into null. The Guid
            // and int casts throw InvalidCastException if those columns are NULL.
            return new tblDeviceErrors { error_guid = (Guid)rdr["error_guid"], device_id = (int)rdr["device_id"], exception_type = rdr["exception_type"] as string, error_message = rdr["error_message"] as string, exception_message = rdr["exception_message"] as string, exception_innerexception = rdr["exception_innerexception"] as string, exception_stacktrace = rdr["exception_stacktrace"] as string, ServiceMetadata = Metadata(rdr, withTombstone) };
        }
        #endregion

        #region BREEAM
        public void InsertBREEAMs(SqlCeOfflineEntity entity)
        {
            InsertBREEAMs(entity, false);
        }

        public void InsertBREEAMs(SqlCeOfflineEntity entity, bool isDirty)
        {
            tblBREEAM e = (tblBREEAM)entity;
            using (SqlCeCommand cmd = BREEAMCommand(INSERT_BREEAM, e, isDirty))
            {
                cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = MetadataId(e, "tblBREEAM(id=guid'" + e.id + "')");
                cmd.ExecuteNonQuery();
            }
        }

        public void UpdateBREEAMs(SqlCeOfflineEntity entity)
        {
            // There is no isDirty overload here, so IsDirty is always written as 0. _MetadataID is
            // replaced by the entity's service id as it stands: a null id stores NULL, since no id
            // is built here as InsertBREEAMs does.
            tblBREEAM e = (tblBREEAM)entity;
            using (SqlCeCommand cmd = BREEAMCommand(UPDATE_BREEAM, e, false))
            {
                cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = Value(e.ServiceMetadata.Id);
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// The user's most recent travel record, or null when there is none.
        /// </summary>
        public tblBREEAM GetLastByUser(Guid user_guid)
        {
            // Returns the newest live row by creation_date for that user. It returns null when the
            // user has no rows or only tombstoned ones.
            using (SqlCeCommand cmd = new SqlCeCommand(GET_LAST_BREEAM_BY_USER, GetSqlCeConnection()))
            {
                cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = user_guid;
                SqlCeDataReader rdr = cmd.ExecuteReader();
                return rdr.Read() ? ReadBREEAM(rdr, false) : null;
            }
        }

        /// <summary>
        /// Nullable fields pass through Value: a Guid? or int? without a value boxes to null and is
        /// sent as DBNull. For example, mileage null stores NULL and mileage 42 stores 42. id and
        /// is_arrival cannot be null and go in directly.
        /// </summary>
        SqlCeCommand BREEAMCommand(string sql, tblBREEAM e, bool isDirty)
        {
            SqlCeCommand cmd = new SqlCeCommand(sql, GetSqlCeConnection());
            cmd.Parameters.Add("@id", SqlDbType.UniqueIdentifier).Value = e.id;
            cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = Value(e.user_guid);
            cmd.Parameters.Add("@journey_type_id", SqlDbType.Int).Value = Value(e.journey_type_id);
            cmd.Parameters.Add("@start_time", SqlDbType.DateTime).Value = Value(e.start_time);
            cmd.Parameters.Add("@end_time", SqlDbType.DateTime).Value = Value(e.end_time);
            cmd.Parameters.Add("@fuel_type_id", SqlDbType.Int).Value = Value(e.fuel_type_id);
            cmd.Parameters.Add("@location_id", SqlDbType.Int).Value = Value(e.location_id);
            cmd.Parameters.Add("@mileage", SqlDbType.Int).Value = Value(e.mileage);
            cmd.Parameters.Add("@is_arrival", SqlDbType.Bit).Value = e.is_arrival;
            cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
            return cmd;
        }

        static tblBREEAM ReadBREEAM(SqlCeDataReader rdr, bool withTombstone)
        {
            // 'as Guid?', 'as int?' and 'as DateTime?' turn DBNull into null, so NULL columns read
            // back as empty nullables. id and is_arrival are cast and throw on NULL.
            return new tblBREEAM { id = (Guid)rdr["id"], user_guid = rdr["user_guid"] as Guid?, journey_type_id = rdr["journey_type_id"] as int?, start_time = rdr["start_time"] as DateTime?, end_time = rdr["end_time"] as DateTime?, fuel_type_id = rdr["fuel_type_id"] as int?, location_id = rdr["location_id"] as int?, mileage = rdr["mileage"] as int?, is_arrival = (bool)rdr["is_arrival"], ServiceMetadata = Metadata(rdr, withTombstone) };
        }
        #endregion

        #region Evacuation
        public void InsertEvacuations(SqlCeOfflineEntity entity)
        {
            InsertEvacuations(entity, false);
        }

        public void InsertEvacuations(SqlCeOfflineEntity entity, bool isDirty)
        {
            tblEvacuation e = (tblEvacuation)entity;
            using (SqlCeCommand cmd = EvacuationCommand(INSERT_EVACUATION, e, isDirty))
            {
                cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = MetadataId(e, "tblEvacuation(evac_guid=guid'" + e.evac_guid + "')");
                cmd.ExecuteNonQuery();
            }
        }

        public void UpdateEvacuations(SqlCeOfflineEntity entity)
        {
            // As in UpdateBREEAMs, IsDirty is always written as 0 and _MetadataID is overwritten
            // from the entity's service id.
            tblEvacuation e = (tblEvacuation)entity;
            using (SqlCeCommand cmd = EvacuationCommand(UPDATE_EVACUATION, e, false))
            {
                cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = Value(e.ServiceMetadata.Id);
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// evac_type_id, device_id and location_id are sent as given. Only the date, the signature
        /// bytes and user_guid go through Value and may be stored as NULL. The signature is sent as
        /// an Image parameter holding the byte array.
        /// </summary>
        SqlCeCommand EvacuationCommand(string sql, tblEvacuation e, bool isDirty)
        {
            SqlCeCommand cmd = new SqlCeCommand(sql, GetSqlCeConnection());
            cmd.Parameters.Add("@evac_guid", SqlDbType.UniqueIdentifier).Value = e.evac_guid;
            cmd.Parameters.Add("@evac_type_id", SqlDbType.Int).Value = e.evac_type_id;
            cmd.Parameters.Add("@device_id", SqlDbType.Int).Value = e.device_id;
            cmd.Parameters.Add("@location_id", SqlDbType.Int).Value = e.location_id;
            cmd.Parameters.Add("@evac_date", SqlDbType.DateTime).Value = Value(e.evac_date);
            cmd.Parameters.Add("@evac_signature", SqlDbType.Image).Value = Value(e.evac_signature);
            cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = Value(e.user_guid);
            cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
            return cmd;
        }

        public void InsertEvacuationUsers(SqlCeOfflineEntity entity)
        {
            InsertEvacuationUsers(entity, false);
        }

        public void InsertEvacuationUsers(SqlCeOfflineEntity entity, bool isDirty)
        {
            tblEvacuationUsers e = (tblEvacuationUsers)entity;
            using (SqlCeCommand cmd = EvacuationUsersCommand(INSERT_EVACUATIONUSERS, e, isDirty))
            {
                cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = MetadataId(e, "tblEvacuationUsers(evac_user_guid=guid'" + e.evac_user_guid + "')");
                cmd.ExecuteNonQuery();
            }
        }

        public void UpdateEvacuationUsers(SqlCeOfflineEntity entity)
        {
            tblEvacuationUsers e = (tblEvacuationUsers)entity;
            using (SqlCeCommand cmd = EvacuationUsersCommand(UPDATE_EVACUATIONUSERS, e, false))
            {
                cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = Value(e.ServiceMetadata.Id);
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// All three guids are plain Guid values, so this command never stores NULL in them.
        /// </summary>
        SqlCeCommand EvacuationUsersCommand(string sql, tblEvacuationUsers e, bool isDirty)
        {
            SqlCeCommand cmd = new SqlCeCommand(sql, GetSqlCeConnection());
            cmd.Parameters.Add("@evac_user_guid", SqlDbType.UniqueIdentifier).Value = e.evac_user_guid;
            cmd.Parameters.Add("@evac_guid", SqlDbType.UniqueIdentifier).Value = e.evac_guid;
            cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = e.user_guid;
            cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
            return cmd;
        }
        #endregion

        #region Sync
        /// <summary>
        /// Returns true when a row with the entity's key exists, tombstoned or not.
        /// </summary>
        public bool Exists(SqlCeOfflineEntity entity)
        {
            // Tables gives [table name, key column]; an entity type not in it throws
            // KeyNotFoundException.
            string[] table = Tables[entity.GetType()];
            using (SqlCeCommand cmd = new SqlCeCommand("SELECT 1 FROM [" + table[0] + "] WHERE [" + table[1] + "]=@ID", GetSqlCeConnection()))
            {
                // The key is read by reflection from the property named like the key column, for
                // example id on tblBREEAM, so property and column names must match. The
                // UniqueIdentifier parameter fits because all four keys are Guids.
                cmd.Parameters.Add("@ID", SqlDbType.UniqueIdentifier).Value = entity.GetType().GetProperty(table[1]).GetValue(entity, null);
                // SELECT 1 yields a value when a row matches, and ExecuteScalar gives null when
                // none does.
                return cmd.ExecuteScalar() != null;
            }
        }

        /// <summary>
        /// Deletes by the service metadata id, as the other handlers do.
        /// </summary>
        public void Delete(SqlCeOfflineEntity entity)
        {
            // The match is on [_MetadataID], not on the key column, so a row whose stored metadata
            // id differs from the entity's service id is not deleted.
            using (SqlCeCommand cmd = new SqlCeCommand("DELETE FROM [" + Tables[entity.GetType()][0] + "] WHERE [_MetadataID]=@ID", GetSqlCeConnection()))
            {
                cmd.Parameters.Add("@ID", SqlDbType.NVarChar).Value = entity.ServiceMetadata.Id;
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// After an accepted upload: tombstones are removed and dirty flags cleared in all four tables,
        /// in one transaction.
        /// </summary>
        public override void ResetDirtyAndDeleteTombstones()
        {
            // The using disposes this connection when the reset ends, whether it commits or
            // throws.
            using (SqlCeConnection conn = GetSqlCeConnection())
            {
                SqlCeTransaction t = _connection.BeginTransaction();
                try
                {
                    // Within each table, tombstones are deleted first and then the dirty flags
                    // cleared, before the next table is touched.
                    foreach (string[] table in Tables.Values)
                    {
                        using (SqlCeCommand cmd = new SqlCeCommand("DELETE FROM [" + table[0] + "] WHERE [IsTombstone]=1", GetSqlCeConnection()))
                        {
                            cmd.ExecuteNonQuery();
                        }
                        using (SqlCeCommand cmd = new SqlCeCommand("UPDATE [" + table[0] + "] SET [IsDirty]=0 WHERE [IsDirty]=1", GetSqlCeConnection()))
                        {
                            cmd.ExecuteNonQuery();
                        }
                    }
                    t.Commit();
                }
                catch
                {
                    // Any failure rolls back the whole reset and rethrows, so every row stays
                    // dirty and is uploaded again on the next sync.
                    t.Rollback();
                    throw;
                }
            }
        }

        /// <summary>
        /// Every dirty row of the four tables: device errors, BREEAM, evacuations, evacuation users.
        /// </summary>
        public override IEnumerable<SqlCeOfflineEntity> GetChanges(Guid state)
        {
            // state is not used. The list is filled table by table, in the order device errors,
            // BREEAM, evacuations, evacuation users, and is empty when nothing is dirty.
            var changeList = new List<SqlCeOfflineEntity>();
            // The connection is disposed when the block ends, after all four readers have been
            // drained.
            using (SqlCeConnection conn = GetSqlCeConnection())
            {
                using (SqlCeCommand cmd = new SqlCeCommand(SELECT_CHANGED_DEVICEERRORS, GetSqlCeConnection()))
                {
                    SqlCeDataReader rdr = cmd.ExecuteReader();
                    while (rdr.Read())
                        changeList.Add(ReadDeviceErrors(rdr, true));
                }
                using (SqlCeCommand cmd = new SqlCeCommand(SELECT_CHANGED_BREEAM, GetSqlCeConnection()))
                {
                    SqlCeDataReader rdr = cmd.ExecuteReader();
                    while (rdr.Read())
                        changeList.Add(ReadBREEAM(rdr, true));
                }
                using (SqlCeCommand cmd = new SqlCeCommand(SELECT_CHANGED_EVACUATION, GetSqlCeConnection()))
                {
                    SqlCeDataReader rdr = cmd.ExecuteReader();
                    while (rdr.Read())
                        changeList.Add(new tblEvacuation { evac_guid = (Guid)rdr["evac_guid"], evac_type_id = (int)rdr["evac_type_id"], device_id = (int)rdr["device_id"], location_id = (int)rdr["location_id"], evac_date = rdr["evac_date"] as DateTime?, evac_signature = rdr["evac_signature"] as byte[], user_guid = rdr["user_guid"] as Guid?, ServiceMetadata = Metadata(rdr, true) });
                }
                using (SqlCeCommand cmd = new SqlCeCommand(SELECT_CHANGED_EVACUATIONUSERS, GetSqlCeConnection()))
                {
                    SqlCeDataReader rdr = cmd.ExecuteReader();
                    while (rdr.Read())
                        changeList.Add(new tblEvacuationUsers { evac_user_guid = (Guid)rdr["evac_user_guid"], evac_guid = (Guid)rdr["evac_guid"], user_guid = (Guid)rdr["user_guid"], ServiceMetadata = Metadata(rdr, true) });
                }
            }
            return changeList;
        }
        #endregion

        /// <summary>
        /// A new row with no service id gets one built from the Final sync URL and its key, as the
        /// other handlers build theirs.
        /// </summary>
        static object MetadataId(SqlCeOfflineEntity e, string key)
        {
            // ?? keeps an existing id, so downloaded rows keep the server's. Otherwise the word
            // ADDRESS in the Final URL setting is replaced by Utility.Address and the key
            // appended: with setting P/ADDRESS/S/ and address A the id becomes
            // P/A/S/tblBREEAM(id=guid'...').
            return e.ServiceMetadata.Id ?? Settings.SyncServiceUrlFinal.Replace("ADDRESS", Utility.Address) + key;
        }

        static OfflineEntityMetadata Metadata(SqlCeDataReader rdr, bool withTombstone)
        {
            // withTombstone false skips the [IsTombstone] column, which the today and last-by-user
            // selects do not return; because of &&, the column is not touched then. A NULL
            // _MetadataID gives a null Id.
            return new OfflineEntityMetadata { IsTombstone = withTombstone && (bool)rdr["IsTombstone"], Id = rdr["_MetadataID"] as string };
        }

        /// <summary>
        /// A missing value is sent as DBNull.Value, since a null parameter value is not sent as SQL NULL.
        /// </summary>
        static object Value(object value)
        {
            return value ?? DBNull.Value;
        }
    }
}
