/*
 * Saves records received from a sync service into a local SQL Server Compact database, and keeps
 * one anchor blob per scope that the server sends back. Subclasses fill the per-type delegate
 * tables. SaveDownloadedChanges looks up each entity's runtime type in those tables: tombstones
 * are deleted, and other entities are updated when the get delegate reports them present or
 * inserted otherwise. It then writes the anchor and commits, or rolls back and rethrows on any
 * failure. Every instance shares one static connection, which GetSqlCeConnection opens on demand
 * and CloseConnection tears down.
 */
using System;
using System.Data;
using Microsoft.Samples.Synchronization.ClientServices;
using System.Data.SqlServerCe;
using System.Collections;
using System.Data.Common;
using System.Collections.Generic;

namespace Soldarix
{
    public class SqlCEHandler : IDisposable
    {
        protected bool _isDisposed;
        /// <summary>
        /// Keyed by the entity's runtime type, so a type with no entry makes the lookup throw
        /// KeyNotFoundException, and the whole batch is rolled back.
        /// </summary>
        protected readonly Dictionary<Type, Action<SqlCeOfflineEntity>> _insertCommands = new Dictionary<Type, Action<SqlCeOfflineEntity>>();
        protected readonly Dictionary<Type, Action<SqlCeOfflineEntity>> _updateCommands = new Dictionary<Type, Action<SqlCeOfflineEntity>>();
        protected readonly Dictionary<Type, Action<SqlCeOfflineEntity>> _deleteCommands = new Dictionary<Type, Action<SqlCeOfflineEntity>>();
        protected readonly Dictionary<Type, Action<SqlCeOfflineEntity>> _tombstoneCommands = new Dictionary<Type, Action<SqlCeOfflineEntity>>();
        /// <summary>
        /// Returns true when the entity already exists locally, which selects the update delegate
        /// instead of the insert delegate.
        /// </summary>
        protected readonly Dictionary<Type, Func<SqlCeOfflineEntity, bool>> _getCommands = new Dictionary<Type, Func<SqlCeOfflineEntity, bool>>();
        /// <summary>
        /// Static, so every handler instance and subclass works on this one connection, and a
        /// Dispose or CloseConnection through any of them affects all.
        /// </summary>
        protected static SqlCeConnection _connection = new SqlCeConnection(DataStoreHelper.DbConnectionString);
        
        const string GET_ANCHOR = "SELECT [Anchor] FROM [__sync] WHERE [scope]=@scope";
        const string DELETE_ANCHOR = "DELETE FROM [__sync] WHERE [scope]=@scope";
        /// <summary>
        /// There is no UPDATE statement: SaveAnchor deletes the scope's row and then inserts a new
        /// one, and the INSERT relies on the table's column order being anchor first, then scope.
        /// </summary>
        const string UPDATE_ANCHOR = "INSERT INTO [__sync] VALUES (@Anchor, @scope)";

        public SqlCEHandler()
        {
        }

        /// <summary>
        /// The base version does nothing, so a subclass must override it for anything to be reset.
        /// </summary>
        public virtual void ResetDirtyAndDeleteTombstones()
        {
        }

        /// <summary>
        /// With this base version, a handler that does not override it reports no local changes to
        /// upload.
        /// </summary>
        public virtual IEnumerable<SqlCeOfflineEntity> GetChanges(Guid state)
        {
            List<SqlCeOfflineEntity> entities = new List<SqlCeOfflineEntity>();
            return entities;
        }

        public void SaveDownloadedChanges(byte[] serverBlob, IEnumerable<SqlCeOfflineEntity> entities)
        {
            using (SqlCeConnection cnn = GetSqlCeConnection())
            {
                // GetSqlCeConnection returns the shared _connection, so cnn and the transaction's
                // connection are the same object.
                SqlCeTransaction tran = _connection.BeginTransaction();
                try
                {
                    foreach (var entity in entities)
                    {
                        if (entity.ServiceMetadata.IsTombstone)
                        {
                            Action<SqlCeOfflineEntity> command = _deleteCommands[entity.GetType()];
                            command(entity);
                        }
                        else
                        {
                            Func<SqlCeOfflineEntity, bool> getComand = _getCommands[entity.GetType()];
                            if (getComand(entity))
                            {
                                Action<SqlCeOfflineEntity> command = _updateCommands[entity.GetType()];
                                command(entity);
                            }
                            else
                            {
                                Action<SqlCeOfflineEntity> command = _insertCommands[entity.GetType()];
                                command(entity);
                            }
                        }
                    }

                    //Save the new anchor that was sent from the server
                    SaveAnchor(this.GetType().ToString(), serverBlob);

                    tran.Commit();
                }
                catch (Exception)
                {
                    tran.Rollback();
                    throw;
                }
            }
        }

        /// <summary>
        /// Returns null when no row matches the scope or the stored value is not a byte array, as
        /// on a first sync.
        /// </summary>
        public byte[] GetAnchor(string scope)
        {
            using (SqlCeCommand anchorCmd = new SqlCeCommand())
            {
                anchorCmd.Connection = GetSqlCeConnection();
                anchorCmd.CommandText = GET_ANCHOR;
                anchorCmd.Parameters.AddWithValue("@scope", scope);

                object result = anchorCmd.ExecuteScalar();
                return result as byte[];
            }
        }

        public void SaveAnchor(string scope, byte[] anchor)
        {
            using (SqlCeCommand delAnchorCmd = new SqlCeCommand())
            {
                delAnchorCmd.Connection = GetSqlCeConnection();
                delAnchorCmd.CommandText = DELETE_ANCHOR;
                delAnchorCmd.Parameters.AddWithValue("@scope", scope);
                delAnchorCmd.ExecuteNonQuery();
            }

            using (SqlCeCommand anchorCmd = new SqlCeCommand())
            {
                anchorCmd.Connection = GetSqlCeConnection();
                anchorCmd.CommandText = UPDATE_ANCHOR;
                anchorCmd.Parameters.AddWithValue("@Anchor", anchor);
                anchorCmd.Parameters.AddWithValue("@scope", scope);
                anchorCmd.ExecuteNonQuery();
            }
        }

        protected SqlCeConnection GetSqlCeConnection()
        {
            // Covers the case after CloseConnection has set the field to null.
            if (_connection == null)
            {
                _connection = new SqlCeConnection(DataStoreHelper.DbConnectionString);
            }

            try
            {
                if (_connection.State != ConnectionState.Open)
                {
                    _connection.Open();
                }
            }
            catch (ObjectDisposedException)
            {
                _connection = new SqlCeConnection(DataStoreHelper.DbConnectionString);
                _connection.Open();
            }
            return _connection;
        }

        public static void CloseConnection()
        {
            // An already closed connection is left in the field and not nulled or disposed.
            if (_connection != null && _connection.State != ConnectionState.Closed)
            {
                _connection.Close();
                _connection.Dispose();
                _connection = null;
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            // The flag makes repeated Dispose calls no-ops.
            if (!_isDisposed)
            {
                if (disposing)
                {
                    CloseConnection();
                }
                _isDisposed = true;
            }
        }
    }
}
