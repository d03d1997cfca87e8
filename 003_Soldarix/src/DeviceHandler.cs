/*
 * Maps rows of the local SQL Server Compact table tblDevices to tblDevices entities and back, for
 * both the app's own reads and the offline sync layer in the base handler. The constructor
 * registers this class's insert, update, delete and exists methods in the base class's per-type
 * tables, so generic sync code can dispatch tblDevices entities here. GetChanges collects rows
 * marked dirty for upload, and ResetDirtyAndDeleteTombstones is the follow-up step that purges
 * tombstoned rows and clears the dirty marks. Every query and every reader or writer block lists
 * the columns by name, so a schema change must be made in all of them together.
 */
#region File level Using directives

using OpenNETCF.WindowsCE;

using System;

using System.Collections.Generic;



using System.IO;

using System.Collections;


using System.Data;

using System.Data.SqlServerCe;

using Microsoft.Samples.Synchronization.ClientServices;

using Soldarix.DataEntities;

#endregion

namespace Soldarix
{
    /// <summary>
    /// Holds no state of its own; every method opens its commands on the connection that the base
    /// class's GetSqlCeConnection hands out.
    /// </summary>
    public class DeviceHandler : SqlCEHandler
    {
        /// <summary>
        /// Returns every live row, meaning those whose IsTombstone is 0. The column list matches
        /// the reader mapping in GetAllDevices, which indexes columns by name, so its order does
        /// not matter but its names must all be present.
        /// </summary>
        private const string GET_ALL_DEVICES = "SELECT [device_id], [device_name], [client_id], [network_id], [device_model_id], [sync_freq], [db_password], [innovatrics_key], [mobile_number], [pin], [imei], [imsi], [sim], [os], [deviceuniqueid], [tz_offset], [tz_name], [software_version], [software_version_url], [software_check_date], [software_installed_date], [is_forced_install], [is_showexit_btn], [is_update_available], [lastsync_date], [_MetadataID] FROM [tblDevices] WHERE [IsTombstone] = 0";
        /// <summary>
        /// Same columns and tombstone filter as GET_ALL_DEVICES, narrowed to one device_id;
        /// GetDevice reads only the first row it returns.
        /// </summary>
        private const string GET_DEVICE = "SELECT [device_id], [device_name], [client_id], [network_id], [device_model_id], [sync_freq], [db_password], [innovatrics_key], [mobile_number], [pin], [imei], [imsi], [sim], [os], [deviceuniqueid], [tz_offset], [tz_name], [software_version], [software_version_url], [software_check_date], [software_installed_date], [is_forced_install], [is_showexit_btn], [is_update_available], [lastsync_date], [_MetadataID] FROM [tblDevices] WHERE [IsTombstone] = 0 and device_id=@device_id";
        /// <summary>
        /// Picks rows that are both live and dirty. It also selects IsTombstone, which GetChanges
        /// copies into the metadata, but because of the IsTombstone = 0 filter that value is 0 for
        /// every row returned.
        /// </summary>
        private const string SELECT_CHANGED_DEVICES = "SELECT [device_id], [device_name], [client_id], [network_id], [device_model_id], [sync_freq], [db_password], [innovatrics_key], [mobile_number], [pin], [imei], [imsi], [sim], [os], [deviceuniqueid], [tz_offset], [tz_name], [software_version], [software_version_url], [software_check_date], [software_installed_date], [is_forced_install], [is_showexit_btn], [is_update_available], [lastsync_date], [IsTombstone], [_MetadataID] FROM [tblDevices] WHERE [IsTombstone] = 0 and IsDirty=1";
        /// <summary>
        /// Existence probe: yields a single 1 when the id is present and no row otherwise, which
        /// DevicesExists turns into a bool.
        /// </summary>
        private const string GET_DEVICES = "SELECT 1 FROM [tblDevices] WHERE [device_id]=@ID";
        /// <summary>
        /// Writes the dirty flag and the sync metadata id along with the data columns; both come
        /// from parameters set in InsertDevices rather than from entity fields.
        /// </summary>
        private const string INSERT_DEVICES = "INSERT INTO [tblDevices] ([device_id], [device_name], [client_id], [network_id], [device_model_id], [sync_freq], [db_password], [innovatrics_key], [mobile_number], [pin], [imei], [imsi], [sim], [os], [deviceuniqueid], [tz_offset], [tz_name], [software_version], [software_version_url], [software_check_date], [software_installed_date], [is_forced_install], [is_showexit_btn], [is_update_available], [lastsync_date], IsDirty, [_MetadataID]) VALUES (@device_id, @device_name, @client_id, @network_id, @device_model_id, @sync_freq, @db_password, @innovatrics_key, @mobile_number, @pin, @imei, @imsi, @sim, @os, @deviceuniqueid, @tz_offset, @tz_name, @software_version, @software_version_url, @software_check_date, @software_installed_date, @is_forced_install, @is_showexit_btn, @is_update_available, @lastsync_date, @IsDirty, @MetadataId)";
        /// <summary>
        /// Matches the row on device_id and also sets device_id to the same value, so the key
        /// itself never changes through this statement.
        /// </summary>
        private const string UPDATE_DEVICES = "UPDATE [tblDevices] SET [device_id]=@device_id, [device_name]=@device_name, [client_id]=@client_id, [network_id]=@network_id, [device_model_id]=@device_model_id, [sync_freq]=@sync_freq, [db_password]=@db_password, [innovatrics_key]=@innovatrics_key, [mobile_number]=@mobile_number, [pin]=@pin, [imei]=@imei, [imsi]=@imsi, [sim]=@sim, [os]=@os, [deviceuniqueid]=@deviceuniqueid, [tz_offset]=@tz_offset, [tz_name]=@tz_name, [software_version]=@software_version, [software_version_url]=@software_version_url, [software_check_date]=@software_check_date, [software_installed_date]=@software_installed_date, [is_forced_install]=@is_forced_install, [is_showexit_btn]=@is_showexit_btn, [is_update_available]=@is_update_available, [lastsync_date]=@lastsync_date, IsDirty=@IsDirty, [_MetadataID]=@MetadataId WHERE device_id=@device_id";
        /// <summary>
        /// Deletes by the sync metadata id, not by device_id, so DeleteDevices removes nothing when
        /// the stored _MetadataID does not equal the entity's metadata id.
        /// </summary>
        private const string DELETE_DEVICES = "DELETE FROM [tblDevices] WHERE [_MetadataID]=@ID";
        public DeviceHandler() : 
                base()
        {
            // Each registration keys a delegate on the entity type; the sync layer looks up by
            // type and calls these single-argument overloads, which always write IsDirty = 0.
            this._insertCommands.Add(typeof(Soldarix.DataEntities.tblDevices), new System.Action<Soldarix.SqlCeOfflineEntity>(this.InsertDevices));
            this._updateCommands.Add(typeof(Soldarix.DataEntities.tblDevices), new System.Action<Soldarix.SqlCeOfflineEntity>(this.UpdateDevices));
            this._deleteCommands.Add(typeof(Soldarix.DataEntities.tblDevices), new System.Action<Soldarix.SqlCeOfflineEntity>(this.DeleteDevices));
            // The exists check lets the caller choose between insert and update for an incoming
            // entity.
            this._getCommands.Add(typeof(Soldarix.DataEntities.tblDevices), new System.Func<Soldarix.SqlCeOfflineEntity, bool>(this.DevicesExists));
        }

