/*
 * A Windows Forms screen whose buttons run synchronization steps against a local database file,
 * one step per button or all of them in sequence. Every working handler sets
 * DataStoreHelper.ListDbFileName to the same path and calls InitializeDataStore before any Utility
 * sync call. It then shows the start time and "Running...", runs the step, and finally shows the
 * finish time. If a step throws, the finish label shows "Failed" and the exception message appears
 * in a message box.
 */
namespace Soldarix
{
	using System;
	using System.Drawing;
	using System.Windows.Forms;

	public class Sync : System.Windows.Forms.Form
	{
		#region Data members
		/// <summary>
		/// Attached as the form's Menu in InitializeComponent; no menu items are added to it here.
		/// </summary>
		private System.Windows.Forms.MainMenu mainMenu1;
		private System.Windows.Forms.Button btnInit;
		private Label lblStartTime;
		private Label lblFinishTime;
		private Button btnLoad;
		private Button btnChangeData;
		private Button btnLoadDevice;
		private Button btnDeviceSpec;
		private Button btnTimesScope;
		private Button btnFinalScope;
		private Button btnEvacScope;
		private Button btnAll;
		/// <summary>
		/// Nothing in InitializeComponent assigns this container, so it stays null and Dispose
		/// skips it.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		#endregion

		#region Class methods
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Owned components are released only on an explicit Dispose, not when called from a
			// finalizer.
			if (disposing)
			{
				if( components != null )
					components.Dispose();
			}

