/*
 * Describes one location as a synchronised row. It holds an int key and a separate Guid, an
 * optional client id, a name, a decimal GPS point with an integer perimeter, a text field and two
 * flags. Nothing checks coordinate ranges or the perimeter's sign.
 */
using System;
using Microsoft.Samples.Synchronization.ClientServices;
using Soldarix.Entities;
using Soldarix.DataProcesses;

namespace Soldarix.DataEntities
{
  public class tblLocations : SqlCeOfflineEntity
  {
    private int _location_id;
     /// <summary>
     /// The Key is the int location_id, not location_guid, and neither of them is nullable.
     /// </summary>
     [Key]
    public int location_id 
    {
      get { return _location_id; }
      set { _location_id = value; }
    }
    private Guid _location_guid;
     public Guid location_guid 
    {
      get { return _location_guid; }
      set { _location_guid = value; }
    }
    private int? _client_id;
     public int? client_id 
    {
      get { return _client_id; }
      set { _client_id = value; }
    }
    private string _location_name;
     public string location_name 
    {
      get { return _location_name; }
      set { _location_name = value; }
    }
    /// <summary>
    /// The coordinates are decimal, not double, so values are kept exactly as given. A new instance
    /// reads 0, 0.
    /// </summary>
    private decimal _gps_latitude;
     public decimal gps_latitude 
    {
      get { return _gps_latitude; }
      set { _gps_latitude = value; }
    }
    private decimal _gps_longitude;
     public decimal gps_longitude 
    {
      get { return _gps_longitude; }
      set { _gps_longitude = value; }
    }
    private int _gps_perimeter;
     public int gps_perimeter 
    {
      get { return _gps_perimeter; }
      set { _gps_perimeter = value; }
    }
    private string _hs_text;
     public string hs_text 
    {
      get { return _hs_text; }
      set { _hs_text = value; }
    }
    /// <summary>
    /// Both flags are plain bools and start as false on a new instance.
    /// </summary>
    private bool _use_BREEAM;
     public bool use_BREEAM 
    {
      get { return _use_BREEAM; }
      set { _use_BREEAM = value; }
    }
    private bool _is_current;
     public bool is_current 
    {
      get { return _is_current; }
      set { _is_current = value; }
    }
    
  }
}