        #region file level override methods
        /// <summary>
        /// Run after a sync round has been sent: removes rows marked as deleted and clears every
        /// dirty mark, so the next GetChanges starts from an empty change set.
        /// </summary>
        public override void ResetDirtyAndDeleteTombstones()
        {
            using (SqlCeConnection conn = this.GetSqlCeConnection())
            {
                // Both statements run under one transaction, so either the tombstones are purged
                // and the flags cleared together or, on any failure, neither change is kept.
                SqlCeTransaction transaction = SqlCEHandler._connection.BeginTransaction();
                try
                {

                    using (SqlCeCommand cmd = new SqlCeCommand())
                    {
                        // Tombstones are deleted first; the order matters little since the update
                        // below does not touch IsTombstone, but both must succeed for the commit.
                        cmd.CommandText = "DELETE FROM [tblDevices] WHERE [IsTombstone]=1;";
                        cmd.Connection = this.GetSqlCeConnection();
                        cmd.ExecuteNonQuery();
                    }
                    using (SqlCeCommand cmd = new SqlCeCommand())
                    {
                        // Clears only rows currently flagged, leaving the rest untouched;
                        // afterwards no row in the table has IsDirty = 1.
                        cmd.CommandText = "UPDATE [tblDevices] SET [IsDirty]=0 WHERE [IsDirty]=1";
                        cmd.Connection = this.GetSqlCeConnection();
                        cmd.ExecuteNonQuery();
                    }

                    // Commit is reached only when both commands succeed without throwing.
                    transaction.Commit(); 
                }
                catch
                {
                    // Undoes any partial work and rethrows the original exception so the caller
                    // still sees the failure.
                    transaction.Rollback();
                    throw;
                }
            }
        }

