/*
 * Keeps five read-only lookup tables in the device's SQL Server Compact database (visit,
 * evacuation, user, journey and fuel types) in step with the entities the sync layer hands in. The
 * constructor files one insert, update, delete and exists delegate per entity type into four
 * dictionaries that this class fills but does not declare, so callers look up the delegate by the
 * entity's runtime type. Every method has the same shape: cast the incoming SqlCeOfflineEntity to
 * its concrete table class, build a command on GetSqlCeConnection(), bind parameters and execute.
 * Rows are keyed by their integer id for exists and update, but by _MetadataID for delete.
 * GetChanges returns nothing, so the device never sends these tables back.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.SqlServerCe;
using System.Data.SqlClient;
using Microsoft.Win32;
using Microsoft.Samples.Synchronization.ClientServices;
using Soldarix.DataEntities;
namespace Soldarix
{
    /// <summary>
    /// Handler for the lookup entities. It provides the methods
    /// for applying changes to the lookup entities in the device database.
    /// </summary>
    public class LookupHandler : SqlCEHandler, IDisposable
    {
        /// <summary>
        /// Associates each lookup entity type with its insert, update, delete and exists methods.
        /// </summary>
        public LookupHandler()
        {
            //Associate a type with the corresponding verb
            _insertCommands.Add(typeof(tblVisitType), InsertVisitType);
            _insertCommands.Add(typeof(tblEvacuationTypes), InsertEvacuationType);
            _insertCommands.Add(typeof(tblUserType), InsertUserType);
            _insertCommands.Add(typeof(tblJourneyType), InsertJourneyType);
            _insertCommands.Add(typeof(tblFuelType), InsertFuelType);

            // Each Type key may appear only once per dictionary, because Dictionary.Add throws
            // ArgumentException on a duplicate key; a new lookup table needs a new entity class as
            // its key.
            _updateCommands.Add(typeof(tblVisitType), UpdateVisitType);
            _updateCommands.Add(typeof(tblEvacuationTypes), UpdateEvacuationType);
            _updateCommands.Add(typeof(tblUserType), UpdateUserType);
            _updateCommands.Add(typeof(tblJourneyType), UpdateJourneyType);
            _updateCommands.Add(typeof(tblFuelType), UpdateFuelType);

            // Delete delegates match rows by the sync metadata id rather than by the integer key
            // that the insert, update and exists delegates use.
            _deleteCommands.Add(typeof(tblVisitType), DeleteVisitType);
            _deleteCommands.Add(typeof(tblEvacuationTypes), DeleteEvacuationType);
            _deleteCommands.Add(typeof(tblUserType), DeleteUserType);
            _deleteCommands.Add(typeof(tblJourneyType), DeleteJourneyType);
            _deleteCommands.Add(typeof(tblFuelType), DeleteFuelType);

            // The "get" dictionary holds existence checks returning bool, not fetch methods; the
            // caller can use the result to choose between the insert and update delegates.
            _getCommands.Add(typeof(tblVisitType), VisitTypeExists);
            _getCommands.Add(typeof(tblEvacuationTypes), EvacuationTypeExists);
            _getCommands.Add(typeof(tblUserType), UserTypeExists);
            _getCommands.Add(typeof(tblJourneyType), JourneyTypeExists);
            _getCommands.Add(typeof(tblFuelType), FuelTypeExists);
            

        }

        #region IOfflineSqlCeStore Members
        /// <summary>
        /// Nothing to reset for the lookup entities.
        /// </summary>
        public override void ResetDirtyAndDeleteTombstones()
        {
          
        }

        /// <summary>
        /// Lookup entities are not changed on the device, so no changes are returned.
        /// </summary>
        public override IEnumerable<SqlCeOfflineEntity> GetChanges(Guid state)
        {
            // Returning an empty list rather than null lets a caller enumerate the result without
            // a null check; the outgoing change set for these tables is always empty.
            List<SqlCeOfflineEntity> entities = new List<SqlCeOfflineEntity>();
            return entities;
        }
        #endregion

        /// <summary>
        /// Only live rows are read back; rows flagged IsTombstone = 1 are filtered out, which is
        /// why GetAll sets IsTombstone to false on every entity it builds.
        /// </summary>
        private const string GET_ALL_EVACUATIONTYPE = @"SELECT [evac_type_id], [evac_type_name], [_MetadataID] FROM [tblEvacuationTypes] WHERE [IsTombstone] = 0";
        /// <summary>
        /// Selecting the constant 1 means ExecuteScalar yields 1 when a row with this id exists and
        /// null when none does, without reading any column data.
        /// </summary>
        private const string GET_EVACUATIONTYPE = @"SELECT 1 FROM [tblEvacuationTypes] WHERE evac_type_id=@ID";
        /// <summary>
        /// IsDirty is written explicitly on insert so that rows arriving from the server start out
        /// marked as not changed locally.
        /// </summary>
        private const string INSERT_EVACUATIONTYPE = @"INSERT INTO [tblEvacuationTypes] ([evac_type_id], [evac_type_name], IsDirty, [_MetadataID]) VALUES (@evac_type_id, @evac_type_name, @IsDirty, @MetadataId)";
        /// <summary>
        /// IsDirty is not in the SET list, so an update leaves whatever dirty flag the row already
        /// has.
        /// </summary>
        private const string UPDATE_EVACUATIONTYPE = @"UPDATE [tblEvacuationTypes] SET [evac_type_name]=@evac_type_name, [_MetadataID]=@MetadataId WHERE evac_type_id=@evac_type_id";
        /// <summary>
        /// _MetadataID is not the primary id, so every row sharing the given metadata id is removed
        /// in one statement.
        /// </summary>
        private const string DELETE_EVACUATIONTYPE = @"DELETE FROM [tblEvacuationTypes] WHERE [_MetadataID]=@ID";

        /// <summary>
        /// Returns all the cached items in the device database
        /// </summary>
        public List<tblEvacuationTypes> GetAllEvacuationType()
        {
            List<tblEvacuationTypes> list = new List<tblEvacuationTypes>();
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                // The connection comes from the base handler; the using block disposes only the
                // command, not the connection.
                cmd.Connection = GetSqlCeConnection();
                cmd.CommandText = GET_ALL_EVACUATIONTYPE;
                // Rows are read forward-only; the loop below builds one entity per row and stops
                // when Read returns false, giving an empty list for an empty table.
                SqlCeDataReader resultsReader = cmd.ExecuteReader();
                while (resultsReader.Read())
                {
                    var item = new tblEvacuationTypes();
                    // A direct (int) cast requires the column to hold an Int32; a DBNull or other
                    // numeric type here throws InvalidCastException.
                    item.evac_type_id = (int)resultsReader["evac_type_id"];
                    // The "as string" conversion turns a DBNull name into null instead of
                    // throwing.
                    item.evac_type_name = resultsReader["evac_type_name"] as string;
                    // The metadata id is rebuilt from the stored _MetadataID so the returned
                    // entity carries the same sync identity the server gave it; a NULL column
                    // gives a null Id.
                    item.ServiceMetadata = new OfflineEntityMetadata
                    {
                        IsTombstone = false,
                        Id = resultsReader["_MetadataID"] as string
                    };
                    list.Add(item);
                }
            }
            return list;
        }

        /// <summary>
        /// Returns whether the given entity exists in the device database
        /// </summary>
        public bool EvacuationTypeExists(SqlCeOfflineEntity entity)
        {
            // The cast throws InvalidCastException if an entity of another lookup type is passed,
            // so the dictionary lookup must match the runtime type.
            tblEvacuationTypes sqlEntity = (tblEvacuationTypes)entity;
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = GetSqlCeConnection();
                cmd.CommandText = GET_EVACUATIONTYPE;
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = sqlEntity.evac_type_id;
                Object result = cmd.ExecuteScalar();
                // Example: for evac_type_id 3 with a matching row the scalar is 1 and the method
                // returns true; with no row ExecuteScalar returns null and it returns false.
                return (result != null);
            }
        }

        /// <summary>
        /// Inserts the given entity into the device database
        /// </summary>
        public void InsertEvacuationType(SqlCeOfflineEntity entity)
        {
            // Like the other insert methods, this assumes ServiceMetadata is set; a null
            // ServiceMetadata throws NullReferenceException at the metadata check below.
            tblEvacuationTypes sqlEntity = (tblEvacuationTypes)entity;
            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                command.CommandText = INSERT_EVACUATIONTYPE;
                command.Parameters.Add("@evac_type_id", SqlDbType.Int).Value = sqlEntity.evac_type_id;
                // AddWithValue infers the parameter type from the runtime value, here a string,
                // rather than naming a SqlDbType as the id parameter does.
                command.Parameters.AddWithValue("@evac_type_name", sqlEntity.evac_type_name);
                command.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = false;
                // A null Value on an ADO.NET parameter does not mean SQL NULL, so a missing
                // metadata id is sent as DBNull.Value instead; the 250 length caps the NVarChar
                // parameter.
                if (null == sqlEntity.ServiceMetadata.Id)
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = System.DBNull.Value;
                else
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = sqlEntity.ServiceMetadata.Id;

                // If a row with this evac_type_id already exists, whether the insert fails depends
                // on the table's key constraints; this method does not check first.
                command.ExecuteNonQuery();
            } //end using Insert COmmand
             
        }
	
        /// <summary>
        /// Updates the given entity in the device database
        /// </summary>
        public void UpdateEvacuationType(SqlCeOfflineEntity entity)
        {
            tblEvacuationTypes sqlEntity = (tblEvacuationTypes)entity;
            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                // The row is found by evac_type_id; the name and metadata id are both overwritten
                // from the entity.
                command.CommandText = UPDATE_EVACUATIONTYPE;
                command.Parameters.Add("@evac_type_id", SqlDbType.Int).Value = sqlEntity.evac_type_id;
                command.Parameters.AddWithValue("@evac_type_name", sqlEntity.evac_type_name);
                if (null == sqlEntity.ServiceMetadata.Id)
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = System.DBNull.Value;
                else
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = sqlEntity.ServiceMetadata.Id;
                // When no row has this id, ExecuteNonQuery affects zero rows and the method
                // returns without error, since the affected count is ignored.
                command.ExecuteNonQuery();
            } //end using Update COmmand
        }
        /// <summary>
        /// Deletes the given entity from the device database
        /// </summary>
        public void DeleteEvacuationType(SqlCeOfflineEntity entity)
        {
            tblEvacuationTypes sqlEntity = (tblEvacuationTypes)entity;

            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                //We will delete based on the metadata ID
                command.CommandText = DELETE_EVACUATIONTYPE;
                // The NVarChar parameter has no explicit size here, unlike the 250 used on insert
                // and update, so its size comes from the value bound.
                command.Parameters.Add("@ID", SqlDbType.NVarChar).Value = sqlEntity.ServiceMetadata.Id;
                command.ExecuteNonQuery();
            } //end using Delete COmmand
        }

        /// <summary>
        /// Same five statements as the evacuation table, applied to tblUserType with user_type_id
        /// as the integer key and user_type_name as the only data column.
        /// </summary>
        private const string GET_ALL_USERTYPE = @"SELECT [user_type_id], [user_type_name], [_MetadataID] FROM [tblUserType] WHERE [IsTombstone] = 0";
        private const string GET_USERTYPE = @"SELECT 1 FROM [tblUserType] WHERE user_type_id=@ID";
        private const string INSERT_USERTYPE = @"INSERT INTO [tblUserType] ([user_type_id], [user_type_name], IsDirty, [_MetadataID]) VALUES (@user_type_id, @user_type_name, @IsDirty, @MetadataId)";
        private const string UPDATE_USERTYPE = @"UPDATE [tblUserType] SET [user_type_name]=@user_type_name,[_MetadataID]=@MetadataId WHERE user_type_id=@user_type_id";
        private const string DELETE_USERTYPE = @"DELETE FROM [tblUserType] WHERE [_MetadataID]=@ID";

        /// <summary>
        /// Returns all the cached items in the device database
        /// </summary>
        public List<tblUserType> GetAllUserType()
        {
            List<tblUserType> list = new List<tblUserType>();
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = GetSqlCeConnection();
                cmd.CommandText = GET_ALL_USERTYPE;
                // An empty tblUserType, or one holding only tombstoned rows, leaves the loop
                // unentered and returns an empty list.
                SqlCeDataReader resultsReader = cmd.ExecuteReader();
                while (resultsReader.Read())
                {
                    var item = new tblUserType();
                    // user_type_id must be stored as Int32 for this unboxing cast to succeed.
                    item.user_type_id = (int)resultsReader["user_type_id"];
                    item.user_type_name = resultsReader["user_type_name"] as string;
                    item.ServiceMetadata = new OfflineEntityMetadata
                    {
                        IsTombstone = false,
                        Id = resultsReader["_MetadataID"] as string
                    };
                    list.Add(item);
                }
            }
            return list;
        }

        /// <summary>
        /// Returns whether the given entity exists in the device database
        /// </summary>
        public bool UserTypeExists(SqlCeOfflineEntity entity)
        {
            // The exists check uses only user_type_id; the name and metadata id on the entity are
            // ignored.
            tblUserType sqlEntity = (tblUserType)entity;
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = GetSqlCeConnection();
                cmd.CommandText = GET_USERTYPE;
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = sqlEntity.user_type_id;
                Object result = cmd.ExecuteScalar();
                return (result != null);
            }
        }

        /// <summary>
        /// Inserts the given entity into the device database
        /// </summary>
        public void InsertUserType(SqlCeOfflineEntity entity)
        {
            tblUserType sqlEntity = (tblUserType)entity;
            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                command.CommandText = INSERT_USERTYPE;
                command.Parameters.Add("@user_type_id", SqlDbType.Int).Value = sqlEntity.user_type_id;
                command.Parameters.AddWithValue("@user_type_name", sqlEntity.user_type_name);
                // New rows are written as not dirty, so ResetDirtyAndDeleteTombstones has nothing
                // to clear for these tables.
                command.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = false;
                // A null metadata id is stored as NULL, which the delete method later cannot match
                // with an equality test, since NULL = NULL is not true in SQL.
                if (null == sqlEntity.ServiceMetadata.Id)
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = System.DBNull.Value;
                else
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = sqlEntity.ServiceMetadata.Id;

                command.ExecuteNonQuery();
            } //end using Insert COmmand
             
        }
	
        /// <summary>
        /// Updates the given entity in the device database
        /// </summary>
        public void UpdateUserType(SqlCeOfflineEntity entity)
        {
            tblUserType sqlEntity = (tblUserType)entity;
            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                command.CommandText = UPDATE_USERTYPE;
                command.Parameters.Add("@user_type_id", SqlDbType.Int).Value = sqlEntity.user_type_id;
                // The name is bound by inferred type; the update overwrites user_type_name even
                // when the name is unchanged.
                command.Parameters.AddWithValue("@user_type_name", sqlEntity.user_type_name);
                if (null == sqlEntity.ServiceMetadata.Id)
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = System.DBNull.Value;
                else
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = sqlEntity.ServiceMetadata.Id;
                // Zero affected rows is not reported, so updating a user type missing from the
                // device leaves the table unchanged.
                command.ExecuteNonQuery();
            } //end using Update COmmand
        }
        /// <summary>
        /// Deletes the given entity from the device database
        /// </summary>
        public void DeleteUserType(SqlCeOfflineEntity entity)
        {
            tblUserType sqlEntity = (tblUserType)entity;

            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                //We will delete based on the metadata ID
                command.CommandText = DELETE_USERTYPE;
                // Deletion is by metadata id, so two user types sharing one _MetadataID would both
                // be removed.
                command.Parameters.Add("@ID", SqlDbType.NVarChar).Value = sqlEntity.ServiceMetadata.Id;
                command.ExecuteNonQuery();
            } //end using Delete COmmand
        }

        /// <summary>
        /// Visit types use visit_type_id as the key and a column named visit_name, not
        /// visit_type_name; the entity properties below use the same names.
        /// </summary>
        private const string GET_ALL_VISITTYPE = @"SELECT [visit_type_id], [visit_name], [_MetadataID] FROM [tblVisitType] WHERE [IsTombstone] = 0";
        private const string GET_VISITTYPE = @"SELECT 1 FROM [tblVisitType] WHERE visit_type_id=@ID";
        private const string INSERT_VISITTYPE = @"INSERT INTO [tblVisitType] ([visit_type_id], [visit_name], IsDirty, [_MetadataID]) VALUES (@visit_type_id, @visit_name, @IsDirty, @MetadataId)";
        private const string UPDATE_VISITTYPE = @"UPDATE [tblVisitType] SET [visit_name]=@visit_name, [_MetadataID]=@MetadataId WHERE visit_type_id=@visit_type_id";
        private const string DELETE_VISITTYPE = @"DELETE FROM [tblVisitType] WHERE [_MetadataID]=@ID";

        /// <summary>
        /// Returns all the cached items in the device database
        /// </summary>
        public List<tblVisitType> GetAllVisitType()
        {
            List<tblVisitType> list = new List<tblVisitType>();
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = GetSqlCeConnection();
                cmd.CommandText = GET_ALL_VISITTYPE;
                // Without an ORDER BY the rows come back in whatever order the engine returns
                // them; only journey and fuel types are sorted.
                SqlCeDataReader resultsReader = cmd.ExecuteReader();
                while (resultsReader.Read())
                {
                    var item = new tblVisitType();
                    item.visit_type_id = (int)resultsReader["visit_type_id"];
                    // The visit name is read leniently, so a NULL column yields a null name on the
                    // entity.
                    item.visit_name = resultsReader["visit_name"] as string;
                    item.ServiceMetadata = new OfflineEntityMetadata
                    {
                        IsTombstone = false,
                        Id = resultsReader["_MetadataID"] as string
                    };
                    list.Add(item);
                }
            }
            return list;
        }

        /// <summary>
        /// Returns whether the given entity exists in the device database
        /// </summary>
        public bool VisitTypeExists(SqlCeOfflineEntity entity)
        {
            tblVisitType sqlEntity = (tblVisitType)entity;
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = GetSqlCeConnection();
                cmd.CommandText = GET_VISITTYPE;
                // The integer id is bound as SqlDbType.Int to match visit_type_id, so the lookup
                // compares integers, not text.
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = sqlEntity.visit_type_id;
                Object result = cmd.ExecuteScalar();
                return (result != null);
            }
        }

        /// <summary>
        /// Inserts the given entity into the device database
        /// </summary>
        public void InsertVisitType(SqlCeOfflineEntity entity)
        {
            tblVisitType sqlEntity = (tblVisitType)entity;
            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                command.CommandText = INSERT_VISITTYPE;
                command.Parameters.Add("@visit_type_id", SqlDbType.Int).Value = sqlEntity.visit_type_id;
                command.Parameters.AddWithValue("@visit_name", sqlEntity.visit_name);
                // IsDirty is a bit column; false is stored as 0.
                command.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = false;
                if (null == sqlEntity.ServiceMetadata.Id)
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = System.DBNull.Value;
                else
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = sqlEntity.ServiceMetadata.Id;

                // Insert runs unconditionally; calling it for a visit type that already exists
                // relies on the database to accept or reject the duplicate.
                command.ExecuteNonQuery();
            } //end using Insert COmmand
             
        }
	
        /// <summary>
        /// Updates the given entity in the device database
        /// </summary>
        public void UpdateVisitType(SqlCeOfflineEntity entity)
        {
            tblVisitType sqlEntity = (tblVisitType)entity;
            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                command.CommandText = UPDATE_VISITTYPE;
                // The WHERE clause uses visit_type_id, so the integer id itself is never changed
                // by an update.
                command.Parameters.Add("@visit_type_id", SqlDbType.Int).Value = sqlEntity.visit_type_id;
                command.Parameters.AddWithValue("@visit_name", sqlEntity.visit_name);
                if (null == sqlEntity.ServiceMetadata.Id)
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = System.DBNull.Value;
                else
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = sqlEntity.ServiceMetadata.Id;
                command.ExecuteNonQuery();
            } //end using Update COmmand
        }
        /// <summary>
        /// Deletes the given entity from the device database
        /// </summary>
        public void DeleteVisitType(SqlCeOfflineEntity entity)
        {
            tblVisitType sqlEntity = (tblVisitType)entity;

            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                //We will delete based on the metadata ID
                command.CommandText = DELETE_VISITTYPE;
                // The entity's integer id is not used at all for the delete; only
                // ServiceMetadata.Id decides which rows go.
                command.Parameters.Add("@ID", SqlDbType.NVarChar).Value = sqlEntity.ServiceMetadata.Id;
                command.ExecuteNonQuery();
            } //end using Delete COmmand
        }
        
        /// <summary>
        /// Journey types carry extra columns (passenger, sort, use_fuel_type) and are returned in
        /// ascending sort order, so callers get a ready-ordered list.
        /// </summary>
        private const string GET_ALL_JOURNEYTYPE = @"SELECT [id], [name], [passenger], [sort], [use_fuel_type], [_MetadataID] FROM [tblJourneyType] WHERE [IsTombstone] = 0 ORDER BY sort";
        private const string GET_JOURNEYTYPE = @"SELECT 1 FROM [tblJourneyType] WHERE id=@ID";
        private const string INSERT_JOURNEYTYPE = @"INSERT INTO [tblJourneyType] ([id], [name], [passenger], [sort], [use_fuel_type], IsDirty, [_MetadataID]) VALUES (@id, @name, @passenger, @sort, @use_fuel_type, @IsDirty, @MetadataId)";
        /// <summary>
        /// Every data column plus the metadata id is overwritten, matching on the integer id.
        /// </summary>
        private const string UPDATE_JOURNEYTYPE = @"UPDATE [tblJourneyType] SET [name]=@name, [passenger]=@passenger, [sort]=@sort, [use_fuel_type]=@use_fuel_type, [_MetadataID]=@MetadataId WHERE ID=@ID";
        private const string DELETE_JOURNEYTYPE = @"DELETE FROM [tblJourneyType] WHERE [_MetadataID]=@ID";

        /// <summary>
        /// Returns all the cached items in the device database
        /// </summary>
        public List<tblJourneyType> GetAllJourneyType()
        {
            List<tblJourneyType> list = new List<tblJourneyType>();
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = GetSqlCeConnection();
                cmd.CommandText = GET_ALL_JOURNEYTYPE;
                SqlCeDataReader resultsReader = cmd.ExecuteReader();
                while (resultsReader.Read())
                {
                    var item = new tblJourneyType();
                    item.id = (int)resultsReader["id"];
                    item.name = resultsReader["name"] as string;
                    // passenger and use_fuel_type are bit columns, which the reader returns as
                    // bool; a NULL in either throws on this cast.
                    item.passenger = (bool)resultsReader["passenger"];
                    // sort is read as Int32 and reflects the order applied by the query's ORDER BY
                    // sort.
                    item.sort = (int)resultsReader["sort"];
                    item.use_fuel_type = (bool)resultsReader["use_fuel_type"];
                    item.ServiceMetadata = new OfflineEntityMetadata
                    {
                        IsTombstone = false,
                        Id = resultsReader["_MetadataID"] as string
                    };
                    list.Add(item);
                }
            }
            return list;
        }

        /// <summary>
        /// Returns whether the given entity exists in the device database
        /// </summary>
        public bool JourneyTypeExists(SqlCeOfflineEntity entity)
        {
            tblJourneyType sqlEntity = (tblJourneyType)entity;
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = GetSqlCeConnection();
                cmd.CommandText = GET_JOURNEYTYPE;
                // The id is bound as Int to match the id column in the SELECT 1 query.
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = sqlEntity.id;
                Object result = cmd.ExecuteScalar();
                return (result != null);
            }
        }

        /// <summary>
        /// Inserts the given entity into the device database
        /// </summary>
        public void InsertJourneyType(SqlCeOfflineEntity entity)
        {
            tblJourneyType sqlEntity = (tblJourneyType)entity;
            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                command.CommandText = INSERT_JOURNEYTYPE;
                command.Parameters.Add("@id", SqlDbType.Int).Value = sqlEntity.id;
                command.Parameters.AddWithValue("@name", sqlEntity.name);
                // The boolean flags are bound as Bit, so true is stored as 1 and false as 0.
                command.Parameters.Add("@passenger", SqlDbType.Bit).Value = sqlEntity.passenger;
                // The sort value is copied as given; nothing here checks it is unique or in range.
                command.Parameters.Add("@sort", SqlDbType.Int).Value = sqlEntity.sort;
                command.Parameters.Add("@use_fuel_type", SqlDbType.Bit).Value = sqlEntity.use_fuel_type;
                command.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = false;
                // Metadata id handling mirrors the other tables: null becomes DBNull.Value,
                // otherwise the string is bound as NVarChar(250).
                if (null == sqlEntity.ServiceMetadata.Id)
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = System.DBNull.Value;
                else
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = sqlEntity.ServiceMetadata.Id;

                command.ExecuteNonQuery();
            } //end using Insert COmmand
             
        }
	
        /// <summary>
        /// Updates the given entity in the device database
        /// </summary>
        public void UpdateJourneyType(SqlCeOfflineEntity entity)
        {
            tblJourneyType sqlEntity = (tblJourneyType)entity;
            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                command.CommandText = UPDATE_JOURNEYTYPE;
                command.Parameters.Add("@id", SqlDbType.Int).Value = sqlEntity.id;
                command.Parameters.AddWithValue("@name", sqlEntity.name);
                command.Parameters.Add("@passenger", SqlDbType.Bit).Value = sqlEntity.passenger;
                command.Parameters.Add("@sort", SqlDbType.Int).Value = sqlEntity.sort;
                // use_fuel_type is rewritten on every update along with passenger and sort, even
                // if only one changed.
                command.Parameters.Add("@use_fuel_type", SqlDbType.Bit).Value = sqlEntity.use_fuel_type;
                if (null == sqlEntity.ServiceMetadata.Id)
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = System.DBNull.Value;
                else
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = sqlEntity.ServiceMetadata.Id;
                command.ExecuteNonQuery();
            } //end using Update COmmand
        }
        /// <summary>
        /// Deletes the given entity from the device database
        /// </summary>
        public void DeleteJourneyType(SqlCeOfflineEntity entity)
        {
            tblJourneyType sqlEntity = (tblJourneyType)entity;

            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                //We will delete based on the metadata ID
                command.CommandText = DELETE_JOURNEYTYPE;
                // As with the other tables, the journey type row is found through _MetadataID, not
                // its id.
                command.Parameters.Add("@ID", SqlDbType.NVarChar).Value = sqlEntity.ServiceMetadata.Id;
                command.ExecuteNonQuery();
            } //end using Delete COmmand
        }

        /// <summary>
        /// Fuel types have a name and a sort column and, like journey types, come back in ascending
        /// sort order.
        /// </summary>
        private const string GET_ALL_FUELTYPE = @"SELECT [id], [name], [sort], [_MetadataID] FROM [tblFuelType] WHERE [IsTombstone] = 0 ORDER BY sort";
        private const string GET_FUELTYPE = @"SELECT 1 FROM [tblFuelType] WHERE id=@ID";
        private const string INSERT_FUELTYPE = @"INSERT INTO [tblFuelType] ([id], [name], [sort], IsDirty, [_MetadataID]) VALUES (@id, @name, @sort, @IsDirty, @MetadataId)";
        private const string UPDATE_FUELTYPE = @"UPDATE [tblFuelType] SET [name]=@name, [sort]=@sort, [_MetadataID]=@MetadataId WHERE ID=@ID";
        private const string DELETE_FUELTYPE = @"DELETE FROM [tblFuelType] WHERE [_MetadataID]=@ID";

        /// <summary>
        /// Returns all the cached items in the device database
        /// </summary>
        public List<tblFuelType> GetAllFuelType()
        {
            List<tblFuelType> list = new List<tblFuelType>();
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = GetSqlCeConnection();
                cmd.CommandText = GET_ALL_FUELTYPE;
                SqlCeDataReader resultsReader = cmd.ExecuteReader();
                while (resultsReader.Read())
                {
                    var item = new tblFuelType();
                    item.id = (int)resultsReader["id"];
                    item.name = resultsReader["name"] as string;
                    // A NULL sort throws on this cast, so every fuel type row must have a sort
                    // value.
                    item.sort = (int)resultsReader["sort"];
                    item.ServiceMetadata = new OfflineEntityMetadata
                    {
                        IsTombstone = false,
                        Id = resultsReader["_MetadataID"] as string
                    };
                    list.Add(item);
                }
            }
            return list;
        }

        /// <summary>
        /// Returns whether the given entity exists in the device database
        /// </summary>
        public bool FuelTypeExists(SqlCeOfflineEntity entity)
        {
            tblFuelType sqlEntity = (tblFuelType)entity;
            using (SqlCeCommand cmd = new SqlCeCommand())
            {
                cmd.Connection = GetSqlCeConnection();
                cmd.CommandText = GET_FUELTYPE;
                // Only the integer id decides existence; two entities with the same id but
                // different names count as the same row.
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = sqlEntity.id;
                Object result = cmd.ExecuteScalar();
                return (result != null);
            }
        }

        /// <summary>
        /// Inserts the given entity into the device database
        /// </summary>
        public void InsertFuelType(SqlCeOfflineEntity entity)
        {
            tblFuelType sqlEntity = (tblFuelType)entity;
            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                command.CommandText = INSERT_FUELTYPE;
                command.Parameters.Add("@id", SqlDbType.Int).Value = sqlEntity.id;
                command.Parameters.AddWithValue("@name", sqlEntity.name);
                // sort is bound as Int; sort values that tie leave their relative order in the
                // sorted query undefined.
                command.Parameters.Add("@sort", SqlDbType.Int).Value = sqlEntity.sort;
                command.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = false;
                if (null == sqlEntity.ServiceMetadata.Id)
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = System.DBNull.Value;
                else
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = sqlEntity.ServiceMetadata.Id;

                command.ExecuteNonQuery();
            } //end using Insert COmmand
             
        }
	
        /// <summary>
        /// Updates the given entity in the device database
        /// </summary>
        public void UpdateFuelType(SqlCeOfflineEntity entity)
        {
            tblFuelType sqlEntity = (tblFuelType)entity;
            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                command.CommandText = UPDATE_FUELTYPE;
                command.Parameters.Add("@id", SqlDbType.Int).Value = sqlEntity.id;
                command.Parameters.AddWithValue("@name", sqlEntity.name);
                // Name and sort are both overwritten from the entity, so a caller changing only
                // the name must still pass the current sort.
                command.Parameters.Add("@sort", SqlDbType.Int).Value = sqlEntity.sort;
                if (null == sqlEntity.ServiceMetadata.Id)
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = System.DBNull.Value;
                else
                    command.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = sqlEntity.ServiceMetadata.Id;
                // An update for an id not on the device silently affects zero rows, like the other
                // update methods.
                command.ExecuteNonQuery();
            } //end using Update COmmand
        }
        /// <summary>
        /// Deletes the given entity from the device database
        /// </summary>
        public void DeleteFuelType(SqlCeOfflineEntity entity)
        {
            tblFuelType sqlEntity = (tblFuelType)entity;

            using (SqlCeCommand command = new SqlCeCommand())
            {
                command.Connection = GetSqlCeConnection();
                //We will delete based on the metadata ID
                command.CommandText = DELETE_FUELTYPE;
                // The same metadata-id delete applies here; a row whose _MetadataID is NULL is not
                // matched by this equality test.
                command.Parameters.Add("@ID", SqlDbType.NVarChar).Value = sqlEntity.ServiceMetadata.Id;
                command.ExecuteNonQuery();
            } //end using Delete COmmand
        }
    }
}
