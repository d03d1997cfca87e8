/*
 * Holds one device row as an offline-sync entity: a class deriving from SqlCeOfflineEntity with
 * one private backing field per column and a public property that reads or writes it. No property
 * validates, converts or reacts to its value, and each setter only assigns its field, so any rule
 * on ranges or formats must be kept by the code that fills or reads the object. Value-type columns
 * start at 0 or false until set, while the DateTime? and string columns start at null.
 */
using Microsoft.Samples.Synchronization.ClientServices;
using System;

namespace Soldarix.DataEntities
{
    /// <summary>
    /// Represents a record in the "tblDevices" table.
    /// </summary>
    public class tblDevices : SqlCeOfflineEntity
    {
        /// <summary>
        /// Integer identifiers and settings are non-nullable ints, so they read 0 on a new instance
        /// and 0 cannot be told apart from a value that was never assigned.
        /// </summary>
        private int _device_id;
        private string _device_name;
        private int _client_id;
        private int _network_id;
        private int _device_model_id;
        private int _sync_freq;
        /// <summary>
        /// String columns keep whatever reference is assigned, including null or an empty string;
        /// nothing trims them or checks their length.
        /// </summary>
        private string _db_password;
        private string _innovatrics_key;
        private string _mobile_number;
        private string _pin;
        private string _imei;
        private string _imsi;
        private string _sim;
        private string _os;
        private string _deviceuniqueid;
        /// <summary>
        /// tz_offset is an int and tz_name a free string; the two are stored side by side and
        /// nothing here keeps them consistent with each other.
        /// </summary>
        private int _tz_offset;
        private string _tz_name;
        private string _software_version;
        private string _software_version_url;
        /// <summary>
        /// The date columns are nullable, so an unset check, install or sync date stays null rather
        /// than becoming DateTime.MinValue.
        /// </summary>
        private DateTime? _software_check_date;
        private DateTime? _software_installed_date;
        /// <summary>
        /// Flags read false on a new instance until assigned.
        /// </summary>
        private bool _is_forced_install;
        private bool _is_showexit_btn;
        private bool _is_update_available;
        private DateTime? _lastsync_date;

        /// <summary>
        /// The [Key] attribute marks device_id as the entity's key column; it is the only property
        /// in this class so marked.
        /// </summary>
        [Key]
        public int device_id
        {
            get { return _device_id; }
            set { _device_id = value; }
        }

        public string device_name
        {
            get { return _device_name; }
            set { _device_name = value; }
        }

        public int client_id
        {
            get { return _client_id; }
            set { _client_id = value; }
        }

        public int network_id
        {
            get { return _network_id; }
            set { _network_id = value; }
        }

        public int device_model_id
        {
            get { return _device_model_id; }
            set { _device_model_id = value; }
        }

        public int sync_freq
        {
            get { return _sync_freq; }
            set { _sync_freq = value; }
        }

        public string db_password
        {
            get { return _db_password; }
            set { _db_password = value; }
        }

        public string innovatrics_key
        {
            get { return _innovatrics_key; }
            set { _innovatrics_key = value; }
        }

        public string mobile_number
        {
            get { return _mobile_number; }
            set { _mobile_number = value; }
        }

        public string pin
        {
            get { return _pin; }
            set { _pin = value; }
        }

        public string imei
        {
            get { return _imei; }
            set { _imei = value; }
        }

        public string imsi
        {
            get { return _imsi; }
            set { _imsi = value; }
        }

        public string sim
        {
            get { return _sim; }
            set { _sim = value; }
        }

        public string os
        {
            get { return _os; }
            set { _os = value; }
        }

        public string deviceuniqueid
        {
            get { return _deviceuniqueid; }
            set { _deviceuniqueid = value; }
        }

        public int tz_offset
        {
            get { return _tz_offset; }
            set { _tz_offset = value; }
        }

        public string tz_name
        {
            get { return _tz_name; }
            set { _tz_name = value; }
        }

        public string software_version
        {
            get { return _software_version; }
            set { _software_version = value; }
        }

        public string software_version_url
        {
            get { return _software_version_url; }
            set { _software_version_url = value; }
        }

        /// <summary>
        /// The getter returns the nullable exactly as stored, so callers must test HasValue before
        /// reading Value.
        /// </summary>
        public DateTime? software_check_date
        {
            get { return _software_check_date; }
            set { _software_check_date = value; }
        }

        public DateTime? software_installed_date
        {
            get { return _software_installed_date; }
            set { _software_installed_date = value; }
        }

        public bool is_forced_install
        {
            get { return _is_forced_install; }
            set { _is_forced_install = value; }
        }

        public bool is_showexit_btn
        {
            get { return _is_showexit_btn; }
            set { _is_showexit_btn = value; }
        }

        public bool is_update_available
        {
            get { return _is_update_available; }
            set { _is_update_available = value; }
        }

        public DateTime? lastsync_date
        {
            get { return _lastsync_date; }
            set { _lastsync_date = value; }
        }
    }
}
