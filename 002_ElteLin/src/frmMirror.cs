/*
 * Polls a mirror controller through the native FcsrasapiP.dll library every 30 seconds and shows
 * the result in a small fixed-size window: a status line plus three coloured panels for DRIVE1,
 * DRIVE2 and ExtDRIVE. The form's Load handler opens the library, refreshes once, then starts the
 * timer. Each Tick repeats the same refresh, and Closed closes the library. The refresh reads one
 * state code from the status query, maps it to a text and three colours, and for copy states also
 * asks for a completion percentage.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace ElteLin
{
	public class frmMirror : Form
	{
		// ドライヤAPI
		[DllImport("FcsrasapiP.dll", CallingConvention = CallingConvention.Winapi)]
		private static extern int fcsoftrasOpenP();

		[DllImport("FcsrasapiP.dll", CallingConvention = CallingConvention.Winapi)]
		private static extern int fcsoftrasCloseP();

		/// <summary>
		/// The byte array is marshalled as a SafeArray passed by reference, so the library can fill
		/// the caller's buffer; subSetMirrorState always passes a four-element array.
		/// </summary>
		[DllImport("FcsrasapiP.dll", CallingConvention = CallingConvention.Winapi)]
		private static extern int fcsoftrasGetMirrorStatusP(byte DriveNum, [MarshalAs(UnmanagedType.SafeArray)]ref byte[] buff);

		/// <summary>
		/// The library writes the progress into the single byte passed by reference; the caller
		/// appends it to the status text exactly as returned.
		/// </summary>
		[DllImport("FcsrasapiP.dll", CallingConvention = CallingConvention.Winapi)]
		private static extern int fcsoftrasGetMirrorReconProgressP(byte DriveNum, ref byte buff);

		/// <summary>
		/// Every query here is checked only against FCSRASAPI_SUCCESS, so any other return value,
		/// including FCSRASAPI_DRVERR, takes the same failure path.
		/// </summary>
		private const int FCSRASAPI_SUCCESS = 0;
		private const int FCSRASAPI_DRVERR = 1;
		/// <summary>
		/// Of these drive selectors, only HDDSTS_PRI_MAS is passed, and it is used for both the
		/// status and the progress query.
		/// </summary>
		private const byte HDDSTS_PRI_MAS = 0x10;
		private const byte HDDSTS_PRI_SRV = 0x20;
		private const byte HDDSTS_SEC_MAS = 0x30;
		private const byte HDDSTS_SEC_SRV = 0x40;

		private const byte HDDSTS_MRR_DRV1 = 0x1;
		private const byte HDDSTS_MRR_DRV2 = 0x2;

		private const byte HDDCONN_SMARTERR_BIT = 0x01;
		private const byte HDDCONN_CONNECT_BIT = 0x40;
		private const byte HDDCONN_MIRROR_BIT = 0x80;

		/// <summary>
		/// The state codes group by high nibble: 0x0_ normal, 0x1_ drive failure, 0x2_ copy in
		/// progress, 0x3_ skipped copy, 0x4_ failure with copy. The low nibble picks the drive or
		/// pair, so 0x14 is the failure group for ExtDRIVE and DRIVE1.
		/// </summary>
		private const byte HDDSTS_NORMAL = 0x00;
		private const byte HDDSTS_ERR_DRV1 = 0x10;
		private const byte HDDSTS_ERR_DRV2 = 0x11;
		private const byte HDDSTS_ERR_DRV3 = 0x12;
		private const byte HDDSTS_ERR_DRV12 = 0x13;
		private const byte HDDSTS_ERR_DRV13 = 0x14;
		private const byte HDDSTS_ERR_DRV23 = 0x15;
		private const byte HDDSTS_RECON_1 = 0x20;
		private const byte HDDSTS_RECON_2 = 0x21;
		private const byte HDDSTS_RECON_3 = 0x22;
		private const byte HDDSTS_RECON_4 = 0x23;
		private const byte HDDSTS_RECON_5 = 0x24;
		private const byte HDDSTS_RECON_6 = 0x25;
		private const byte HDDSTS_RECON_7 = 0x26;
		private const byte HDDSTS_RECON_8 = 0x27;
		private const byte HDDSTS_RECON_9 = 0x28;
		private const byte HDDSTS_RECON_SKIP_1 = 0x30;
		private const byte HDDSTS_RECON_SKIP_2 = 0x31;
		private const byte HDDSTS_RECON_SKIP_3 = 0x32;
		private const byte HDDSTS_RECON_SKIP_12 = 0x33;
		private const byte HDDSTS_RECON_SKIP_13 = 0x34;
		private const byte HDDSTS_RECON_SKIP_23 = 0x35;
		private const byte HDDSTS_ERR_RECON_1 = 0x40;
		private const byte HDDSTS_ERR_RECON_2 = 0x41;
		private const byte HDDSTS_ERR_RECON_3 = 0x42;
		private const byte HDDSTS_ERR_RECON_4 = 0x43;
		private const byte HDDSTS_ERR_RECON_5 = 0x44;
		private const byte HDDSTS_ERR_RECON_6 = 0x45;

		/// <summary>
		/// Index 3 of the drive label and panel pair is the ExtDRIVE, placed leftmost at x=24, with
		/// DRIVE1 at x=121 and DRIVE2 at x=217.
		/// </summary>
		public System.Windows.Forms.Label lblSmartState;
		public Label lblDrive1;
		public Label lblDrive2;
		public Label lblDrive3;
		public Label LedDrive1;
		public Label LedDrive2;
		public Label LedDrive3;
		/// <summary>
		/// The timer is created in the components container, so it is disposed together with the
		/// form.
		/// </summary>
		private Timer timer1;
		private IContainer components;
		
		public frmMirror()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Disposing components also disposes timer1, which stops further Tick calls into
		/// subSetMirrorState.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// The designer colours and the "Label1" text stay visible only until the first refresh in
		/// frmMirror_Load replaces them. An unrecognised state code is the exception, because no
		/// switch case runs and nothing is overwritten.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(frmMirror));
			this.timer1 = new Timer(components);
			this.timer1.Tick += new System.EventHandler(timer1_Tick);
			this.LedDrive1 = new Label();
			this.LedDrive2 = new Label();
			this.lblDrive1 = new Label();
			this.lblDrive2 = new Label();
			this.lblDrive3 = new Label();
			this.lblSmartState = new Label();
			this.LedDrive3 = new Label();
			this.SuspendLayout();

			this.LedDrive1.BackColor = System.Drawing.Color.FromArgb(255, 128, 0);
			this.LedDrive1.BorderStyle = BorderStyle.Fixed3D;
			this.LedDrive1.Location = new System.Drawing.Point(121, 32);
			this.LedDrive1.Name = "LedDrive1";
			this.LedDrive1.Size = new System.Drawing.Size(73, 33);
			this.LedDrive1.TabIndex = 12;
			this.LedDrive2.BackColor = Color.Green;
			this.LedDrive2.BorderStyle = BorderStyle.Fixed3D;
			this.LedDrive2.Location = new System.Drawing.Point(217, 32);
			this.LedDrive2.Name = "LedDrive2";
			this.LedDrive2.Size = new System.Drawing.Size(73, 33);
			this.LedDrive2.TabIndex = 11;
			this.lblDrive1.BackColor = System.Drawing.SystemColors.Control;
			this.lblDrive1.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblDrive1.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblDrive1.Location = new System.Drawing.Point(121, 8);
			this.lblDrive1.Name = "lblDrive1";
			this.lblDrive1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblDrive1.Size = new System.Drawing.Size(73, 17);
			this.lblDrive1.TabIndex = 8;
			this.lblDrive1.Text = "DRIVE1";
			this.lblDrive1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.lblDrive2.BackColor = System.Drawing.SystemColors.Control;
			this.lblDrive2.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblDrive2.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblDrive2.Location = new System.Drawing.Point(217, 8);
			this.lblDrive2.Name = "lblDrive2";
			this.lblDrive2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblDrive2.Size = new System.Drawing.Size(73, 17);
			this.lblDrive2.TabIndex = 9;
			this.lblDrive2.Text = "DRIVE2";
			this.lblDrive2.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.lblDrive3.BackColor = System.Drawing.SystemColors.Control;
			this.lblDrive3.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblDrive3.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblDrive3.Location = new System.Drawing.Point(24, 8);
			this.lblDrive3.Name = "lblDrive3";
			this.lblDrive3.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblDrive3.Size = new System.Drawing.Size(73, 17);
			this.lblDrive3.TabIndex = 10;
			this.lblDrive3.Text = "ExtDRIVE";
			this.lblDrive3.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.lblSmartState.BackColor = System.Drawing.SystemColors.Control;
			this.lblSmartState.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblSmartState.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblSmartState.Location = new System.Drawing.Point(3, 72);
			this.lblSmartState.Name = "lblSmartState";
			this.lblSmartState.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblSmartState.Size = new System.Drawing.Size(309, 15);
			this.lblSmartState.TabIndex = 6;
			this.lblSmartState.Text = "Label1";
			this.lblSmartState.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.LedDrive3.BackColor = System.Drawing.Color.Green;
			this.LedDrive3.BorderStyle = BorderStyle.Fixed3D;
			this.LedDrive3.Location = new System.Drawing.Point(24, 32);
			this.LedDrive3.Name = "LedDrive3";
			this.LedDrive3.Size = new System.Drawing.Size(73, 33);
			this.LedDrive3.TabIndex = 7;

			this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
			this.ClientSize = new System.Drawing.Size(315, 88);
			this.Controls.Add(LedDrive3);
			this.Controls.Add(lblDrive3);
			this.Controls.Add(lblDrive2);
			this.Controls.Add(lblDrive1);
			this.Controls.Add(LedDrive2);
			this.Controls.Add(LedDrive1);
			this.Controls.Add(lblSmartState);
			this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Location = new Point(3, 22);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmMirror";
			this.Text = "Triple Mirror State";
			this.Load += new System.EventHandler(frmMirror_Load);
			this.Closed += new System.EventHandler(frmMirror_Closed);
			this.ResumeLayout(false);
		}

		/// <summary>
		/// Windows Forms needs the UI thread to be a single-threaded apartment.
		/// </summary>
		[STAThread()]
		static void Main()
		{
			// Run blocks until the window closes, which raises Closed and so releases the library
			// before the process ends.
			Application.Run(new frmMirror());
		}

		private void frmMirror_Load(object sender, EventArgs e)
		{
			// カレントディレクトリを、実行ディレクトリと同じにする
			System.IO.Directory.SetCurrentDirectory(Application.StartupPath);

			// The library is opened once, before the first query, and paired with fcsoftrasCloseP
			// in frmMirror_Closed; the return value here is not examined.
			fcsoftrasOpenP();

			// Refreshing immediately means the window shows real state at startup instead of
			// waiting 30 seconds for the first tick.
			subSetMirrorState();

			// Timerの初期化（30秒周期）
			timer1.Interval = 30000;
			// Enabling only after the first refresh means the next update comes one full interval
			// later.
			timer1.Enabled = true;
		}

		private void frmMirror_Closed(object sender, EventArgs e)
		{
			fcsoftrasCloseP();
		}

		/// <summary>
		/// A Windows Forms Timer raises Tick on the UI thread, so subSetMirrorState can set control
		/// properties directly.
		/// </summary>
		private void timer1_Tick(object sender, EventArgs e)
		{
			subSetMirrorState();
		}

		/// <summary>
		/// Queries the state code and rewrites the status text and all three panel colours in one
		/// pass. Lime marks a healthy drive, Red a failed one, Orange the drive the copy arrow
		/// points to, and White means the status query failed.
		/// </summary>
		private void subSetMirrorState()
		{
			// The four-byte buffer is reallocated on every call, so no value carries over between
			// polls.
			byte[] buff = new byte[4];
			// Progress starts at zero each call and is shown only when the progress query reports
			// success.
			byte progress = 0;

			// Both status and progress are queried with HDDSTS_PRI_MAS as the drive number, and
			// only buff[1] is read. That byte is the array state code; buff[0] holds the HDDCONN_
			// bits and the last two bytes are never examined.
			int iRet = fcsoftrasGetMirrorStatusP(HDDSTS_PRI_MAS, ref buff);

			// Any non-zero return value, not just a specific error, goes to the "None mirror
			// board" branch below.
			if (iRet == FCSRASAPI_SUCCESS) {
				//ミラードライブ状態判定

				switch (buff[1]) {
					case HDDSTS_NORMAL:
						lblSmartState.Text = "Normal";
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_ERR_DRV1:
						lblSmartState.Text = "DRIVE1 failure";
						LedDrive1.BackColor = Color.Red;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_ERR_DRV2:
						lblSmartState.Text = "DRIVE2 failure";
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Red;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_ERR_DRV3:
						lblSmartState.Text = "ExtDRIVE failure";
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Red;
						break;

					case HDDSTS_ERR_DRV12:
						lblSmartState.Text = "DRIVE1,DRIVE2 failure";
						LedDrive1.BackColor = Color.Red;
						LedDrive2.BackColor = Color.Red;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_ERR_DRV13:
						lblSmartState.Text = "ExtDRIVE,DRIVE1 failure";
						LedDrive1.BackColor = Color.Red;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Red;
						break;

					case HDDSTS_ERR_DRV23:
						lblSmartState.Text = "ExtDRIVE,DRIVE2 failure";
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Red;
						LedDrive3.BackColor = Color.Red;
						break;

					case HDDSTS_RECON_1:
						// If the progress query fails, the label drops the percentage instead of
						// showing a stale one.
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							// Concatenation adds no space before the number, so progress 42 shows
							// as "Currently copying(DRIVE1<-DRIVE2)42%".
							lblSmartState.Text = "Currently copying(DRIVE1<-DRIVE2)" + progress + "%";
						} else {
							lblSmartState.Text = "Currently copying(DRIVE1<-DRIVE2)";
						}
						LedDrive1.BackColor = Color.Orange;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_RECON_2:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "Currently copying(DRIVE1->DRIVE2)" + progress + "%";
						}
						else {
							lblSmartState.Text = "Currently copying(DRIVE1->DRIVE2)";
						}
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Orange;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_RECON_3:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS,ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "Currently copying(ExtDRIVE->DRIVE1)" + progress + "%";
						}
						else {
							lblSmartState.Text = "Currently copying(ExtDRIVE->DRIVE1)";
						}
						LedDrive1.BackColor = Color.Orange;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_RECON_4:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "Currently copying(ExtDRIVE<-DRIVE1)" + progress + "%";
						}
						else {
							lblSmartState.Text = "Currently copying(ExtDRIVE<-DRIVE1)";
						}
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Orange;
						break;

					case HDDSTS_RECON_5:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "Currently copying(ExtDRIVE->DRIVE2)" + progress + "%";
						}
						else {
							lblSmartState.Text = "Currently copying(ExtDRIVE->DRIVE2)";
						}
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Orange;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_RECON_6:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "Currently copying(ExtDRIVE<-DRIVE2)" + progress + "%";
						}
						else {
							lblSmartState.Text = "Currently copying(ExtDRIVE<-DRIVE2)";
						}
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Orange;
						break;

					// In the three one-to-two copies, both target drives turn Orange; for 0x26,
					// DRIVE2 and ExtDRIVE are orange and DRIVE1, the source, stays Lime.
					case HDDSTS_RECON_7:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "Currently copying(DRIVE1->ExtDRIVE,DRIVE2)" + progress + "%";
						}
						else {
							lblSmartState.Text = "Currently copying(DRIVE1->ExtDRIVE,DRIVE2)";
						}
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Orange;
						LedDrive3.BackColor = Color.Orange;
						break;

					case HDDSTS_RECON_8:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "Currently copying(DRIVE2->ExtDRIVE,DRIVE1)" + progress + "%";
						}
						else {
							lblSmartState.Text = "Currently copying(DRIVE2->ExtDRIVE,DRIVE1)";
						}
						LedDrive1.BackColor = Color.Orange;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Orange;
						break;

					case HDDSTS_RECON_9:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "Currently copying(ExtDRIVE->DRIVE1,DRIVE2)" + progress + "%";
						}
						else {
							lblSmartState.Text = "Currently copying(ExtDRIVE->DRIVE1,DRIVE2)";
						}
						LedDrive1.BackColor = Color.Orange;
						LedDrive2.BackColor = Color.Orange;
						LedDrive3.BackColor = Color.Lime;
						break;

					// Every skipped-copy state shows all three panels Lime, even the drive named
					// in the text.
					case HDDSTS_RECON_SKIP_1:
						lblSmartState.Text = "Skip recon(DRIVE1)";
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_RECON_SKIP_2:
						lblSmartState.Text = "Skip recon(DRIVE2)";
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_RECON_SKIP_3:
						lblSmartState.Text = "Skip recon(ExtDRIVE)";
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_RECON_SKIP_12:
						lblSmartState.Text = "Skip recon(DRIVE1,DRIVE2)";
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_RECON_SKIP_13:
						lblSmartState.Text = "Skip recon(ExtDRIVE,DRIVE1)";
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_RECON_SKIP_23:
						lblSmartState.Text = "Skip recon(ExtDRIVE,DRIVE2)";
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Lime;
						break;

					// The failure-with-copy states combine both signals: Red for the failed drive,
					// Orange for the copy target and Lime for the source. For 0x40 that is DRIVE1
					// red, DRIVE2 orange and ExtDRIVE lime.
					case HDDSTS_ERR_RECON_1:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "DRIVE1 failure,Currently copying(ExtDRIVE->DRIVE2)" + progress + "%";
						}
						else {
							lblSmartState.Text = "DRIVE1 failure,Currently copying(ExtDRIVE->DRIVE2)";
						}
						LedDrive1.BackColor = Color.Red;
						LedDrive2.BackColor = Color.Orange;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_ERR_RECON_2:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "DRIVE1 failure,Currently copying(ExtDRIVE<-DRIVE2)" + progress + "%";
						}
						else {
							lblSmartState.Text = "DRIVE1 failure,Currently copying(ExtDRIVE<-DRIVE2)";
						}
						LedDrive1.BackColor = Color.Red;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Orange;
						break;

					case HDDSTS_ERR_RECON_3:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "DRIVE2 failure,Currently copying(ExtDRIVE->DRIVE1)" + progress + "%";
						}
						else {
							lblSmartState.Text = "DRIVE2 failure,Currently copying(ExtDRIVE->DRIVE1)";
						}
						LedDrive1.BackColor = Color.Orange;
						LedDrive2.BackColor = Color.Red;
						LedDrive3.BackColor = Color.Lime;
						break;

					case HDDSTS_ERR_RECON_4:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "DRIVE2 failure,Currently copying(ExtDRIVE<-DRIVE1)" + progress + "%";
						}
						else {
							lblSmartState.Text = "DRIVE2 failure,Currently copying(ExtDRIVE<-DRIVE1)";
						}
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Red;
						LedDrive3.BackColor = Color.Orange;
						break;

					case HDDSTS_ERR_RECON_5:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "ExtDRIVE failure,Currently copying(DRIVE1<-DRIVE2)" + progress + "%";
						}
						else {
							lblSmartState.Text = "ExtDRIVE failure,Currently copying(DRIVE1<-DRIVE2)";
						}
						LedDrive1.BackColor = Color.Orange;
						LedDrive2.BackColor = Color.Lime;
						LedDrive3.BackColor = Color.Red;
						break;

					case HDDSTS_ERR_RECON_6:
						if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress) == FCSRASAPI_SUCCESS) {
							lblSmartState.Text = "ExtDRIVE failure,Currently copying(DRIVE1->DRIVE2)" + progress + "%";
						}
						else {
							lblSmartState.Text = "ExtDRIVE failure,Currently copying(DRIVE1->DRIVE2)";
						}
						LedDrive1.BackColor = Color.Lime;
						LedDrive2.BackColor = Color.Orange;
						LedDrive3.BackColor = Color.Red;
						break;
				}

			}
			//ミラーボードが搭載されていない
			else {
				// White on all three panels marks the failed-query state, distinct from the Lime,
				// Red and Orange used for decoded codes.
				lblSmartState.Text = "None mirror board";
				LedDrive1.BackColor = Color.White;
				LedDrive2.BackColor = Color.White;
				LedDrive3.BackColor = Color.White;
			}
		}
	}
}
