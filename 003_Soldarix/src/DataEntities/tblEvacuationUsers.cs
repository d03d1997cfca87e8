/*
 * Holds one row linking an evacuation to a user through two Guid columns, as an offline-sync
 * entity whose properties only read and write private fields.
 */
using Microsoft.Samples.Synchronization.ClientServices;
using System;

namespace Soldarix.DataEntities
{
    /// <summary>
    /// Represents a record in the "tblEvacuationUsers" table.
    /// </summary>
    public class tblEvacuationUsers : SqlCeOfflineEntity
    {
        private Guid _evac_user_guid;
        private Guid _evac_guid;
        private Guid _user_guid;

        /// <summary>
        /// evac_user_guid is the key; a new instance holds Guid.Empty in all three columns until
        /// they are set.
        /// </summary>
        [Key]
        public Guid evac_user_guid
        {
            get { return _evac_user_guid; }
            set { _evac_user_guid = value; }
        }

        public Guid evac_guid
        {
            get { return _evac_guid; }
            set { _evac_guid = value; }
        }

        public Guid user_guid
        {
            get { return _user_guid; }
            set { _user_guid = value; }
        }
    }
}
