// Stand-in for OpenNETCF.ComponentModel.BackgroundWorker: System.ComponentModel.BackgroundWorker behind the OpenNETCF event types.
using System;
using System.ComponentModel;

namespace OpenNETCF.ComponentModel
{
    public delegate void DoWorkEventHandler(object sender, DoWorkEventArgs e);
    public delegate void RunWorkerCompletedEventHandler(object sender, RunWorkerCompletedEventArgs e);

    public class DoWorkEventArgs : CancelEventArgs
    {
        public DoWorkEventArgs(object argument) { Argument = argument; }
        public object Argument { get; private set; }
        public object Result { get; set; }
    }

    public class RunWorkerCompletedEventArgs : EventArgs
    {
        public RunWorkerCompletedEventArgs(object result, Exception error, bool cancelled)
        {
            Result = result;
            Error = error;
            Cancelled = cancelled;
        }

        public object Result { get; private set; }
        public Exception Error { get; private set; }
        public bool Cancelled { get; private set; }
    }

    /// <summary>DoWork runs on a pool thread; RunWorkerCompleted comes back on the thread that called
    /// RunWorkerAsync (the UI thread for forms).</summary>
    public class BackgroundWorker : Component
    {
        private readonly System.ComponentModel.BackgroundWorker _worker = new System.ComponentModel.BackgroundWorker();

        public BackgroundWorker()
        {
            _worker.DoWork += delegate(object sender, System.ComponentModel.DoWorkEventArgs e)
            {
                DoWorkEventArgs args = new DoWorkEventArgs(e.Argument);
                DoWorkEventHandler handler = DoWork;
                if (handler != null) handler(this, args);
                e.Result = args.Result;
                e.Cancel = args.Cancel;
            };
            _worker.RunWorkerCompleted += delegate(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
            {
                // Reading Result from the System.ComponentModel completion arguments throws when
                // the work failed or was cancelled, so this stub passes null as Result in those
                // cases instead.
                object result = e.Error == null && !e.Cancelled ? e.Result : null;
                RunWorkerCompletedEventHandler handler = RunWorkerCompleted;
                if (handler != null) handler(this, new RunWorkerCompletedEventArgs(result, e.Error, e.Cancelled));
            };
        }

        public event DoWorkEventHandler DoWork;
        public event RunWorkerCompletedEventHandler RunWorkerCompleted;

        public bool IsBusy { get { return _worker.IsBusy; } }
        public bool CancellationPending { get { return _worker.CancellationPending; } }
        public bool WorkerReportsProgress { get { return _worker.WorkerReportsProgress; } set { _worker.WorkerReportsProgress = value; } }
        public bool WorkerSupportsCancellation { get { return _worker.WorkerSupportsCancellation; } set { _worker.WorkerSupportsCancellation = value; } }

        public void RunWorkerAsync() { _worker.RunWorkerAsync(); }
        public void RunWorkerAsync(object argument) { _worker.RunWorkerAsync(argument); }
        public void CancelAsync() { _worker.CancelAsync(); }
    }
}
