/*
 * A supplier row held as plain data: each property reads and writes its own private field with no
 * checks, and the class derives from SqlCeOfflineEntity so sync handlers can pass it as that type.
 * supplier_guid carries [Key] and identifies the row, and client_id ties it to a client by number.
 * The three is_ flags are set independently of one another and of acceptance_date.
 */
using System;
using Microsoft.Samples.Synchronization.ClientServices;

namespace Soldarix.DataEntities
{
    /// <summary>
    /// Represents a record in the "tblSuppliers" table: a contractor company and its paperwork state.
    /// </summary>
    public class tblSuppliers : SqlCeOfflineEntity
    {
        private Guid _supplier_guid;
        private int _client_id;
        /// <summary>
        /// Nullable, so a supplier with no acceptance date holds null rather than a placeholder
        /// date.
        /// </summary>
        private DateTime? _acceptance_date;
        private string _supplier_name;
        private bool _is_method_statement;
        private bool _is_risk_assessment;
        private bool _is_manager_reviewed;

        [Key]
        public Guid supplier_guid
        {
            get { return _supplier_guid; }
            set { _supplier_guid = value; }
        }

        public int client_id
        {
            get { return _client_id; }
            set { _client_id = value; }
        }

        public DateTime? acceptance_date
        {
            get { return _acceptance_date; }
            set { _acceptance_date = value; }
        }

        public string supplier_name
        {
            get { return _supplier_name; }
            set { _supplier_name = value; }
        }

        public bool is_method_statement
        {
            get { return _is_method_statement; }
            set { _is_method_statement = value; }
        }

        public bool is_risk_assessment
        {
            get { return _is_risk_assessment; }
            set { _is_risk_assessment = value; }
        }

        public bool is_manager_reviewed
        {
            get { return _is_manager_reviewed; }
            set { _is_manager_reviewed = value; }
        }
    }
}
