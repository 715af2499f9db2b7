/*
 * Shows two temperatures and up to five fan speeds, all read through the native FcsrasapiP.dll
 * library, in a small fixed-size window. On load the form opens the driver and fills the labels
 * once. A 10-second timer then repeats the same two reads, and closing the form closes the driver.
 * Any failed read writes "NG" and stops the timer, so the display freezes until the program
 * restarts. The fan-label array and prefix strings built in the load handler must exist before the
 * first read.
 */
namespace FcTempFanVCS
{
	using System;
	using System.Drawing;
	using System.ComponentModel;
	using System.Windows.Forms;
	
	
	public class frmTempFan : System.Windows.Forms.Form
	{
		/// <summary>
		/// Status value the native calls return on success; the read methods treat every other
		/// value as failure.
		/// </summary>
		private const int FCSRASAPI_SUCCESS = 0;
		
		private const int FCSRASAPI_DRVERR = 1;

		// Windows フォーム デザイナの管理対象の変数です。
		private System.ComponentModel.Container components = null;
		public System.Windows.Forms.GroupBox Frame2;
		public System.Windows.Forms.Label lblTemp1;
		public System.Windows.Forms.Label lblTemp2;
		public System.Windows.Forms.GroupBox Frame4;
		public System.Windows.Forms.Label _lblFan_0;
		public System.Windows.Forms.Label _lblFan_1;
		public System.Windows.Forms.Label _lblFan_2;
		public System.Windows.Forms.Label _lblFan_3;
		public System.Windows.Forms.Label _lblFan_4;

		/// <summary>
		/// Lets subSetFan index the five fan labels by fan number; it is filled in the load handler
		/// and stays null until Load runs.
		/// </summary>
		private System.Windows.Forms.Label[] lblFanAry;
		
		private System.Windows.Forms.Timer timer1;
		
