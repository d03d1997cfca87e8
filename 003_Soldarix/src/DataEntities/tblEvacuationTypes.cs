/*
 * Holds one evacuation type, an integer id and a name, as an entity derived from
 * SqlCeOfflineEntity with plain get/set properties over private fields.
 */
using Microsoft.Samples.Synchronization.ClientServices;

namespace Soldarix.DataEntities
{
    public class tblEvacuationTypes : SqlCeOfflineEntity
    {
        private int _evac_type_id;
        private string _evac_type_name;

        /// <summary>
        /// The Key attribute marks this id as the entity's identifying value.
        /// </summary>
        [Key()]
        public int evac_type_id
        {
            get { return _evac_type_id; }
            set { _evac_type_id = value; }
        }
        public string evac_type_name
        {
            get { return _evac_type_name; }
            set { _evac_type_name = value; }
        }

        public tblEvacuationTypes()
        {
        }
    }
}
