/*
 * Maps four tables in a SQL Server Compact database (tblVersion, tblLocationPPE, tblLocations and
 * tblPPE) to entity objects and back. Each table has a read-all query that skips tombstoned rows,
 * an existence check by primary key, and insert, update and delete commands. The constructor
 * registers the insert, update, delete and existence methods, keyed by entity type, in four maps
 * taken from the base handler. Every method builds its own SqlCeCommand on the connection returned
 * by GetSqlCeConnection and runs one statement, except SetLocationCurrent, which runs two in a
 * fixed order.
 */
using System;
using System.Data.SqlServerCe;
using System.Collections.Generic;
using Microsoft.Win32;
using Microsoft.Samples.Synchronization.ClientServices;

using Soldarix.DataEntities;

namespace Soldarix
{
    /// <summary>
    /// Gets GetSqlCeConnection and the four command maps from SqlCEHandler, and overrides its
    /// ResetDirtyAndDeleteTombstones and GetChanges members.
    /// </summary>
    public class DeviceSpecHandler : SqlCEHandler
    {

#region tblVersion

    /// <summary>
    /// Every read query in this class filters on IsTombstone = 0. The existence checks and the
    /// updates do not, so a tombstoned row can still be found by key and overwritten.
    /// </summary>
    private const string GET_ALL_VERSION = "SELECT [id], [no], [version_date], [_MetadataID] FROM [tblVersion] WHERE [IsTombstone] = 0";

    /// <summary>
    /// Builds one tblVersion per live row. Each entity's metadata is marked as not a tombstone,
    /// since the query has already dropped tombstoned rows.
    /// </summary>
    public List<tblVersion> GetAllVersion(){
        List<tblVersion> list = new List<tblVersion>();
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = GET_ALL_VERSION;
            var reader = cmd.ExecuteReader();
            while (reader.Read()){
                // The no column is unboxed as a float and then widened to a nullable double, so
                // the stored value must be a single-precision float for the unboxing cast to
                // succeed.
                tblVersion obj = new tblVersion { id = (Int32)reader["id"], no = (Nullable<Double>)(float)(reader["no"]), version_date = (Nullable<DateTime>)reader["version_date"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = (reader["_MetadataID"] as string) } };
                list.Add(obj);
            }
        }
        return list;
    }

    private const string GET_VERSION = "SELECT 1 FROM [tblVersion] WHERE id=@ID";

    /// <summary>
    /// Checks only whether the id is present. ExecuteScalar returns the boxed 1 from SELECT 1 when
    /// a row matches and null when none does, so id 5 with a matching row gives true and an unknown
    /// id gives false.
    /// </summary>
    public bool VersionExists(SqlCeOfflineEntity entity){
        var obj = (tblVersion)entity;
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = GET_VERSION;
            cmd.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = obj.id;
            var id = cmd.ExecuteScalar();
            return id != null;
        }
    }

    /// <summary>
    /// Rows written by this insert always start with IsDirty false, so rows that come in this way
    /// are not marked as changed on the device.
    /// </summary>
    private const string INSERT_VERSION = "INSERT INTO [tblVersion] ([id], [no], [version_date], IsDirty, [_MetadataID]) VALUES (@id, @no, @version_date, @IsDirty, @MetadataId)";
	
    public void InsertVersion(SqlCeOfflineEntity entity){
        var obj = (tblVersion)entity;
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = INSERT_VERSION;
            cmd.Parameters.Add("@id", System.Data.SqlDbType.Int).Value = obj.id;
            // The cast to object boxes the nullable value: a no with no value boxes to null, which
            // ?? turns into DBNull.Value, while a no of 2.5 is passed as the boxed double.
            cmd.Parameters.Add("@no", System.Data.SqlDbType.Float).Value = (object)obj.no ?? DBNull.Value;
            cmd.Parameters.Add("@version_date", System.Data.SqlDbType.DateTime).Value = (object)obj.version_date ?? DBNull.Value;
            cmd.Parameters.Add("@IsDirty", System.Data.SqlDbType.Bit).Value = false;
            // A null metadata id is stored as a database NULL; otherwise the id string is bound as
            // NVarChar with a size of 250.
            if( null == obj.ServiceMetadata.Id){
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = DBNull.Value;
            }else{
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = obj.ServiceMetadata.Id;
            }
            cmd.ExecuteNonQuery();
        }
    }

    /// <summary>
    /// Rewrites no, version_date and _MetadataID for the row with the given id. IsDirty is not in
    /// the SET list, so its current value stays as it is.
    /// </summary>
    private const string UPDATE_VERSION = "UPDATE [tblVersion] SET [no]=@no, [version_date]=@version_date, [_MetadataID]=@MetadataId WHERE id=@id";

    public void UpdateVersion(SqlCeOfflineEntity entity){
        var obj = (tblVersion)entity;
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = UPDATE_VERSION;
            cmd.Parameters.Add("@id", System.Data.SqlDbType.Int).Value = obj.id;
            cmd.Parameters.Add("@no", System.Data.SqlDbType.Float).Value = (object)obj.no ?? DBNull.Value;
            cmd.Parameters.Add("@version_date", System.Data.SqlDbType.DateTime).Value = (object)obj.version_date ?? DBNull.Value;
            if( null == obj.ServiceMetadata.Id){
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = DBNull.Value;
            }else{
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = obj.ServiceMetadata.Id;
            }
            cmd.ExecuteNonQuery();
        }
    }

    /// <summary>
    /// Deletes match on the _MetadataID string, not on the integer key, so a row whose _MetadataID
    /// is NULL cannot be matched by this statement.
    /// </summary>
    private const string DELETE_VERSION = "DELETE FROM [tblVersion] WHERE [_MetadataID]=@ID";
		
    public void DeleteVersion(SqlCeOfflineEntity entity){
        var obj = (tblVersion)entity;
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = DELETE_VERSION;
            cmd.Parameters.Add("@ID", System.Data.SqlDbType.NVarChar).Value =obj.ServiceMetadata.Id;
            cmd.ExecuteNonQuery();
        }
    }
