/*
 * Runs a fixed sequence of sync passes against a sync service and reports coarse progress through
 * a static event. Each pass pairs a local storage handler with a CacheController for one scope and
 * a set of entity types. Service URLs come from Settings, with the placeholder ADDRESS replaced by
 * the configurable server address. SyncAll runs the reference data first, then the device record,
 * then the scopes filtered by that device's client_id, then uploads of times and final records. A
 * last device pass stamps the last-sync time. The result tells whether the client pass downloaded
 * anything.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Samples.Synchronization.ClientServices;
using System.Data.SqlServerCe;

namespace Soldarix
{
    /// <summary>
    /// One mutable instance is reused across raises, so a listener that keeps it sees later
    /// changes.
    /// </summary>
    public class ProgressArgs
    {
        int percent;
        public int percentage { get { return percent; } set { percent = value; } }
    }

    public class Utility
    {
        /// <summary>
        /// Every raise in this class passes null as the sender.
        /// </summary>
        public delegate void ProgressHandler(Utility m, ProgressArgs e);
        static ProgressHandler OnProgress;
        public static event ProgressHandler Progress
        {
            add
            {
                // Locking on the Utility type serialises subscribe and unsubscribe, while raising
                // reads OnProgress without taking the lock.
                lock (typeof(Utility))
                {
                    OnProgress += value;
                }
            }
            remove
            {
                lock (typeof(Utility))
                {
                    OnProgress -= value;
                }
            }
        }
        /// <summary>
        /// Shared static progress state: SyncAll replaces it at the start and SyncTimes increments
        /// it, so its value only means something during one SyncAll call.
        /// </summary>
        public static ProgressArgs pargs = new ProgressArgs();
        public static string _address = "192.168.99.xx";
        public static string Address { get { return _address; } set { _address = value; } }

        /// <summary>
        /// Progress goes 10, 20, 30, 40, 50, then upward by SyncTimes rounds, then 70, 80, 90. Only
        /// SyncDevice catches its own errors, so a failure in any other pass propagates and skips
        /// every later pass.
        /// </summary>
        public static bool SyncAll()
        {
            bool check = false;
            pargs = new ProgressArgs();
            
            pargs.percentage = 10;
            if (OnProgress != null) OnProgress(null, pargs);
            SyncInit();
            pargs.percentage = 20;
            if (OnProgress != null) OnProgress(null, pargs);
            SyncDevice();
            pargs.percentage = 30;
            if (OnProgress != null) OnProgress(null, pargs);
            SyncDeviceSpec();
            pargs.percentage = 40;
            if (OnProgress != null) OnProgress(null, pargs);
            check = SyncClient();
            pargs.percentage = 50;
            if (OnProgress != null) OnProgress(null, pargs);
            SyncTimes();
            pargs.percentage = 70;
            if (OnProgress != null) OnProgress(null, pargs);
            SyncFinal();
            pargs.percentage = 80;
            if (OnProgress != null) OnProgress(null, pargs);
            // A second device pass runs after all uploads and stamps this device's last-sync time.
            SyncDevice(true);
            pargs.percentage = 90;
            if (OnProgress != null) OnProgress(null, pargs);

            return check;
        }

        public static void SyncInit()
        {
            //Sometimes more reference information needs to be syncronised before others
            SqlCeOfflineSyncProvider provider = new SqlCeOfflineSyncProvider();
            LookupHandler _storageHandler = new LookupHandler();
            provider.StorageHandler = _storageHandler;
            // Download only; these types need no local changes sent up.
            Microsoft.Samples.Synchronization.ClientServices.CacheController controller = new Microsoft.Samples.Synchronization.ClientServices.CacheController(new Uri(Settings.SyncServiceUrlInit.Replace("ADDRESS", _address)), Settings.SyncScopeInit, provider, SyncOperations.Download);
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblEvacuationTypes>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblFuelType>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblJourneyType>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblUserType>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblVisitType>();
            controller.Refresh();
        }

        public static void SyncDevice()
        {
            SyncDevice(false);
        }

        public static void SyncDevice(bool update_sync_date)
        {
            SqlCeOfflineSyncProvider provider = new SqlCeOfflineSyncProvider();
            DeviceHandler _storageHandler = new DeviceHandler();
            provider.StorageHandler = _storageHandler;
            

            // The device row is stamped before Refresh so that the upload half of this Download
            // and Upload pass can carry the new time.
            if (update_sync_date)
            {
                Soldarix.DataEntities.tblDevices device = _storageHandler.GetThisDevice();
                device.lastsync_date = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime;
                _storageHandler.UpdateDevices(device, true);
            }
            Microsoft.Samples.Synchronization.ClientServices.CacheController controller = new Microsoft.Samples.Synchronization.ClientServices.CacheController(new Uri(Settings.SyncServiceUrlDevice.Replace("ADDRESS", _address)), Settings.SyncScopeDevice, provider, SyncOperations.Download | SyncOperations.Upload);
            string deviceuniqueid = OpenNETCF.WindowsCE.DeviceManagement.GetDeviceID();
            // The device's unique id is sent as a scope parameter, so the server can limit this
            // scope to this device.
            controller.ControllerBehavior.AddScopeParameters("deviceuniqueid", deviceuniqueid);
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblDevices>();
            try
            {
                controller.Refresh();
            }
            catch (Exception) 
            {
                // Should catch control status error from CacheController
            }
        }

        public static void SyncDeviceSpec()
        {
            SqlCeOfflineSyncProvider provider = new SqlCeOfflineSyncProvider();
            DeviceSpecHandler _storageHandler = new DeviceSpecHandler();
            provider.StorageHandler = _storageHandler;
            Microsoft.Samples.Synchronization.ClientServices.CacheController controller = new Microsoft.Samples.Synchronization.ClientServices.CacheController(new Uri(Settings.SyncServiceUrlDeviceSpec.Replace("ADDRESS", _address)), Settings.SyncScopeDeviceSpec, provider, SyncOperations.Download);
            DeviceHandler DeviceStorageHandler = new DeviceHandler();
            // Reads the local device row that SyncDevice downloads, which is why SyncAll runs
            // SyncDevice before this pass and SyncClient.
            Soldarix.DataEntities.tblDevices device = DeviceStorageHandler.GetThisDevice();
            controller.ControllerBehavior.AddScopeParameters("client_id", device.client_id.ToString());
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblLocations>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblPPE>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblLocationPPE>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblVersion>();
            controller.Refresh();
        }

        public static bool SyncClient()
        {
            SqlCeOfflineSyncProvider provider = new SqlCeOfflineSyncProvider();
            SqlCEHandler _storageHandler = new ClientHandler();
            provider.StorageHandler = _storageHandler;
            Microsoft.Samples.Synchronization.ClientServices.CacheController controller = new Microsoft.Samples.Synchronization.ClientServices.CacheController(new Uri(Settings.SyncServiceUrlClient.Replace("ADDRESS", _address)), Settings.SyncScopeClient, provider, SyncOperations.Download | SyncOperations.Upload);
            DeviceHandler DeviceStorageHandler = new DeviceHandler();
            Soldarix.DataEntities.tblDevices device = DeviceStorageHandler.GetThisDevice();
            controller.ControllerBehavior.AddScopeParameters("client_id", device.client_id.ToString());
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblSuppliers>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblFingerPrints>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblUserLocations>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblUserPPE>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblUsers>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblSupplierTrades>();
            CacheRefreshStatistics stats = controller.Refresh();
            // True when at least one entity was downloaded in this pass, and false when
            // TotalDownloads is zero.
            return stats.TotalDownloads != 0;
        }

        public static void SyncTimes()
        {
            SqlCeOfflineSyncProvider provider = new SqlCeOfflineSyncProvider();
            TimesHandler _storageHandler = new TimesHandler();
            provider.StorageHandler = _storageHandler;
            Microsoft.Samples.Synchronization.ClientServices.CacheController controller = new Microsoft.Samples.Synchronization.ClientServices.CacheController(new Uri(Settings.SyncServiceUrlTimes.Replace("ADDRESS", _address)), Settings.SyncScopeTimes, provider, SyncOperations.Upload);
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblTimes>();
            bool check = true;
            // Refresh repeats until a round uploads at most one entity. For example, rounds
            // uploading 50, 50, 3 and 0 stop after the fourth round. Each round adds 1 to the
            // percentage, so starting from 50 the bar reaches 54 before SyncAll sets 70.
            while (check)
            {
                CacheRefreshStatistics stats = controller.Refresh();
                check = (stats.TotalUploads <= 1 ? false : true);
                ++pargs.percentage;
                if (OnProgress != null) OnProgress(null, pargs);
            }
        }

        public static void SyncFinal()
        {
            SqlCeOfflineSyncProvider provider = new SqlCeOfflineSyncProvider();
            FinalHandler _storageHandler = new FinalHandler();
            provider.StorageHandler = _storageHandler;
            // Upload only: these records are sent to the server and nothing is downloaded for
            // them.
            Microsoft.Samples.Synchronization.ClientServices.CacheController controller = new Microsoft.Samples.Synchronization.ClientServices.CacheController(new Uri(Settings.SyncServiceUrlFinal.Replace("ADDRESS", _address)), Settings.SyncScopeFinal, provider, SyncOperations.Upload);
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblDeviceErrors>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblBREEAM>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblEvacuation>();
            controller.ControllerBehavior.AddType<Soldarix.DataEntities.tblEvacuationUsers>();
            controller.Refresh();
        }
    }
}
