/*
 * Holds one fingerprint row for a user as an offline-sync entity, with Guid key and owner columns
 * and a byte-array template.
 */
using Microsoft.Samples.Synchronization.ClientServices;
using System;

namespace Soldarix.DataEntities
{
    /// <summary>
    /// Represents a record in the "tblFingerPrints" table.
    /// </summary>
    public class tblFingerPrints : SqlCeOfflineEntity
    {
        private Guid _fingerprint_guid;
        private Guid _user_guid;
        private byte[] _fingerprint_template;

        [Key]
        public Guid fingerprint_guid
        {
            get { return _fingerprint_guid; }
            set { _fingerprint_guid = value; }
        }

        public Guid user_guid
        {
            get { return _user_guid; }
            set { _user_guid = value; }
        }

        /// <summary>
        /// The setter stores the array reference it is given and the getter returns that same
        /// array, so changing its bytes afterwards changes the entity's value; null is accepted.
        /// </summary>
        public byte[] fingerprint_template
        {
            get { return _fingerprint_template; }
            set { _fingerprint_template = value; }
        }
    }
}
