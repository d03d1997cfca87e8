// Stand-in for OpenNETCF.Windows.Forms.MessageBox/DialogResult: the standard message box; env MESSAGEBOX_ANSWER (e.g. Yes, No, OK) answers it without showing it, recorded to STANDIN_LOG.
using System;
using System.Windows.Forms;

namespace OpenNETCF.Windows.Forms
{
    public enum DialogResult
    {
        None = 0,
        OK = 1,
        Cancel = 2,
        Abort = 3,
        Retry = 4,
        Ignore = 5,
        Yes = 6,
        No = 7
    }

    public static class MessageBox
    {
        public static DialogResult Show(string text)
        {
            return Show(text, string.Empty, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1);
        }

        public static DialogResult Show(string text, string caption)
        {
            return Show(text, caption, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1);
        }

        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton)
        {
            string answer = Environment.GetEnvironmentVariable("MESSAGEBOX_ANSWER");
            DialogResult result;
            if (!string.IsNullOrEmpty(answer) && Enum.TryParse(answer, true, out result))
            {
                StandInLog.Record("MessageBox", caption + ": " + text + " -> " + result);
                return result;
            }
            return (DialogResult)System.Windows.Forms.MessageBox.Show(text, caption, buttons, icon, defaultButton);
        }
    }
}
