using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.Samples.Synchronization.ClientServices;

namespace Soldarix
{
    /// <summary>
    /// The provider every scope in Utility hands to its CacheController: the storage handler's dirty
    /// rows go up, and the downloaded rows and the server's anchor are saved through the same handler.
    /// </summary>
    public class SqlCeOfflineSyncProvider : OfflineSyncProvider
    {
        SqlCEHandler _storageHandler;
        public SqlCEHandler StorageHandler { get { return _storageHandler; } set { _storageHandler = value; } }

        /// <summary>
        /// SaveDownloadedChanges stores the anchor under the handler's type name, not the scope name,
        /// so it is read back under the same key.
        /// </summary>
        public override byte[] GetServerBlob()
        {
            return _storageHandler.GetAnchor(_storageHandler.GetType().ToString());
        }

        public override IEnumerable<IOfflineEntity> GetChanges(Guid state)
        {
            return _storageHandler.GetChanges(state).Cast<IOfflineEntity>().ToList();
        }

        /// <summary>
        /// Runs only after the server has stored the rows, so a failed upload leaves them dirty for
        /// the next sync.
        /// </summary>
        public override void OnChangesUploaded(Guid state)
        {
            _storageHandler.ResetDirtyAndDeleteTombstones();
        }

        public override void SaveDownloadedChanges(byte[] serverBlob, IEnumerable<IOfflineEntity> entities)
        {
            _storageHandler.SaveDownloadedChanges(serverBlob, entities.Cast<SqlCeOfflineEntity>().ToList());
        }
    }
}
