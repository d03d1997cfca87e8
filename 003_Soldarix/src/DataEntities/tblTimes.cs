/*
 * Holds one time record of a user at a location, with login and logoff dates, GPS coordinates and
 * signature byte arrays, as an offline-sync entity. Most properties only read and write their
 * private fields; the two signature setters are the exception and cap how many bytes they keep.
 * login_date is a plain DateTime while logoff_date is nullable, so a record can hold a login with
 * no logoff yet.
 */
using Microsoft.Samples.Synchronization.ClientServices;
using System;
using System.Data.SqlTypes;

namespace Soldarix.DataEntities
{
    /// <summary>
    /// Represents a record in the "tblTimes" table.
    /// </summary>
    public class tblTimes : SqlCeOfflineEntity
    {
        private Guid _time_guid;
        private int _location_id;
        private Guid _supplier_guid;
        private Guid _user_guid;

        /// <summary>
        /// These ids are nullable, so they can be left null instead of defaulting to 0.
        /// </summary>
        private int? _user_type_id;
        private int? _visit_type_id;
        private int? _device_id;
        private int? _dow_id;
        private DateTime _login_date;

        /// <summary>
        /// GPS values are non-nullable decimals, so missing coordinates read as 0 rather than null.
        /// </summary>
        private decimal _login_gps_longitude;
        private decimal _login_gps_latitude;
        private Byte[] _login_signature;
        private DateTime? _logoff_date;
        private decimal _logoff_gps_longitude;
        private decimal _logoff_gps_latitude;
        private Byte[] _logoff_signature;

        [Key]
        public Guid time_guid
        {
            get { return _time_guid; }
            set { _time_guid = value; }
        }

        public int location_id
        {
            get { return _location_id; }
            set { _location_id = value; }
        }

        public Guid supplier_guid
        {
            get { return _supplier_guid; }
            set { _supplier_guid = value; }
        }

        public Guid user_guid
        {
            get { return _user_guid; }
            set { _user_guid = value; }
        }

        public int? user_type_id
        {
            get { return _user_type_id; }
            set { _user_type_id = value; }
        }

        public int? visit_type_id
        {
            get { return _visit_type_id; }
            set { _visit_type_id = value; }
        }

        public int? device_id
        {
            get { return _device_id; }
            set { _device_id = value; }
        }

        public int? dow_id
        {
            get { return _dow_id; }
            set { _dow_id = value; }
        }

        /// <summary>
        /// A new instance holds DateTime.MinValue here until assigned.
        /// </summary>
        public DateTime login_date
        {
            get { return _login_date; }
            set { _login_date = value; }
        }

        public decimal login_gps_longitude
        {
            get { return _login_gps_longitude; }
            set { _login_gps_longitude = value; }
        }

        public decimal login_gps_latitude
        {
            get { return _login_gps_latitude; }
            set { _login_gps_latitude = value; }
        }

        public Byte[] login_signature
        {
            get { return _login_signature; }
            set
            {
                // An array longer than 8000 bytes is cut to its first 7999 bytes in a new array;
                // for example 9000 bytes in gives 7999 stored, while exactly 8000 bytes, a shorter
                // array or null is stored unchanged as the same reference.
                if (value != null && value.Length > 8000)
                {
                    Byte[] x = new Byte[7999];
                    Array.Copy(value, x, x.Length);
                    _login_signature = x;
                }
                else
                    _login_signature = value;
            }
        }

        public DateTime? logoff_date
        {
            get { return _logoff_date; }
            set { _logoff_date = value; }
        }

        public decimal logoff_gps_longitude
        {
            get { return _logoff_gps_longitude; }
            set { _logoff_gps_longitude = value; }
        }

        public decimal logoff_gps_latitude
        {
            get { return _logoff_gps_latitude; }
            set { _logoff_gps_latitude = value; }
        }

        public Byte[] logoff_signature
        {
            get { return _logoff_signature; }
            set
            {
                // Same rule as login_signature: more than 8000 bytes keeps only the first 7999 in
                // a fresh copy, and anything else is kept as given.
                if (value != null && value.Length > 8000)
                {
                    Byte[] x = new Byte[7999];
                    Array.Copy(value, x, x.Length);
                    _logoff_signature = x;
                }
                else
                    _logoff_signature = value;
            }
        }
    }
}
