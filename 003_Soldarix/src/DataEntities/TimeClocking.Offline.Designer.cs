using System;
using Microsoft.Samples.Synchronization.ClientServices;

#pragma warning disable 1591

namespace Soldarix.DataEntities
{
    public class tblVersion : SqlCeOfflineEntity
    {
        private int _id;
        private System.Nullable<double> _no;

        private System.Nullable<System.DateTime> _version_date;

        [Microsoft.Samples.Synchronization.ClientServices.KeyAttribute()]
        public int id
        {
            get
            {
                return this._id;
            }
            set
            {
                this._id = value;
            }
        }

        public System.Nullable<double> no
        {
            get
            {
                return this._no;
            }
            set
            {
                this._no = value;
            }
        }

        public System.Nullable<System.DateTime> version_date
        {
            get
            {
                return this._version_date;
            }
            set
            {
                this._version_date = value;
            }
        }
    }
}