        /// <summary>
        /// The state argument is not read; the result is every row that SELECT_CHANGED_DEVICES
        /// returns, in reader order, or an empty list when nothing is dirty.
        /// </summary>
        public override IEnumerable<SqlCeOfflineEntity> GetChanges(Guid state)
        {
            List<SqlCeOfflineEntity> entityList = new List<SqlCeOfflineEntity>();
            using (SqlCeConnection conn = this.GetSqlCeConnection())
            {
                SqlCeTransaction transaction = SqlCEHandler._connection.BeginTransaction();
                try
                {
                    // The entity list is filled entirely before returning, so the caller gets a
                    // complete snapshot rather than a lazily read sequence.
                    SqlCeCommand cmd = new SqlCeCommand(SELECT_CHANGED_DEVICES, this.GetSqlCeConnection());
                    using (cmd)
                    {
                        SqlCeDataReader __dataReader = cmd.ExecuteReader();
                        while (__dataReader.Read())
                        {
                            // Casts such as (int) and (bool) throw InvalidCastException when the
                            // column holds NULL, while the "as string" and "as DateTime?"
                            // conversions turn a NULL column into null. A NULL in any int or bit
                            // column therefore aborts the whole read.
                            Soldarix.DataEntities.tblDevices __tempEntity = new Soldarix.DataEntities.tblDevices() { device_id = (int)__dataReader["device_id"]
                            , device_name = __dataReader["device_name"] as string
                            , client_id = (int)__dataReader["client_id"]
                            , network_id = (int)__dataReader["network_id"]
                            , device_model_id = (int)__dataReader["device_model_id"]
                            , sync_freq = (int)__dataReader["sync_freq"]
                            , db_password = __dataReader["db_password"] as string
                            , innovatrics_key = __dataReader["innovatrics_key"] as string
                            , mobile_number = __dataReader["mobile_number"] as string
                            , pin = __dataReader["pin"] as string
                            , imei = __dataReader["imei"] as string
                            , imsi = __dataReader["imsi"] as string
                            , sim = __dataReader["sim"] as string
                            , os = __dataReader["os"] as string
                            , deviceuniqueid = __dataReader["deviceuniqueid"] as string
                            , tz_offset = (int)__dataReader["tz_offset"]
                            , tz_name = __dataReader["tz_name"] as string
                            , software_version = __dataReader["software_version"] as string
                            , software_version_url = __dataReader["software_version_url"] as string
                            , software_check_date = __dataReader["software_check_date"] as DateTime?
                            , software_installed_date = __dataReader["software_installed_date"] as DateTime?
                            , is_forced_install = (bool)__dataReader["is_forced_install"]
                            , is_showexit_btn = (bool)__dataReader["is_showexit_btn"]
                            , is_update_available = (bool)__dataReader["is_update_available"]
                            , lastsync_date = __dataReader["lastsync_date"] as DateTime?
                            , ServiceMetadata = new OfflineEntityMetadata() { IsTombstone = (bool)__dataReader["IsTombstone"], Id = __dataReader["_MetadataID"] as string }
                            };
                            // Rows are added in the order the reader produces them; the query has
                            // no ORDER BY, so no particular order is promised.
                            entityList.Add(__tempEntity);
                        }
                    }
                }

                catch
                {
                    // On a failure during reading, the transaction is rolled back and the
                    // exception rethrown, so a partial list is never returned.
                    transaction.Rollback();
                    throw;
                }
            }
            return entityList;
        }

