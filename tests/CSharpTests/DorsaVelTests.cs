/*
 * Tests for the DorsaVel device library. One test reaches each model's TalsaliaPowerMgmt and its
 * enums by reflection, since the model namespaces share type names. Another test checks through a
 * log file named by an environment variable that suspend and reset calls succeed and are recorded.
 * The last test drives ClsUpek's fingerprint flow: it points UPEK_FINGER_DIR at a temp directory,
 * opens the reader, registers a callback and starts reading. It then signals a finger press by
 * dropping a file named "press" that names an image, and checks the image written to FileName.
 */
using System;
using System.IO;
using System.Threading;
using DorsaVel;
using Xunit;

namespace CSharpTests
{
    public class DorsaVelTests
    {
        // The sample finger images kept in stubs/data/fingers, four levels above bin/Debug.
        static readonly string FingerData = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/data/fingers"));

        // The last member of one of a model's enums, e.g. DorsaVel.IKON.Interfaces.SDCard.
        static object Last(string model, string enumName)
        {
            // The enum is looked up by name in the assembly that holds ClsUpek. Enum.GetValues
            // returns values sorted by their numeric value, so the last element is the largest.
            Array values = Enum.GetValues(typeof(ClsUpek).Assembly.GetType("DorsaVel." + model + "." + enumName));
            return values.GetValue(values.Length - 1);
        }

        [Fact]
        public void EachModelPowersAPeripheralOnAndOffAndReadsItBack()
        {
            foreach (string model in new[] { "WAP", "NEO", "EP10", "CN50", "IKON" })
            {
                Type type = typeof(ClsUpek).Assembly.GetType("DorsaVel." + model + ".TalsaliaPowerMgmt");
                object power = Activator.CreateInstance(type);
                foreach (bool on in new[] { true, false })
                {
                    // Uses the largest member of each enum, together with the power state being
                    // set.
                    object[] set = { Last(model, "PeripheralTypes"), Last(model, "Manufacturers"), Last(model, "Interfaces"), on };
                    Assert.Equal(0, type.GetMethod("SetPower").Invoke(power, set));
                    object[] get = { set[0], set[1], set[2], Last(model, "PeripheralPowered") };
                    // The fourth argument is written back by GetPower through Invoke's argument
                    // array, so get[3] holds the reported state after the call.
                    Assert.Equal(0, type.GetMethod("GetPower").Invoke(power, get));
                    Assert.Equal(on ? "On" : "Off", get[3].ToString());
                }
            }
        }

        [Fact]
        public void SuspendAndResetsAreAcceptedAndOnlyRecorded()
        {
            string log = Path.GetTempFileName();
            // The environment variable tells the library where to log calls. It is cleared and the
            // file removed in finally, so later tests are not affected.
            Environment.SetEnvironmentVariable("STANDIN_LOG", log);
            try
            {
                var power = new DorsaVel.IKON.TalsaliaPowerMgmt();
                Assert.Equal(0, power.Suspend());
                Assert.Equal(0, power.SoftReset());
                Assert.Equal(0, power.HardReset());
                Assert.Equal(0, power.BootToBoost());
                string text = File.ReadAllText(log);
                // Every call must appear in the log as the class name followed by the method name.
                foreach (string call in new[] { "Suspend", "SoftReset", "HardReset", "BootToBoost" })
                    Assert.Contains("TalsaliaPowerMgmt " + call, text);
            }
            finally
            {
                Environment.SetEnvironmentVariable("STANDIN_LOG", null);
                File.Delete(log);
            }
        }

        [Fact]
        public void PressedFingerFiresTheCallbackWithTheImageAtFileName()
        {
            string dir = Path.Combine(Path.GetTempPath(), "upek-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            File.Copy(Path.Combine(FingerData, "finger1.bmp"), Path.Combine(dir, "finger1.bmp"));
            Environment.SetEnvironmentVariable("UPEK_FINGER_DIR", dir);

            string version = null, sensorVersion = null;
            // The version strings come back through ref parameters.
            Assert.Equal(RCPC.RCPC_OK, ClsUpek.GetVersion(ref version));
            Assert.StartsWith("TalsaliaUpek stand-in", version);
            Assert.Equal(RCPC.RCPC_OK, ClsUpek.GetSensorVersion(ref sensorVersion));
            // The sensor version must parse as an integer of at least 5.
            Assert.True(int.Parse(sensorVersion) >= 5);

            var upek = new ClsUpek();
            string target = Path.Combine(dir, "FingerPrint.bmp");
            upek.FileName = target;
            upek.FileName = string.Empty; // ignored: the driver keeps its name
            Assert.Equal(target, upek.FileName);

            var fired = new ManualResetEventSlim();
            ClsUpek.OnFingerPrintAvailableEventHandler handler = () => fired.Set();
            Assert.Equal(RCPC.RCPC_OK, upek.OpenReader());
            try
            {
                Assert.Equal(RCPC.RCPC_OK, upek.RegisterFingerPrintAvailableEvent(handler));
                Assert.Equal(RCPC.RCPC_OK, upek.StartReading(true));
                // Written under a temporary name and then renamed, so "press" only appears once
                // its content, the image file name, is complete.
                File.WriteAllText(Path.Combine(dir, "press.tmp"), "finger1.bmp");
                File.Move(Path.Combine(dir, "press.tmp"), Path.Combine(dir, "press"));

                // Waits up to 5 seconds for the callback.
                Assert.True(fired.Wait(5000), "the finger-available callback did not fire");
                Assert.Equal(File.ReadAllBytes(Path.Combine(dir, "finger1.bmp")), File.ReadAllBytes(upek.FileName));
                // Processing the press deletes the "press" file.
                Assert.False(File.Exists(Path.Combine(dir, "press")));
            }
            finally
            {
                upek.UnRegisterFingerPrintAvailableEvent();
                Assert.Equal(RCPC.RCPC_OK, upek.CloseReader());
                // Keeps the delegate reachable until the callback has been unregistered and the
                // reader closed.
                GC.KeepAlive(handler);
                Environment.SetEnvironmentVariable("UPEK_FINGER_DIR", null);
                Directory.Delete(dir, true);
            }
        }
    }
}