#endregion
			
#region tblLocationPPE

    /// <summary>
    /// Reads the link rows between locations and PPE items. Each row carries both the integer
    /// location_id and the location_guid.
    /// </summary>
    private const string GET_ALL_LOCATIONPPE = "SELECT [location_ppe_id], [location_id], [location_guid], [ppe_id], [_MetadataID] FROM [tblLocationPPE] WHERE [IsTombstone] = 0";

    public List<tblLocationPPE> GetAllLocationPPE(){
        List<tblLocationPPE> list = new List<tblLocationPPE>();
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = GET_ALL_LOCATIONPPE;
            var reader = cmd.ExecuteReader();
            while (reader.Read()){
                tblLocationPPE obj = new tblLocationPPE { location_ppe_id = (Int32)reader["location_ppe_id"], location_id = (Int32)reader["location_id"], location_guid = (Guid)reader["location_guid"], ppe_id = (Int32)reader["ppe_id"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = (reader["_MetadataID"] as string) } };
                list.Add(obj);
            }
        }
        return list;
    }


    private const string GET_ALL_LOCATIONPPE_FOR_LOCATION = "SELECT [location_ppe_id], [location_id], [location_guid], [ppe_id], [_MetadataID] FROM [tblLocationPPE] WHERE [IsTombstone] = 0 AND location_id = @location_id";


    /// <summary>
    /// Same mapping as GetAllLocationPPE, limited to live rows whose integer location_id equals the
    /// argument. An id with no live rows yields an empty list.
    /// </summary>
    public List<tblLocationPPE> GetAllLocationPPE_for_Location(int location_id)
    {
        List<tblLocationPPE> list = new List<tblLocationPPE>();
        using (var cmd = new SqlCeCommand())
        {
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = GET_ALL_LOCATIONPPE_FOR_LOCATION;
            cmd.Parameters.Add("@location_id", System.Data.SqlDbType.Int).Value = location_id;
            var reader = cmd.ExecuteReader();
            while (reader.Read())
            {
                tblLocationPPE obj = new tblLocationPPE { location_ppe_id = (Int32)reader["location_ppe_id"], location_id = (Int32)reader["location_id"], location_guid = (Guid)reader["location_guid"], ppe_id = (Int32)reader["ppe_id"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = (reader["_MetadataID"] as string) } };
                list.Add(obj);
            }
        }
        return list;
    }

    private const string GET_LOCATIONPPE = "SELECT 1 FROM [tblLocationPPE] WHERE location_ppe_id=@ID";

    /// <summary>
    /// Looks the row up by location_ppe_id alone, so a second row with the same location and PPE
    /// pair but a different key counts as a different row.
    /// </summary>
    public bool LocationPPEExists(SqlCeOfflineEntity entity){
        var obj = (tblLocationPPE)entity;
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = GET_LOCATIONPPE;
            cmd.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = obj.location_ppe_id;
            var id = cmd.ExecuteScalar();
            return id != null;
        }
    }

    private const string INSERT_LOCATIONPPE = "INSERT INTO [tblLocationPPE] ([location_ppe_id], [location_id], [location_guid], [ppe_id], IsDirty, [_MetadataID]) VALUES (@location_ppe_id, @location_id, @location_guid, @ppe_id, @IsDirty, @MetadataId)";
	
    /// <summary>
    /// All four data columns are bound as non-null values; only the metadata id can be written as
    /// NULL.
    /// </summary>
    public void InsertLocationPPE(SqlCeOfflineEntity entity){
        var obj = (tblLocationPPE)entity;
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = INSERT_LOCATIONPPE;
            cmd.Parameters.Add("@location_ppe_id", System.Data.SqlDbType.Int).Value = obj.location_ppe_id;
            cmd.Parameters.Add("@location_id", System.Data.SqlDbType.Int).Value = obj.location_id;
            cmd.Parameters.Add("@location_guid", System.Data.SqlDbType.UniqueIdentifier).Value = obj.location_guid;
            cmd.Parameters.Add("@ppe_id", System.Data.SqlDbType.Int).Value = obj.ppe_id;
            cmd.Parameters.Add("@IsDirty", System.Data.SqlDbType.Bit).Value = false;
            if( null == obj.ServiceMetadata.Id){
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = DBNull.Value;
            }else{
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = obj.ServiceMetadata.Id;
            }
            cmd.ExecuteNonQuery();
        }
    }

    private const string UPDATE_LOCATIONPPE = "UPDATE [tblLocationPPE] SET [location_id]=@location_id, [location_guid]=@location_guid, [ppe_id]=@ppe_id, [_MetadataID]=@MetadataId WHERE location_ppe_id=@location_ppe_id";

    /// <summary>
    /// Updates every data column except the key location_ppe_id, which selects the row. IsDirty is
    /// left as it is.
    /// </summary>
    public void UpdateLocationPPE(SqlCeOfflineEntity entity){
        var obj = (tblLocationPPE)entity;
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = UPDATE_LOCATIONPPE;
            cmd.Parameters.Add("@location_ppe_id", System.Data.SqlDbType.Int).Value = obj.location_ppe_id;
            cmd.Parameters.Add("@location_id", System.Data.SqlDbType.Int).Value = obj.location_id;
            cmd.Parameters.Add("@location_guid", System.Data.SqlDbType.UniqueIdentifier).Value = obj.location_guid;
            cmd.Parameters.Add("@ppe_id", System.Data.SqlDbType.Int).Value = obj.ppe_id;
            if( null == obj.ServiceMetadata.Id){
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = DBNull.Value;
            }else{
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = obj.ServiceMetadata.Id;
            }
            cmd.ExecuteNonQuery();
        }
    }

    private const string DELETE_LOCATIONPPE = "DELETE FROM [tblLocationPPE] WHERE [_MetadataID]=@ID";
		
    /// <summary>
    /// Removes the link row by its _MetadataID, in the same way as the other delete methods.
    /// </summary>
    public void DeleteLocationPPE(SqlCeOfflineEntity entity){
        var obj = (tblLocationPPE)entity;
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = DELETE_LOCATIONPPE;
            cmd.Parameters.Add("@ID", System.Data.SqlDbType.NVarChar).Value =obj.ServiceMetadata.Id;
            cmd.ExecuteNonQuery();
        }
    }
