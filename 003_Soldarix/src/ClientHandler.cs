/*
 * Keeps six local SQL Server Compact tables in step with a sync layer: users, user PPE,
 * fingerprints, suppliers, supplier trades and user locations. It reads, inserts, updates and
 * deletes their rows as SqlCeOfflineEntity objects. Each table follows the same pattern: list and
 * single-row reads skip tombstoned rows, writes take an isDirty flag, and deletes match on the
 * _MetadataID string. An insert or update with no metadata id either builds one from the
 * configured sync service URL plus the row key, or stores NULL. The constructor registers the
 * per-type insert, update, delete and existence methods in maps keyed by entity Type. GetChanges
 * gathers rows with IsDirty = 1 from all six tables, and ResetDirtyAndDeleteTombstones later
 * clears those flags and purges tombstones, so pending changes must be read before the reset.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Data.SqlServerCe;
using Soldarix.DataEntities;
using Microsoft.Samples.Synchronization.ClientServices;
using System.Data;

namespace Soldarix
{
    /// <summary>
    /// Each entity method creates a fresh SqlCeCommand on the connection returned by
    /// GetSqlCeConnection and casts its SqlCeOfflineEntity argument to the concrete row type. An
    /// entity of another type therefore throws InvalidCastException before any SQL runs. The four
    /// command maps and the _connection used for transactions come from the SqlCEHandler base.
    /// </summary>
    public class ClientHandler : SqlCEHandler
    {
        #region "Get Commands"
        /// <summary>
        /// Every table has the same set of statements. There is a full list and a single-row read,
        /// both of which drop tombstoned rows, and a dirty-row read for outgoing changes. There is
        /// a SELECT 1 probe on the primary guid that does not look at IsTombstone, an insert, an
        /// update keyed by the guid, and a delete keyed by _MetadataID rather than by the guid.
        /// </summary>
        const string GET_ALL_USERPPE = @"SELECT [user_ppe_guid], [user_guid], [location_id], [ppe_id], [_MetadataID] FROM [tblUserPPE] WHERE [IsTombstone] = 0";
        const string GET_USERPPE = @"SELECT [user_ppe_guid], [user_guid], [location_id], [ppe_id], [_MetadataID] FROM [tblUserPPE] WHERE [IsTombstone] = 0 and user_ppe_guid=@user_ppe_guid";
        /// <summary>
        /// The dirty-row reads return the IsTombstone column but also filter on IsTombstone = 0. So
        /// the flag they yield is false for every row, and a row that is both dirty and tombstoned
        /// is not returned by these queries.
        /// </summary>
        const string SELECT_CHANGED_USERPPE = @"SELECT [user_ppe_guid], [user_guid], [location_id], [ppe_id], [IsTombstone], [_MetadataID] FROM [tblUserPPE] WHERE [IsTombstone] = 0 and IsDirty=1";
        /// <summary>
        /// Yields the constant 1 when the guid is present and no row otherwise. ExecuteScalar turns
        /// "no row" into null, and the Exists methods test only for that null, so duplicate rows
        /// still count as one yes.
        /// </summary>
        const string GET_USERPPES = @"SELECT 1 FROM [tblUserPPE] WHERE [user_ppe_guid]=@ID";
        const string INSERT_USERPPE = @"INSERT INTO [tblUserPPE] ([user_ppe_guid], [user_guid], [location_id], [ppe_id], IsDirty, [_MetadataID]) VALUES (@user_ppe_guid, @user_guid, @location_id, @ppe_id, @IsDirty, @MetadataId)";
        const string UPDATE_USERPPE = @"UPDATE [tblUserPPE] SET [user_guid]=@user_guid, [location_id]=@location_id, [ppe_id]=@ppe_id, IsDirty=@IsDirty, [_MetadataID]=@MetadataId WHERE user_ppe_guid=@user_ppe_guid";
        const string DELETE_USERPPE = @"DELETE FROM [tblUserPPE] WHERE [_MetadataID]=@ID";
        /// <summary>
        /// Removes every PPE row for one user at one location in a single statement, whatever their
        /// IsTombstone or IsDirty state.
        /// </summary>
        const string DELETE_USERPPE_FOR_USER_LOCATION = @"DELETE FROM [tblUserPPE] WHERE [user_guid]=@user_guid AND [location_id]=@location_id";
        const string GET_ALL_USERS = @"SELECT [user_guid], [client_id], [supplier_guid], [user_type_id], [first_name], [last_name], [mobile], [is_offline], [_MetadataID] FROM [tblUsers] WHERE [IsTombstone] = 0";
        const string GET_USER = @"SELECT [user_guid], [client_id], [supplier_guid], [user_type_id], [first_name], [last_name], [mobile], [is_offline], [_MetadataID] FROM [tblUsers] WHERE [IsTombstone] = 0 and user_guid=@user_guid";
        const string SELECT_CHANGED_USERS = @"SELECT [user_guid], [client_id], [supplier_guid], [user_type_id], [first_name], [last_name], [mobile], [is_offline], [IsTombstone], [_MetadataID] FROM [tblUsers] WHERE [IsTombstone] = 0 and IsDirty=1";
        const string GET_USERS = @"SELECT 1 FROM [tblUsers] WHERE [user_guid]=@ID";
        const string INSERT_USERS = @"INSERT INTO [tblUsers] ([user_guid], [client_id], [supplier_guid], [user_type_id], [first_name], [last_name], [is_offline], [mobile], IsDirty, [_MetadataID]) VALUES (@user_guid, @client_id, @supplier_guid, @user_type_id, @first_name, @last_name, @is_offline, @mobile, @IsDirty, @MetadataId)";
        const string UPDATE_USERS = @"UPDATE [tblUsers] SET [client_id]=@client_id, [supplier_guid]=@supplier_guid, [user_type_id]=@user_type_id, [first_name]=@first_name, [last_name]=@last_name, [mobile]=@mobile, [is_offline]=@is_offline, IsDirty=@IsDirty, [_MetadataID]=@MetadataId WHERE user_guid=@user_guid";
        const string DELETE_USERS = @"DELETE FROM [tblUsers] WHERE [_MetadataID]=@ID";
        /// <summary>
        /// Lists users with an open time entry (logoff_date is NULL) at the given location whose
        /// login falls on the current server day. The day is matched by comparing day, month and
        /// year separately. Grouping by the user columns collapses several open entries into one
        /// row carrying the latest login. For example, open logins at 07:30 and 12:15 today give a
        /// single row with login_date 12:15. Entries opened yesterday and never closed are
        /// excluded. NULL login dates are also excluded, because DATEPART of NULL fails every
        /// comparison.
        /// </summary>
        const string GET_PRESENT_USERS = @"SELECT u.user_guid, u.first_name, u.last_name, u.mobile, MAX(t.login_date) AS login_date 
 FROM tblTimes AS t INNER JOIN
                         tblUsers AS u ON t.user_guid = u.user_guid 
 WHERE (location_id=@location_id) AND (t.logoff_date Is NULL) And
 (DATEPART(d, t.login_date) = DATEPART(d, GETDATE())) And
 (DATEPART(m, t.login_date) = DATEPART(m, GETDATE())) And
 (DATEPART(yyyy, t.login_date) = DATEPART(yyyy, GETDATE()))
 GROUP BY u.first_name, u.last_name, u.mobile, u.user_guid";
        /// <summary>
        /// Ordered by user_guid so that all templates belonging to one user come back next to each
        /// other in the result list.
        /// </summary>
        const string GET_ALL_FINGERPRINTS = @"SELECT [fingerprint_guid], [user_guid], [fingerprint_template], [_MetadataID] FROM [tblFingerPrints] WHERE [IsTombstone] = 0 ORDER BY [user_guid]";
        const string GET_FINGERPRINT = @"SELECT [fingerprint_guid], [user_guid], [fingerprint_template], [_MetadataID] FROM [tblFingerPrints] WHERE [IsTombstone] = 0 and fingerprint_guid=@fingerprint_guid";
        const string SELECT_CHANGED_FINGERPRINTS = @"SELECT [fingerprint_guid], [user_guid], [fingerprint_template], [IsTombstone], [_MetadataID] FROM [tblFingerPrints] WHERE [IsTombstone] = 0 and IsDirty=1";
        const string GET_FINGERPRINTS = @"SELECT 1 FROM [tblFingerPrints] WHERE [fingerprint_guid]=@ID";
        const string INSERT_FINGERPRINTS = @"INSERT INTO [tblFingerPrints] ([fingerprint_guid], [user_guid], [fingerprint_template], IsDirty, [_MetadataID]) VALUES (@fingerprint_guid, @user_guid, @fingerprint_template, @IsDirty, @MetadataId)";
        const string UPDATE_FINGERPRINTS = @"UPDATE [tblFingerPrints] SET [user_guid]=@user_guid, [fingerprint_template]=@fingerprint_template, IsDirty=@IsDirty, [_MetadataID]=@MetadataId WHERE [fingerprint_guid]=@fingerprint_guid";
        const string DELETE_FINGERPRINTS = @"DELETE FROM [tblFingerPrints] WHERE [_MetadataID]=@ID";
        /// <summary>
        /// Ordered by supplier_name, so GetAllSuppliers returns suppliers in name order rather than
        /// key order.
        /// </summary>
        const string GET_ALL_SUPPLIERS = @"SELECT [supplier_guid], [client_id], [acceptance_date], [supplier_name], [is_method_statement], [is_risk_assessment], [is_manager_reviewed], [_MetadataID] FROM [tblSuppliers] WHERE [IsTombstone] = 0 ORDER BY [supplier_name]";
        const string GET_SUPPLIER = @"SELECT [supplier_guid], [client_id], [acceptance_date], [supplier_name], [is_method_statement], [is_risk_assessment], [is_manager_reviewed], [_MetadataID] FROM [tblSuppliers] WHERE [IsTombstone] = 0 and supplier_guid=@supplier_guid";
        const string SELECT_CHANGED_SUPPLIERS = @"SELECT [supplier_guid], [client_id], [acceptance_date], [supplier_name], [is_method_statement], [is_risk_assessment], [is_manager_reviewed], [IsTombstone], [_MetadataID] FROM [tblSuppliers] WHERE [IsTombstone] = 0 and IsDirty=1";
        const string GET_SUPPLIERS = @"SELECT 1 FROM [tblSuppliers] WHERE [supplier_guid]=@ID";
        const string INSERT_SUPPLIERS = @"INSERT INTO [tblSuppliers] ([supplier_guid], [client_id], [acceptance_date], [supplier_name], [is_method_statement], [is_risk_assessment], [is_manager_reviewed], IsDirty, [_MetadataID]) VALUES (@supplier_guid, @client_id, @acceptance_date, @supplier_name, @is_method_statement, @is_risk_assessment, @is_manager_reviewed, @IsDirty, @MetadataId)";
        const string UPDATE_SUPPLIERS = @"UPDATE [tblSuppliers] SET [client_id]=@client_id, [acceptance_date]=@acceptance_date, [supplier_name]=@supplier_name, [is_method_statement]=@is_method_statement, [is_risk_assessment]=@is_risk_assessment, [is_manager_reviewed]=@is_manager_reviewed, IsDirty=@IsDirty, [_MetadataID]=@MetadataId WHERE supplier_guid=@supplier_guid";
        const string DELETE_SUPPLIERS = @"DELETE FROM [tblSuppliers] WHERE [_MetadataID]=@ID";
        const string GET_ALL_SUPPLIERTRADES = @"SELECT [sup_trade_guid], [trade_id], [supplier_guid], [_MetadataID] FROM [tblSupplierTrades] WHERE [IsTombstone] = 0";
        const string GET_SUPPLIERTRADE = @"SELECT [sup_trade_guid], [trade_id], [supplier_guid], [_MetadataID] FROM [tblSupplierTrades] WHERE [IsTombstone] = 0 and sup_trade_guid=@sup_trade_guid";
        /// <summary>
        /// Finds a live trade link by the supplier guid and trade id pair instead of by
        /// sup_trade_guid.
        /// </summary>
        const string GET_SUPPLIERTRADE_BY_UL = @"SELECT [sup_trade_guid], [trade_id], [supplier_guid], [_MetadataID] FROM [tblSupplierTrades] WHERE [IsTombstone] = 0 and supplier_guid=@supplier_guid and trade_id=@trade_id";
        const string SELECT_CHANGED_SUPPLIERTRADES = @"SELECT [sup_trade_guid], [trade_id], [supplier_guid], [IsTombstone], [_MetadataID] FROM [tblSupplierTrades] WHERE [IsTombstone] = 0 and IsDirty=1";
        const string GET_SUPPLIERTRADES = @"SELECT 1 FROM [tblSupplierTrades] WHERE [sup_trade_guid]=@ID";
        const string INSERT_SUPPLIERTRADES = @"INSERT INTO [tblSupplierTrades] ([sup_trade_guid], [trade_id], [supplier_guid], IsDirty, [_MetadataID]) VALUES (@sup_trade_guid, @trade_id, @supplier_guid, @IsDirty, @MetadataId)";
        const string UPDATE_SUPPLIERTRADES = @"UPDATE [tblSupplierTrades] SET [trade_id]=@trade_id, [supplier_guid]=@supplier_guid, IsDirty=@IsDirty, [_MetadataID]=@MetadataId WHERE sup_trade_guid=@sup_trade_guid";
        const string DELETE_SUPPLIERTRADES = @"DELETE FROM [tblSupplierTrades] WHERE [_MetadataID]=@ID";
        const string GET_ALL_USERLOCATIONS = @"SELECT [user_location_guid], [location_id], [user_guid], [is_jobsafety], [is_inducted], [_MetadataID] FROM [tblUserLocations] WHERE [IsTombstone] = 0";
        const string GET_USERLOCATION = @"SELECT [user_location_guid], [location_id], [user_guid], [is_jobsafety], [is_inducted], [_MetadataID] FROM [tblUserLocations] WHERE [IsTombstone] = 0 and user_location_guid=@user_location_guid";
        /// <summary>
        /// Finds a live user-to-location link by the user guid and location id pair instead of by
        /// user_location_guid.
        /// </summary>
        const string GET_USERLOCATION_BY_UL = @"SELECT [user_location_guid], [location_id], [user_guid], [is_jobsafety], [is_inducted], [_MetadataID] FROM [tblUserLocations] WHERE [IsTombstone] = 0 and user_guid=@user_guid and location_id=@location_id";
        const string SELECT_CHANGED_USERLOCATIONS = @"SELECT [user_location_guid], [location_id], [user_guid], [is_jobsafety], [is_inducted], [IsTombstone], [_MetadataID] FROM [tblUserLocations] WHERE [IsTombstone] = 0 and IsDirty=1";
        const string GET_USERLOCATIONS = @"SELECT 1 FROM [tblUserLocations] WHERE [user_location_guid]=@ID";
        const string INSERT_USERLOCATIONS = @"INSERT INTO [tblUserLocations] ([user_location_guid], [location_id], [user_guid], [is_jobsafety], [is_inducted], IsDirty, [_MetadataID]) VALUES (@user_location_guid, @location_id, @user_guid, @is_jobsafety, @is_inducted, @IsDirty, @MetadataId)";
        const string UPDATE_USERLOCATIONS = @"UPDATE [tblUserLocations] SET [location_id]=@location_id, [user_guid]=@user_guid, [is_jobsafety]=@is_jobsafety, [is_inducted]=@is_inducted, IsDirty=@IsDirty, [_MetadataID]=@MetadataId WHERE user_location_guid=@user_location_guid";
        const string DELETE_USERLOCATIONS = @"DELETE FROM [tblUserLocations] WHERE [_MetadataID]=@ID";
        
		/// <summary>
		/// Builds one tblUserPPE per live row and returns an empty list, never null, when the table
		/// has none. ServiceMetadata.IsTombstone is set to false outright because the query has
		/// already excluded tombstones.
		/// </summary>
		public List<tblUserPPE> GetAllUserPPE() {
			List<tblUserPPE> result = new List<tblUserPPE>();
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_ALL_USERPPE;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				while (__result.Read())
				{
					// The direct casts to Guid and int throw InvalidCastException if any of those
					// columns holds NULL, which aborts the whole read. A NULL _MetadataID only
					// becomes a null Id through the as-string cast.
					tblUserPPE row = new tblUserPPE { user_ppe_guid = (Guid)__result["user_ppe_guid"], user_guid = (Guid)__result["user_guid"], location_id =  (int)__result["location_id"], ppe_id =  (int)__result["ppe_id"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string } };
					result.Add(row);
				}
			}
			return result;
		}

		/// <summary>
		/// Returns null when the guid is unknown or its row is tombstoned. If several rows matched,
		/// only the first one read is returned.
		/// </summary>
		public tblUserPPE GetUserPPE(Guid user_ppe_guid) {
			tblUserPPE row = null;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_USERPPE;
				__cmd.Parameters.Add("@user_ppe_guid", SqlDbType.UniqueIdentifier).Value = user_ppe_guid;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				if (__result.Read())
				{
					row = new tblUserPPE { user_ppe_guid = (Guid)__result["user_ppe_guid"], user_guid = (Guid)__result["user_guid"], location_id =  (int)__result["location_id"], ppe_id =  (int)__result["ppe_id"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string } };
				}
			}
			return row;
		}
		
		/// <summary>
		/// Reports whether any row with the entity's user_ppe_guid exists, tombstoned or not. So it
		/// can return true for a guid that GetUserPPE answers with null.
		/// </summary>
		public bool UserPPEExists(SqlCeOfflineEntity entity) {
			tblUserPPE e = (tblUserPPE)entity;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_USERPPES;
				__cmd.Parameters.Add("@ID", SqlDbType.UniqueIdentifier).Value = e.user_ppe_guid;
				object __result = __cmd.ExecuteScalar();
				return null != __result;
			}
		}

		/// <summary>
		/// The single-argument overloads always write IsDirty = 0 and are the ones registered in
		/// the constructor's maps. Writes that must be picked up by GetChanges use the two-argument
		/// form with true.
		/// </summary>
		public void InsertUserPPE(SqlCeOfflineEntity entity) {
			InsertUserPPE(entity, false);
		}
		public void InsertUserPPE(SqlCeOfflineEntity entity, bool isDirty) {
			tblUserPPE e = (tblUserPPE)entity;;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = INSERT_USERPPE;
				__cmd.Parameters.Add("@user_ppe_guid", SqlDbType.UniqueIdentifier).Value = e.user_ppe_guid;
				__cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = e.user_guid;
				__cmd.Parameters.Add("@ppe_id", SqlDbType.Int).Value = e.ppe_id;
				__cmd.Parameters.Add("@location_id", SqlDbType.Int).Value = e.location_id;
				
				__cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
				// With no metadata id, one is made from Settings.SyncServiceUrlClient with its
				// ADDRESS token replaced by Utility.Address, then the table name and key. For a
				// guid G the suffix is tblUserPPE(user_ppe_guid=guid'G'), with G in Guid's default
				// hyphenated 36-character form. An existing id is stored unchanged.
				if (null == e.ServiceMetadata.Id)
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = Settings.SyncServiceUrlClient.Replace("ADDRESS", Utility.Address) + "tblUserPPE(user_ppe_guid=guid'" + e.user_ppe_guid + "')";
				else
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = e.ServiceMetadata.Id;

				// Any exception from the insert propagates to the caller. The user and fingerprint
				// writes further down behave differently.
				__cmd.ExecuteNonQuery();
			}
		}

		/// <summary>
		/// Like the insert wrapper, this writes IsDirty = 0 and is the overload placed in
		/// _updateCommands.
		/// </summary>
		public void UpdateUserPPE(SqlCeOfflineEntity entity) {
			UpdateUserPPE(entity, false);
		}
		/// <summary>
		/// The row is located by user_ppe_guid, and user, location, PPE, IsDirty and _MetadataID
		/// are all overwritten. If no row has that guid, the statement changes nothing and raises
		/// no error.
		/// </summary>
		public void UpdateUserPPE(SqlCeOfflineEntity entity, bool isDirty) {
			tblUserPPE e = (tblUserPPE)entity;;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = UPDATE_USERPPE;
				__cmd.Parameters.Add("@user_ppe_guid", SqlDbType.UniqueIdentifier).Value = e.user_ppe_guid;
				__cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = e.user_guid;
				__cmd.Parameters.Add("@ppe_id", SqlDbType.Int).Value = e.ppe_id;
				__cmd.Parameters.Add("@location_id", SqlDbType.Int).Value = e.location_id;
				
				__cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
				// A null metadata id writes NULL into _MetadataID, after which DeleteUserPPE can
				// no longer reach that row by its id.
				if (null == e.ServiceMetadata.Id)
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = DBNull.Value;
				else
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = e.ServiceMetadata.Id;
				__cmd.ExecuteNonQuery();
			}
		}

		/// <summary>
		/// Deletes by the entity's metadata id, not its guid. An entity read back through the
		/// methods above carries _MetadataID in ServiceMetadata.Id, so it removes its own row.
		/// </summary>
		public void DeleteUserPPE(SqlCeOfflineEntity entity) {
			tblUserPPE e = (tblUserPPE)entity;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = DELETE_USERPPE;
				__cmd.Parameters.Add("@ID", SqlDbType.NVarChar).Value = e.ServiceMetadata.Id;
				__cmd.ExecuteNonQuery();
			}
		}
		/// <summary>
		/// Takes raw key values, not an entity, and is not registered in any map. It removes rows
		/// outright instead of marking them tombstoned, so GetChanges has nothing to report for the
		/// removed rows.
		/// </summary>
		public void DeleteUserPPE_For_User_Location(Guid user_guid, int location_id)
		{
			using (SqlCeCommand cmd = new SqlCeCommand())
			{
				cmd.Connection = GetSqlCeConnection();
				cmd.CommandText = DELETE_USERPPE_FOR_USER_LOCATION;
				cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = user_guid;
				cmd.Parameters.Add("@location_id", SqlDbType.Int).Value = location_id;
				cmd.ExecuteNonQuery();
			}
		}

		/// <summary>
		/// Returns one partly filled tblUsers per present user. Only the guid, names, mobile and
		/// LastLogin (the latest open login today) are set. Client, supplier, user type, is_offline
		/// and ServiceMetadata are left unset, so writing one of these objects back through
		/// UpdateUsers would store those unset values.
		/// </summary>
		public List<tblUsers> GetPresetUsers(int location_id)
		{
			List<tblUsers> result = new List<tblUsers>();
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_PRESENT_USERS;
				__cmd.Parameters.Add("@location_id", SqlDbType.Int).Value = location_id;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				while (__result.Read())
				{
					// Text columns tolerate NULL through the as-string casts. The direct DateTime
					// cast on login_date holds because the DATEPART filters keep only rows with a
					// login date.
					tblUsers row = new tblUsers { user_guid = (Guid)__result["user_guid"], first_name = __result["first_name"] as string, last_name = __result["last_name"] as string, LastLogin = (DateTime)__result["login_date"], mobile = __result["mobile"] as string };
					result.Add(row);
				}
			}
			return result;
		}

		/// <summary>
		/// Maps every column of each live user. client_id, user_type_id, supplier_guid and
		/// is_offline are cast directly, so a NULL in any of them throws, while first_name,
		/// last_name and mobile may be NULL.
		/// </summary>
		public List<tblUsers> GetAllUsers() {
			List<tblUsers> result = new List<tblUsers>();
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_ALL_USERS;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				while (__result.Read())
				{
					tblUsers row = new tblUsers { user_guid = (Guid)__result["user_guid"], client_id =  (int)__result["client_id"], supplier_guid = (Guid)__result["supplier_guid"], user_type_id =  (int)__result["user_type_id"], first_name = __result["first_name"] as string, last_name = __result["last_name"] as string, is_offline =  (bool)__result["is_offline"], mobile = __result["mobile"] as string, ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string } };
					result.Add(row);
				}
			}
			return result;
		}

		/// <summary>
		/// Returns null for an unknown or tombstoned user_guid. Otherwise it fills the same fields
		/// as GetAllUsers.
		/// </summary>
		public tblUsers GetUser(Guid user_guid) {
			tblUsers row = null;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_USER;
				__cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = user_guid;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				if (__result.Read())
				{
					row = new tblUsers { user_guid = (Guid)__result["user_guid"], client_id =  (int)__result["client_id"], supplier_guid = (Guid)__result["supplier_guid"], user_type_id =  (int)__result["user_type_id"], first_name = __result["first_name"] as string, last_name = __result["last_name"] as string, is_offline =  (bool)__result["is_offline"], mobile = __result["mobile"] as string, ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string } };
				}
			}
			return row;
		}
		
		/// <summary>
		/// True when any tblUsers row carries the entity's user_guid, including tombstoned rows
		/// that GetUser would not return.
		/// </summary>
		public bool UsersExists(SqlCeOfflineEntity entity) {
			tblUsers e = (tblUsers)entity;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_USERS;
				__cmd.Parameters.Add("@ID", SqlDbType.UniqueIdentifier).Value = e.user_guid;
				object __result = __cmd.ExecuteScalar();
				return null != __result;
			}
		}

		public void InsertUsers(SqlCeOfflineEntity entity) {
			InsertUsers(entity, false);
		}
		/// <summary>
		/// Metadata ids built here follow the pattern tblUsers(user_guid=guid'G') after the sync
		/// service URL.
		/// </summary>
		public void InsertUsers(SqlCeOfflineEntity entity, bool isDirty) {
			tblUsers e = (tblUsers)entity;;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = INSERT_USERS;
				__cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = e.user_guid;
				__cmd.Parameters.Add("@client_id", SqlDbType.Int).Value = e.client_id;
				__cmd.Parameters.Add("@user_type_id", SqlDbType.Int).Value = e.user_type_id;
				__cmd.Parameters.Add("@supplier_guid", SqlDbType.UniqueIdentifier).Value = e.supplier_guid;
				__cmd.Parameters.AddWithValue("@first_name", e.first_name);
				__cmd.Parameters.AddWithValue("@last_name", e.last_name);
				__cmd.Parameters.Add("@is_offline", SqlDbType.Bit).Value = e.is_offline;
				// Null and empty mobile values both store an empty string, so these writes never
				// put NULL into the mobile column.
				if (string.IsNullOrEmpty(e.mobile))
					__cmd.Parameters.AddWithValue("@mobile", "");
				else
					__cmd.Parameters.AddWithValue("@mobile", e.mobile);
				
				__cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
				if (null == e.ServiceMetadata.Id)
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = Settings.SyncServiceUrlClient.Replace("ADDRESS", Utility.Address) + "tblUsers(user_guid=guid'" + e.user_guid + "')";
				else
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = e.ServiceMetadata.Id;
					
				// Any exception from the insert is caught and discarded. The method returns
				// normally whether or not a row was written, and the caller receives no error.
				try
				{
					__cmd.ExecuteNonQuery();
				}
				catch (Exception )
				{
				}
			}
		}

		public void UpdateUsers(SqlCeOfflineEntity entity) {
			UpdateUsers(entity, false);
		}
		/// <summary>
		/// Overwrites every non-key column of the row with this user_guid. Mobile is normalised as
		/// in InsertUsers, and a null metadata id clears _MetadataID to NULL.
		/// </summary>
		public void UpdateUsers(SqlCeOfflineEntity entity, bool isDirty) {
			tblUsers e = (tblUsers)entity;;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = UPDATE_USERS;
				__cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = e.user_guid;
				__cmd.Parameters.Add("@client_id", SqlDbType.Int).Value = e.client_id;
				__cmd.Parameters.Add("@user_type_id", SqlDbType.Int).Value = e.user_type_id;
				__cmd.Parameters.Add("@supplier_guid", SqlDbType.UniqueIdentifier).Value = e.supplier_guid;
				__cmd.Parameters.AddWithValue("@first_name", e.first_name);
				__cmd.Parameters.AddWithValue("@last_name", e.last_name);
				__cmd.Parameters.Add("@is_offline", SqlDbType.Bit).Value = e.is_offline;
				if (string.IsNullOrEmpty(e.mobile))
					__cmd.Parameters.AddWithValue("@mobile", "");
				else
					__cmd.Parameters.AddWithValue("@mobile", e.mobile);
				
				__cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
				if (null == e.ServiceMetadata.Id)
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = DBNull.Value;
				else
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = e.ServiceMetadata.Id;
				// Exceptions are swallowed here as in InsertUsers, so a failed update returns the
				// same way as a successful one.
				try
				{
					__cmd.ExecuteNonQuery();
				}
				catch (Exception )
				{
				}
				
			}
		}

		/// <summary>
		/// Removes only the tblUsers row matched by metadata id. Rows in tblTimes, tblUserPPE,
		/// tblUserLocations and tblFingerPrints with the same user_guid are left untouched by this
		/// method.
		/// </summary>
		public void DeleteUsers(SqlCeOfflineEntity entity) {
			tblUsers e = (tblUsers)entity;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = DELETE_USERS;
				__cmd.Parameters.Add("@ID", SqlDbType.NVarChar).Value = e.ServiceMetadata.Id;
				__cmd.ExecuteNonQuery();
			}
		}
		/// <summary>
		/// The template is cast straight to byte[], so a NULL fingerprint_template throws
		/// InvalidCastException. An empty table gives an empty list.
		/// </summary>
		public List<tblFingerPrints> GetAllFingerPrints() {
			List<tblFingerPrints> result = new List<tblFingerPrints>();
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_ALL_FINGERPRINTS;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				while (__result.Read())
				{
					tblFingerPrints row = new tblFingerPrints { fingerprint_guid = (Guid)__result["fingerprint_guid"], user_guid = (Guid)__result["user_guid"], fingerprint_template = (byte[])__result["fingerprint_template"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string } };
					result.Add(row);
				}
			}
			return result;
		}

		/// <summary>
		/// Returns null when the guid is unknown or tombstoned. The template array is taken as the
		/// reader returns it.
		/// </summary>
		public tblFingerPrints GetFingerPrint(Guid fingerprint_guid) {
			tblFingerPrints row = null;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_FINGERPRINT;
				__cmd.Parameters.Add("@fingerprint_guid", SqlDbType.UniqueIdentifier).Value = fingerprint_guid;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				if (__result.Read())
				{
					row = new tblFingerPrints { fingerprint_guid = (Guid)__result["fingerprint_guid"], user_guid = (Guid)__result["user_guid"], fingerprint_template = (byte[])__result["fingerprint_template"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string } };
				}
			}
			return row;
		}
		
		/// <summary>
		/// Checks only that the fingerprint_guid exists, whether or not the row is tombstoned.
		/// </summary>
		public bool FingerPrintsExists(SqlCeOfflineEntity entity) {
			tblFingerPrints e = (tblFingerPrints)entity;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_FINGERPRINTS;
				__cmd.Parameters.Add("@ID", SqlDbType.UniqueIdentifier).Value = e.fingerprint_guid;
				object __result = __cmd.ExecuteScalar();
				return null != __result;
			}
		}

		public void InsertFingerPrints(SqlCeOfflineEntity entity) {
			InsertFingerPrints(entity, false);
		}
		/// <summary>
		/// The template bytes go in as a VarBinary parameter. A missing metadata id becomes the
		/// sync URL followed by tblFingerPrints(fingerprint_guid=guid'G').
		/// </summary>
		public void InsertFingerPrints(SqlCeOfflineEntity entity, bool isDirty) {
			tblFingerPrints e = (tblFingerPrints)entity;;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = INSERT_FINGERPRINTS;
				__cmd.Parameters.Add("@fingerprint_guid", SqlDbType.UniqueIdentifier).Value = e.fingerprint_guid;
				__cmd.Parameters.Add("@fingerprint_template", SqlDbType.VarBinary).Value = e.fingerprint_template;
				__cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = e.user_guid;
				
				__cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
				if (null == e.ServiceMetadata.Id)
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = Settings.SyncServiceUrlClient.Replace("ADDRESS", Utility.Address) + "tblFingerPrints(fingerprint_guid=guid'" + e.fingerprint_guid + "')";
				else
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = e.ServiceMetadata.Id;

				// Failures are caught and dropped as in InsertUsers, so the caller is not told
				// when the fingerprint row was not stored.
				try
				{
					__cmd.ExecuteNonQuery();
				}
				catch (Exception )
				{
				}
				
			}
		}

		public void UpdateFingerPrints(SqlCeOfflineEntity entity) {
			UpdateFingerPrints(entity, false);
		}
		/// <summary>
		/// Replaces user_guid, template, IsDirty and _MetadataID on the row with this
		/// fingerprint_guid. A null metadata id writes NULL.
		/// </summary>
		public void UpdateFingerPrints(SqlCeOfflineEntity entity, bool isDirty) {
			tblFingerPrints e = (tblFingerPrints)entity;;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = UPDATE_FINGERPRINTS;
				__cmd.Parameters.Add("@fingerprint_guid", SqlDbType.UniqueIdentifier).Value = e.fingerprint_guid;
				__cmd.Parameters.Add("@fingerprint_template", SqlDbType.VarBinary).Value = e.fingerprint_template;
				__cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = e.user_guid;
				
				__cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
				if (null == e.ServiceMetadata.Id)
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = DBNull.Value;
				else
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = e.ServiceMetadata.Id;
				// Exceptions are swallowed, matching InsertFingerPrints.
				try
				{
					__cmd.ExecuteNonQuery();
				}
				catch (Exception )
				{
				}
				
			}
		}

		/// <summary>
		/// This is the only delete method here whose exceptions are swallowed, so the caller cannot
		/// tell whether the fingerprint row was removed.
		/// </summary>
		public void DeleteFingerPrints(SqlCeOfflineEntity entity) {
			tblFingerPrints e = (tblFingerPrints)entity;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = DELETE_FINGERPRINTS;
				__cmd.Parameters.Add("@ID", SqlDbType.NVarChar).Value = e.ServiceMetadata.Id;
				try
				{
					__cmd.ExecuteNonQuery();
				}
				catch (Exception )
				{
				}
			}
		}
		/// <summary>
		/// acceptance_date is assigned after the object is built. When the column is NULL, unboxing
		/// DBNull to DateTime throws InvalidCastException, and the empty catch absorbs it. The
		/// property then keeps whatever default tblSuppliers gives it, and the row is still added.
		/// </summary>
		public List<tblSuppliers> GetAllSuppliers() {
			List<tblSuppliers> result = new List<tblSuppliers>();
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_ALL_SUPPLIERS;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				while (__result.Read())
				{
                    // The three is_* flags are cast directly and throw on NULL. supplier_name may
                    // be NULL and then becomes null.
                    tblSuppliers row = new tblSuppliers{ supplier_guid = (Guid)__result["supplier_guid"], client_id =  (int)__result["client_id"], supplier_name = __result["supplier_name"] as string, is_method_statement =  (bool)__result["is_method_statement"], is_risk_assessment =  (bool)__result["is_risk_assessment"], is_manager_reviewed =  (bool)__result["is_manager_reviewed"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string, } };
                    try
                    {
                        row.acceptance_date = (DateTime)__result["acceptance_date"];
                    }
                    catch
                    {
                    }
					result.Add(row);
				}
			}
			return result;
		}

		/// <summary>
		/// Returns null for an unknown or tombstoned supplier. A NULL acceptance_date is absorbed
		/// the same way as in GetAllSuppliers.
		/// </summary>
		public tblSuppliers GetSupplier(Guid supplier_guid) {
			tblSuppliers row = null;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_SUPPLIER;
				__cmd.Parameters.Add("@supplier_guid", SqlDbType.UniqueIdentifier).Value = supplier_guid;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				if (__result.Read())
				{
                    row = new tblSuppliers { supplier_guid = (Guid)__result["supplier_guid"], client_id =  (int)__result["client_id"], supplier_name = __result["supplier_name"] as string, is_method_statement =  (bool)__result["is_method_statement"], is_risk_assessment =  (bool)__result["is_risk_assessment"], is_manager_reviewed =  (bool)__result["is_manager_reviewed"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string, } };
                    try
                    {
                        row.acceptance_date = (DateTime)__result["acceptance_date"];
                    }
                    catch
                    {
                    }
				}
			}
			return row;
		}
		
		/// <summary>
		/// True for any row with the entity's supplier_guid, tombstoned rows included.
		/// </summary>
		public bool SuppliersExists(SqlCeOfflineEntity entity) {
			tblSuppliers e = (tblSuppliers)entity;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_SUPPLIERS;
				__cmd.Parameters.Add("@ID", SqlDbType.UniqueIdentifier).Value = e.supplier_guid;
				object __result = __cmd.ExecuteScalar();
				return null != __result;
			}
		}

		public void InsertSuppliers(SqlCeOfflineEntity entity) {
			InsertSuppliers(entity, false);
		}
		/// <summary>
		/// Suppliers are written with their acceptance date and three review flags. Exceptions from
		/// the insert reach the caller.
		/// </summary>
		public void InsertSuppliers(SqlCeOfflineEntity entity, bool isDirty) {
			tblSuppliers e = (tblSuppliers)entity;;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = INSERT_SUPPLIERS;
				__cmd.Parameters.Add("@supplier_guid", SqlDbType.UniqueIdentifier).Value = e.supplier_guid;
				__cmd.Parameters.Add("@client_id", SqlDbType.Int).Value = e.client_id;
				
				// When acceptance_date is null, DBNull.Value is sent so the column is stored as
				// SQL NULL. Otherwise the value goes through as a DateTime.
				if (e.acceptance_date != null)
                    __cmd.Parameters.Add("@acceptance_date", SqlDbType.DateTime).Value = e.acceptance_date;
                else
                    __cmd.Parameters.Add("@acceptance_date", SqlDbType.DateTime).Value = DBNull.Value;
                __cmd.Parameters.AddWithValue("@supplier_name", e.supplier_name);
				// The flags are sent as the integers 1 or 0 into Bit parameters. For example,
				// is_risk_assessment = true stores 1 and false stores 0.
				__cmd.Parameters.Add("@is_method_statement", SqlDbType.Bit).Value = (e.is_method_statement?1:0);
				__cmd.Parameters.Add("@is_risk_assessment", SqlDbType.Bit).Value = (e.is_risk_assessment ? 1 : 0);
				__cmd.Parameters.Add("@is_manager_reviewed", SqlDbType.Bit).Value = (e.is_manager_reviewed ? 1 : 0);
				
				__cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
				// A missing metadata id becomes the sync URL followed by
				// tblSuppliers(supplier_guid=guid'G').
				if (null == e.ServiceMetadata.Id)
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = Settings.SyncServiceUrlClient.Replace("ADDRESS", Utility.Address) + "tblSuppliers(supplier_guid=guid'" + e.supplier_guid + "')";
				else
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = e.ServiceMetadata.Id;

				__cmd.ExecuteNonQuery();
			}
		}

		public void UpdateSuppliers(SqlCeOfflineEntity entity) {
			UpdateSuppliers(entity, false);
		}
		/// <summary>
		/// Overwrites all supplier columns on the row with this supplier_guid, using the same date
		/// and flag handling as the insert.
		/// </summary>
		public void UpdateSuppliers(SqlCeOfflineEntity entity, bool isDirty) {
			tblSuppliers e = (tblSuppliers)entity;;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = UPDATE_SUPPLIERS;
				__cmd.Parameters.Add("@supplier_guid", SqlDbType.UniqueIdentifier).Value = e.supplier_guid;
				__cmd.Parameters.Add("@client_id", SqlDbType.Int).Value = e.client_id;
				
				if (e.acceptance_date != null)
					__cmd.Parameters.Add("@acceptance_date", SqlDbType.DateTime).Value = e.acceptance_date;
				else
					__cmd.Parameters.Add("@acceptance_date", SqlDbType.DateTime).Value = DBNull.Value;
                __cmd.Parameters.AddWithValue("@supplier_name", e.supplier_name);
				__cmd.Parameters.Add("@is_method_statement", SqlDbType.Bit).Value = (e.is_method_statement?1:0);
				__cmd.Parameters.Add("@is_risk_assessment", SqlDbType.Bit).Value = (e.is_risk_assessment ? 1 : 0);
				__cmd.Parameters.Add("@is_manager_reviewed", SqlDbType.Bit).Value = (e.is_manager_reviewed ? 1 : 0);
				
				__cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
				// A null metadata id clears _MetadataID to NULL, which DeleteSuppliers cannot
				// match afterwards.
				if (null == e.ServiceMetadata.Id)
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = DBNull.Value;
				else
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = e.ServiceMetadata.Id;
					
				__cmd.ExecuteNonQuery();
			}
		}

		/// <summary>
		/// Removes only the supplier row. Trade links in tblSupplierTrades and users referring to
		/// this supplier_guid are not changed here.
		/// </summary>
		public void DeleteSuppliers(SqlCeOfflineEntity entity) {
			tblSuppliers e = (tblSuppliers)entity;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = DELETE_SUPPLIERS;
				__cmd.Parameters.Add("@ID", SqlDbType.NVarChar).Value = e.ServiceMetadata.Id;
				__cmd.ExecuteNonQuery();
			}
		}
		/// <summary>
		/// trade_id is cast directly to int and supplier_guid to Guid, so NULL in either throws. An
		/// empty table returns an empty list.
		/// </summary>
		public List<tblSupplierTrades> GetAllSupplierTrades() {
			List<tblSupplierTrades> result = new List<tblSupplierTrades>();
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_ALL_SUPPLIERTRADES;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				while (__result.Read())
				{
					tblSupplierTrades row = new tblSupplierTrades { sup_trade_guid = (Guid)__result["sup_trade_guid"], trade_id =  (int)__result["trade_id"], supplier_guid = (Guid)__result["supplier_guid"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string } };
					result.Add(row);
				}
			}
			return result;
		}

		/// <summary>
		/// Returns null when the trade link guid is unknown or tombstoned.
		/// </summary>
		public tblSupplierTrades GetSupplierTrade(Guid sup_trade_guid) {
			tblSupplierTrades row = null;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_SUPPLIERTRADE;
				__cmd.Parameters.Add("@sup_trade_guid", SqlDbType.UniqueIdentifier).Value = sup_trade_guid;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				if (__result.Read())
				{
					row = new tblSupplierTrades { sup_trade_guid = (Guid)__result["sup_trade_guid"], trade_id =  (int)__result["trade_id"], supplier_guid = (Guid)__result["supplier_guid"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string } };
				}
			}
			return row;
		}
		/// <summary>
		/// Returns the first live link matching both supplier_guid and trade_id, or null when there
		/// is none. It does not check that the match is unique.
		/// </summary>
		public tblSupplierTrades GetSupplierTrade_By_UserAndLocation(Guid supplier_guid, int trade_id)
		{
			tblSupplierTrades row = null;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_SUPPLIERTRADE_BY_UL;
				__cmd.Parameters.Add("@supplier_guid", SqlDbType.UniqueIdentifier).Value = supplier_guid;
				__cmd.Parameters.Add("@trade_id", SqlDbType.Int).Value = trade_id;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				if (__result.Read())
				{
					row = new tblSupplierTrades { sup_trade_guid = (Guid)__result["sup_trade_guid"], trade_id = (int)__result["trade_id"], supplier_guid = (Guid)__result["supplier_guid"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string } };
				}
			}
			return row;
		}
		/// <summary>
		/// Probes tblSupplierTrades by sup_trade_guid only, without regard to IsTombstone.
		/// </summary>
		public bool SupplierTradeExists(SqlCeOfflineEntity entity) {
			tblSupplierTrades e = (tblSupplierTrades)entity;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_SUPPLIERTRADES;
				__cmd.Parameters.Add("@ID", SqlDbType.UniqueIdentifier).Value = e.sup_trade_guid;
				object __result = __cmd.ExecuteScalar();
				return null != __result;
			}
		}

		public void InsertSupplierTrades(SqlCeOfflineEntity entity) {
			InsertSupplierTrades(entity, false);
		}
		/// <summary>
		/// A missing metadata id becomes the sync URL followed by
		/// tblSupplierTrades(sup_trade_guid=guid'G'). Exceptions propagate.
		/// </summary>
		public void InsertSupplierTrades(SqlCeOfflineEntity entity, bool isDirty) {
			tblSupplierTrades e = (tblSupplierTrades)entity;;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = INSERT_SUPPLIERTRADES;
				__cmd.Parameters.Add("@sup_trade_guid", SqlDbType.UniqueIdentifier).Value = e.sup_trade_guid;
				__cmd.Parameters.Add("@trade_id", SqlDbType.Int).Value = e.trade_id;
				__cmd.Parameters.Add("@supplier_guid", SqlDbType.UniqueIdentifier).Value = e.supplier_guid;
				
				__cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
				if (null == e.ServiceMetadata.Id)
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = Settings.SyncServiceUrlClient.Replace("ADDRESS", Utility.Address) + "tblSupplierTrades(sup_trade_guid=guid'" + e.sup_trade_guid + "')";
				else
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = e.ServiceMetadata.Id;

				__cmd.ExecuteNonQuery();
			}
		}

		public void UpdateSupplierTrades(SqlCeOfflineEntity entity) {
			UpdateSupplierTrades(entity, false);
		}
		/// <summary>
		/// Replaces trade_id, supplier_guid, IsDirty and _MetadataID on the link with this
		/// sup_trade_guid.
		/// </summary>
		public void UpdateSupplierTrades(SqlCeOfflineEntity entity, bool isDirty) {
			tblSupplierTrades e = (tblSupplierTrades)entity;;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = UPDATE_SUPPLIERTRADES;
				__cmd.Parameters.Add("@sup_trade_guid", SqlDbType.UniqueIdentifier).Value = e.sup_trade_guid;
				__cmd.Parameters.Add("@trade_id", SqlDbType.Int).Value = e.trade_id;
				__cmd.Parameters.Add("@supplier_guid", SqlDbType.UniqueIdentifier).Value = e.supplier_guid;
				
				__cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
				if (null == e.ServiceMetadata.Id)
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = DBNull.Value;
				else
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = e.ServiceMetadata.Id;
					
				__cmd.ExecuteNonQuery();
			}
		}

		/// <summary>
		/// Removes the trade link whose _MetadataID equals the entity's metadata id.
		/// </summary>
		public void DeleteSupplierTrades(SqlCeOfflineEntity entity) {
			tblSupplierTrades e = (tblSupplierTrades)entity;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = DELETE_SUPPLIERTRADES;
				__cmd.Parameters.Add("@ID", SqlDbType.NVarChar).Value = e.ServiceMetadata.Id;
				__cmd.ExecuteNonQuery();
			}
		}
		/// <summary>
		/// Both boolean flags are cast directly and must not be NULL. The result is empty, not
		/// null, when there are no live links.
		/// </summary>
		public List<tblUserLocations> GetAllUserLocations() {
			List<tblUserLocations> result = new List<tblUserLocations>();
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_ALL_USERLOCATIONS;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				while (__result.Read())
				{
					tblUserLocations row = new tblUserLocations { user_location_guid = (Guid)__result["user_location_guid"], location_id =  (int)__result["location_id"], user_guid = (Guid)__result["user_guid"], is_jobsafety =  (bool)__result["is_jobsafety"], is_inducted =  (bool)__result["is_inducted"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string } };
					result.Add(row);
				}
			}
			return result;
		}

		/// <summary>
		/// Returns null for an unknown or tombstoned user_location_guid.
		/// </summary>
		public tblUserLocations GetUserLocation(Guid user_location_guid) {
			tblUserLocations row = null;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_USERLOCATION;
				__cmd.Parameters.Add("@user_location_guid", SqlDbType.UniqueIdentifier).Value = user_location_guid;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				if (__result.Read())
				{
					row = new tblUserLocations { user_location_guid = (Guid)__result["user_location_guid"], location_id =  (int)__result["location_id"], user_guid = (Guid)__result["user_guid"], is_jobsafety =  (bool)__result["is_jobsafety"], is_inducted =  (bool)__result["is_inducted"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string } };
				}
			}
			return row;
		}
		/// <summary>
		/// Returns the first live link for this user at this location, or null. Several matching
		/// rows are not reported.
		/// </summary>
		public tblUserLocations GetUserLocation_By_UserAndLocation(Guid user_guid, int location_id)
		{
			tblUserLocations row = null;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_USERLOCATION_BY_UL;
				__cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = user_guid;
				__cmd.Parameters.Add("@location_id", SqlDbType.Int).Value = location_id;
				SqlCeDataReader __result = __cmd.ExecuteReader();
				if (__result.Read())
				{
					row = new tblUserLocations { user_location_guid = (Guid)__result["user_location_guid"], location_id = (int)__result["location_id"], user_guid = (Guid)__result["user_guid"], is_jobsafety = (bool)__result["is_jobsafety"], is_inducted = (bool)__result["is_inducted"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = false, Id = __result["_MetadataID"] as string } };
				}
			}
			return row;
		}
		/// <summary>
		/// True when any row with the entity's user_location_guid exists, tombstoned or not.
		/// </summary>
		public bool UserLocationsExists(SqlCeOfflineEntity entity) {
			tblUserLocations e = (tblUserLocations)entity;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = GET_USERLOCATIONS;
				__cmd.Parameters.Add("@ID", SqlDbType.UniqueIdentifier).Value = e.user_location_guid;
				object __result = __cmd.ExecuteScalar();
				return null != __result;
			}
		}

		public void InsertUserLocations(SqlCeOfflineEntity entity) {
			InsertUserLocations(entity, false);
		}
		public void InsertUserLocations(SqlCeOfflineEntity entity, bool isDirty) {
			tblUserLocations e = (tblUserLocations)entity;;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = INSERT_USERLOCATIONS;
				__cmd.Parameters.Add("@user_location_guid", SqlDbType.UniqueIdentifier).Value = e.user_location_guid;
				__cmd.Parameters.Add("@location_id", SqlDbType.Int).Value = e.location_id;
				__cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = e.user_guid;
				// Flags are stored as 1 or 0 in Bit parameters, as for suppliers.
				__cmd.Parameters.Add("@is_jobsafety", SqlDbType.Bit).Value = (e.is_jobsafety?1:0);
				__cmd.Parameters.Add("@is_inducted", SqlDbType.Bit).Value = (e.is_inducted?1:0);
				
				__cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
				// Here a missing metadata id is stored as NULL, and UpdateUserLocations is the
				// method that builds the URL-based id. A link inserted without an id therefore
				// gets one only when it is later updated, and until then DeleteUserLocations
				// cannot match it.
				if (null == e.ServiceMetadata.Id)
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = DBNull.Value;
				else
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = e.ServiceMetadata.Id;

				__cmd.ExecuteNonQuery();
			}
		}

		public void UpdateUserLocations(SqlCeOfflineEntity entity) {
			UpdateUserLocations(entity, false);
		}
		/// <summary>
		/// Overwrites location, user, both flags, IsDirty and _MetadataID on the row with this
		/// user_location_guid.
		/// </summary>
		public void UpdateUserLocations(SqlCeOfflineEntity entity, bool isDirty) {
			tblUserLocations e = (tblUserLocations)entity;;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = UPDATE_USERLOCATIONS;
				__cmd.Parameters.Add("@user_location_guid", SqlDbType.UniqueIdentifier).Value = e.user_location_guid;
				__cmd.Parameters.Add("@location_id", SqlDbType.Int).Value = e.location_id;
				__cmd.Parameters.Add("@user_guid", SqlDbType.UniqueIdentifier).Value = e.user_guid;
				__cmd.Parameters.Add("@is_jobsafety", SqlDbType.Bit).Value = (e.is_jobsafety?1:0);
				__cmd.Parameters.Add("@is_inducted", SqlDbType.Bit).Value = (e.is_inducted?1:0);
				
				__cmd.Parameters.Add("@IsDirty", SqlDbType.Bit).Value = isDirty;
				// A missing id is built from the sync service URL with suffix
				// tblUserLocations(user_location_guid=guid'G').
				if (null == e.ServiceMetadata.Id)
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = Settings.SyncServiceUrlClient.Replace("ADDRESS", Utility.Address) + "tblUserLocations(user_location_guid=guid'" + e.user_location_guid + "')";
				else
					__cmd.Parameters.Add("@MetadataId", SqlDbType.NVarChar, 250).Value = e.ServiceMetadata.Id;

				__cmd.ExecuteNonQuery();
			}
		}

		/// <summary>
		/// Removes the link whose _MetadataID equals the entity's id. Rows with a NULL _MetadataID
		/// stay in place.
		/// </summary>
		public void DeleteUserLocations(SqlCeOfflineEntity entity) {
			tblUserLocations e = (tblUserLocations)entity;
			using (SqlCeCommand __cmd = new SqlCeCommand())
			{
				__cmd.Connection = GetSqlCeConnection();
				__cmd.CommandText = DELETE_USERLOCATIONS;
				__cmd.Parameters.Add("@ID", SqlDbType.NVarChar).Value = e.ServiceMetadata.Id;
				__cmd.ExecuteNonQuery();
			}
		}
        #endregion 

        /// <summary>
        /// Registers the single-argument overloads, which write IsDirty = 0, in four maps keyed by
        /// concrete entity Type, so each of the six row types resolves to its own table method.
        /// _getCommands holds the existence checks, not the row readers. A row type not listed here
        /// has no handler in any of the maps.
        /// </summary>
        public ClientHandler() {
			#region "Initialize Maps"
			_insertCommands.Add(typeof(tblUsers), new Action<SqlCeOfflineEntity>(InsertUsers));
			_insertCommands.Add(typeof(tblUserPPE), new Action<SqlCeOfflineEntity>(InsertUserPPE));
			_insertCommands.Add(typeof(tblSuppliers), new Action<SqlCeOfflineEntity>(InsertSuppliers));
			_insertCommands.Add(typeof(tblFingerPrints), new Action<SqlCeOfflineEntity>(InsertFingerPrints));
			_insertCommands.Add(typeof(tblUserLocations), new Action<SqlCeOfflineEntity>(InsertUserLocations));
			_insertCommands.Add(typeof(tblSupplierTrades), new Action<SqlCeOfflineEntity>(InsertSupplierTrades));
			
			_updateCommands.Add(typeof(tblUsers), new Action<SqlCeOfflineEntity>(UpdateUsers));
			_updateCommands.Add(typeof(tblUserPPE), new Action<SqlCeOfflineEntity>(UpdateUserPPE));
			_updateCommands.Add(typeof(tblSuppliers), new Action<SqlCeOfflineEntity>(UpdateSuppliers));
			_updateCommands.Add(typeof(tblFingerPrints), new Action<SqlCeOfflineEntity>(UpdateFingerPrints));
			_updateCommands.Add(typeof(tblUserLocations), new Action<SqlCeOfflineEntity>(UpdateUserLocations));
			_updateCommands.Add(typeof(tblSupplierTrades), new Action<SqlCeOfflineEntity>(UpdateSupplierTrades));
			
			_deleteCommands.Add(typeof(tblUsers), new Action<SqlCeOfflineEntity>(DeleteUsers));
			_deleteCommands.Add(typeof(tblUserPPE), new Action<SqlCeOfflineEntity>(DeleteUserPPE));
			_deleteCommands.Add(typeof(tblSuppliers), new Action<SqlCeOfflineEntity>(DeleteSuppliers));
			_deleteCommands.Add(typeof(tblFingerPrints), new Action<SqlCeOfflineEntity>(DeleteFingerPrints));
			_deleteCommands.Add(typeof(tblUserLocations), new Action<SqlCeOfflineEntity>(DeleteUserLocations));
			_deleteCommands.Add(typeof(tblSupplierTrades), new Action<SqlCeOfflineEntity>(DeleteSupplierTrades));
			
			_getCommands.Add(typeof(tblUsers), new Func<SqlCeOfflineEntity, bool>(UsersExists));
			_getCommands.Add(typeof(tblUserPPE), new Func<SqlCeOfflineEntity, bool>(UserPPEExists));
			_getCommands.Add(typeof(tblSuppliers), new Func<SqlCeOfflineEntity, bool>(SuppliersExists));
			_getCommands.Add(typeof(tblFingerPrints), new Func<SqlCeOfflineEntity, bool>(FingerPrintsExists));
			_getCommands.Add(typeof(tblUserLocations), new Func<SqlCeOfflineEntity, bool>(UserLocationsExists));
			_getCommands.Add(typeof(tblSupplierTrades), new Func<SqlCeOfflineEntity, bool>(SupplierTradeExists));
			#endregion
		}
		/// <summary>
		/// Works over the six tables in the order listed. For each table, tombstoned rows are
		/// deleted first and the remaining IsDirty flags are then cleared. On any error, Rollback
		/// is called and the exception is rethrown to the caller. Calling this before GetChanges
		/// discards pending local changes, because the flags it clears are exactly what GetChanges
		/// selects on.
		/// </summary>
		public override void ResetDirtyAndDeleteTombstones()
		{
			using (SqlCeConnection conn = GetSqlCeConnection())
			{
				SqlCeTransaction t = _connection.BeginTransaction();
				// Table names come only from this fixed array and are concatenated into the
				// statements below. A newly synced table has to be listed here as well as read in
				// GetChanges.
				var tables = new[] { "tblUsers", "tblUserPPE", "tblUserLocations", "tblFingerPrints", "tblSuppliers", "tblSupplierTrades" };
				try
				{
					for (int i = 0; i < tables.Length; i++)
					{
				using (SqlCeCommand cmd = new SqlCeCommand())
				{
						// Deleting tombstones before the flag reset means the UPDATE that follows
						// touches only rows that remain.
						cmd.CommandText = "DELETE FROM [" + tables[i] + "] WHERE [IsTombstone]=1;";
						cmd.Connection = GetSqlCeConnection();
						cmd.ExecuteNonQuery();
					}
				using (SqlCeCommand cmd = new SqlCeCommand())
				{
						cmd.CommandText = "UPDATE [" + tables[i] + "] SET [IsDirty]=0 WHERE [IsDirty]=1";
						cmd.Connection = GetSqlCeConnection();
						cmd.ExecuteNonQuery();
					}
					}
					// Commit is reached only after all six tables finished. For example, an
					// exception on tblSuppliers skips it and goes straight to Rollback.
					t.Commit();

				}
				catch
				{
					t.Rollback();
					throw;
				}
			}
		}
		/// <summary>
		/// Collects dirty rows from all six tables into one list in a fixed order: users, user PPE,
		/// fingerprints, suppliers, user locations, supplier trades. Each row's IsTombstone and
		/// _MetadataID go into its ServiceMetadata, so the sync layer sees the stored id. Reading
		/// leaves IsDirty untouched, and the flags stay set until ResetDirtyAndDeleteTombstones
		/// runs.
		/// </summary>
		public override IEnumerable<SqlCeOfflineEntity> GetChanges(Guid state)
		{
			var changeList = new List<SqlCeOfflineEntity>();
			using (SqlCeConnection conn = GetSqlCeConnection())
			{
				SqlCeTransaction t = _connection.BeginTransaction();
				try
				{
					using (SqlCeCommand cmd = new SqlCeCommand(SELECT_CHANGED_USERS, GetSqlCeConnection()))
		{
			SqlCeDataReader __result = cmd.ExecuteReader();
						while (__result.Read())
						{
							// Same column mapping as GetAllUsers, except that IsTombstone comes
							// from the row instead of being fixed to false.
							tblUsers row = new tblUsers { user_guid = (Guid)__result["user_guid"], client_id = (int)__result["client_id"], supplier_guid = (Guid)__result["supplier_guid"], user_type_id = (int)__result["user_type_id"], first_name = __result["first_name"] as string, last_name = __result["last_name"] as string, mobile = __result["mobile"] as string, is_offline = (bool)__result["is_offline"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = (bool)__result["IsTombstone"], Id = __result["_MetadataID"] as string } };
							changeList.Add(row);
						}
					}

					using (SqlCeCommand cmd = new SqlCeCommand(SELECT_CHANGED_USERPPE, GetSqlCeConnection()))
					{
						SqlCeDataReader __result = cmd.ExecuteReader();
						while (__result.Read())
						{
							// PPE changes are mapped like GetAllUserPPE, with the stored tombstone
							// flag and metadata id.
							tblUserPPE row = new tblUserPPE { user_ppe_guid = (Guid)__result["user_ppe_guid"], user_guid = (Guid)__result["user_guid"], location_id = (int)__result["location_id"], ppe_id = (int)__result["ppe_id"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = (bool)__result["IsTombstone"], Id = __result["_MetadataID"] as string } };
							changeList.Add(row);
						}
					}
					using (SqlCeCommand cmd = new SqlCeCommand(SELECT_CHANGED_FINGERPRINTS, GetSqlCeConnection()))
					{
						SqlCeDataReader __result = cmd.ExecuteReader();
						while (__result.Read())
						{
							// A NULL template throws here and, through the catch below, aborts the
							// whole change read.
							tblFingerPrints row = new tblFingerPrints { fingerprint_guid = (Guid)__result["fingerprint_guid"], user_guid = (Guid)__result["user_guid"], fingerprint_template = (byte[])__result["fingerprint_template"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = (bool)__result["IsTombstone"], Id = __result["_MetadataID"] as string } };
							changeList.Add(row);
						}
					}
					using (SqlCeCommand cmd = new SqlCeCommand(SELECT_CHANGED_SUPPLIERS, GetSqlCeConnection()))
		{
			SqlCeDataReader __result = cmd.ExecuteReader();
						while (__result.Read())
						{
                            // Suppliers are mapped first and acceptance_date is added afterwards,
                            // so a NULL date is absorbed by the empty catch instead of failing the
                            // read.
                            tblSuppliers row = new tblSuppliers { supplier_guid = (Guid)__result["supplier_guid"], client_id = (int)__result["client_id"], supplier_name = __result["supplier_name"] as string, is_method_statement = (bool)__result["is_method_statement"], is_risk_assessment = (bool)__result["is_risk_assessment"], is_manager_reviewed = (bool)__result["is_manager_reviewed"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = (bool)__result["IsTombstone"], Id = __result["_MetadataID"] as string } };
                            try
                            {
                                row.acceptance_date = (DateTime)__result["acceptance_date"];
                            }
                            catch
                            {
                            }
							changeList.Add(row);
						}
					}
					using (SqlCeCommand cmd = new SqlCeCommand(SELECT_CHANGED_USERLOCATIONS, GetSqlCeConnection()))
					{
						SqlCeDataReader __result = cmd.ExecuteReader();
						while (__result.Read())
						{
							// User location changes carry their stored IsTombstone flag and
							// metadata id into ServiceMetadata.
							tblUserLocations row = new tblUserLocations { user_location_guid = (Guid)__result["user_location_guid"], location_id = (int)__result["location_id"], user_guid = (Guid)__result["user_guid"], is_jobsafety = (bool)__result["is_jobsafety"], is_inducted = (bool)__result["is_inducted"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = (bool)__result["IsTombstone"], Id = __result["_MetadataID"] as string } };
							changeList.Add(row);
						}
					}
					using (SqlCeCommand cmd = new SqlCeCommand(SELECT_CHANGED_SUPPLIERTRADES, GetSqlCeConnection()))
					{
						SqlCeDataReader __result = cmd.ExecuteReader();
						while (__result.Read())
						{
							// Trade link changes are the last group added, so they follow every
							// other table's rows in the list.
							tblSupplierTrades row = new tblSupplierTrades { sup_trade_guid = (Guid)__result["sup_trade_guid"], supplier_guid = (Guid)__result["supplier_guid"], trade_id = (int)__result["trade_id"], ServiceMetadata = new OfflineEntityMetadata { IsTombstone = (bool)__result["IsTombstone"], Id = __result["_MetadataID"] as string } };
							changeList.Add(row);
						}
					}
				}
				catch
				{
					// On any failure, Rollback is called and the exception is rethrown, so the
					// caller gets the error instead of a partial list.
					t.Rollback();
					throw;
				}
			}
			// The list is empty when nothing is dirty and is never null.
			return changeList;
		}
	}
}
