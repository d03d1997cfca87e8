/*
 * Holds one user row, with a Guid key, client and supplier ids, a type id, first and last name,
 * mobile number, an offline flag and a last login time, as an offline-sync entity. Every property
 * only reads and writes its private field.
 */
using Microsoft.Samples.Synchronization.ClientServices;
using System;

namespace Soldarix.DataEntities
{
    /// <summary>
    /// Represents a record in the "tblUsers" table.
    /// </summary>
    public class tblUsers : SqlCeOfflineEntity
    {
        private Guid _user_guid;
        private int _client_id;
        private Guid _supplier_guid;
        private int _user_type_id;
        private string _first_name;
        private string _last_name;
        private string _mobile;
        private bool _is_offline;
        /// <summary>
        /// _last_login is a non-nullable DateTime, so an unset value reads as DateTime.MinValue
        /// rather than null.
        /// </summary>
        private DateTime _last_login;

        [Key]
        public Guid user_guid
        {
            get { return _user_guid; }
            set { _user_guid = value; }
        }

        public int client_id
        {
            get { return _client_id; }
            set { _client_id = value; }
        }

        public Guid supplier_guid
        {
            get { return _supplier_guid; }
            set { _supplier_guid = value; }
        }

        public int user_type_id
        {
            get { return _user_type_id; }
            set { _user_type_id = value; }
        }

        public string first_name
        {
            get { return _first_name; }
            set { _first_name = value; }
        }

        public string last_name
        {
            get { return _last_name; }
            set { _last_name = value; }
        }

        public string mobile
        {
            get { return _mobile; }
            set { _mobile = value; }
        }

        public bool is_offline
        {
            get { return _is_offline; }
            set { _is_offline = value; }
        }

        /// <summary>
        /// Unlike the other properties, this one is named LastLogin rather than after its field's
        /// snake_case form, so anything that matches properties to columns by name sees LastLogin.
        /// </summary>
        public DateTime LastLogin
        {
            get { return _last_login; }
            set { _last_login = value; }
        }
    }
}