#endregion
			
#region tblLocations

    private const string GET_ALL_LOCATION = "SELECT [location_id], [location_guid], [client_id], [location_name], [gps_latitude], [gps_longitude], [gps_perimeter], [hs_text],[use_BREEAM], [is_current], [_MetadataID] FROM [tblLocations] WHERE [IsTombstone] = 0";

    /// <summary>
    /// Returns all live locations, including those whose is_current flag is false.
    /// </summary>
    public List<tblLocations> GetAllLocation(){
        List<tblLocations> list = new List<tblLocations>();
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = GET_ALL_LOCATION;
            var reader = cmd.ExecuteReader();
            while (reader.Read()){
                // client_id is the only nullable-typed column, and a NULL in it becomes null.
                // The text columns use 'as string', so a NULL in them becomes null instead
                // of throwing. The columns are listed in the same order as the SELECT only for
                // readability; they are read by name, not position.
                tblLocations obj = new tblLocations { location_id = (Int32)reader["location_id"], location_guid = (Guid)reader["location_guid"], client_id = (reader["client_id"] as Nullable<Int32>), location_name = (reader["location_name"] as string), gps_latitude = (Decimal)reader["gps_latitude"], gps_longitude = (Decimal)reader["gps_longitude"], gps_perimeter = (Int32)reader["gps_perimeter"], hs_text = (reader["hs_text"] as string), is_current = (Boolean)reader["is_current"], use_BREEAM = (Boolean)reader["use_BREEAM"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = (reader["_MetadataID"] as string) } };
                list.Add(obj);
            }
        }
        return list;
    }

    private const string GET_LOCATION = "SELECT [location_id], [location_guid], [client_id], [location_name], [gps_latitude], [gps_longitude], [gps_perimeter], [hs_text],[use_BREEAM], [is_current], [_MetadataID] FROM [tblLocations] WHERE [IsTombstone] = 0 and location_id=@location_id";

    /// <summary>
    /// Returns at most one entity. Only the first row read is mapped, and null is returned when no
    /// live row has this location_id.
    /// </summary>
    public tblLocations GetLocation(int location_id)
    {
        tblLocations obj = null;
        using (var cmd = new SqlCeCommand())
        {
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = GET_LOCATION;
            cmd.Parameters.Add("@location_id", System.Data.SqlDbType.Int).Value = location_id;
            var reader = cmd.ExecuteReader();
            if (reader.Read())
            {
                obj = new tblLocations { location_id = (Int32)reader["location_id"], location_guid = (Guid)reader["location_guid"], client_id = (reader["client_id"] as Nullable<Int32>), location_name = (reader["location_name"] as string), gps_latitude = (Decimal)reader["gps_latitude"], gps_longitude = (Decimal)reader["gps_longitude"], gps_perimeter = (Int32)reader["gps_perimeter"], hs_text = (reader["hs_text"] as string), is_current = (Boolean)reader["is_current"], use_BREEAM = (Boolean)reader["use_BREEAM"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = (reader["_MetadataID"] as string) } };
            }
        }
        return obj;
    }

    private const string GET_LOCATIONS = "SELECT 1 FROM [tblLocations] WHERE location_id=@ID";

    /// <summary>
    /// Checks by location_id regardless of the tombstone flag. A true result means a later insert
    /// with the same key would collide.
    /// </summary>
    public bool LocationExists(SqlCeOfflineEntity entity){
        var obj = (tblLocations)entity;
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = GET_LOCATIONS;
            cmd.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = obj.location_id;
            var id = cmd.ExecuteScalar();
            return id != null;
        }
    }

    /// <summary>
    /// is_current is not in this column list. Within this class, that flag is written only by
    /// SetLocationCurrent.
    /// </summary>
    private const string INSERT_LOCATION = "INSERT INTO [tblLocations] ([location_id], [location_guid], [client_id], [location_name], [gps_latitude], [gps_longitude], [gps_perimeter], [hs_text],[use_BREEAM], IsDirty, [_MetadataID]) VALUES (@location_id, @location_guid, @client_id, @location_name, @gps_latitude, @gps_longitude, @gps_perimeter, @hs_text,@use_BREEAM, @IsDirty, @MetadataId)";
	
    public void InsertLocation(SqlCeOfflineEntity entity){
        var obj = (tblLocations)entity;
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = INSERT_LOCATION;
            cmd.Parameters.Add("@location_id", System.Data.SqlDbType.Int).Value = obj.location_id;
            cmd.Parameters.Add("@location_guid", System.Data.SqlDbType.UniqueIdentifier).Value = obj.location_guid;
            // The nullable client_id is sent as DBNull when it has no value, the way hs_text
            // is below.
            cmd.Parameters.Add("@client_id", System.Data.SqlDbType.Int).Value = (object)obj.client_id ?? DBNull.Value;
            // AddWithValue infers the parameter type from the runtime value of location_name
            // instead of a declared SqlDbType.
            cmd.Parameters.AddWithValue("@location_name", obj.location_name);
            // The latitude and longitude are non-nullable decimals, boxed and bound as Decimal
            // with no precision or scale set on the parameter.
            cmd.Parameters.Add("@gps_latitude", System.Data.SqlDbType.Decimal).Value = (object)obj.gps_latitude;
            cmd.Parameters.Add("@gps_longitude", System.Data.SqlDbType.Decimal).Value = (object)obj.gps_longitude;
            cmd.Parameters.Add("@gps_perimeter", System.Data.SqlDbType.Int).Value = obj.gps_perimeter;
            if(null == obj.hs_text)
                cmd.Parameters.AddWithValue("@hs_text", DBNull.Value);
            else
                cmd.Parameters.AddWithValue("@hs_text", obj.hs_text);
            // The boolean is turned into the integer 1 or 0 for the Bit parameter; for example,
            // true binds as 1.
            cmd.Parameters.Add("@use_BREEAM", System.Data.SqlDbType.Bit).Value = obj.use_BREEAM?1:0;
            cmd.Parameters.Add("@IsDirty", System.Data.SqlDbType.Bit).Value = false;
            if( null == obj.ServiceMetadata.Id){
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = DBNull.Value;
            }else{
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = obj.ServiceMetadata.Id;
            }
            cmd.ExecuteNonQuery();
        }
    }

    /// <summary>
    /// location_id is both set and matched by the same parameter, so the key never changes.
    /// is_current is not in the SET list, and IsDirty is written from the caller's argument.
    /// </summary>
    private const string UPDATE_LOCATION = "UPDATE [tblLocations] SET [location_id]=@location_id, [location_guid]=@location_guid, [client_id]=@client_id, [location_name]=@location_name, [gps_latitude]=@gps_latitude, [gps_longitude]=@gps_longitude, [gps_perimeter]=@gps_perimeter, [hs_text]=@hs_text,[use_BREEAM]=@use_BREEAM, IsDirty=@IsDirty, [_MetadataID]=@MetadataId WHERE location_id=@location_id";


    /// <summary>
    /// This one-argument form is the one registered in the update map. Any update sent through that
    /// map therefore clears IsDirty.
    /// </summary>
    public void UpdateLocation(SqlCeOfflineEntity entity)
    {
        UpdateLocation(entity, false);
    }

    /// <summary>
    /// Pass isDirty true to flag a location as changed on the device; the flag is written as given,
    /// not combined with the stored value.
    /// </summary>
    public void UpdateLocation(SqlCeOfflineEntity entity, bool isDirty){
        var obj = (tblLocations)entity;
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = UPDATE_LOCATION;
            cmd.Parameters.Add("@location_id", System.Data.SqlDbType.Int).Value = obj.location_id;
            cmd.Parameters.Add("@location_guid", System.Data.SqlDbType.UniqueIdentifier).Value = obj.location_guid;
            cmd.Parameters.Add("@client_id", System.Data.SqlDbType.Int).Value = (object)obj.client_id ?? DBNull.Value;
            cmd.Parameters.AddWithValue("@location_name", obj.location_name);
            cmd.Parameters.Add("@gps_latitude", System.Data.SqlDbType.Decimal).Value = (object)obj.gps_latitude;
            cmd.Parameters.Add("@gps_longitude", System.Data.SqlDbType.Decimal).Value = (object)obj.gps_longitude;
            cmd.Parameters.Add("@gps_perimeter", System.Data.SqlDbType.Int).Value = obj.gps_perimeter;
            if(null == obj.hs_text)
                cmd.Parameters.AddWithValue("@hs_text", DBNull.Value);
            else
                cmd.Parameters.AddWithValue("@hs_text", obj.hs_text);
            cmd.Parameters.Add("@use_BREEAM", System.Data.SqlDbType.Bit).Value = obj.use_BREEAM ? 1 : 0;
            cmd.Parameters.Add("@IsDirty", System.Data.SqlDbType.Bit).Value = isDirty;  
            if( null == obj.ServiceMetadata.Id){
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = DBNull.Value;
            }else{
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = obj.ServiceMetadata.Id;
            }
            cmd.ExecuteNonQuery();
        }
    }

    /// <summary>
    /// Makes the given location the single current one. The order matters: all rows are cleared
    /// first and then the target row is set. For location 7, the first statement clears every row
    /// and the second sets row 7; if no row 7 exists, no location is left current.
    /// </summary>
    public void SetLocationCurrent(SqlCeOfflineEntity entity)
    {
        var obj = (tblLocations)entity;

        using (var cmd = new SqlCeCommand())
        {
            cmd.Connection = GetSqlCeConnection();
            // This first statement has no parameters and no WHERE clause, so it touches every row,
            // tombstoned or not.
            cmd.CommandText = "UPDATE [tblLocations] SET [is_current]=0";
            cmd.ExecuteNonQuery();

            // The same command object is reused. Its parameter collection is still empty here, so
            // @location_id is added only once, for the second statement.
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = "UPDATE [tblLocations] SET [is_current]=1 WHERE location_id = @location_id";
            cmd.Parameters.Add("@location_id", System.Data.SqlDbType.Int).Value = obj.location_id;
            cmd.ExecuteNonQuery();

        }
    }

    private const string DELETE_LOCATION = "DELETE FROM [tblLocations] WHERE [_MetadataID]=@ID";
		
    /// <summary>
    /// Deletes by _MetadataID; the entity's location_id is not used.
    /// </summary>
    public void DeleteLocation(SqlCeOfflineEntity entity){
        var obj = (tblLocations)entity;
        using (var cmd = new SqlCeCommand()){
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = DELETE_LOCATION;
            cmd.Parameters.Add("@ID", System.Data.SqlDbType.NVarChar).Value =obj.ServiceMetadata.Id;
            cmd.ExecuteNonQuery();
        }
    }
