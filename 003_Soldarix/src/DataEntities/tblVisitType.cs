/*
 * A visit-type row: visit_type_id is the [Key] and visit_name its text, both kept in private
 * fields with no checks, in a SqlCeOfflineEntity subclass so sync handlers can carry it.
 */
using Microsoft.Samples.Synchronization.ClientServices;

namespace Soldarix.DataEntities
{
    /// <summary>
    /// Represents a record in the "tblVisitType" table.
    /// </summary>
    public class tblVisitType : SqlCeOfflineEntity
    {
        private int _visit_type_id;
        private string _visit_name;

        [Key]
        public int visit_type_id
        {
            get { return _visit_type_id; }
            set { _visit_type_id = value; }
        }

        public string visit_name
        {
            get { return _visit_name; }
            set { _visit_name = value; }
        }
    }
}
