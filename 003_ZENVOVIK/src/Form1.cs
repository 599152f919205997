/*
 * Windows Forms front end for a three-axis stage, driving one StageController through buttons.
 * Form1_Load puts each axis's enable checkbox, position label and speed label into Module1's
 * shared arrays by axis index 0 to 2. The Comm handler connects, enables axis panels from
 * Module1.AxisCount, shows the controller's speeds in those labels, then waits for ready. Every
 * other handler forwards one command to the controller. A false return is turned into an
 * exception, caught in the same handler and reported as "Error".
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace ZENVOVIK
{
	public class Form1 : System.Windows.Forms.Form
	{
		internal System.Windows.Forms.Label Label_PosiUnit2_2;
		public System.Windows.Forms.TextBox TextBox_Dist_2;
		internal System.Windows.Forms.Button Button_Comm;
		internal System.Windows.Forms.GroupBox GroupBox_Speed;
		public System.Windows.Forms.Button Button_SetSpeed;
		public System.Windows.Forms.TextBox TextSpeed_F;
		internal System.Windows.Forms.Label Label_Speed_S_0;
		internal System.Windows.Forms.Label Label_Speed_F_0;
		internal System.Windows.Forms.Label Label_Speed_R_0;
		public System.Windows.Forms.TextBox TextSpeed_S;
		public System.Windows.Forms.TextBox TextSpeed_R;
		internal System.Windows.Forms.Button Button_Stop;
		internal System.Windows.Forms.Button Button_Origin;
		internal System.Windows.Forms.Button Button_ReSet;
		internal System.Windows.Forms.CheckBox CheckBoxEnable_2;
		internal System.Windows.Forms.GroupBox GroupBox_Mode;
		internal System.Windows.Forms.RadioButton RadioButton_Jog_M;
		internal System.Windows.Forms.RadioButton RadioButton_Rel;
		internal System.Windows.Forms.RadioButton RadioButton_Abs;
		internal System.Windows.Forms.RadioButton RadioButton_Jog_P;
		internal System.Windows.Forms.Button Button_Exit;
		public System.Windows.Forms.Button ButtonMove;
		internal System.Windows.Forms.Label Label_Comm;
		internal System.Windows.Forms.Label Label_Dist_2;
		internal System.Windows.Forms.GroupBox GroupBox_0;
		internal System.Windows.Forms.CheckBox CheckBoxEnable_0;
		internal System.Windows.Forms.Label Label_PosiUnit2_0;
		public System.Windows.Forms.TextBox TextBox_Dist_0;
		internal System.Windows.Forms.Label Label_Dist_0;
		public System.Windows.Forms.Label Label_Speed_0;
		internal System.Windows.Forms.Label Label_SpeedUnit_0;
		public System.Windows.Forms.Label Label_Position_0;
		internal System.Windows.Forms.Label Label_CurPos_0;
		internal System.Windows.Forms.Label Label_PosiUnit_0;
		internal System.Windows.Forms.GroupBox GroupBox_1;
		internal System.Windows.Forms.CheckBox CheckBoxEnable_1;
		internal System.Windows.Forms.Label Label_PosiUnit2_1;
		public System.Windows.Forms.TextBox TextBox_Dist_1;
		internal System.Windows.Forms.Label Label_Dist_1;
		public System.Windows.Forms.Label Label_Speed_1;
		internal System.Windows.Forms.Label Label_SpeedUnit_1;
		public System.Windows.Forms.Label Label_Position_1;
		internal System.Windows.Forms.Label Label_CurPos_1;
		internal System.Windows.Forms.Label Label_PosiUnit_1;
		public System.Windows.Forms.Label Label_Speed_2;
		internal System.Windows.Forms.Label Label_SpeedUnit_2;
		public System.Windows.Forms.Label Label_Position_2;
		internal System.Windows.Forms.Label Label_CurPos_2;
		internal System.Windows.Forms.Label Label_PosiUnit_2;
		internal System.Windows.Forms.GroupBox GroupBox_2;
		/// <summary>
		/// The single controller instance that every button handler talks to.
		/// </summary>
		private StageController SHRC = new StageController();
		private System.ComponentModel.IContainer components = null;
		
		public Form1()
		{
			InitializeComponent();
		}
		
		/// <summary>
		/// Slot i matches the Axis(i+1) group box. Button_Comm_Click reads these slots, and Load
		/// runs before the form is shown, so they are filled before any click.
		/// </summary>
		private void Form1_Load(object sender, System.EventArgs e)
		{
			Module1.pCheckBoxEnable[0] = CheckBoxEnable_0;
			Module1.pCheckBoxEnable[1] = CheckBoxEnable_1;
			Module1.pCheckBoxEnable[2] = CheckBoxEnable_2;
			
			Module1.pLabel_Position[0] = Label_Position_0;
			Module1.pLabel_Position[1] = Label_Position_1;
			Module1.pLabel_Position[2] = Label_Position_2;
			
			Module1.pLabel_speed[0] = Label_Speed_0;
			Module1.pLabel_speed[1] = Label_Speed_1;
			Module1.pLabel_speed[2] = Label_Speed_2;
		}
		
		private void Button_Exit_Click(object sender, System.EventArgs e)
		{
			// Ends the whole process with exit code 0, not just this form.
			System.Environment.Exit(0);
		}
		
		private void Button_Comm_Click(object sender, System.EventArgs e)
		{
			int i;
			int j;
			string[] Speeds;
			string SpeedText = "";
			
			try
			{
				if (SHRC.Connect() == false) throw new Exception(); //ユーザー定義の例外を発生させる(Catchへジャンプ)
				Label_Comm.Text = "ON";
				
				// AxisCount selects the panels to enable: 0, 1 or 2 enable axis 1, 2 or 3 alone; 3
				// enables axes 1 and 2; 4 enables axes 1 and 3; 5 enables axes 2 and 3; 6 enables
				// all three. Panels are only enabled here, never disabled again.
				if (Module1.AxisCount == 0 || Module1.AxisCount == 3 || Module1.AxisCount == 4 || Module1.AxisCount == 6)
				{
					Module1.pCheckBoxEnable[0].Enabled = true;
					GroupBox_0.Enabled = true;
				}
				
				if (Module1.AxisCount == 1 || Module1.AxisCount == 3 || Module1.AxisCount == 5 || Module1.AxisCount == 6)
				{
					Module1.pCheckBoxEnable[1].Enabled = true;
					GroupBox_1.Enabled = true;
				}
				
				// Axis 3 panel is enabled when AxisCount is 2, 4, 5 or 6.
				if (Module1.AxisCount == 2 || Module1.AxisCount == 4 || Module1.AxisCount == 5 || Module1.AxisCount == 6)
				{
					Module1.pCheckBoxEnable[2].Enabled = true;
					GroupBox_2.Enabled = true;
				}
				
				if (SHRC.GetSpeed(ref SpeedText) == false) throw new Exception(); //ユーザー定義の例外を発生させる(Catchへジャンプ)
				
				// SpeedText holds three comma-separated fields per axis, in S, F, R order. Fewer
				// than nine fields makes an index fail, and the catch reports "Error".
				Speeds = SpeedText.Split(',');
				for (i = 0; i <= 2; i++)
				{
					// Axis i starts at field 3i. For i = 1, fields 3, 4 and 5 give a label such as
					// "S2000F20000R200".
					j = i * 3;
					if (Speeds[j] == "")
					{
						//スピードの取得に失敗した場合は入力させない
					}
					else
					{
						Module1.pLabel_speed[i].Text = "S" + Speeds[j] + "F" + Speeds[j + 1] + "R" + Speeds[j + 2];
					}
				}
				// Reached only when every earlier step succeeded; any failure skips the wait.
				SHRC.Wait_Ready();
				
			}
			catch (Exception)
			{
				// Covers a false result from Connect or GetSpeed and any parsing fault. Panels
				// enabled before the failure stay enabled.
				Label_Comm.Text = "Error";
				
			}
		}
		
		/// <summary>
		/// Sends the raw S, F and R text unparsed, in that order; checking the values is left to
		/// SetSpeed.
		/// </summary>
		private void Button_SetSpeed_Click(object sender, System.EventArgs e)
		{
			string[] Speed = new string[3];
			
			try
			{
				Speed[0] = TextSpeed_S.Text;
				Speed[1] = TextSpeed_F.Text;
				Speed[2] = TextSpeed_R.Text;
				
				if (SHRC.SetSpeed(Speed) == false) throw new Exception(); //ユーザー定義の例外を発生させる(Catchへジャンプ)
				
			}
			catch (Exception)
			{
				System.Windows.Forms.MessageBox.Show("Error");
			}
		}
		
		private void Button_Origin_Click(object sender, System.EventArgs e)
		{
			try
			{
				if (SHRC.ReturnOrigin() == false) throw new Exception(); //ユーザー定義の例外を発生させる(Catchへジャンプ)
				
			}
			catch (Exception)
			{
				System.Windows.Forms.MessageBox.Show("Error");
			}
		}
		
		private void Button_Stop_Click(object sender, System.EventArgs e)
		{
			try
			{
				if (SHRC.StopStage() == false) throw new Exception(); //ユーザー定義の例外を発生させる(Catchへジャンプ)
				
			}
			catch (Exception)
			{
				System.Windows.Forms.MessageBox.Show("Error");
			}
		}
		
		private void Button_ReSet_Click(object sender, System.EventArgs e)
		{
			try
			{
				if (SHRC.ResetPosition() == false) throw new Exception(); //ユーザー定義の例外を発生させる(Catchへジャンプ)
				
			}
			catch (Exception)
			{
				System.Windows.Forms.MessageBox.Show("Error");
			}
		}
		
		/// <summary>
		/// The checked radio button picks the command: Relative calls Move, Absolute calls MoveAbs,
		/// Jog(+) calls JOG(true), and anything else (Jog(-)) calls JOG(false). The distance boxes
		/// are read only for the Relative and Absolute modes.
		/// </summary>
		private void ButtonMove_Click(object sender, System.EventArgs e)
		{
			try
			{
				
				if (RadioButton_Rel.Checked == true || RadioButton_Abs.Checked == true)
				{
					// Index i holds axis i's distance in pulses. All three are sent whatever the
					// enable checkboxes show. Empty or non-numeric text throws FormatException,
					// and a value outside the int range throws OverflowException; both end in
					// "Error". Text "1500" becomes 1500.
					int[] NewDist = new int[3];
					NewDist[0] = System.Convert.ToInt32(TextBox_Dist_0.Text);
					NewDist[1] = System.Convert.ToInt32(TextBox_Dist_1.Text);
					NewDist[2] = System.Convert.ToInt32(TextBox_Dist_2.Text);
					
					if (RadioButton_Rel.Checked == true)
					{
						if (SHRC.Move(NewDist) == false) throw new Exception(); //ユーザー定義の例外を発生させる(Catchへジャンプ)
					}
					else
					{
						if (SHRC.MoveAbs(NewDist) == false) throw new Exception(); //ユーザー定義の例外を発生させる(Catchへジャンプ)
					}
					
				}
				else if (RadioButton_Jog_P.Checked == true)
				{
					if (SHRC.JOG(true) == false) throw new Exception(); //ユーザー定義の例外を発生させる(Catchへジャンプ)
				}
				else
				{
					if (SHRC.JOG(false) == false) throw new Exception(); //ユーザー定義の例外を発生させる(Catchへジャンプ)
				}
				
			}
			catch (Exception)
			{
				System.Windows.Forms.MessageBox.Show("Error");
			}
		}
		
		/// <summary>
		/// Releases designer components only on explicit disposal, then lets the base form clean
		/// up.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		
		/// <summary>
		/// Builds the layout and sets the start-up values: speeds 2000/20000/200, distances 0,
		/// Relative mode checked and Comm status "OFF". It also wires the Click handlers and the
		/// Load handler.
		/// </summary>
		private void InitializeComponent()
		{
			this.Label_PosiUnit2_2 = new System.Windows.Forms.Label();
			this.TextBox_Dist_2 = new System.Windows.Forms.TextBox();
			this.Button_Comm = new System.Windows.Forms.Button();
			this.GroupBox_Speed = new System.Windows.Forms.GroupBox();
			this.Button_SetSpeed = new System.Windows.Forms.Button();
			this.TextSpeed_F = new System.Windows.Forms.TextBox();
			this.Label_Speed_S_0 = new System.Windows.Forms.Label();
			this.Label_Speed_F_0 = new System.Windows.Forms.Label();
			this.Label_Speed_R_0 = new System.Windows.Forms.Label();
			this.TextSpeed_S = new System.Windows.Forms.TextBox();
			this.TextSpeed_R = new System.Windows.Forms.TextBox();
			this.Button_Stop = new System.Windows.Forms.Button();
			this.Button_Origin = new System.Windows.Forms.Button();
			this.Button_ReSet = new System.Windows.Forms.Button();
			this.CheckBoxEnable_2 = new System.Windows.Forms.CheckBox();
			this.GroupBox_Mode = new System.Windows.Forms.GroupBox();
			this.RadioButton_Jog_M = new System.Windows.Forms.RadioButton();
			this.RadioButton_Rel = new System.Windows.Forms.RadioButton();
			this.RadioButton_Abs = new System.Windows.Forms.RadioButton();
			this.RadioButton_Jog_P = new System.Windows.Forms.RadioButton();
			this.Button_Exit = new System.Windows.Forms.Button();
			this.ButtonMove = new System.Windows.Forms.Button();
			this.Label_Comm = new System.Windows.Forms.Label();
			this.Label_Dist_2 = new System.Windows.Forms.Label();
			this.GroupBox_0 = new System.Windows.Forms.GroupBox();
			this.CheckBoxEnable_0 = new System.Windows.Forms.CheckBox();
			this.Label_PosiUnit2_0 = new System.Windows.Forms.Label();
			this.TextBox_Dist_0 = new System.Windows.Forms.TextBox();
			this.Label_Dist_0 = new System.Windows.Forms.Label();
			this.Label_Speed_0 = new System.Windows.Forms.Label();
			this.Label_SpeedUnit_0 = new System.Windows.Forms.Label();
			this.Label_Position_0 = new System.Windows.Forms.Label();
			this.Label_CurPos_0 = new System.Windows.Forms.Label();
			this.Label_PosiUnit_0 = new System.Windows.Forms.Label();
			this.GroupBox_1 = new System.Windows.Forms.GroupBox();
			this.CheckBoxEnable_1 = new System.Windows.Forms.CheckBox();
			this.Label_PosiUnit2_1 = new System.Windows.Forms.Label();
			this.TextBox_Dist_1 = new System.Windows.Forms.TextBox();
			this.Label_Dist_1 = new System.Windows.Forms.Label();
			this.Label_Speed_1 = new System.Windows.Forms.Label();
			this.Label_SpeedUnit_1 = new System.Windows.Forms.Label();
			this.Label_Position_1 = new System.Windows.Forms.Label();
			this.Label_CurPos_1 = new System.Windows.Forms.Label();
			this.Label_PosiUnit_1 = new System.Windows.Forms.Label();
			this.Label_Speed_2 = new System.Windows.Forms.Label();
			this.Label_SpeedUnit_2 = new System.Windows.Forms.Label();
			this.Label_Position_2 = new System.Windows.Forms.Label();
			this.Label_CurPos_2 = new System.Windows.Forms.Label();
			this.Label_PosiUnit_2 = new System.Windows.Forms.Label();
			this.GroupBox_2 = new System.Windows.Forms.GroupBox();
			this.GroupBox_Speed.SuspendLayout();
			this.GroupBox_Mode.SuspendLayout();
			this.GroupBox_0.SuspendLayout();
			this.GroupBox_1.SuspendLayout();
			this.GroupBox_2.SuspendLayout();
			this.SuspendLayout();
			// 
			// Label_PosiUnit2_2
			// 
			this.Label_PosiUnit2_2.Location = new System.Drawing.Point(176, 82);
			this.Label_PosiUnit2_2.Name = "Label_PosiUnit2_2";
			this.Label_PosiUnit2_2.Size = new System.Drawing.Size(32, 17);
			this.Label_PosiUnit2_2.TabIndex = 228;
			this.Label_PosiUnit2_2.Text = "pulse";
			// 
			// TextBox_Dist_2
			// 
			this.TextBox_Dist_2.AcceptsReturn = true;
			this.TextBox_Dist_2.BackColor = System.Drawing.SystemColors.Window;
			this.TextBox_Dist_2.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.TextBox_Dist_2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.TextBox_Dist_2.ForeColor = System.Drawing.SystemColors.WindowText;
			this.TextBox_Dist_2.Location = new System.Drawing.Point(94, 79);
			this.TextBox_Dist_2.MaxLength = 0;
			this.TextBox_Dist_2.Name = "TextBox_Dist_2";
			this.TextBox_Dist_2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.TextBox_Dist_2.Size = new System.Drawing.Size(76, 20);
			this.TextBox_Dist_2.TabIndex = 226;
			this.TextBox_Dist_2.Text = "0";
			this.TextBox_Dist_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// Button_Comm
			// 
			this.Button_Comm.Location = new System.Drawing.Point(109, 211);
			this.Button_Comm.Name = "Button_Comm";
			this.Button_Comm.Size = new System.Drawing.Size(62, 30);
			this.Button_Comm.TabIndex = 288;
			this.Button_Comm.Text = "Comm";
			this.Button_Comm.UseVisualStyleBackColor = true;
			this.Button_Comm.Click += new System.EventHandler(this.Button_Comm_Click);
			// 
			// GroupBox_Speed
			// 
			this.GroupBox_Speed.Controls.Add(this.Button_SetSpeed);
			this.GroupBox_Speed.Controls.Add(this.TextSpeed_F);
			this.GroupBox_Speed.Controls.Add(this.Label_Speed_S_0);
			this.GroupBox_Speed.Controls.Add(this.Label_Speed_F_0);
			this.GroupBox_Speed.Controls.Add(this.Label_Speed_R_0);
			this.GroupBox_Speed.Controls.Add(this.TextSpeed_S);
			this.GroupBox_Speed.Controls.Add(this.TextSpeed_R);
			this.GroupBox_Speed.Location = new System.Drawing.Point(12, 144);
			this.GroupBox_Speed.Name = "GroupBox_Speed";
			this.GroupBox_Speed.Size = new System.Drawing.Size(263, 51);
			this.GroupBox_Speed.TabIndex = 285;
			this.GroupBox_Speed.TabStop = false;
			this.GroupBox_Speed.Text = "Speed";
			// 
			// Button_SetSpeed
			// 
			this.Button_SetSpeed.BackColor = System.Drawing.SystemColors.Control;
			this.Button_SetSpeed.Cursor = System.Windows.Forms.Cursors.Default;
			this.Button_SetSpeed.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Button_SetSpeed.Location = new System.Drawing.Point(221, 9);
			this.Button_SetSpeed.Name = "Button_SetSpeed";
			this.Button_SetSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Button_SetSpeed.Size = new System.Drawing.Size(34, 34);
			this.Button_SetSpeed.TabIndex = 217;
			this.Button_SetSpeed.Text = "Set";
			this.Button_SetSpeed.UseVisualStyleBackColor = false;
			this.Button_SetSpeed.Click += new System.EventHandler(this.Button_SetSpeed_Click);
			// 
			// TextSpeed_F
			// 
			this.TextSpeed_F.AcceptsReturn = true;
			this.TextSpeed_F.BackColor = System.Drawing.SystemColors.Window;
			this.TextSpeed_F.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.TextSpeed_F.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.TextSpeed_F.ForeColor = System.Drawing.SystemColors.WindowText;
			this.TextSpeed_F.Location = new System.Drawing.Point(88, 16);
			this.TextSpeed_F.MaxLength = 0;
			this.TextSpeed_F.Name = "TextSpeed_F";
			this.TextSpeed_F.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.TextSpeed_F.Size = new System.Drawing.Size(54, 20);
			this.TextSpeed_F.TabIndex = 217;
			this.TextSpeed_F.Text = "20000";
			this.TextSpeed_F.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// Label_Speed_S_0
			// 
			this.Label_Speed_S_0.AutoSize = true;
			this.Label_Speed_S_0.Location = new System.Drawing.Point(6, 20);
			this.Label_Speed_S_0.Name = "Label_Speed_S_0";
			this.Label_Speed_S_0.Size = new System.Drawing.Size(12, 12);
			this.Label_Speed_S_0.TabIndex = 219;
			this.Label_Speed_S_0.Text = "S";
			// 
			// Label_Speed_F_0
			// 
			this.Label_Speed_F_0.AutoSize = true;
			this.Label_Speed_F_0.Location = new System.Drawing.Point(76, 20);
			this.Label_Speed_F_0.Name = "Label_Speed_F_0";
			this.Label_Speed_F_0.Size = new System.Drawing.Size(12, 12);
			this.Label_Speed_F_0.TabIndex = 220;
			this.Label_Speed_F_0.Text = "F";
			// 
			// Label_Speed_R_0
			// 
			this.Label_Speed_R_0.AutoSize = true;
			this.Label_Speed_R_0.Location = new System.Drawing.Point(146, 20);
			this.Label_Speed_R_0.Name = "Label_Speed_R_0";
			this.Label_Speed_R_0.Size = new System.Drawing.Size(13, 12);
			this.Label_Speed_R_0.TabIndex = 221;
			this.Label_Speed_R_0.Text = "R";
			// 
			// TextSpeed_S
			// 
			this.TextSpeed_S.AcceptsReturn = true;
			this.TextSpeed_S.BackColor = System.Drawing.SystemColors.Window;
			this.TextSpeed_S.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.TextSpeed_S.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.TextSpeed_S.ForeColor = System.Drawing.SystemColors.WindowText;
			this.TextSpeed_S.Location = new System.Drawing.Point(18, 16);
			this.TextSpeed_S.MaxLength = 0;
			this.TextSpeed_S.Name = "TextSpeed_S";
			this.TextSpeed_S.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.TextSpeed_S.Size = new System.Drawing.Size(54, 20);
			this.TextSpeed_S.TabIndex = 222;
			this.TextSpeed_S.Text = "2000";
			this.TextSpeed_S.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// TextSpeed_R
			// 
			this.TextSpeed_R.AcceptsReturn = true;
			this.TextSpeed_R.BackColor = System.Drawing.SystemColors.Window;
			this.TextSpeed_R.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.TextSpeed_R.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.TextSpeed_R.ForeColor = System.Drawing.SystemColors.WindowText;
			this.TextSpeed_R.Location = new System.Drawing.Point(160, 16);
			this.TextSpeed_R.MaxLength = 0;
			this.TextSpeed_R.Name = "TextSpeed_R";
			this.TextSpeed_R.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.TextSpeed_R.Size = new System.Drawing.Size(46, 20);
			this.TextSpeed_R.TabIndex = 223;
			this.TextSpeed_R.Text = "200";
			this.TextSpeed_R.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// Button_Stop
			// 
			this.Button_Stop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
			this.Button_Stop.Font = new System.Drawing.Font("MS UI Gothic", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Button_Stop.Location = new System.Drawing.Point(360, 211);
			this.Button_Stop.Name = "Button_Stop";
			this.Button_Stop.Size = new System.Drawing.Size(62, 34);
			this.Button_Stop.TabIndex = 281;
			this.Button_Stop.Text = "Stop";
			this.Button_Stop.UseVisualStyleBackColor = true;
			this.Button_Stop.Click += new System.EventHandler(this.Button_Stop_Click);
			// 
			// Button_Origin
			// 
			this.Button_Origin.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
			this.Button_Origin.Font = new System.Drawing.Font("MS UI Gothic", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Button_Origin.Location = new System.Drawing.Point(432, 211);
			this.Button_Origin.Name = "Button_Origin";
			this.Button_Origin.Size = new System.Drawing.Size(62, 34);
			this.Button_Origin.TabIndex = 282;
			this.Button_Origin.Text = "Home";
			this.Button_Origin.UseVisualStyleBackColor = true;
			this.Button_Origin.Click += new System.EventHandler(this.Button_Origin_Click);
			// 
			// Button_ReSet
			// 
			this.Button_ReSet.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
			this.Button_ReSet.Font = new System.Drawing.Font("MS UI Gothic", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Button_ReSet.Location = new System.Drawing.Point(509, 211);
			this.Button_ReSet.Name = "Button_ReSet";
			this.Button_ReSet.Size = new System.Drawing.Size(62, 34);
			this.Button_ReSet.TabIndex = 283;
			this.Button_ReSet.Text = "Reset";
			this.Button_ReSet.UseVisualStyleBackColor = true;
			this.Button_ReSet.Click += new System.EventHandler(this.Button_ReSet_Click);
			// 
			// CheckBoxEnable_2
			// 
			this.CheckBoxEnable_2.AutoSize = true;
			this.CheckBoxEnable_2.Checked = true;
			this.CheckBoxEnable_2.CheckState = System.Windows.Forms.CheckState.Checked;
			this.CheckBoxEnable_2.Location = new System.Drawing.Point(7, 14);
			this.CheckBoxEnable_2.Name = "CheckBoxEnable_2";
			this.CheckBoxEnable_2.Size = new System.Drawing.Size(58, 16);
			this.CheckBoxEnable_2.TabIndex = 225;
			this.CheckBoxEnable_2.Text = "Enable";
			this.CheckBoxEnable_2.UseVisualStyleBackColor = true;
			// 
			// GroupBox_Mode
			// 
			this.GroupBox_Mode.Controls.Add(this.RadioButton_Jog_M);
			this.GroupBox_Mode.Controls.Add(this.RadioButton_Rel);
			this.GroupBox_Mode.Controls.Add(this.RadioButton_Abs);
			this.GroupBox_Mode.Controls.Add(this.RadioButton_Jog_P);
			this.GroupBox_Mode.Location = new System.Drawing.Point(281, 144);
			this.GroupBox_Mode.Name = "GroupBox_Mode";
			this.GroupBox_Mode.Size = new System.Drawing.Size(313, 51);
			this.GroupBox_Mode.TabIndex = 284;
			this.GroupBox_Mode.TabStop = false;
			this.GroupBox_Mode.Text = "TravelMode";
			// 
			// RadioButton_Jog_M
			// 
			this.RadioButton_Jog_M.AutoSize = true;
			this.RadioButton_Jog_M.Location = new System.Drawing.Point(251, 18);
			this.RadioButton_Jog_M.Name = "RadioButton_Jog_M";
			this.RadioButton_Jog_M.Size = new System.Drawing.Size(56, 16);
			this.RadioButton_Jog_M.TabIndex = 249;
			this.RadioButton_Jog_M.TabStop = true;
			this.RadioButton_Jog_M.Text = "Jog(-)";
			this.RadioButton_Jog_M.UseVisualStyleBackColor = true;
			// 
			// RadioButton_Rel
			// 
			this.RadioButton_Rel.AutoSize = true;
			this.RadioButton_Rel.Checked = true;
			this.RadioButton_Rel.Location = new System.Drawing.Point(6, 18);
			this.RadioButton_Rel.Name = "RadioButton_Rel";
			this.RadioButton_Rel.Size = new System.Drawing.Size(65, 16);
			this.RadioButton_Rel.TabIndex = 246;
			this.RadioButton_Rel.TabStop = true;
			this.RadioButton_Rel.Text = "Relative";
			this.RadioButton_Rel.UseVisualStyleBackColor = true;
			// 
			// RadioButton_Abs
			// 
			this.RadioButton_Abs.AutoSize = true;
			this.RadioButton_Abs.Location = new System.Drawing.Point(77, 18);
			this.RadioButton_Abs.Name = "RadioButton_Abs";
			this.RadioButton_Abs.Size = new System.Drawing.Size(77, 16);
			this.RadioButton_Abs.TabIndex = 247;
			this.RadioButton_Abs.TabStop = true;
			this.RadioButton_Abs.Text = "Absolutely";
			this.RadioButton_Abs.UseVisualStyleBackColor = true;
			// 
			// RadioButton_Jog_P
			// 
			this.RadioButton_Jog_P.AutoSize = true;
			this.RadioButton_Jog_P.Location = new System.Drawing.Point(179, 18);
			this.RadioButton_Jog_P.Name = "RadioButton_Jog_P";
			this.RadioButton_Jog_P.Size = new System.Drawing.Size(56, 16);
			this.RadioButton_Jog_P.TabIndex = 248;
			this.RadioButton_Jog_P.TabStop = true;
			this.RadioButton_Jog_P.Text = "Jog(+)";
			this.RadioButton_Jog_P.UseVisualStyleBackColor = true;
			// 
			// Button_Exit
			// 
			this.Button_Exit.Location = new System.Drawing.Point(648, 211);
			this.Button_Exit.Name = "Button_Exit";
			this.Button_Exit.Size = new System.Drawing.Size(62, 34);
			this.Button_Exit.TabIndex = 287;
			this.Button_Exit.Text = "Exit";
			this.Button_Exit.UseVisualStyleBackColor = true;
			this.Button_Exit.Click += new System.EventHandler(this.Button_Exit_Click);
			// 
			// ButtonMove
			// 
			this.ButtonMove.BackColor = System.Drawing.SystemColors.Control;
			this.ButtonMove.Cursor = System.Windows.Forms.Cursors.Default;
			this.ButtonMove.ForeColor = System.Drawing.SystemColors.ControlText;
			this.ButtonMove.Location = new System.Drawing.Point(292, 211);
			this.ButtonMove.Name = "ButtonMove";
			this.ButtonMove.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.ButtonMove.Size = new System.Drawing.Size(62, 34);
			this.ButtonMove.TabIndex = 286;
			this.ButtonMove.Text = "Go";
			this.ButtonMove.UseVisualStyleBackColor = false;
			this.ButtonMove.Click += new System.EventHandler(this.ButtonMove_Click);
			// 
			// Label_Comm
			// 
			this.Label_Comm.AutoSize = true;
			this.Label_Comm.Location = new System.Drawing.Point(177, 220);
			this.Label_Comm.Name = "Label_Comm";
			this.Label_Comm.Size = new System.Drawing.Size(27, 12);
			this.Label_Comm.TabIndex = 289;
			this.Label_Comm.Text = "OFF";
			// 
			// Label_Dist_2
			// 
			this.Label_Dist_2.Location = new System.Drawing.Point(41, 82);
			this.Label_Dist_2.Name = "Label_Dist_2";
			this.Label_Dist_2.Size = new System.Drawing.Size(59, 15);
			this.Label_Dist_2.TabIndex = 227;
			this.Label_Dist_2.Text = "Distance:";
			// 
			// GroupBox_0
			// 
			this.GroupBox_0.Controls.Add(this.CheckBoxEnable_0);
			this.GroupBox_0.Controls.Add(this.Label_PosiUnit2_0);
			this.GroupBox_0.Controls.Add(this.TextBox_Dist_0);
			this.GroupBox_0.Controls.Add(this.Label_Dist_0);
			this.GroupBox_0.Controls.Add(this.Label_Speed_0);
			this.GroupBox_0.Controls.Add(this.Label_SpeedUnit_0);
			this.GroupBox_0.Controls.Add(this.Label_Position_0);
			this.GroupBox_0.Controls.Add(this.Label_CurPos_0);
			this.GroupBox_0.Controls.Add(this.Label_PosiUnit_0);
			this.GroupBox_0.Location = new System.Drawing.Point(12, 12);
			this.GroupBox_0.Name = "GroupBox_0";
			this.GroupBox_0.Size = new System.Drawing.Size(238, 126);
			this.GroupBox_0.TabIndex = 278;
			this.GroupBox_0.TabStop = false;
			this.GroupBox_0.Text = "Axis1";
			// 
			// CheckBoxEnable_0
			// 
			this.CheckBoxEnable_0.AutoSize = true;
			this.CheckBoxEnable_0.Checked = true;
			this.CheckBoxEnable_0.CheckState = System.Windows.Forms.CheckState.Checked;
			this.CheckBoxEnable_0.Location = new System.Drawing.Point(7, 14);
			this.CheckBoxEnable_0.Name = "CheckBoxEnable_0";
			this.CheckBoxEnable_0.Size = new System.Drawing.Size(58, 16);
			this.CheckBoxEnable_0.TabIndex = 225;
			this.CheckBoxEnable_0.Text = "Enable";
			this.CheckBoxEnable_0.UseVisualStyleBackColor = true;
			// 
			// Label_PosiUnit2_0
			// 
			this.Label_PosiUnit2_0.Location = new System.Drawing.Point(174, 83);
			this.Label_PosiUnit2_0.Name = "Label_PosiUnit2_0";
			this.Label_PosiUnit2_0.Size = new System.Drawing.Size(32, 17);
			this.Label_PosiUnit2_0.TabIndex = 228;
			this.Label_PosiUnit2_0.Text = "pulse";
			// 
			// TextBox_Dist_0
			// 
			this.TextBox_Dist_0.AcceptsReturn = true;
			this.TextBox_Dist_0.BackColor = System.Drawing.SystemColors.Window;
			this.TextBox_Dist_0.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.TextBox_Dist_0.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.TextBox_Dist_0.ForeColor = System.Drawing.SystemColors.WindowText;
			this.TextBox_Dist_0.Location = new System.Drawing.Point(92, 80);
			this.TextBox_Dist_0.MaxLength = 0;
			this.TextBox_Dist_0.Name = "TextBox_Dist_0";
			this.TextBox_Dist_0.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.TextBox_Dist_0.Size = new System.Drawing.Size(76, 20);
			this.TextBox_Dist_0.TabIndex = 226;
			this.TextBox_Dist_0.Text = "0";
			this.TextBox_Dist_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// Label_Dist_0
			// 
			this.Label_Dist_0.Location = new System.Drawing.Point(39, 83);
			this.Label_Dist_0.Name = "Label_Dist_0";
			this.Label_Dist_0.Size = new System.Drawing.Size(59, 15);
			this.Label_Dist_0.TabIndex = 227;
			this.Label_Dist_0.Text = "Distance:";
			// 
			// Label_Speed_0
			// 
			this.Label_Speed_0.BackColor = System.Drawing.SystemColors.HighlightText;
			this.Label_Speed_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.Label_Speed_0.Cursor = System.Windows.Forms.Cursors.Default;
			this.Label_Speed_0.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Label_Speed_0.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label_Speed_0.Location = new System.Drawing.Point(92, 34);
			this.Label_Speed_0.Name = "Label_Speed_0";
			this.Label_Speed_0.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Label_Speed_0.Size = new System.Drawing.Size(134, 20);
			this.Label_Speed_0.TabIndex = 218;
			this.Label_Speed_0.Text = "S2000F20000R2000";
			this.Label_Speed_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// Label_SpeedUnit_0
			// 
			this.Label_SpeedUnit_0.Location = new System.Drawing.Point(52, 37);
			this.Label_SpeedUnit_0.Name = "Label_SpeedUnit_0";
			this.Label_SpeedUnit_0.Size = new System.Drawing.Size(38, 15);
			this.Label_SpeedUnit_0.TabIndex = 225;
			this.Label_SpeedUnit_0.Text = "Speed:";
			// 
			// Label_Position_0
			// 
			this.Label_Position_0.BackColor = System.Drawing.SystemColors.HighlightText;
			this.Label_Position_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.Label_Position_0.Cursor = System.Windows.Forms.Cursors.Default;
			this.Label_Position_0.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Label_Position_0.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label_Position_0.Location = new System.Drawing.Point(92, 57);
			this.Label_Position_0.Name = "Label_Position_0";
			this.Label_Position_0.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Label_Position_0.Size = new System.Drawing.Size(105, 20);
			this.Label_Position_0.TabIndex = 88;
			this.Label_Position_0.Text = "0";
			this.Label_Position_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// Label_CurPos_0
			// 
			this.Label_CurPos_0.Location = new System.Drawing.Point(5, 61);
			this.Label_CurPos_0.Name = "Label_CurPos_0";
			this.Label_CurPos_0.Size = new System.Drawing.Size(96, 15);
			this.Label_CurPos_0.TabIndex = 225;
			this.Label_CurPos_0.Text = "CurrentPosition:";
			// 
			// Label_PosiUnit_0
			// 
			this.Label_PosiUnit_0.Location = new System.Drawing.Point(200, 61);
			this.Label_PosiUnit_0.Name = "Label_PosiUnit_0";
			this.Label_PosiUnit_0.Size = new System.Drawing.Size(32, 17);
			this.Label_PosiUnit_0.TabIndex = 89;
			this.Label_PosiUnit_0.Text = "pulse";
			// 
			// GroupBox_1
			// 
			this.GroupBox_1.Controls.Add(this.CheckBoxEnable_1);
			this.GroupBox_1.Controls.Add(this.Label_PosiUnit2_1);
			this.GroupBox_1.Controls.Add(this.TextBox_Dist_1);
			this.GroupBox_1.Controls.Add(this.Label_Dist_1);
			this.GroupBox_1.Controls.Add(this.Label_Speed_1);
			this.GroupBox_1.Controls.Add(this.Label_SpeedUnit_1);
			this.GroupBox_1.Controls.Add(this.Label_Position_1);
			this.GroupBox_1.Controls.Add(this.Label_CurPos_1);
			this.GroupBox_1.Controls.Add(this.Label_PosiUnit_1);
			this.GroupBox_1.Location = new System.Drawing.Point(258, 12);
			this.GroupBox_1.Name = "GroupBox_1";
			this.GroupBox_1.Size = new System.Drawing.Size(238, 126);
			this.GroupBox_1.TabIndex = 279;
			this.GroupBox_1.TabStop = false;
			this.GroupBox_1.Text = "Axis2";
			// 
			// CheckBoxEnable_1
			// 
			this.CheckBoxEnable_1.AutoSize = true;
			this.CheckBoxEnable_1.Checked = true;
			this.CheckBoxEnable_1.CheckState = System.Windows.Forms.CheckState.Checked;
			this.CheckBoxEnable_1.Location = new System.Drawing.Point(7, 14);
			this.CheckBoxEnable_1.Name = "CheckBoxEnable_1";
			this.CheckBoxEnable_1.Size = new System.Drawing.Size(58, 16);
			this.CheckBoxEnable_1.TabIndex = 225;
			this.CheckBoxEnable_1.Text = "Enable";
			this.CheckBoxEnable_1.UseVisualStyleBackColor = true;
			// 
			// Label_PosiUnit2_1
			// 
			this.Label_PosiUnit2_1.Location = new System.Drawing.Point(174, 84);
			this.Label_PosiUnit2_1.Name = "Label_PosiUnit2_1";
			this.Label_PosiUnit2_1.Size = new System.Drawing.Size(32, 17);
			this.Label_PosiUnit2_1.TabIndex = 228;
			this.Label_PosiUnit2_1.Text = "pulse";
			// 
			// TextBox_Dist_1
			// 
			this.TextBox_Dist_1.AcceptsReturn = true;
			this.TextBox_Dist_1.BackColor = System.Drawing.SystemColors.Window;
			this.TextBox_Dist_1.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.TextBox_Dist_1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.TextBox_Dist_1.ForeColor = System.Drawing.SystemColors.WindowText;
			this.TextBox_Dist_1.Location = new System.Drawing.Point(92, 81);
			this.TextBox_Dist_1.MaxLength = 0;
			this.TextBox_Dist_1.Name = "TextBox_Dist_1";
			this.TextBox_Dist_1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.TextBox_Dist_1.Size = new System.Drawing.Size(76, 20);
			this.TextBox_Dist_1.TabIndex = 226;
			this.TextBox_Dist_1.Text = "0";
			this.TextBox_Dist_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// Label_Dist_1
			// 
			this.Label_Dist_1.Location = new System.Drawing.Point(39, 84);
			this.Label_Dist_1.Name = "Label_Dist_1";
			this.Label_Dist_1.Size = new System.Drawing.Size(59, 15);
			this.Label_Dist_1.TabIndex = 227;
			this.Label_Dist_1.Text = "Distance:";
			// 
			// Label_Speed_1
			// 
			this.Label_Speed_1.BackColor = System.Drawing.SystemColors.HighlightText;
			this.Label_Speed_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.Label_Speed_1.Cursor = System.Windows.Forms.Cursors.Default;
			this.Label_Speed_1.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Label_Speed_1.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label_Speed_1.Location = new System.Drawing.Point(92, 35);
			this.Label_Speed_1.Name = "Label_Speed_1";
			this.Label_Speed_1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Label_Speed_1.Size = new System.Drawing.Size(134, 20);
			this.Label_Speed_1.TabIndex = 218;
			this.Label_Speed_1.Text = "S2000F200000R2000";
			this.Label_Speed_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// Label_SpeedUnit_1
			// 
			this.Label_SpeedUnit_1.Location = new System.Drawing.Point(52, 38);
			this.Label_SpeedUnit_1.Name = "Label_SpeedUnit_1";
			this.Label_SpeedUnit_1.Size = new System.Drawing.Size(38, 15);
			this.Label_SpeedUnit_1.TabIndex = 225;
			this.Label_SpeedUnit_1.Text = "Speed:";
			// 
			// Label_Position_1
			// 
			this.Label_Position_1.BackColor = System.Drawing.SystemColors.HighlightText;
			this.Label_Position_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.Label_Position_1.Cursor = System.Windows.Forms.Cursors.Default;
			this.Label_Position_1.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Label_Position_1.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label_Position_1.Location = new System.Drawing.Point(92, 58);
			this.Label_Position_1.Name = "Label_Position_1";
			this.Label_Position_1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Label_Position_1.Size = new System.Drawing.Size(105, 20);
			this.Label_Position_1.TabIndex = 88;
			this.Label_Position_1.Text = "0";
			this.Label_Position_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// Label_CurPos_1
			// 
			this.Label_CurPos_1.Location = new System.Drawing.Point(5, 62);
			this.Label_CurPos_1.Name = "Label_CurPos_1";
			this.Label_CurPos_1.Size = new System.Drawing.Size(96, 15);
			this.Label_CurPos_1.TabIndex = 225;
			this.Label_CurPos_1.Text = "CurrentPosition:";
			// 
			// Label_PosiUnit_1
			// 
			this.Label_PosiUnit_1.Location = new System.Drawing.Point(200, 62);
			this.Label_PosiUnit_1.Name = "Label_PosiUnit_1";
			this.Label_PosiUnit_1.Size = new System.Drawing.Size(32, 17);
			this.Label_PosiUnit_1.TabIndex = 89;
			this.Label_PosiUnit_1.Text = "pulse";
			// 
			// Label_Speed_2
			// 
			this.Label_Speed_2.BackColor = System.Drawing.SystemColors.HighlightText;
			this.Label_Speed_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.Label_Speed_2.Cursor = System.Windows.Forms.Cursors.Default;
			this.Label_Speed_2.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Label_Speed_2.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label_Speed_2.Location = new System.Drawing.Point(94, 33);
			this.Label_Speed_2.Name = "Label_Speed_2";
			this.Label_Speed_2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Label_Speed_2.Size = new System.Drawing.Size(134, 20);
			this.Label_Speed_2.TabIndex = 218;
			this.Label_Speed_2.Text = "S2000F200000R2000";
			this.Label_Speed_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// Label_SpeedUnit_2
			// 
			this.Label_SpeedUnit_2.Location = new System.Drawing.Point(54, 36);
			this.Label_SpeedUnit_2.Name = "Label_SpeedUnit_2";
			this.Label_SpeedUnit_2.Size = new System.Drawing.Size(38, 15);
			this.Label_SpeedUnit_2.TabIndex = 225;
			this.Label_SpeedUnit_2.Text = "Speed:";
			// 
			// Label_Position_2
			// 
			this.Label_Position_2.BackColor = System.Drawing.SystemColors.HighlightText;
			this.Label_Position_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.Label_Position_2.Cursor = System.Windows.Forms.Cursors.Default;
			this.Label_Position_2.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Label_Position_2.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label_Position_2.Location = new System.Drawing.Point(94, 56);
			this.Label_Position_2.Name = "Label_Position_2";
			this.Label_Position_2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Label_Position_2.Size = new System.Drawing.Size(105, 20);
			this.Label_Position_2.TabIndex = 88;
			this.Label_Position_2.Text = "0";
			this.Label_Position_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// Label_CurPos_2
			// 
			this.Label_CurPos_2.Location = new System.Drawing.Point(7, 60);
			this.Label_CurPos_2.Name = "Label_CurPos_2";
			this.Label_CurPos_2.Size = new System.Drawing.Size(96, 15);
			this.Label_CurPos_2.TabIndex = 225;
			this.Label_CurPos_2.Text = "CurrentPosition:";
			// 
			// Label_PosiUnit_2
			// 
			this.Label_PosiUnit_2.Location = new System.Drawing.Point(202, 60);
			this.Label_PosiUnit_2.Name = "Label_PosiUnit_2";
			this.Label_PosiUnit_2.Size = new System.Drawing.Size(32, 17);
			this.Label_PosiUnit_2.TabIndex = 89;
			this.Label_PosiUnit_2.Text = "pulse";
			// 
			// GroupBox_2
			// 
			this.GroupBox_2.Controls.Add(this.CheckBoxEnable_2);
			this.GroupBox_2.Controls.Add(this.Label_PosiUnit2_2);
			this.GroupBox_2.Controls.Add(this.TextBox_Dist_2);
			this.GroupBox_2.Controls.Add(this.Label_Dist_2);
			this.GroupBox_2.Controls.Add(this.Label_Speed_2);
			this.GroupBox_2.Controls.Add(this.Label_SpeedUnit_2);
			this.GroupBox_2.Controls.Add(this.Label_Position_2);
			this.GroupBox_2.Controls.Add(this.Label_CurPos_2);
			this.GroupBox_2.Controls.Add(this.Label_PosiUnit_2);
			this.GroupBox_2.Location = new System.Drawing.Point(502, 12);
			this.GroupBox_2.Name = "GroupBox_2";
			this.GroupBox_2.Size = new System.Drawing.Size(238, 126);
			this.GroupBox_2.TabIndex = 280;
			this.GroupBox_2.TabStop = false;
			this.GroupBox_2.Text = "Axis3";
			// 
			// Form1
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(749, 260);
			this.Controls.Add(this.Button_Comm);
			this.Controls.Add(this.GroupBox_Speed);
			this.Controls.Add(this.Button_Stop);
			this.Controls.Add(this.Button_Origin);
			this.Controls.Add(this.Button_ReSet);
			this.Controls.Add(this.GroupBox_Mode);
			this.Controls.Add(this.Button_Exit);
			this.Controls.Add(this.ButtonMove);
			this.Controls.Add(this.Label_Comm);
			this.Controls.Add(this.GroupBox_0);
			this.Controls.Add(this.GroupBox_1);
			this.Controls.Add(this.GroupBox_2);
			this.Name = "Form1";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Form1";
			this.Load += new System.EventHandler(this.Form1_Load);
			this.GroupBox_Speed.ResumeLayout(false);
			this.GroupBox_Speed.PerformLayout();
			this.GroupBox_Mode.ResumeLayout(false);
			this.GroupBox_Mode.PerformLayout();
			this.GroupBox_0.ResumeLayout(false);
			this.GroupBox_0.PerformLayout();
			this.GroupBox_1.ResumeLayout(false);
			this.GroupBox_1.PerformLayout();
			this.GroupBox_2.ResumeLayout(false);
			this.GroupBox_2.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
