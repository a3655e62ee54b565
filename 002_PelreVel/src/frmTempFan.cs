/*
 * Windows Forms window that reads three temperatures and up to five fan speeds from a native
 * library and shows them in labels. On Load it opens the native session, fills the fan label array
 * and prefixes, reads once, and then starts a 10-second timer whose ticks repeat both reads.
 * Closed ends the session. A failed read shows "NG" and turns the timer off, so no further polling
 * happens.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;  //for DllImport, MarshalAs
using System.IO;                       //for Directory

namespace PelreVel
{
	public class frmTempFan : System.Windows.Forms.Form
	{
		#region 自動產生的程式碼

		/// <summary>
		/// Each native call's result is compared with this value, and any other return code is
		/// treated as a failed read.
		/// </summary>
		private const int FCSRASAPI_SUCCESS = 0;
		private const int FCSRASAPI_DRVERR = 1;
		public System.Windows.Forms.GroupBox Frame2;
		public System.Windows.Forms.Label lblTemp1;
		public System.Windows.Forms.Label lblTemp2;
		public System.Windows.Forms.GroupBox Frame4;
		public System.Windows.Forms.Label _lblFan_0;
		public System.Windows.Forms.Label _lblFan_1;
		public System.Windows.Forms.Label _lblFan_2;
		public System.Windows.Forms.Label _lblFan_3;
		public System.Windows.Forms.Label _lblFan_4;
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Timer timer1;
		public System.Windows.Forms.Label lblTemp3;


		[DllImport("FcsrasapiP.dll", EntryPoint = "fcsoftrasOpenP")]
		private static extern int fcsoftrasOpenP();

		[DllImport("FcsrasapiP.dll", EntryPoint = "fcsoftrasCloseP")]
		private static extern int fcsoftrasCloseP();

		/// <summary>
		/// The managed array is passed by ref as a SafeArray so the native side can fill it.
		/// </summary>
		[DllImport("FcsrasapiP.dll", EntryPoint = "fcsoftrasGetTempP")]
		private static extern int fcsoftrasGetTempP([MarshalAs(UnmanagedType.SafeArray)] ref byte[] byteData);

		[DllImport("FcsrasapiP.dll", EntryPoint = "fcsoftrasGetFanP")]
		private static extern int fcsoftrasGetFanP([MarshalAs(UnmanagedType.SafeArray)] ref byte[] byteData);

		[DllImport("FcsrasapiP.dll", EntryPoint = "fcsoftrasGetFanInfP")]
		private static extern int fcsoftrasGetFanInfP([MarshalAs(UnmanagedType.SafeArray)] ref byte[] byteData);


		public frmTempFan()
		{

			//This call is required by the Windows Form Designer.
			InitializeComponent();

		}

		//Form overrides dispose to clean up the component list.
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmTempFan));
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
			this.lblTemp3 = new System.Windows.Forms.Label();
			this.Frame2.SuspendLayout();
			this.Frame4.SuspendLayout();
			this.SuspendLayout();
			this.Frame2.BackColor = System.Drawing.SystemColors.Control;
			this.Frame2.Controls.Add(this.lblTemp3);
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
			this.lblTemp1.BackColor = System.Drawing.SystemColors.Control;
			this.lblTemp1.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblTemp1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(128)));
			this.lblTemp1.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblTemp1.Location = new System.Drawing.Point(16, 19);
			this.lblTemp1.Name = "lblTemp1";
			this.lblTemp1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblTemp1.Size = new System.Drawing.Size(74, 17);
			this.lblTemp1.TabIndex = 2;
			this.lblTemp1.Text = "Label1";
			this.lblTemp2.BackColor = System.Drawing.SystemColors.Control;
			this.lblTemp2.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblTemp2.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(128)));
			this.lblTemp2.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblTemp2.Location = new System.Drawing.Point(16, 35);
			this.lblTemp2.Name = "lblTemp2";
			this.lblTemp2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblTemp2.Size = new System.Drawing.Size(74, 17);
			this.lblTemp2.TabIndex = 1;
			this.lblTemp2.Text = "Label1";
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
			this._lblFan_0.AutoSize = true;
			this._lblFan_0.BackColor = System.Drawing.SystemColors.Control;
			this._lblFan_0.Cursor = System.Windows.Forms.Cursors.Default;
			this._lblFan_0.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(128)));
			this._lblFan_0.ForeColor = System.Drawing.SystemColors.ControlText;
			this._lblFan_0.Location = new System.Drawing.Point(16, 19);
			this._lblFan_0.Name = "_lblFan_0";
			this._lblFan_0.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this._lblFan_0.Size = new System.Drawing.Size(41, 12);
			this._lblFan_0.TabIndex = 8;
			this._lblFan_0.Text = "Label1";
			this._lblFan_1.AutoSize = true;
			this._lblFan_1.BackColor = System.Drawing.SystemColors.Control;
			this._lblFan_1.Cursor = System.Windows.Forms.Cursors.Default;
			this._lblFan_1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(128)));
			this._lblFan_1.ForeColor = System.Drawing.SystemColors.ControlText;
			this._lblFan_1.Location = new System.Drawing.Point(16, 35);
			this._lblFan_1.Name = "_lblFan_1";
			this._lblFan_1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this._lblFan_1.Size = new System.Drawing.Size(41, 12);
			this._lblFan_1.TabIndex = 7;
			this._lblFan_1.Text = "Label1";
			this._lblFan_2.AutoSize = true;
			this._lblFan_2.BackColor = System.Drawing.SystemColors.Control;
			this._lblFan_2.Cursor = System.Windows.Forms.Cursors.Default;
			this._lblFan_2.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(128)));
			this._lblFan_2.ForeColor = System.Drawing.SystemColors.ControlText;
			this._lblFan_2.Location = new System.Drawing.Point(16, 51);
			this._lblFan_2.Name = "_lblFan_2";
			this._lblFan_2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this._lblFan_2.Size = new System.Drawing.Size(41, 12);
			this._lblFan_2.TabIndex = 6;
			this._lblFan_2.Text = "Label1";
			this._lblFan_3.AutoSize = true;
			this._lblFan_3.BackColor = System.Drawing.SystemColors.Control;
			this._lblFan_3.Cursor = System.Windows.Forms.Cursors.Default;
			this._lblFan_3.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(128)));
			this._lblFan_3.ForeColor = System.Drawing.SystemColors.ControlText;
			this._lblFan_3.Location = new System.Drawing.Point(16, 67);
			this._lblFan_3.Name = "_lblFan_3";
			this._lblFan_3.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this._lblFan_3.Size = new System.Drawing.Size(41, 12);
			this._lblFan_3.TabIndex = 5;
			this._lblFan_3.Text = "Label1";
			this._lblFan_4.AutoSize = true;
			this._lblFan_4.BackColor = System.Drawing.SystemColors.Control;
			this._lblFan_4.Cursor = System.Windows.Forms.Cursors.Default;
			this._lblFan_4.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(128)));
			this._lblFan_4.ForeColor = System.Drawing.SystemColors.ControlText;
			this._lblFan_4.Location = new System.Drawing.Point(16, 83);
			this._lblFan_4.Name = "_lblFan_4";
			this._lblFan_4.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this._lblFan_4.Size = new System.Drawing.Size(41, 12);
			this._lblFan_4.TabIndex = 4;
			this._lblFan_4.Text = "Label1";
			this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
			this.lblTemp3.BackColor = System.Drawing.SystemColors.Control;
			this.lblTemp3.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblTemp3.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(128)));
			this.lblTemp3.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblTemp3.Location = new System.Drawing.Point(16, 51);
			this.lblTemp3.Name = "lblTemp3";
			this.lblTemp3.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblTemp3.Size = new System.Drawing.Size(74, 17);
			this.lblTemp3.TabIndex = 3;
			this.lblTemp3.Text = "Label1";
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
			this.Closed += new System.EventHandler(this.frmTempFan_Closed);
			this.Load += new System.EventHandler(this.frmTempFan_Load);
			this.Frame2.ResumeLayout(false);
			this.Frame4.ResumeLayout(false);
			this.Frame4.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion
		[STAThread]
		static void Main()
		{
			Application.Run(new frmTempFan());
		}

		/// <summary>
		/// Label prefixes, indexed in step with lblFanAry so fan n uses strFan[n] and lblFanAry[n].
		/// </summary>
		private string[] strFan = new string[5];
		private System.Windows.Forms.Label[] lblFanAry;

		private void frmTempFan_Load(Object eventSender, System.EventArgs eventArgs)
		{
			// subSetFan indexes labels by fan number, so this array must be filled before its
			// first call below.
			lblFanAry = new System.Windows.Forms.Label[5];
			//控制項陣列
			lblFanAry[0] = this._lblFan_0;
			lblFanAry[1] = this._lblFan_1;
			lblFanAry[2] = this._lblFan_2;
			lblFanAry[3] = this._lblFan_3;
			lblFanAry[4] = this._lblFan_4;

			//dll位置
			Directory.SetCurrentDirectory(Application.StartupPath);


			//通訊ＯＰＥＮ
			fcsoftrasOpenP();

			strFan[0] = "FAN1 :";
			strFan[1] = "FAN2 :";
			strFan[2] = "FAN3 :";
			strFan[3] = "FAN4 :";
			strFan[4] = "FAN5 :";

			subSetTemp();
			subSetFan();

			// The interval is in milliseconds, so readings refresh every 10 seconds.
			timer1.Interval = 10000;
			timer1.Enabled = true;



		}
		private void frmTempFan_Closed(Object eventSender, System.EventArgs eventArgs)
		{
			fcsoftrasCloseP();
		}

		private void timer1_Tick(Object eventSender, System.EventArgs eventArgs)
		{
			subSetTemp();
			subSetFan();
		}


		//演算溫度值
		private void subSetTemp()
		{
			Int32 read_result;


			// Only bytes 2 to 4 are shown, as CPU, INT and EXT, each printed as an unsigned value
			// from 0 to 255.
			byte[] byteData = new byte[6];
			read_result = fcsoftrasGetTempP(ref byteData);


			if (read_result == FCSRASAPI_SUCCESS)
			{
				lblTemp1.Text = "CPU   :" + byteData[2];
				lblTemp2.Text = "INT   :" + byteData[3];
				lblTemp3.Text = "EXT   :" + byteData[4];
			}
			else
			{
				lblTemp1.Text = "NG";
				lblTemp2.Text = "NG";
				lblTemp3.Text = "NG";
				// Turning the timer off stops later ticks from retrying a read that has already
				// failed.
				timer1.Enabled = false;
			}

		}
		//演算FAN值
		private void subSetFan()
		{
			Int32 read_result;
			Int32 fanloop;

			byte[] ch_fan = new byte[1];
			byte[] byteData = new byte[12];


			// ch_fan[0] is a bitmask: bit n set means fan n+1 is present, and a clear bit prints
			// "None".
			read_result = fcsoftrasGetFanInfP(ref ch_fan);
			if (read_result == FCSRASAPI_SUCCESS)
			{
				read_result = fcsoftrasGetFanP(ref byteData);
				if (read_result == FCSRASAPI_SUCCESS)
				{
					for (fanloop = 0; fanloop <= 4; fanloop++)
					{
						if ((ch_fan[0] & (1 << (fanloop))) != 0)
						{
							// Each speed is a little-endian 16-bit value in bytes 2n+2 and 2n+3.
							// For example, FAN2 (n=1) reads bytes 4 and 5: 220 + 5*256 = 1500. For
							// n=4 the highest index is 11, the last byte of the 12-byte buffer.
							lblFanAry[fanloop].Text = this.strFan[fanloop] + (byteData[fanloop * 2 + 2] + byteData[fanloop * 2 + 3] * 256);
						}
						else
						{
							lblFanAry[fanloop].Text = this.strFan[fanloop] + "None";
						}
					}
				}
				else
				{
					// Only the first fan label shows NG, and the other four keep their previous
					// text.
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
