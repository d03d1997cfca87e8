// Stand-in for the sync client toolkit's provider contract (Microsoft.Samples.Synchronization.ClientServices): what CacheController asks of the local store.
using System;
using System.Collections.Generic;

namespace Microsoft.Samples.Synchronization.ClientServices
{
    /// <summary>The local store behind one CacheController: its anchor, its changes and where downloads go.</summary>
    public abstract class OfflineSyncProvider
    {
        /// <summary>The anchor the server sent with the last download of this store, or null before the first.</summary>
        public abstract byte[] GetServerBlob();

        /// <summary>The local rows to upload in the refresh identified by state.</summary>
        public abstract IEnumerable<IOfflineEntity> GetChanges(Guid state);

        /// <summary>Called once the server has stored the rows GetChanges returned for state.</summary>
        public abstract void OnChangesUploaded(Guid state);

        /// <summary>Stores the downloaded rows (tombstones delete) together with the server's new anchor.</summary>
        public abstract void SaveDownloadedChanges(byte[] serverBlob, IEnumerable<IOfflineEntity> entities);
    }
}
