/*
 * A journey-type row held as plain data: each property reads and writes its own private field with
 * no checks, and deriving from SqlCeOfflineEntity lets the sync handlers take it through their
 * SqlCeOfflineEntity-typed methods. [Key] marks id as the row key, passenger and use_fuel_type are
 * independent flags, and sort is stored as given.
 */
using Microsoft.Samples.Synchronization.ClientServices;

namespace Soldarix.DataEntities
{
    /// <summary>
    /// Represents a record in the "tblJourneyType" table (BREEAM means of travel).
    /// </summary>
    public class tblJourneyType : SqlCeOfflineEntity
    {
        private int _id;
        private string _name;
        private bool _passenger;
        private int _sort;
        private bool _use_fuel_type;

        [Key]
        public int id
        {
            get { return _id; }
            set { _id = value; }
        }

        public string name
        {
            get { return _name; }
            set { _name = value; }
        }

        public bool passenger
        {
            get { return _passenger; }
            set { _passenger = value; }
        }

        public int sort
        {
            get { return _sort; }
            set { _sort = value; }
        }

        public bool use_fuel_type
        {
            get { return _use_fuel_type; }
            set { _use_fuel_type = value; }
        }
    }
}
