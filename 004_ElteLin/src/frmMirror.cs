/*
 * Shows the state of a two-drive disk mirror in a small fixed window, using status calls imported
 * from a native library. Load opens the library, refreshes the display at once and then starts a
 * timer that repeats the refresh every 30 seconds. Each refresh asks the library for a state code
 * and maps it to a text line, two coloured drive panels and an arrow that shows the copy
 * direction. Closing the form closes the library, so the open and close calls bracket every status
 * query.
 */
#region USE
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
#endregion
namespace ElteLin
{
#region Class
public class frmMirror : System.Windows.Forms.Form
{
#region DEFINE
	//戻り値
	private const int FCSRASAPI_SUCCESS = 0;
	private const int FCSRASAPI_DRVERR = 1;
	//ドライブ状態
	private const byte HDDSTS_PRI_MAS =0x10;
	private const byte HDDSTS_PRI_SRV =0x20;
	private const byte HDDSTS_SEC_MAS =0x30;
	private const byte HDDSTS_SEC_SRV =0x40;
	private const byte HDDSTS_MRR_DRV1 =0x01;
	private const byte HDDSTS_MRR_DRV2 =0x02;
	//ドライブ接続状態
	private const byte HDDCONN_SMARTERR_BIT =0x01;
	private const byte HDDCONN_CONNECT_BIT =0x40;
	private const byte HDDCONN_MIRROR_BIT =0x80;
	/// <summary>
	/// State codes matched against buff[1] in subSetMirrorState.
	/// </summary>
	private const byte HDDSTS_NORMAL	= 0x00;
	private const byte HDDSTS_ERR_DRV1 = 0x10;
	private const byte HDDSTS_ERR_DRV2 = 0x11;
	private const byte HDDSTS_ERR_DRV3 = 0x12;
	private const byte HDDSTS_ERR_DRV4 = 0x13;
	private const byte HDDSTS_RECON_1 = 0x20;
	private const byte HDDSTS_RECON_2 = 0x21;
	private const byte HDDSTS_RECON_SKIP_1 = 0x30;
	private const byte HDDSTS_RECON_SKIP_2 = 0x31;
#endregion
#region メンバ変数等
	private System.Windows.Forms.Timer timer1;
	public System.Windows.Forms.Label lblAllow;
	public System.Windows.Forms.Label lblSmartState;
	public System.Windows.Forms.Label lblDrive2;
	public System.Windows.Forms.Label lblDrive1;
	public System.Windows.Forms.Label LedDrive2;
	public System.Windows.Forms.Label LedDrive1;
	private System.ComponentModel.IContainer components = null;

