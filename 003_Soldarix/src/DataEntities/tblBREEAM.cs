/*
 * Holds one row of a synchronised table as a plain entity derived from SqlCeOfflineEntity. Each
 * column is a private field behind a get/set property that stores whatever it is given, with no
 * checks.
 */
using System;
using Microsoft.Samples.Synchronization.ClientServices;
using Soldarix.Entities;
using Soldarix.DataProcesses;

namespace Soldarix.DataEntities
{
  public class tblBREEAM : SqlCeOfflineEntity
  {
    private Guid _id;
     /// <summary>
     /// The Key attribute makes id the identifying column, so each row needs its own Guid here.
     /// </summary>
     [Key]
    public Guid id 
    {
      get { return _id; }
      set { _id = value; }
    }
    /// <summary>
    /// Apart from id and is_arrival, every column is nullable, so readers must check HasValue
    /// before using it.
    /// </summary>
    private Guid? _user_guid;
     public Guid? user_guid 
    {
      get { return _user_guid; }
      set { _user_guid = value; }
    }
    private int? _journey_type_id;
     public int? journey_type_id 
    {
      get { return _journey_type_id; }
      set { _journey_type_id = value; }
    }
    private DateTime? _start_time;
     public DateTime? start_time 
    {
      get { return _start_time; }
      set { _start_time = value; }
    }
    /// <summary>
    /// No rule links end_time to start_time, and either one may be null.
    /// </summary>
    private DateTime? _end_time;
     public DateTime? end_time 
    {
      get { return _end_time; }
      set { _end_time = value; }
    }
    private int? _fuel_type_id;
     public int? fuel_type_id 
    {
      get { return _fuel_type_id; }
      set { _fuel_type_id = value; }
    }
    /// <summary>
    /// The name matches the key of tblLocations, but here it is nullable while that key is not.
    /// </summary>
    private int? _location_id;
     public int? location_id 
    {
      get { return _location_id; }
      set { _location_id = value; }
    }
    private int? _mileage;
     public int? mileage 
    {
      get { return _mileage; }
      set { _mileage = value; }
    }
    /// <summary>
    /// This is a plain bool, so a new instance starts as false until it is set.
    /// </summary>
    private bool _is_arrival;
     public bool is_arrival 
    {
      get { return _is_arrival; }
      set { _is_arrival = value; }
    }
    
  }
}