#endregion
			

    /// <summary>
    /// Registers one method per entity type in each of the four maps, covering tblVersion, tblPPE,
    /// tblLocationPPE and tblLocations, for sixteen entries in all. Each delegate takes the base
    /// SqlCeOfflineEntity and casts it to its own table type, so an entity must be registered under
    /// its own type.
    /// </summary>
    public DeviceSpecHandler()
    {
        _insertCommands.Add(typeof(tblVersion), new Action<SqlCeOfflineEntity>(InsertVersion));

        _insertCommands.Add(typeof(tblPPE), new Action<SqlCeOfflineEntity>(InsertPPE));

        _insertCommands.Add(typeof(tblLocationPPE), new Action<SqlCeOfflineEntity>(InsertLocationPPE));

        _insertCommands.Add(typeof(tblLocations), new Action<SqlCeOfflineEntity>(InsertLocation));

        // For tblLocations, the method group resolves to the one-argument UpdateLocation, because
        // the delegate takes only the entity.
        _updateCommands.Add(typeof(tblVersion), new Action<SqlCeOfflineEntity>(UpdateVersion));

        _updateCommands.Add(typeof(tblPPE), new Action<SqlCeOfflineEntity>(UpdatePPE));

        _updateCommands.Add(typeof(tblLocationPPE), new Action<SqlCeOfflineEntity>(UpdateLocationPPE));

        _updateCommands.Add(typeof(tblLocations), new Action<SqlCeOfflineEntity>(UpdateLocation));

        _deleteCommands.Add(typeof(tblVersion), new Action<SqlCeOfflineEntity>(DeleteVersion));

        _deleteCommands.Add(typeof(tblPPE), new Action<SqlCeOfflineEntity>(DeletePPE));

        _deleteCommands.Add(typeof(tblLocationPPE), new Action<SqlCeOfflineEntity>(DeleteLocationPPE));

        _deleteCommands.Add(typeof(tblLocations), new Action<SqlCeOfflineEntity>(DeleteLocation));

        // The existence checks go into _getCommands as Func delegates returning bool, unlike the
        // Action delegates used by the other three maps.
        _getCommands.Add(typeof(tblVersion), new Func<SqlCeOfflineEntity, bool>(VersionExists));

        _getCommands.Add(typeof(tblPPE), new Func<SqlCeOfflineEntity, bool>(PPEExists));

        _getCommands.Add(typeof(tblLocationPPE), new Func<SqlCeOfflineEntity, bool>(LocationPPEExists));

        _getCommands.Add(typeof(tblLocations), new Func<SqlCeOfflineEntity, bool>(LocationExists));
    }

    public override void ResetDirtyAndDeleteTombstones()
    {
        
    }

    public override IEnumerable<SqlCeOfflineEntity> GetChanges(Guid state)
    {
        List<SqlCeOfflineEntity> list = new List<SqlCeOfflineEntity>();

        return list;
    }

    #region tblPPE

    private const string GET_ALL_PPE = "SELECT [ppe_id], [ppe_item], [_MetadataID] FROM [tblPPE] WHERE [IsTombstone] = 0";

    /// <summary>
    /// Maps each live PPE row to a tblPPE. ppe_item is read with as string, so a NULL becomes null.
    /// </summary>
    public List<tblPPE> GetAllPPE()
    {
        List<tblPPE> list = new List<tblPPE>();
        using (var cmd = new SqlCeCommand())
        {
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = GET_ALL_PPE;
            var reader = cmd.ExecuteReader();
            while (reader.Read())
            {
                tblPPE obj = new tblPPE { ppe_id = (Int32)reader["ppe_id"], ppe_item = (reader["ppe_item"] as string), ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = (reader["_MetadataID"] as string) } };
                list.Add(obj);
            }
        }
        return list;
    }

    private const string GET_PPE = "SELECT 1 FROM [tblPPE] WHERE ppe_id=@ID";

    /// <summary>
    /// Uses the same SELECT 1 pattern as the other existence checks: a non-null scalar means the
    /// ppe_id is present.
    /// </summary>
    public bool PPEExists(SqlCeOfflineEntity entity)
    {
        var obj = (tblPPE)entity;
        using (var cmd = new SqlCeCommand())
        {
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = GET_PPE;
            cmd.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = obj.ppe_id;
            var id = cmd.ExecuteScalar();
            return id != null;
        }
    }

    private const string INSERT_PPE = "INSERT INTO [tblPPE] ([ppe_id], [ppe_item], IsDirty, [_MetadataID]) VALUES (@ppe_id, @ppe_item, @IsDirty, @MetadataId)";

    /// <summary>
    /// The new PPE row always starts with IsDirty false, in the same way as the other inserts.
    /// </summary>
    public void InsertPPE(SqlCeOfflineEntity entity)
    {
        var obj = (tblPPE)entity;
        using (var cmd = new SqlCeCommand())
        {
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = INSERT_PPE;
            cmd.Parameters.Add("@ppe_id", System.Data.SqlDbType.Int).Value = obj.ppe_id;
            // ppe_item is bound with AddWithValue, so its parameter type comes from the string
            // value rather than a declared type.
            cmd.Parameters.AddWithValue("@ppe_item", obj.ppe_item);
            cmd.Parameters.Add("@IsDirty", System.Data.SqlDbType.Bit).Value = false;
            if (null == obj.ServiceMetadata.Id)
            {
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = DBNull.Value;
            }
            else
            {
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = obj.ServiceMetadata.Id;
            }
            cmd.ExecuteNonQuery();
        }
    }

    private const string UPDATE_PPE = "UPDATE [tblPPE] SET [ppe_item]=@ppe_item, [_MetadataID]=@MetadataId WHERE ppe_id=@ppe_id";

    /// <summary>
    /// Rewrites ppe_item and _MetadataID for the given ppe_id and leaves IsDirty unchanged.
    /// </summary>
    public void UpdatePPE(SqlCeOfflineEntity entity)
    {
        var obj = (tblPPE)entity;
        using (var cmd = new SqlCeCommand())
        {
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = UPDATE_PPE;
            cmd.Parameters.Add("@ppe_id", System.Data.SqlDbType.Int).Value = obj.ppe_id;
            cmd.Parameters.AddWithValue("@ppe_item", obj.ppe_item);
            if (null == obj.ServiceMetadata.Id)
            {
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = DBNull.Value;
            }
            else
            {
                cmd.Parameters.Add("@MetadataId", System.Data.SqlDbType.NVarChar, 250).Value = obj.ServiceMetadata.Id;
            }
            cmd.ExecuteNonQuery();
        }
    }

    private const string DELETE_PPE = "DELETE FROM [tblPPE] WHERE [_MetadataID]=@ID";

    /// <summary>
    /// Removes the PPE row whose _MetadataID equals the entity's metadata id. The ppe_id is
    /// ignored.
    /// </summary>
    public void DeletePPE(SqlCeOfflineEntity entity)
    {
        var obj = (tblPPE)entity;
        using (var cmd = new SqlCeCommand())
        {
            cmd.Connection = GetSqlCeConnection();
            cmd.CommandText = DELETE_PPE;
            cmd.Parameters.Add("@ID", System.Data.SqlDbType.NVarChar).Value = obj.ServiceMetadata.Id;
            cmd.ExecuteNonQuery();
        }
    }
    #endregion
    
}
}