        #endregion
        #region tblDevices
        /// <summary>
        /// Reads all live rows without opening a transaction; used by GetThisDevice, which expects
        /// exactly one.
        /// </summary>
        public List<Soldarix.DataEntities.tblDevices> GetAllDevices()
        {
            List<Soldarix.DataEntities.tblDevices> entityList = new List<Soldarix.DataEntities.tblDevices>();
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = this.GetSqlCeConnection();
                cmd.CommandText = GET_ALL_DEVICES;

                SqlCeDataReader __dataReader = cmd.ExecuteReader();
                while (__dataReader.Read())
                {
                    // IsTombstone is set to false directly rather than read, which agrees with the
                    // IsTombstone = 0 filter in GET_ALL_DEVICES.
                    Soldarix.DataEntities.tblDevices __tempEntity = new Soldarix.DataEntities.tblDevices() { device_id = (int)__dataReader["device_id"]
                    , device_name = __dataReader["device_name"] as string
                    , client_id = (int)__dataReader["client_id"]
                    , network_id = (int)__dataReader["network_id"]
                    , device_model_id = (int)__dataReader["device_model_id"]
                    , sync_freq = (int)__dataReader["sync_freq"]
                    , db_password = __dataReader["db_password"] as string
                    , innovatrics_key = __dataReader["innovatrics_key"] as string
                    , mobile_number = __dataReader["mobile_number"] as string
                    , pin = __dataReader["pin"] as string
                    , imei = __dataReader["imei"] as string
                    , imsi = __dataReader["imsi"] as string
                    , sim = __dataReader["sim"] as string
                    , os = __dataReader["os"] as string
                    , deviceuniqueid = __dataReader["deviceuniqueid"] as string
                    , tz_offset = (int)__dataReader["tz_offset"]
                    , tz_name = __dataReader["tz_name"] as string
                    , software_version = __dataReader["software_version"] as string
                    , software_version_url = __dataReader["software_version_url"] as string
                    , software_check_date = __dataReader["software_check_date"] as DateTime?
                    , software_installed_date = __dataReader["software_installed_date"] as DateTime?
                    , is_forced_install = (bool)__dataReader["is_forced_install"]
                    , is_showexit_btn = (bool)__dataReader["is_showexit_btn"]
                    , is_update_available = (bool)__dataReader["is_update_available"]
                    , lastsync_date = __dataReader["lastsync_date"] as DateTime?
                    , ServiceMetadata = new OfflineEntityMetadata() { IsTombstone = false, Id = __dataReader["_MetadataID"] as string }
                    };
                    entityList.Add(__tempEntity);
                }
            }
            return entityList;
        }

        /// <summary>
        /// Treats the table as holding exactly one row, the record of the device the app runs on,
        /// and returns that row.
        /// </summary>
        public tblDevices GetThisDevice()
        {

            List<Soldarix.DataEntities.tblDevices> entityList = GetAllDevices();
            // An empty table is an error, not a null result, so callers never need a null check
            // here.
            if(entityList.Count ==0)
                throw new ApplicationException("There is no device information in the device table.");
            // With two or more rows there is no way to pick one, so this throws as well; for
            // example two live rows give Count = 2 and the exception, even though one of them
            // might match.
            if(entityList.Count >1)
                throw new ApplicationException("There is more than 1 device record in the device table and thus it is not possible to determine the device.");
            string szDeviceID = DeviceManagement.GetDeviceID();
            // By this point Count is exactly 1, so index 0 is the only row.
            return entityList[0];
        }

