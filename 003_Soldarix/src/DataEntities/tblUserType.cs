/*
 * Holds one user-type lookup row, an integer id and its name, as an offline-sync entity.
 */
using Microsoft.Samples.Synchronization.ClientServices;

namespace Soldarix.DataEntities
{
    /// <summary>
    /// Represents a record in the "tblUserType" table.
    /// </summary>
    public class tblUserType : SqlCeOfflineEntity
    {
        private int _user_type_id;
        private string _user_type_name;

        /// <summary>
        /// user_type_id is the key; tblUsers and tblTimes carry a column of the same name.
        /// </summary>
        [Key]
        public int user_type_id
        {
            get { return _user_type_id; }
            set { _user_type_id = value; }
        }

        public string user_type_name
        {
            get { return _user_type_name; }
            set { _user_type_name = value; }
        }
    }
}