	[DllImport("FcsrasapiP.dll")]
  	private static extern int fcsoftrasOpenP();
	[DllImport("FcsrasapiP.dll")]
	private static extern int fcsoftrasCloseP();
	[DllImport("FcsrasapiP.dll")]
	private static extern int fcsoftrasGetMirrorStatusP(byte DriveNum,[MarshalAs(UnmanagedType.SafeArray)] ref byte[] buff );
	[DllImport("FcsrasapiP.dll")]
	private static extern int fcsoftrasGetMirrorReconProgressP(byte DriveNum, ref byte buff );
#endregion
#region コンストラクタ
	public frmMirror()
	{
		//
		// The InitializeComponent() call is required for Windows Forms designer support.
		//
		InitializeComponent();
	}
#endregion
#region Dispose
	protected override void Dispose( bool disposing )
	{
		if( disposing )
		{
			if( components != null )
				components.Dispose();
		}
		base.Dispose( disposing );
	}
#endregion
#region フォーム設計用
	private void InitializeComponent()
	{
		this.components = new System.ComponentModel.Container();
		System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(frmMirror));
		this.lblAllow = new System.Windows.Forms.Label();
		this.lblSmartState = new System.Windows.Forms.Label();
		this.lblDrive2 = new System.Windows.Forms.Label();
		this.lblDrive1 = new System.Windows.Forms.Label();
		this.LedDrive2 = new System.Windows.Forms.Label();
		this.LedDrive1 = new System.Windows.Forms.Label();
		this.timer1 = new System.Windows.Forms.Timer(this.components);
		this.SuspendLayout();
		// 
		// lblAllow
		// 
		this.lblAllow.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
		this.lblAllow.BackColor = System.Drawing.SystemColors.Control;
		this.lblAllow.Cursor = System.Windows.Forms.Cursors.Default;
		this.lblAllow.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, ((System.Byte)(128)));
		this.lblAllow.ForeColor = System.Drawing.SystemColors.ControlText;
		this.lblAllow.Location = new System.Drawing.Point(98, 40);
		this.lblAllow.Name = "lblAllow";
		this.lblAllow.RightToLeft = System.Windows.Forms.RightToLeft.No;
		this.lblAllow.Size = new System.Drawing.Size(45, 19);
		this.lblAllow.TabIndex = 9;
		this.lblAllow.Text = "Label1";
		this.lblAllow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// lblSmartState
		// 
		this.lblSmartState.BackColor = System.Drawing.SystemColors.Control;
		this.lblSmartState.Cursor = System.Windows.Forms.Cursors.Default;
		this.lblSmartState.ForeColor = System.Drawing.SystemColors.ControlText;
		this.lblSmartState.Location = new System.Drawing.Point(0, 72);
		this.lblSmartState.Name = "lblSmartState";
		this.lblSmartState.RightToLeft = System.Windows.Forms.RightToLeft.No;
		this.lblSmartState.Size = new System.Drawing.Size(240, 15);
		this.lblSmartState.TabIndex = 6;
		this.lblSmartState.Text = "Label1";
		this.lblSmartState.TextAlign = System.Drawing.ContentAlignment.TopCenter;
		// 
		// lblDrive2
		// 
		this.lblDrive2.BackColor = System.Drawing.SystemColors.Control;
		this.lblDrive2.Cursor = System.Windows.Forms.Cursors.Default;
		this.lblDrive2.ForeColor = System.Drawing.SystemColors.ControlText;
		this.lblDrive2.Location = new System.Drawing.Point(144, 8);
		this.lblDrive2.Name = "lblDrive2";
		this.lblDrive2.RightToLeft = System.Windows.Forms.RightToLeft.No;
		this.lblDrive2.Size = new System.Drawing.Size(73, 17);
		this.lblDrive2.TabIndex = 8;
		this.lblDrive2.Text = "DRIVE2";
		this.lblDrive2.TextAlign = System.Drawing.ContentAlignment.TopCenter;
		// 
		// lblDrive1
		// 
		this.lblDrive1.BackColor = System.Drawing.SystemColors.Control;
		this.lblDrive1.Cursor = System.Windows.Forms.Cursors.Default;
		this.lblDrive1.ForeColor = System.Drawing.SystemColors.ControlText;
		this.lblDrive1.Location = new System.Drawing.Point(24, 8);
		this.lblDrive1.Name = "lblDrive1";
		this.lblDrive1.RightToLeft = System.Windows.Forms.RightToLeft.No;
		this.lblDrive1.Size = new System.Drawing.Size(73, 17);
		this.lblDrive1.TabIndex = 7;
		this.lblDrive1.Text = "DRIVE1";
		this.lblDrive1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
		// 
		// LedDrive2
		// 
		this.LedDrive2.BackColor = System.Drawing.Color.Green;
		this.LedDrive2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
		this.LedDrive2.Location = new System.Drawing.Point(144, 32);
		this.LedDrive2.Name = "LedDrive2";
		this.LedDrive2.Size = new System.Drawing.Size(73, 33);
		this.LedDrive2.TabIndex = 10;
		// 
		// LedDrive1
		// 
		this.LedDrive1.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(128)), ((System.Byte)(0)));
		this.LedDrive1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
		this.LedDrive1.Location = new System.Drawing.Point(24, 32);
		this.LedDrive1.Name = "LedDrive1";
		this.LedDrive1.Size = new System.Drawing.Size(73, 33);
		this.LedDrive1.TabIndex = 11;
		// 
		// timer1
		// 
		this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
		// 
		// frmMirror
		// 
		this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
		this.ClientSize = new System.Drawing.Size(244, 88);
		this.Controls.Add(this.lblAllow);
		this.Controls.Add(this.lblSmartState);
		this.Controls.Add(this.lblDrive2);
		this.Controls.Add(this.lblDrive1);
		this.Controls.Add(this.LedDrive2);
		this.Controls.Add(this.LedDrive1);
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
		this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
		this.Location = new System.Drawing.Point(3, 22);
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "frmMirror";
		this.Text = "Mirror State";
		this.Load += new System.EventHandler(this.frmMirror_Load);
		this.Closed += new System.EventHandler(this.frmMirror_Closed);
		this.ResumeLayout(false);

	}
#endregion

#region 起動時の処理
	/// <summary>
	/// Windows Forms needs a single-threaded apartment on the UI thread.
	/// </summary>
	[STAThread]
		static void Main()
		{
			Application.Run(new frmMirror());
		}
#endregion
//イベントハンドラ
#region Event処理(frmMirror_Load)
	private void frmMirror_Load(object sender, System.EventArgs e)
	{
		System.IO.Directory.SetCurrentDirectory(Application.StartupPath);

		fcsoftrasOpenP();

		subSetMirrorState();	//状態書き換え

		// 30000 ms gives a 30-second poll; the direct call above fills the display without waiting
		// for the first tick.
		timer1.Interval=30000;
		timer1.Enabled=true;

	}