        /// <summary>
        /// Returns the live row with the given id, or null when no live row has it, including when
        /// the row exists but is tombstoned.
        /// </summary>
        public Soldarix.DataEntities.tblDevices GetDevice(int device_id)
        {
            Soldarix.DataEntities.tblDevices entity = null;
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = this.GetSqlCeConnection();
                cmd.CommandText = GET_DEVICE;
                cmd.Parameters.Add("@device_id", SqlDbType.Int).Value = device_id;

                SqlCeDataReader __dataReader = cmd.ExecuteReader();
                // Only the first row is mapped; the id is used as the key in UPDATE_DEVICES, so
                // more than one match is not expected.
                if (__dataReader.Read())
                {
                    entity = new Soldarix.DataEntities.tblDevices()
                    {
                        device_id = (int)__dataReader["device_id"]
                        ,
                        device_name = __dataReader["device_name"] as string
                        ,
                        client_id = (int)__dataReader["client_id"]
                        ,
                        network_id = (int)__dataReader["network_id"]
                        ,
                        device_model_id = (int)__dataReader["device_model_id"]
                        ,
                        sync_freq = (int)__dataReader["sync_freq"]
                        ,
                        db_password = __dataReader["db_password"] as string
                        ,
                        innovatrics_key = __dataReader["innovatrics_key"] as string
                        ,
                        mobile_number = __dataReader["mobile_number"] as string
                        ,
                        pin = __dataReader["pin"] as string
                        ,
                        imei = __dataReader["imei"] as string
                        ,
                        imsi = __dataReader["imsi"] as string
                        ,
                        sim = __dataReader["sim"] as string
                        ,
                        os = __dataReader["os"] as string
                        ,
                        deviceuniqueid = __dataReader["deviceuniqueid"] as string
                        ,
                        tz_offset = (int)__dataReader["tz_offset"]
                        ,
                        tz_name = __dataReader["tz_name"] as string
                        ,
                        software_version = __dataReader["software_version"] as string
                        ,
                        software_version_url = __dataReader["software_version_url"] as string
                        ,
                        software_check_date = __dataReader["software_check_date"] as DateTime?
                        ,
                        software_installed_date = __dataReader["software_installed_date"] as DateTime?
                        ,
                        is_forced_install = (bool)__dataReader["is_forced_install"]
                        ,
                        is_showexit_btn = (bool)__dataReader["is_showexit_btn"]
                        ,
                        is_update_available = (bool)__dataReader["is_update_available"]
                        ,
                        lastsync_date = __dataReader["lastsync_date"] as DateTime?
                        ,
                        ServiceMetadata = new OfflineEntityMetadata()
                        { IsTombstone = false, Id = __dataReader["_MetadataID"] as string }
                    };
                }
            }
            // Still null when the reader produced no row.
            return entity;
        }

        /// <summary>
        /// The entity must be a tblDevices, since the cast below throws InvalidCastException for
        /// any other type. Unlike GetDevice, this query has no tombstone filter, so a tombstoned
        /// row still counts as existing.
        /// </summary>
        public bool DevicesExists(SqlCeOfflineEntity entity)
        {
            Soldarix.DataEntities.tblDevices __tempEntity = (Soldarix.DataEntities.tblDevices)entity;
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = this.GetSqlCeConnection();
                cmd.CommandText = GET_DEVICES;
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = __tempEntity.device_id;

                Object result = cmd.ExecuteScalar();
                // ExecuteScalar returns null when the query yields no row, so a present id, say 7,
                // gives a boxed 1 and true, while an absent id gives false.
                return (result != null);
            }
        }

        /// <summary>
        /// Overload registered with the sync layer; rows arriving from sync are stored as clean, so
        /// they are not sent back by GetChanges.
        /// </summary>
        public void InsertDevices(SqlCeOfflineEntity entity)
        {
            this.InsertDevices(entity, false);
        }

        /// <summary>
        /// isDirty is written straight to the IsDirty column; passing true marks the row as a local
        /// change that GetChanges will pick up.
        /// </summary>
        public void InsertDevices(SqlCeOfflineEntity entity, bool isDirty)
        {
            Soldarix.DataEntities.tblDevices __tempEntity = (Soldarix.DataEntities.tblDevices)entity;
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = this.GetSqlCeConnection();
                cmd.CommandText = INSERT_DEVICES;
                cmd.Parameters.Add("@device_id", SqlDbType.Int).Value = __tempEntity.device_id;
                cmd.Parameters.AddWithValue("@device_name", __tempEntity.device_name);
                cmd.Parameters.Add("@client_id", SqlDbType.Int).Value = __tempEntity.client_id;
                cmd.Parameters.Add("@network_id", SqlDbType.Int).Value = __tempEntity.network_id;
                cmd.Parameters.Add("@device_model_id", SqlDbType.Int).Value = __tempEntity.device_model_id;
                cmd.Parameters.Add("@sync_freq", SqlDbType.Int).Value = __tempEntity.sync_freq;
                cmd.Parameters.AddWithValue("@db_password", __tempEntity.db_password);
                cmd.Parameters.AddWithValue("@innovatrics_key", __tempEntity.innovatrics_key);
                cmd.Parameters.AddWithValue("@mobile_number", __tempEntity.mobile_number);
                cmd.Parameters.AddWithValue("@pin", __tempEntity.pin);
                cmd.Parameters.AddWithValue("@imei", __tempEntity.imei);
                cmd.Parameters.AddWithValue("@imsi", __tempEntity.imsi);
                cmd.Parameters.AddWithValue("@sim", __tempEntity.sim);
                cmd.Parameters.AddWithValue("@os", __tempEntity.os);
                cmd.Parameters.AddWithValue("@deviceuniqueid", __tempEntity.deviceuniqueid);
                cmd.Parameters.Add("@tz_offset", SqlDbType.Int).Value = __tempEntity.tz_offset;
                cmd.Parameters.AddWithValue("@tz_name", __tempEntity.tz_name);
                cmd.Parameters.AddWithValue("@software_version", __tempEntity.software_version);
                cmd.Parameters.AddWithValue("@software_version_url", __tempEntity.software_version_url);
                cmd.Parameters.Add("@software_check_date", SqlDbType.DateTime).Value = __tempEntity.software_check_date;
                cmd.Parameters.Add("@software_installed_date", SqlDbType.DateTime).Value = __tempEntity.software_installed_date;
                cmd.Parameters.Add("@is_forced_install", SqlDbType.Bit).Value = __tempEntity.is_forced_install;
                cmd.Parameters.Add("@is_showexit_btn", SqlDbType.Bit).Value = __tempEntity.is_showexit_btn;
                cmd.Parameters.Add("@is_update_available", SqlDbType.Bit).Value = __tempEntity.is_update_available;
                cmd.Parameters.Add("@lastsync_date", SqlDbType.DateTime).Value = __tempEntity.lastsync_date;
                // The dirty flag comes from the argument, never from the entity, so one entity can
                // be saved either clean or dirty.
                cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
                // ServiceMetadata must be set on the entity, since only its Id is checked for null
                // here; a null Id is stored as a database NULL.
                if (null == __tempEntity.ServiceMetadata.Id)
                {
                    cmd.Parameters.Add("@MetadataId", SqlDbType.UniqueIdentifier, 250).Value = DBNull.Value;
                }
                else
                {
                    cmd.Parameters.Add("@MetadataId", SqlDbType.UniqueIdentifier, 250).Value = __tempEntity.ServiceMetadata.Id;
                }
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Sync-facing overload that saves the row as clean, mirroring the single-argument
        /// InsertDevices.
        /// </summary>
        public void UpdateDevices(SqlCeOfflineEntity entity)
        {
            this.UpdateDevices(entity, false);
        }

        /// <summary>
        /// Overwrites every column of the row matching device_id, including IsDirty and
        /// _MetadataID, with the entity's current values; when no row matches, nothing is changed
        /// and no error is raised.
        /// </summary>
        public void UpdateDevices(SqlCeOfflineEntity entity, bool isDirty) 
        {
            Soldarix.DataEntities.tblDevices __tempEntity = (Soldarix.DataEntities.tblDevices)entity;
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = this.GetSqlCeConnection();
                cmd.CommandText = UPDATE_DEVICES;
                // This parameter serves both the SET list and the WHERE clause of UPDATE_DEVICES.
                cmd.Parameters.Add("@device_id", SqlDbType.Int).Value = __tempEntity.device_id;
                cmd.Parameters.AddWithValue("@device_name", __tempEntity.device_name);
                cmd.Parameters.Add("@client_id", SqlDbType.Int).Value = __tempEntity.client_id;
                cmd.Parameters.Add("@network_id", SqlDbType.Int).Value = __tempEntity.network_id;
                cmd.Parameters.Add("@device_model_id", SqlDbType.Int).Value = __tempEntity.device_model_id;
                cmd.Parameters.Add("@sync_freq", SqlDbType.Int).Value = __tempEntity.sync_freq;
                cmd.Parameters.AddWithValue("@db_password", __tempEntity.db_password);
                cmd.Parameters.AddWithValue("@innovatrics_key", __tempEntity.innovatrics_key);
                cmd.Parameters.AddWithValue("@mobile_number", __tempEntity.mobile_number);
                cmd.Parameters.AddWithValue("@pin", __tempEntity.pin);
                cmd.Parameters.AddWithValue("@imei", __tempEntity.imei);
                cmd.Parameters.AddWithValue("@imsi", __tempEntity.imsi);
                cmd.Parameters.AddWithValue("@sim", __tempEntity.sim);
                cmd.Parameters.AddWithValue("@os", __tempEntity.os);
                cmd.Parameters.AddWithValue("@deviceuniqueid", __tempEntity.deviceuniqueid);
                cmd.Parameters.Add("@tz_offset", SqlDbType.Int).Value = __tempEntity.tz_offset;
                cmd.Parameters.AddWithValue("@tz_name", __tempEntity.tz_name);
                cmd.Parameters.AddWithValue("@software_version", __tempEntity.software_version);
                cmd.Parameters.AddWithValue("@software_version_url", __tempEntity.software_version_url);
                cmd.Parameters.Add("@software_check_date", SqlDbType.DateTime).Value = __tempEntity.software_check_date;
                cmd.Parameters.Add("@software_installed_date", SqlDbType.DateTime).Value = __tempEntity.software_installed_date;
                cmd.Parameters.Add("@is_forced_install", SqlDbType.Bit).Value = __tempEntity.is_forced_install;
                cmd.Parameters.Add("@is_showexit_btn", SqlDbType.Bit).Value = __tempEntity.is_showexit_btn;
                cmd.Parameters.Add("@is_update_available", SqlDbType.Bit).Value = __tempEntity.is_update_available;
                cmd.Parameters.Add("@lastsync_date", SqlDbType.DateTime).Value = __tempEntity.lastsync_date;
                cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
                if (null == __tempEntity.ServiceMetadata.Id)
                {
                    cmd.Parameters.Add("@MetadataId", SqlDbType.UniqueIdentifier, 250).Value = DBNull.Value;
                }
                else
                {
                    cmd.Parameters.Add("@MetadataId", SqlDbType.UniqueIdentifier, 250).Value = __tempEntity.ServiceMetadata.Id;
                }
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Removes the row outright instead of setting IsTombstone, matching on the entity's
        /// metadata id, so the entity must carry the same _MetadataID the row was stored with.
        /// </summary>
        public void DeleteDevices(SqlCeOfflineEntity entity)
        {
            Soldarix.DataEntities.tblDevices __tempEntity = (Soldarix.DataEntities.tblDevices)entity;

            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = this.GetSqlCeConnection();
                cmd.CommandText = DELETE_DEVICES;
                // The metadata id string is passed as a UniqueIdentifier parameter, so it has to
                // convert to a GUID when the command runs.
                cmd.Parameters.Add("@ID", SqlDbType.UniqueIdentifier).Value = __tempEntity.ServiceMetadata.Id;

                cmd.ExecuteNonQuery();
            }
        }
        #endregion
    }
}