		[System.Runtime.InteropServices.DllImport("FcsrasapiP.dll", EntryPoint="fcsoftrasOpenP")] private static extern int fcsoftrasOpenP();
		[System.Runtime.InteropServices.DllImport("FcsrasapiP.dll", EntryPoint="fcsoftrasCloseP")] private static extern int fcsoftrasCloseP();
		/// <summary>
		/// Each getter fills the array it is given, marshalled by reference as a SafeArray, and
		/// returns a status code.
		/// </summary>
		[System.Runtime.InteropServices.DllImport("FcsrasapiP.dll", EntryPoint="fcsoftrasGetTempP")] private static extern int fcsoftrasGetTempP([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.SafeArray)] ref byte[] byteData);
		[System.Runtime.InteropServices.DllImport("FcsrasapiP.dll", EntryPoint="fcsoftrasGetFanP")] private static extern int fcsoftrasGetFanP([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.SafeArray)] ref byte[] byteData);
		[System.Runtime.InteropServices.DllImport("FcsrasapiP.dll", EntryPoint="fcsoftrasGetFanInfP")] private static extern int fcsoftrasGetFanInfP([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.SafeArray)] ref byte[] byteData);

		string[] strFan = new string[5];
		
		public frmTempFan()
		{
			// この呼び出しは Windows フォーム デザイナで必要です。
			InitializeComponent();
		}
		
		// アンマネージ コードのクリーンアップを実行してから、破棄します。
		protected override void Dispose( bool disposing )
		{
			if( disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		
		// Windows フォーム デザイナでサポートされているメソッドです。
		// メソッドの内容を、コード エディタで修正しないでください。
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(frmTempFan));
			this.Frame2 = new System.Windows.Forms.GroupBox();
			this.lblTemp1 = new System.Windows.Forms.Label();
			this.lblTemp2 = new System.Windows.Forms.Label();
			this.Frame4 = new System.Windows.Forms.GroupBox();
			this._lblFan_0 = new System.Windows.Forms.Label();
			this._lblFan_1 = new System.Windows.Forms.Label();
			this._lblFan_2 = new System.Windows.Forms.Label();
			this._lblFan_3 = new System.Windows.Forms.Label();
			this._lblFan_4 = new System.Windows.Forms.Label();
			this.timer1 = new System.Windows.Forms.Timer(this.components);
			this.Frame2.SuspendLayout();
			this.Frame4.SuspendLayout();
			this.SuspendLayout();
			// 
			// Frame2
			// 
			this.Frame2.BackColor = System.Drawing.SystemColors.Control;
			this.Frame2.Controls.Add(this.lblTemp1);
			this.Frame2.Controls.Add(this.lblTemp2);
			this.Frame2.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Frame2.Location = new System.Drawing.Point(11, 9);
			this.Frame2.Name = "Frame2";
			this.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Frame2.Size = new System.Drawing.Size(105, 105);
			this.Frame2.TabIndex = 1;
			this.Frame2.TabStop = false;
			this.Frame2.Text = "Temp";
			// 
			// lblTemp1
			// 
			this.lblTemp1.BackColor = System.Drawing.SystemColors.Control;
			this.lblTemp1.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblTemp1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((System.Byte)(128)));
			this.lblTemp1.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblTemp1.Location = new System.Drawing.Point(16, 19);
			this.lblTemp1.Name = "lblTemp1";
			this.lblTemp1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblTemp1.Size = new System.Drawing.Size(74, 17);
			this.lblTemp1.TabIndex = 2;
			this.lblTemp1.Text = "Label1";
			// 
			// lblTemp2
			// 
			this.lblTemp2.BackColor = System.Drawing.SystemColors.Control;
			this.lblTemp2.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblTemp2.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((System.Byte)(128)));
			this.lblTemp2.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblTemp2.Location = new System.Drawing.Point(16, 35);
			this.lblTemp2.Name = "lblTemp2";
			this.lblTemp2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblTemp2.Size = new System.Drawing.Size(74, 17);
			this.lblTemp2.TabIndex = 1;
			this.lblTemp2.Text = "Label1";
			// 
			// Frame4
			// 
			this.Frame4.BackColor = System.Drawing.SystemColors.Control;
			this.Frame4.Controls.Add(this._lblFan_0);
			this.Frame4.Controls.Add(this._lblFan_1);
			this.Frame4.Controls.Add(this._lblFan_2);
			this.Frame4.Controls.Add(this._lblFan_3);
			this.Frame4.Controls.Add(this._lblFan_4);
			this.Frame4.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Frame4.Location = new System.Drawing.Point(128, 9);
			this.Frame4.Name = "Frame4";
			this.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Frame4.Size = new System.Drawing.Size(105, 105);
			this.Frame4.TabIndex = 4;
			this.Frame4.TabStop = false;
			this.Frame4.Text = "FAN";
			// 
			// _lblFan_0
			// 
			this._lblFan_0.AutoSize = true;
			this._lblFan_0.BackColor = System.Drawing.SystemColors.Control;
			this._lblFan_0.Cursor = System.Windows.Forms.Cursors.Default;
			this._lblFan_0.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((System.Byte)(128)));
			this._lblFan_0.ForeColor = System.Drawing.SystemColors.ControlText;
			this._lblFan_0.Location = new System.Drawing.Point(16, 19);
			this._lblFan_0.Name = "_lblFan_0";
			this._lblFan_0.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this._lblFan_0.Size = new System.Drawing.Size(42, 15);
			this._lblFan_0.TabIndex = 8;
			this._lblFan_0.Text = "Label1";
			// 
			// _lblFan_1
			// 
			this._lblFan_1.AutoSize = true;
			this._lblFan_1.BackColor = System.Drawing.SystemColors.Control;
			this._lblFan_1.Cursor = System.Windows.Forms.Cursors.Default;
			this._lblFan_1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((System.Byte)(128)));
			this._lblFan_1.ForeColor = System.Drawing.SystemColors.ControlText;
			this._lblFan_1.Location = new System.Drawing.Point(16, 35);
			this._lblFan_1.Name = "_lblFan_1";
			this._lblFan_1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this._lblFan_1.Size = new System.Drawing.Size(42, 15);
			this._lblFan_1.TabIndex = 7;
			this._lblFan_1.Text = "Label1";
			// 
			// _lblFan_2
			// 
			this._lblFan_2.AutoSize = true;
			this._lblFan_2.BackColor = System.Drawing.SystemColors.Control;
			this._lblFan_2.Cursor = System.Windows.Forms.Cursors.Default;
			this._lblFan_2.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((System.Byte)(128)));
			this._lblFan_2.ForeColor = System.Drawing.SystemColors.ControlText;
			this._lblFan_2.Location = new System.Drawing.Point(16, 51);
			this._lblFan_2.Name = "_lblFan_2";
			this._lblFan_2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this._lblFan_2.Size = new System.Drawing.Size(42, 15);
			this._lblFan_2.TabIndex = 6;
			this._lblFan_2.Text = "Label1";
			// 
			// _lblFan_3
			// 
			this._lblFan_3.AutoSize = true;
			this._lblFan_3.BackColor = System.Drawing.SystemColors.Control;
			this._lblFan_3.Cursor = System.Windows.Forms.Cursors.Default;
			this._lblFan_3.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((System.Byte)(128)));
			this._lblFan_3.ForeColor = System.Drawing.SystemColors.ControlText;
			this._lblFan_3.Location = new System.Drawing.Point(16, 67);
			this._lblFan_3.Name = "_lblFan_3";
			this._lblFan_3.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this._lblFan_3.Size = new System.Drawing.Size(42, 15);
			this._lblFan_3.TabIndex = 5;
			this._lblFan_3.Text = "Label1";
			// 
			// _lblFan_4
			// 
			this._lblFan_4.AutoSize = true;
			this._lblFan_4.BackColor = System.Drawing.SystemColors.Control;
			this._lblFan_4.Cursor = System.Windows.Forms.Cursors.Default;
			this._lblFan_4.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((System.Byte)(128)));
			this._lblFan_4.ForeColor = System.Drawing.SystemColors.ControlText;
			this._lblFan_4.Location = new System.Drawing.Point(16, 83);
			this._lblFan_4.Name = "_lblFan_4";
			this._lblFan_4.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this._lblFan_4.Size = new System.Drawing.Size(42, 15);
			this._lblFan_4.TabIndex = 4;
			this._lblFan_4.Text = "Label1";
			// 
			// timer1
			// 
			this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
			// 
			// frmTempFan
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
			this.ClientSize = new System.Drawing.Size(244, 125);
			this.Controls.Add(this.Frame4);
			this.Controls.Add(this.Frame2);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Location = new System.Drawing.Point(3, 22);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmTempFan";
			this.Text = "Temp/Fan State";
			this.Load += new System.EventHandler(this.frmTempFan_Load);
			this.Closed += new System.EventHandler(this.frmTempFan_Closed);
			this.Frame2.ResumeLayout(false);
			this.Frame4.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		
		[STAThread]
		static void Main()
		{
			Application.Run(new frmTempFan());
		}
		
		private void frmTempFan_Load(System.Object eventSender, System.EventArgs eventArgs)
		{
			lblFanAry = new Label[5];
			lblFanAry[0] = _lblFan_0;
			lblFanAry[1] = _lblFan_1;
			lblFanAry[2] = _lblFan_2;
			lblFanAry[3] = _lblFan_3;
			lblFanAry[4] = _lblFan_4;
			
			//カレントパスをアプリケーションフォルダに設定する
			System.IO.Directory.SetCurrentDirectory(Application.StartupPath);
			
            //デバイスドライバをオープンする
            fcsoftrasOpenP();
			
			strFan[0] = "FAN1 :";
			strFan[1] = "FAN2 :";
			strFan[2] = "FAN3 :";
			strFan[3] = "FAN4 :";
			strFan[4] = "FAN5 :";
			
			subSetTemp();
			subSetFan();
			// The interval is in milliseconds, so after the initial read the labels refresh every
			// ten seconds.
			timer1.Interval = 10000;
			timer1.Enabled = true;
		}

		private void frmTempFan_Closed(System.Object eventSender, System.EventArgs eventArgs)
		{
            //デバイスドライバをクローズする
            fcsoftrasCloseP();
		}

		private void timer1_Tick(System.Object eventSender, System.EventArgs eventArgs)
		{
			subSetTemp();
			subSetFan();
		}
		
		//================================
		//温度設定
		//================================
		private void subSetTemp()
		{
			// Four bytes are passed in, but only bytes 2 and 3 are shown, as CPU and system
			// readings printed as unsigned values from 0 to 255.
			byte[] byteData = new byte[4];

			// 温度を取得します。
			int iTmp = fcsoftrasGetTempP( ref byteData);
			
			// 成功?
			if (iTmp == FCSRASAPI_SUCCESS)
			{
				lblTemp1.Text = "CPU   :" + byteData[2].ToString();
				lblTemp2.Text = "SYSTEM:" + byteData[3].ToString();
			}
			else
			{
                lblTemp1.Text = "NG";
                lblTemp2.Text = "NG";
                // Stops polling after the first failure; nothing in this form turns the timer back
                // on.
                timer1.Enabled = false;
			}
		}
		
		//================================
		//FAN回転数設定
		//================================
		private void subSetFan()
		{
			// The single info byte is a bitmask of present fans, with bit i standing for fan i+1.
			byte[] fanInfo = new byte[1];
			byte[] RetData = new byte[11];
			
            // 情報取得
			int iTmp = fcsoftrasGetFanInfP( ref fanInfo);
			// 成功?
			if (iTmp == FCSRASAPI_SUCCESS)
			{
				// FAN回転数の読込
				iTmp = fcsoftrasGetFanP( ref RetData);
				
				if (iTmp == FCSRASAPI_SUCCESS)
				{
					
					// Each speed is a little-endian 16-bit value at bytes 2i+1 and 2i+2, so five
					// fans need 11 bytes and byte 0 is never read. For example, i=2 with byte 5 =
					// 0x10 and byte 6 = 0x03 gives 16 + 3*256 = 784.
					for (int i = 0; i <= 4; i++)
					{
						if ((fanInfo[0] & (1 << i)) != 0)
						{
							lblFanAry[i].Text = strFan[i] + (RetData[(i * 2) + 1] + (RetData[(i * 2) + 2] * 0x100)).ToString();
						}
						else
						{
							lblFanAry[i].Text = strFan[i] + "None";
						}
					}
				}
				else
				{
                    // Only the first fan label shows NG; the other four keep their last text.
                    lblFanAry[0].Text = "NG";
                    timer1.Enabled = false;
				}
			}
			else
			{
                lblFanAry[0].Text = "NG";
                timer1.Enabled = false;
			}
		}
	}
}
