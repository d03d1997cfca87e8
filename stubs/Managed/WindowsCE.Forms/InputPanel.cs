// Stand-in for Microsoft.WindowsCE.Forms.InputPanel and SystemSettings: the soft input panel's state and the screen orientation are kept here (orientation changes recorded to STANDIN_LOG).
using System.ComponentModel;

namespace Microsoft.WindowsCE.Forms
{
    /// <summary>The soft input panel; this machine has a real keyboard, so Enabled is only kept.</summary>
    public class InputPanel : Component
    {
        public InputPanel()
        {
        }

        public InputPanel(IContainer container) : this()
        {
            if (container != null) container.Add(this);
        }

        public bool Enabled { get; set; }
    }

    public enum ScreenOrientation
    {
        Angle0 = 0,
        Angle90 = 90,
        Angle180 = 180,
        Angle270 = 270
    }

    public static class SystemSettings
    {
        private static ScreenOrientation s_orientation = ScreenOrientation.Angle0;

        public static ScreenOrientation ScreenOrientation
        {
            get { return s_orientation; }
            set
            {
                s_orientation = value;
                OpenNETCF.StandInLog.Record("SystemSettings", "ScreenOrientation " + value);
            }
        }
    }
}
