/*
 * Shows the state of a two-drive mirror in a small window by querying a native library. On load
 * the form opens the library, reads the status once, then rereads it every 30 seconds on a timer.
 * Closing the form closes the library. Each read maps the first status byte to a text, a colour
 * for each drive panel and an arrow for the copy direction. Progress is fetched only for the two
 * copy states and patrol read.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.IO;
namespace FcMirrorVCS
{
	public class frmMirror : System.Windows.Forms.Form
	{
		/// <summary>
		/// The load handler sets the working directory to the startup folder before the first of
		/// these calls is made.
		/// </summary>
		[DllImport("FcsrasapiP.dll",EntryPoint = "fcsoftrasOpenP")]
		   private static extern int fcsoftrasOpenP();
		[DllImport("FcsrasapiP.dll",EntryPoint="fcsoftrasCloseP")]
		   private static extern int fcsoftrasCloseP();
		/// <summary>
		/// The status comes back through a three-byte array marshalled as a SafeArray by reference;
		/// only element 0 is read below.
		/// </summary>
		[DllImport("FcsrasapiP.dll",EntryPoint="fcsoftrasGetMirrorStatusP")]
		   private static extern int fcsoftrasGetMirrorStatusP(
			System.Byte DriveNum, [MarshalAs(UnmanagedType.SafeArray)] ref System.Byte[] buff);
		/// <summary>
		/// The progress comes back through one byte, which is shown as a percentage.
		/// </summary>
		[DllImport("FcsrasapiP.dll",EntryPoint="fcsoftrasGetMirrorReconProgressP")]
		   private static extern int fcsoftrasGetMirrorReconProgressP(
			System.Byte DriveNum, ref System.Byte buff);
		/// <summary>
		/// Only this value counts as success; any other return code from the status call shows the
		/// "None mirror board" state.
		/// </summary>
		private const int FCSRASAPI_SUCCESS		= 0;
		private const int FCSRASAPI_DRVERR        	=1		  ;       // $ ドライブ・エラー
		/// <summary>
		/// HDDSTS_PRI_MAS is the drive argument passed to every status and progress query below.
		/// </summary>
		private const byte HDDSTS_PRI_MAS		= 0x10   			   ;        // $ Master of [PRIMARY(DRIVE1)]
		private const byte HDDSTS_PRI_SRV		= 0x20    			  ;       // $ Slave of [PRIMARY(DRIVE1)]
		private const byte HDDSTS_SEC_MAS		= 0x30   			   ;        // $ Master of [SECONDARY(DRIVE2)]
		private const byte HDDSTS_SEC_SRV		= 0x40    			  ;       // $ Slave of [SECONDARY(DRIVE2)]
		private const byte HDDSTS_MRR_DRV1		= 0x01      ;       // $ DRIVE1
		private const byte HDDSTS_MRR_DRV2		= 0x02     ;       // $ DRIVE2
		private const byte HDDCONN_SMARTERR_BIT	= 0x01    ;       // $ S.M.A.R.T. Error
		private const byte HDDCONN_CONNECT_BIT 	= 0x40     ;       // $ Connect
		private const byte HDDCONN_MIRROR_BIT 	= 0x80     ;      // $ Mirroring
		/// <summary>
		/// These values are matched against buff[0]. A byte with no case, such as HDDSTS_ERR_DRV3
		/// or HDDSTS_ERR_DRV4, leaves the text, colours and arrow as the previous read set them.
		/// </summary>
		private const byte HDDSTS_NORMAL		= 0x00     ;					// $ 正常
		private const byte HDDSTS_ERR_DRV1		= 0x10   ;                   // $ PRIMARY（DRIVE1）エラー
		private const byte HDDSTS_ERR_DRV2		= 0x11    ;                  // $ SECONDARY（DRIVE2）エラー
		private const byte HDDSTS_ERR_DRV3		= 0x12   ;                   // $ 異 HDU構成
		private const byte HDDSTS_ERR_DRV4		= 0x13   ;                   // $ HDD PORT無 （HDUカセット無）
		private const byte HDDSTS_RECON_1		= 0x20   ;                   // $ DRIVE1←DRIVE2
		private const byte HDDSTS_RECON_2		= 0x21     ;                 // $ DRIVE1→DRIVE2
		private const byte HDDSTS_RECON_SKIP_1	= 0x30  ;                    // $ Skip
		private const byte HDDSTS_RECON_SKIP_2	= 0x31   ;                   // $ Skip
		private const byte HDDSTS_PATROLRD		= 0x50    ;                  // $ Patrol read
		public System.Windows.Forms.Label lblArrow;
		public System.Windows.Forms.Label lblSmartState;
		public System.Windows.Forms.Label lblDrive2;
		public System.Windows.Forms.Label lblDrive1;
		public System.Windows.Forms.Label LedDrive2;
		public System.Windows.Forms.Label LedDrive1;
		private System.Windows.Forms.Timer timer1;
		/// <summary>
		/// 必要なデザイナ変数です。
		/// </summary>
		private System.ComponentModel.IContainer components;

		public frmMirror()
		{
			//
			// Windows フォーム デザイナ サポートに必要です。
			//
			InitializeComponent();
		}

		/// <summary>
		/// 使用されているリソースに後処理を実行します。
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows フォーム デザイナで生成されたコード
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(frmMirror));
			this.lblArrow = new System.Windows.Forms.Label();
			this.lblSmartState = new System.Windows.Forms.Label();
			this.lblDrive2 = new System.Windows.Forms.Label();
			this.lblDrive1 = new System.Windows.Forms.Label();
			this.LedDrive2 = new System.Windows.Forms.Label();
			this.LedDrive1 = new System.Windows.Forms.Label();
			this.timer1 = new System.Windows.Forms.Timer(this.components);
			this.SuspendLayout();
			// 
			// lblArrow
			// 
			this.lblArrow.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)));
			this.lblArrow.BackColor = System.Drawing.SystemColors.Control;
			this.lblArrow.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblArrow.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(128)));
			this.lblArrow.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblArrow.Location = new System.Drawing.Point(98, 40);
			this.lblArrow.Name = "lblArrow";
			this.lblArrow.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblArrow.Size = new System.Drawing.Size(45, 19);
			this.lblArrow.TabIndex = 9;
			this.lblArrow.Text = "Label1";
			this.lblArrow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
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
			this.Controls.Add(this.lblArrow);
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

		/// <summary>
		/// アプリケーションのメイン エントリ ポイントです。
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new frmMirror());
		}

		private void frmMirror_Load(object sender, System.EventArgs e)
		{
			// Moving to the startup folder first makes relative paths resolve against the
			// program's own folder.
			System.IO.Directory.SetCurrentDirectory(Application.StartupPath);
			fcsoftrasOpenP();
			// Reading once here replaces the designer's "Label1" placeholders before the first
			// timer tick, which comes 30 seconds later.
			subSetMirrorState();
			// The interval is in milliseconds, so 30000 gives one refresh every 30 seconds.
			timer1.Interval = 30000;
			timer1.Enabled = true;
		}

		private void frmMirror_Closed(object sender, System.EventArgs e)
		{
			// This pairs with the open call in the load handler.
			fcsoftrasCloseP();
		}

		private void timer1_Tick(object sender, System.EventArgs e)
		{
			subSetMirrorState();
		}

		/// <summary>
		/// Reads the mirror status and repaints the three labels and two drive panels from it. It
		/// runs from load and from each timer tick.
		/// </summary>
		private void subSetMirrorState()
		{
			// Three elements are allocated for the native call to fill.
			System.Byte[] buff=new System.Byte[3];
			// This byte is reused by every progress query in the switch.
			System.Byte progress=0;
			int	ret = fcsoftrasGetMirrorStatusP(HDDSTS_PRI_MAS, ref buff);
			if (ret == FCSRASAPI_SUCCESS) {
				switch (buff[0]) {
				case HDDSTS_NORMAL://正常
					lblSmartState.Text = "Normal";
					LedDrive1.BackColor = Color.Lime;
					LedDrive2.BackColor = Color.Lime;
					lblArrow.Text = "";
					break;
				case HDDSTS_ERR_DRV1://DRIVE1エラー
					lblSmartState.Text = "DRIVE1 failure";
					LedDrive1.BackColor = Color.Red;
					LedDrive2.BackColor = Color.Lime;
					lblArrow.Text = "";
					break;
				case HDDSTS_ERR_DRV2://DRIVE2エラー
					lblSmartState.Text = "DRIVE2 failure";
					LedDrive1.BackColor = Color.Lime;
					LedDrive2.BackColor = Color.Red;
					lblArrow.Text = "";
					break;
				case  HDDSTS_RECON_1://DRIVE1←DRIVE2
					// On success the byte is appended as a percentage, so 42 gives "Currently
					// copying(DRIVE1<-DRIVE2)42%". On failure the text has no figure.
					if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS , ref progress) == FCSRASAPI_SUCCESS) {
						lblSmartState.Text = "Currently copying(DRIVE1<-DRIVE2)" + progress + "%";
					}else{
						lblSmartState.Text = "Currently copying(DRIVE1<-DRIVE2)";
					}
					// Orange marks the drive being copied to, and the arrow points at it.
					LedDrive1.BackColor = Color.Orange;
					LedDrive2.BackColor = Color.Lime;
					lblArrow.Text = "<<";
					break;
				case HDDSTS_RECON_2://DRIVE1→DRIVE2
					if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS , ref progress) == FCSRASAPI_SUCCESS) {
						lblSmartState.Text = "Currently copying(DRIVE1->DRIVE2)" + progress + "%";
					}else{
						lblSmartState.Text = "Currently copying(DRIVE1->DRIVE2)";
					}
					LedDrive1.BackColor = Color.Lime;
					// The direction is reversed here, so DRIVE2 turns orange and the arrow points
					// right.
					LedDrive2.BackColor = Color.Orange;
					lblArrow.Text = ">>";
					break;
				case HDDSTS_RECON_SKIP_1://DRIVE1
					lblSmartState.Text = "Skip recon(DRIVE1)";
					LedDrive1.BackColor = Color.Lime;
					LedDrive2.BackColor = Color.Lime;
					lblArrow.Text = "";
					break;
				case HDDSTS_RECON_SKIP_2://DRIVE2
					lblSmartState.Text = "Skip recon(DRIVE2)";
					LedDrive1.BackColor = Color.Lime;
					LedDrive2.BackColor = Color.Lime;
					lblArrow.Text = "";
					break;
				case HDDSTS_PATROLRD://Patrol read
					// Patrol read uses the same progress call and shows both drives lime.
					if (fcsoftrasGetMirrorReconProgressP(HDDSTS_PRI_MAS, ref progress)== FCSRASAPI_SUCCESS) {
						lblSmartState.Text = "Patrol reading " + progress + "%";
					}else{
						lblSmartState.Text = "Patrol reading";
					}
					LedDrive1.BackColor = Color.Lime;
					LedDrive2.BackColor = Color.Lime;
					lblArrow.Text = "";
					break;
				}
			}else{
				// White panels and an empty arrow mark that no status could be read.
				lblSmartState.Text = "None mirror board";
				lblArrow.Text = "";
				LedDrive1.BackColor = Color.White;
				LedDrive2.BackColor = Color.White;
			}
		}
	}
}
