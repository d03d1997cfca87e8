/*
 * Holds one row pairing a supplier Guid with an integer trade_id, as an offline-sync entity of
 * plain field-backed properties.
 */
using Microsoft.Samples.Synchronization.ClientServices;
using System;

namespace Soldarix.DataEntities
{
    /// <summary>
    /// Represents a record in the "tblSupplierTrades" table.
    /// </summary>
    public class tblSupplierTrades : SqlCeOfflineEntity
    {
        private Guid _sup_trade_guid;
        private Guid _supplier_guid;
        private int _trade_id;

        /// <summary>
        /// sup_trade_guid is the key; trade_id reads 0 until set, and no check ties either column
        /// to an existing supplier or trade row.
        /// </summary>
        [Key]
        public Guid sup_trade_guid
        {
            get { return _sup_trade_guid; }
            set { _sup_trade_guid = value; }
        }

        public Guid supplier_guid
        {
            get { return _supplier_guid; }
            set { _supplier_guid = value; }
        }

        public int trade_id
        {
            get { return _trade_id; }
            set { _trade_id = value; }
        }
    }
}