			base.Dispose (disposing);
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.mainMenu1 = new System.Windows.Forms.MainMenu();
            this.btnInit = new System.Windows.Forms.Button();
            this.lblStartTime = new System.Windows.Forms.Label();
            this.lblFinishTime = new System.Windows.Forms.Label();
            this.btnLoad = new System.Windows.Forms.Button();
            this.btnChangeData = new System.Windows.Forms.Button();
            this.btnLoadDevice = new System.Windows.Forms.Button();
            this.btnDeviceSpec = new System.Windows.Forms.Button();
            this.btnTimesScope = new System.Windows.Forms.Button();
            this.btnFinalScope = new System.Windows.Forms.Button();
            this.btnEvacScope = new System.Windows.Forms.Button();
            this.btnAll = new System.Windows.Forms.Button();
            this.SuspendLayout();
            //
            // btnInit
            //
            this.btnInit.Location = new System.Drawing.Point(3, 55);
            this.btnInit.Name = "btnInit";
            this.btnInit.Size = new System.Drawing.Size(113, 27);
            this.btnInit.TabIndex = 0;
            this.btnInit.Text = "LookupScope";
            this.btnInit.Click += new System.EventHandler(this.btnInit_Click);
            //
            // lblStartTime
            //
            this.lblStartTime.Location = new System.Drawing.Point(56, 8);
            this.lblStartTime.Name = "lblStartTime";
            this.lblStartTime.Size = new System.Drawing.Size(135, 20);
            this.lblStartTime.Text = "Start Time";
            //
            // lblFinishTime
            //
            this.lblFinishTime.Location = new System.Drawing.Point(56, 32);
            this.lblFinishTime.Name = "lblFinishTime";
            this.lblFinishTime.Size = new System.Drawing.Size(135, 20);
            this.lblFinishTime.Text = "Finish Time";
            //
            // btnLoad
            //
            this.btnLoad.Location = new System.Drawing.Point(3, 154);
            this.btnLoad.Name = "btnLoad";
            this.btnLoad.Size = new System.Drawing.Size(113, 27);
            this.btnLoad.TabIndex = 3;
            this.btnLoad.Text = "ClientScope";
            this.btnLoad.Click += new System.EventHandler(this.btnLoad_Click);
            //
            // btnChangeData
            //
            this.btnChangeData.Location = new System.Drawing.Point(124, 154);
            this.btnChangeData.Name = "btnChangeData";
            this.btnChangeData.Size = new System.Drawing.Size(113, 27);
            this.btnChangeData.TabIndex = 6;
            this.btnChangeData.Text = "Change Data";
            this.btnChangeData.Click += new System.EventHandler(this.btnChangeData_Click);
            //
            // btnLoadDevice
            //
            this.btnLoadDevice.Location = new System.Drawing.Point(3, 88);
            this.btnLoadDevice.Name = "btnLoadDevice";
            this.btnLoadDevice.Size = new System.Drawing.Size(113, 27);
            this.btnLoadDevice.TabIndex = 9;
            this.btnLoadDevice.Text = "DeviceScope";
            this.btnLoadDevice.Click += new System.EventHandler(this.btnLoadDevice_Click);
            //
            // btnDeviceSpec
            //
            this.btnDeviceSpec.Location = new System.Drawing.Point(3, 121);
            this.btnDeviceSpec.Name = "btnDeviceSpec";
            this.btnDeviceSpec.Size = new System.Drawing.Size(113, 27);
            this.btnDeviceSpec.TabIndex = 12;
            this.btnDeviceSpec.Text = "DeviceSpecScope";
            this.btnDeviceSpec.Click += new System.EventHandler(this.btnDeviceSpec_Click);
            //
            // btnTimesScope
            //
            this.btnTimesScope.Location = new System.Drawing.Point(124, 55);
            this.btnTimesScope.Name = "btnTimesScope";
            this.btnTimesScope.Size = new System.Drawing.Size(113, 27);
            this.btnTimesScope.TabIndex = 15;
            this.btnTimesScope.Text = "TimesScope";
            this.btnTimesScope.Click += new System.EventHandler(this.btnTimesScope_Click);
            //
            // btnFinalScope
            //
            this.btnFinalScope.Location = new System.Drawing.Point(124, 88);
            this.btnFinalScope.Name = "btnFinalScope";
            this.btnFinalScope.Size = new System.Drawing.Size(113, 27);
            this.btnFinalScope.TabIndex = 16;
            this.btnFinalScope.Text = "FinalScope";
            this.btnFinalScope.Click += new System.EventHandler(this.btnFinalScope_Click);
            //
            // btnEvacScope
            //
            this.btnEvacScope.Location = new System.Drawing.Point(124, 121);
            this.btnEvacScope.Name = "btnEvacScope";
            this.btnEvacScope.Size = new System.Drawing.Size(113, 27);
            this.btnEvacScope.TabIndex = 17;
            this.btnEvacScope.Text = "EvacuationScope";
            this.btnEvacScope.Click += new System.EventHandler(this.btnEvacScope_Click);
            //
            // btnAll
            //
            this.btnAll.Location = new System.Drawing.Point(66, 187);
            this.btnAll.Name = "btnAll";
            this.btnAll.Size = new System.Drawing.Size(113, 27);
            this.btnAll.TabIndex = 20;
            this.btnAll.Text = "AllScopes";
            this.btnAll.Click += new System.EventHandler(this.btnAll_Click);
            //
            // Sync
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 268);
            this.Controls.Add(this.btnAll);
            this.Controls.Add(this.btnEvacScope);
            this.Controls.Add(this.btnFinalScope);
            this.Controls.Add(this.btnTimesScope);
            this.Controls.Add(this.btnDeviceSpec);
            this.Controls.Add(this.btnLoadDevice);
            this.Controls.Add(this.btnChangeData);
            this.Controls.Add(this.btnLoad);
            this.Controls.Add(this.lblFinishTime);
            this.Controls.Add(this.lblStartTime);
            this.Controls.Add(this.btnInit);
            this.Menu = this.mainMenu1;
            this.Name = "Sync";
            this.Text = "Sync";
            this.ResumeLayout(false);
		}
		#endregion
		#endregion

		/// <summary>
		/// Builds the controls and wires every button's Click event; the controls do not exist
		/// until this runs.
		/// </summary>
		public Sync()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Shown as "LookupScope"; runs Utility.SyncInit on its own.
		/// </summary>
		private void btnInit_Click(object sender, System.EventArgs e)
		{
            // The path is assigned and the store initialized outside the try, so an exception from
            // either is not reported through the labels or the message box.
            DataStoreHelper.ListDbFileName = @"\Storage Card\Library\Database\Rentenix.sdf";
            DataStoreHelper.InitializeDataStore();
            try
            {
                lblStartTime.Text = DateTime.Now.ToString();
                lblFinishTime.Text = "Running...";
                // The sync runs on the UI thread, so these labels would not repaint until the
                // handler returned; Refresh paints them before the long call starts.
                lblStartTime.Refresh();
                lblFinishTime.Refresh();
                Utility.SyncInit();
                // Reached only if the sync call returned normally, replacing "Running..." with the
                // completion time.
                lblFinishTime.Text = DateTime.Now.ToString();
                lblFinishTime.Refresh();
            }
            catch (Exception ex)
            {
                // The start time stays visible, so a failed run still shows when it began.
                lblFinishTime.Text = "Failed";
                MessageBox.Show(ex.Message);
            }

        }

		/// <summary>
		/// Shown as "ClientScope"; runs Utility.SyncClient with the same setup, timing and error
		/// display as the other handlers.
		/// </summary>
		private void btnLoad_Click(object sender, System.EventArgs e)
		{
            DataStoreHelper.ListDbFileName = @"\Storage Card\Library\Database\Rentenix.sdf";
            DataStoreHelper.InitializeDataStore();
            try
            {
                lblStartTime.Text = DateTime.Now.ToString();
                lblFinishTime.Text = "Running...";
                lblStartTime.Refresh();
                lblFinishTime.Refresh();
                Utility.SyncClient();
                lblFinishTime.Text = DateTime.Now.ToString();
                lblFinishTime.Refresh();
            }
            catch (Exception ex)
            {
                lblFinishTime.Text = "Failed";
                MessageBox.Show(ex.Message);
            }
        }

        private void btnChangeData_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Shown as "DeviceScope"; runs Utility.SyncDevice.
        /// </summary>
        private void btnLoadDevice_Click(object sender, EventArgs e)
        {
            DataStoreHelper.ListDbFileName = @"\Storage Card\Library\Database\Rentenix.sdf";
            DataStoreHelper.InitializeDataStore();
            try
            {
                lblStartTime.Text = DateTime.Now.ToString();
                lblFinishTime.Text = "Running...";
                lblStartTime.Refresh();
                lblFinishTime.Refresh();
                Utility.SyncDevice();
                lblFinishTime.Text = DateTime.Now.ToString();
                lblFinishTime.Refresh();
            }
            catch (Exception ex)
            {
                lblFinishTime.Text = "Failed";
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Shown as "DeviceSpecScope"; runs Utility.SyncDeviceSpec.
        /// </summary>
        private void btnDeviceSpec_Click(object sender, EventArgs e)
        {
            DataStoreHelper.ListDbFileName = @"\Storage Card\Library\Database\Rentenix.sdf";
            DataStoreHelper.InitializeDataStore();
            try
            {
                lblStartTime.Text = DateTime.Now.ToString();
                lblFinishTime.Text = "Running...";
                lblStartTime.Refresh();
                lblFinishTime.Refresh();
                Utility.SyncDeviceSpec();
                lblFinishTime.Text = DateTime.Now.ToString();
                lblFinishTime.Refresh();
            }
            catch (Exception ex)
            {
                lblFinishTime.Text = "Failed";
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Shown as "TimesScope"; runs Utility.SyncTimes.
        /// </summary>
        private void btnTimesScope_Click(object sender, EventArgs e)
        {
            DataStoreHelper.ListDbFileName = @"\Storage Card\Library\Database\Rentenix.sdf";
            DataStoreHelper.InitializeDataStore();
            try
            {
                lblStartTime.Text = DateTime.Now.ToString();
                lblFinishTime.Text = "Running...";
                lblStartTime.Refresh();
                lblFinishTime.Refresh();
                Utility.SyncTimes();
                lblFinishTime.Text = DateTime.Now.ToString();
                lblFinishTime.Refresh();
            }
            catch (Exception ex)
            {
                lblFinishTime.Text = "Failed";
                MessageBox.Show(ex.Message);
            }
        }

        private void btnEvacScope_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Shown as "FinalScope"; runs Utility.SyncFinal.
        /// </summary>
        private void btnFinalScope_Click(object sender, EventArgs e)
        {
            DataStoreHelper.ListDbFileName = @"\Storage Card\Library\Database\Rentenix.sdf";
            DataStoreHelper.InitializeDataStore();
            try
            {
                lblStartTime.Text = DateTime.Now.ToString();
                lblFinishTime.Text = "Running...";
                lblStartTime.Refresh();
                lblFinishTime.Refresh();
                Utility.SyncFinal();
                lblFinishTime.Text = DateTime.Now.ToString();
                lblFinishTime.Refresh();
            }
            catch (Exception ex)
            {
                lblFinishTime.Text = "Failed";
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Shown as "AllScopes"; runs six steps inside a single try, so one start time and one
        /// finish time cover the whole sequence.
        /// </summary>
        private void btnAll_Click(object sender, EventArgs e)
        {
            //-----Set up to use Local DataBase-------
            DataStoreHelper.ListDbFileName = @"\Storage Card\Library\Database\Rentenix.sdf";
            DataStoreHelper.InitializeDataStore();

            try
            {
                lblStartTime.Text = DateTime.Now.ToString();
                lblFinishTime.Text = "Running...";
                lblStartTime.Refresh();
                lblFinishTime.Refresh();
                // Steps run in this fixed order: Init, Device, DeviceSpec, Client, Times, Final.
                // This is not the layout order of the buttons. If, say, SyncClient throws,
                // SyncTimes and SyncFinal are skipped, while the three earlier steps have already
                // run.
                Utility.SyncInit();
                Utility.SyncDevice();
                Utility.SyncDeviceSpec();
                Utility.SyncClient();
                Utility.SyncTimes();
                Utility.SyncFinal();
                lblFinishTime.Text = DateTime.Now.ToString();
                lblFinishTime.Refresh();
            }
            catch (Exception ex)
            {
                // The message does not say which of the six steps failed.
                lblFinishTime.Text = "Failed";
                MessageBox.Show(ex.Message);
            }
        }
    }
}
