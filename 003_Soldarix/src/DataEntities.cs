/*
 * Defines entity classes for offline synchronization: an abstract base that gives every entity its
 * own sync metadata object, and two row types built from plain field-backed properties, each with
 * one property marked [Key].
 */
using System;
using System.Data.SqlClient;

using Microsoft.Samples.Synchronization.ClientServices;
using Microsoft.Samples.Synchronization.ClientServices.SqlServerCe;

/*
 * 
 * NOTE: Type mapping between .Net types to Sql Ce Types is specified in the link below
 * http://msdn2.microsoft.com/en-us/library/system.data.sqlclient.sqlparameter.sqldbtype.aspx
 * 
 */
namespace Soldarix
{
    #region SqlCeOfflineEntity
    public abstract class SqlCeOfflineEntity : IOfflineEntity
    {
        private OfflineEntityMetadata _serviceMetadata;

        /// <summary>
        /// Creates the metadata object up front so ServiceMetadata is never null on a new entity,
        /// though the setter can later replace it with any value, including null.
        /// </summary>
        protected SqlCeOfflineEntity()
        {
            _serviceMetadata = new OfflineEntityMetadata();
        }

        public OfflineEntityMetadata ServiceMetadata
        {
            get
            {
                return _serviceMetadata;
            }
            set
            {
                _serviceMetadata = value;
            }
        }
    }
    #endregion

}

namespace Soldarix.DataEntities
{
    #region tblUserLocation
    /// <summary>
    /// One user-location row, identified by the Guid in user_location_guid; location_id starts at 0
    /// and both flags at false until assigned.
    /// </summary>
    public class tblUserLocations : SqlCeOfflineEntity
    {
        Guid _user_location_guid;
        Guid _user_guid;
        int _location_id;
        bool _is_jobsafety;
        bool _is_inducted;

        [Key]
        public Guid user_location_guid { get { return _user_location_guid; } set { _user_location_guid = value; } }
        public Guid user_guid { get { return _user_guid; } set { _user_guid = value; } }
        public int location_id { get { return _location_id; } set { _location_id = value; } }
        public bool is_jobsafety { get { return _is_jobsafety; } set { _is_jobsafety = value; } }
        public bool is_inducted { get { return _is_inducted; } set { _is_inducted = value; } }
    }
    #endregion

    #region tblPPE
	/// <summary>
	/// Keyed by the integer ppe_id; ppe_item stays null until set.
	/// </summary>
	public class tblPPE : SqlCeOfflineEntity
	{
        int _ppe_id;
        string _ppe_item;

        [Key]
        public int ppe_id { get { return _ppe_id; } set { _ppe_id = value; } }
        public string ppe_item { get { return _ppe_item; } set { _ppe_item = value; } }
	}
	#endregion

}
