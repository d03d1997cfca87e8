/*
 * Holds one row linking a user Guid to a location_id and a ppe_id, as an offline-sync entity of
 * field-backed properties.
 */
using Microsoft.Samples.Synchronization.ClientServices;
using System;

namespace Soldarix.DataEntities
{
    /// <summary>
    /// Represents a record in the "tblUserPPE" table.
    /// </summary>
    public class tblUserPPE : SqlCeOfflineEntity
    {
        private Guid _user_ppe_guid;
        private Guid _user_guid;
        private int _location_id;
        private int _ppe_id;

        /// <summary>
        /// user_ppe_guid is the key; the int columns read 0 and the Guids Guid.Empty until set, and
        /// nothing checks that they refer to existing rows.
        /// </summary>
        [Key]
        public Guid user_ppe_guid
        {
            get { return _user_ppe_guid; }
            set { _user_ppe_guid = value; }
        }

        public Guid user_guid
        {
            get { return _user_guid; }
            set { _user_guid = value; }
        }

        public int location_id
        {
            get { return _location_id; }
            set { _location_id = value; }
        }

        public int ppe_id
        {
            get { return _ppe_id; }
            set { _ppe_id = value; }
        }
    }
}
