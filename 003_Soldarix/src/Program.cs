using System;
using System.Windows.Forms;

namespace Soldarix
{
  static class Program
  {
    /// <summary>
    /// The main entry point for the application.
    /// </summary>
    [STAThread]
    static void Main()
    {
        // The same setting as the main program's: host[:port] of the sync server, put in place of ADDRESS.
        Utility.Address = System.Configuration.ConfigurationManager.AppSettings["SyncServiceURL"];
        // ShowDialog blocks until the sync form closes. Main then returns, which ends the app.
        Sync mf = new Sync();
        mf.ShowDialog();
    }
  }

  public static class Settings
  {
    /// <summary>
    /// Null until some code assigns it.
    /// </summary>
    public static string ClientId;

    /// <summary>
    /// Each URL pairs with the scope of the same suffix, e.g. SyncServiceUrlTimes with
    /// SyncScopeTimes. These are mutable fields, so a change at run time affects every later
    /// reader.
    /// </summary>
    public static string SyncServiceUrlInit = "http://ADDRESS/InitLookupsSyncService.svc/";
    public static string SyncServiceUrlDevice = "http://ADDRESS/DeviceSyncService.svc/";
    public static string SyncServiceUrlDeviceSpec = "http://ADDRESS/DeviceSpecSyncService.svc/";
    public static string SyncServiceUrlClient = "http://ADDRESS/ClientSyncService.svc/";
    public static string SyncServiceUrlTimes = "http://ADDRESS/TimesSyncService.svc/";
    public static string SyncServiceUrlFinal = "http://ADDRESS/FinalSyncService.svc/";

    public static string SyncScopeInit = "InitLookups";
    public static string SyncScopeDevice = "Device";
    public static string SyncScopeDeviceSpec = "DeviceSpec";
    public static string SyncScopeClient = "Client";
    public static string SyncScopeTimes = "Times";
    public static string SyncScopeFinal = "Final";
  }
}
