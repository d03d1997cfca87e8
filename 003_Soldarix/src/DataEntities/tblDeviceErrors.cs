/*
 * Records one exception as a synchronised row. The exception's type, messages, inner exception and
 * stack trace are kept as separate strings, keyed by a Guid and tagged with an int device id.
 */
using System;
using Microsoft.Samples.Synchronization.ClientServices;
using Soldarix.Entities;
using Soldarix.DataProcesses;

namespace Soldarix.DataEntities
{
  public class tblDeviceErrors : SqlCeOfflineEntity
  {
    private Guid _error_guid;
     /// <summary>
     /// The Key attribute makes error_guid the row identity, so each logged error needs a distinct
     /// Guid.
     /// </summary>
     [Key]
    public Guid error_guid 
    {
      get { return _error_guid; }
      set { _error_guid = value; }
    }
    /// <summary>
    /// This is a plain int, not nullable, so an unset device_id reads as 0.
    /// </summary>
    private int _device_id;
     public int device_id 
    {
      get { return _device_id; }
      set { _device_id = value; }
    }
    private string _exception_type;
     public string exception_type 
    {
      get { return _exception_type; }
      set { _exception_type = value; }
    }
    private string _error_message;
     public string error_message 
    {
      get { return _error_message; }
      set { _error_message = value; }
    }
    private string _exception_message;
     public string exception_message 
    {
      get { return _exception_message; }
      set { _exception_message = value; }
    }
    /// <summary>
    /// The inner exception is held as text, not as an Exception object. The string properties
    /// accept null and any length, and the setters do no trimming.
    /// </summary>
    private string _exception_innerexception;
     public string exception_innerexception 
    {
      get { return _exception_innerexception; }
      set { _exception_innerexception = value; }
    }
    private string _exception_stacktrace;
     public string exception_stacktrace 
    {
      get { return _exception_stacktrace; }
      set { _exception_stacktrace = value; }
    }
    
  }
}