#endregion

#region Event処理(frmMirror_Closed)   
	private void frmMirror_Closed(object sender, System.EventArgs e)
	{
		// Matches the open call made in Load.
		fcsoftrasCloseP();
	}
#endregion
#region Event処理(timer1_Tick)
	private void timer1_Tick(object sender, System.EventArgs e)
	{
		subSetMirrorState();	//mirror状態書き換え
	}
#endregion

#region 状態書き換え処理
	/// <summary>
	/// Queries the mirror state and repaints the labels; it runs on the UI thread from both Load
	/// and the timer.
	/// </summary>
	private void subSetMirrorState()
	{
		// Only buff[1], the state code, is read after the call; buff[0] holds the HDDCONN_ bits.
		byte[] buff = new byte[3];
		byte mirrorrecon = 0;
		int ret;

		ret = fcsoftrasGetMirrorStatusP(HDDSTS_PRI_MAS,ref buff);
		if( ret == FCSRASAPI_SUCCESS ) {//　正常に終了した
			// There is no default case, so an unlisted code leaves the previous text and colours
			// in place. On the first call, that is the designer's "Label1".
			switch (buff[1]) {
				case HDDSTS_NORMAL: //通常
					lblSmartState.Text = "Normal";
					LedDrive1.BackColor = Color.Lime;
					LedDrive2.BackColor = Color.Lime;
					lblAllow.Text = "";
					break;
				case HDDSTS_ERR_DRV1: //DRIVE1異常
					lblSmartState.Text = "DRIVE1 failure";
					LedDrive1.BackColor = Color.Red;
					LedDrive2.BackColor = Color.Lime;
					lblAllow.Text ="";
					break;
				case HDDSTS_ERR_DRV2: //DRIVE2異常
					lblSmartState.Text ="DRIVE2 failure";
					LedDrive1.BackColor = Color.Lime;
					LedDrive2.BackColor = Color.Red;
					lblAllow.Text = "";
					break;
				case HDDSTS_RECON_1: //DRV2->DRV1 コピー中
				// If the progress query fails, the text is shown without a percentage. With a
				// progress of 42, the text reads "Currently copying(DRIVE1<-DRIVE2)42%", with no
				// space before the number.
				if ( fcsoftrasGetMirrorReconProgressP( HDDSTS_PRI_MAS, ref mirrorrecon ) == FCSRASAPI_SUCCESS ) {
					lblSmartState.Text = "Currently copying(DRIVE1<-DRIVE2)" + Convert.ToString(mirrorrecon) + "%";
				}
				else {
					lblSmartState.Text = "Currently copying(DRIVE1<-DRIVE2)";
				}
				LedDrive1.BackColor = Color.Orange;
				LedDrive2.BackColor = Color.Lime;
				// The arrow points toward the drive being written, which is the orange one.
				lblAllow.Text = "<<";

				break;
				case HDDSTS_RECON_2: //DRV1->DRV2 コピー中
				if( fcsoftrasGetMirrorReconProgressP( HDDSTS_PRI_MAS, ref mirrorrecon ) == FCSRASAPI_SUCCESS ){
					lblSmartState.Text = "Currently copying(DRIVE1->DRIVE2)" + Convert.ToString(mirrorrecon) + "%";
				}
				else {
					lblSmartState.Text = "Currently copying(DRIVE1->DRIVE2)";
				}
				LedDrive1.BackColor = Color.Lime;
				LedDrive2.BackColor = Color.Orange;
				lblAllow.Text =">>";
				break;
				case HDDSTS_RECON_SKIP_1: //DRIVE1 コピーSKIP
					lblSmartState.Text = "Skip recon(DRIVE1)";
					LedDrive1.BackColor = Color.Lime;
					LedDrive2.BackColor = Color.Lime;
					lblAllow.Text = "";
					break;
				case HDDSTS_RECON_SKIP_2: //DRIVE2 コピーSKIP
					lblSmartState.Text = "Skip recon(DRIVE2)";
					LedDrive1.BackColor = Color.Lime;
					LedDrive2.BackColor = Color.Lime;
					lblAllow.Text = "";
					break;
			}
		} else {
			// Reached for any nonzero return, FCSRASAPI_DRVERR included; white panels mean no
			// state is known.
			lblSmartState.Text = "None mirror board";
			lblAllow.Text = "";
			LedDrive1.BackColor = Color.White;
			LedDrive2.BackColor = Color.White;
		}
	}
#endregion
}
#endregion
}
