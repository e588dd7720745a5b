namespace BatteryController
{
	[Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class Form1 : System.Windows.Forms.Form
	{
		public Form1() : base()
		{
			Load += new System.EventHandler(Form1_Load);
			isInstalled = false;
			svc = new System.ServiceProcess.ServiceController("UserService", ".");
			myLocation = BatteryController.My.MyProject.Application.Info.DirectoryPath;
            InitializeComponent();
		}
		//Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}
		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
			this.ButtonC = new System.Windows.Forms.Button();
			this.resultLabel = new System.Windows.Forms.Label();
			this.ToolTip1 = new System.Windows.Forms.ToolTip(components);
			this.RadioButton1 = new System.Windows.Forms.RadioButton();
			this.RadioButton2 = new System.Windows.Forms.RadioButton();
			this.RadioButton3 = new System.Windows.Forms.RadioButton();
			this.RadioButton4 = new System.Windows.Forms.RadioButton();
			this.RadioButton5 = new System.Windows.Forms.RadioButton();
			this.HelpProvider1 = new System.Windows.Forms.HelpProvider();
			this.RadioButton6 = new System.Windows.Forms.RadioButton();
			this.PictureBox1 = new System.Windows.Forms.PictureBox();
			((System.ComponentModel.ISupportInitialize)this.PictureBox1).BeginInit();
			this.SuspendLayout();
			//
			//ButtonC
			//
			this.ButtonC.Location = new System.Drawing.Point(22, 185);
			this.ButtonC.Name = "ButtonC";
			this.ButtonC.Size = new System.Drawing.Size(75, 23);
			this.ButtonC.TabIndex = 2;
			this.ButtonC.Text = "Command";
			this.ToolTip1.SetToolTip(this.ButtonC, "Run selected command");
			this.ButtonC.UseVisualStyleBackColor = true;
			//
			//resultLabel
			//
			this.resultLabel.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
			this.resultLabel.AutoSize = true;
			this.resultLabel.ForeColor = System.Drawing.Color.Blue;
			this.resultLabel.Location = new System.Drawing.Point(19, 237);
			this.resultLabel.Name = "resultLabel";
			this.resultLabel.Size = new System.Drawing.Size(39, 13);
			this.resultLabel.TabIndex = 7;
			this.resultLabel.Text = "Label1";
			//
			//RadioButton1
			//
			this.RadioButton1.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			this.RadioButton1.AutoSize = true;
			this.RadioButton1.Location = new System.Drawing.Point(114, 24);
			this.RadioButton1.Name = "RadioButton1";
			this.RadioButton1.Size = new System.Drawing.Size(100, 17);
			this.RadioButton1.TabIndex = 9;
			this.RadioButton1.Text = "Display Settings";
			this.RadioButton1.UseVisualStyleBackColor = true;
			//
			//RadioButton2
			//
			this.RadioButton2.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			this.RadioButton2.AutoSize = true;
			this.RadioButton2.Location = new System.Drawing.Point(114, 57);
			this.RadioButton2.Name = "RadioButton2";
			this.RadioButton2.Size = new System.Drawing.Size(95, 17);
			this.RadioButton2.TabIndex = 10;
			this.RadioButton2.Text = "Reset Defaults";
			this.RadioButton2.UseVisualStyleBackColor = true;
			//
			//RadioButton3
			//
			this.RadioButton3.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			this.RadioButton3.AutoSize = true;
			this.RadioButton3.Location = new System.Drawing.Point(114, 90);
			this.RadioButton3.Name = "RadioButton3";
			this.RadioButton3.Size = new System.Drawing.Size(102, 17);
			this.RadioButton3.TabIndex = 11;
			this.RadioButton3.Text = "Logging (On|Off)";
			this.RadioButton3.UseVisualStyleBackColor = true;
			//
			//RadioButton4
			//
			this.RadioButton4.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			this.RadioButton4.AutoSize = true;
			this.RadioButton4.Location = new System.Drawing.Point(114, 123);
			this.RadioButton4.Name = "RadioButton4";
			this.RadioButton4.Size = new System.Drawing.Size(86, 17);
			this.RadioButton4.TabIndex = 13;
			this.RadioButton4.Text = "Start Service";
			this.RadioButton4.UseVisualStyleBackColor = true;
			//
			//RadioButton5
			//
			this.RadioButton5.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			this.RadioButton5.AutoSize = true;
			this.RadioButton5.Location = new System.Drawing.Point(114, 156);
			this.RadioButton5.Name = "RadioButton5";
			this.RadioButton5.Size = new System.Drawing.Size(102, 17);
			this.RadioButton5.TabIndex = 14;
			this.RadioButton5.TabStop = true;
			this.RadioButton5.Text = "Help Information";
			this.RadioButton5.UseVisualStyleBackColor = true;
			//
			//RadioButton6
			//
			this.RadioButton6.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			this.RadioButton6.AutoSize = true;
			this.RadioButton6.Location = new System.Drawing.Point(114, 188);
			this.RadioButton6.Name = "RadioButton6";
			this.RadioButton6.Size = new System.Drawing.Size(92, 17);
			this.RadioButton6.TabIndex = 15;
			this.RadioButton6.TabStop = true;
			this.RadioButton6.Text = "Show Log File";
			this.RadioButton6.UseVisualStyleBackColor = true;
			//
			//PictureBox1
			//
			this.PictureBox1.BackColor = System.Drawing.Color.Transparent;
			this.PictureBox1.Image = global::BatteryController.My.Resources.Resources.BatteryIcon;
			this.PictureBox1.InitialImage = global::BatteryController.My.Resources.Resources.BatteryIcon;
			this.PictureBox1.Location = new System.Drawing.Point(12, 24);
			this.PictureBox1.Name = "PictureBox1";
			this.PictureBox1.Size = new System.Drawing.Size(33, 34);
			this.PictureBox1.TabIndex = 16;
			this.PictureBox1.TabStop = false;
			//
			//Form1
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.FromArgb(212, 207, 198);
			this.ClientSize = new System.Drawing.Size(244, 276);
			this.Controls.Add(this.RadioButton6);
			this.Controls.Add(this.RadioButton5);
			this.Controls.Add(this.RadioButton4);
			this.Controls.Add(this.PictureBox1);
			this.Controls.Add(this.RadioButton3);
			this.Controls.Add(this.RadioButton2);
			this.Controls.Add(this.RadioButton1);
			this.Controls.Add(this.resultLabel);
			this.Controls.Add(this.ButtonC);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
			this.MaximizeBox = false;
			this.Name = "Form1";
			this.Text = "Battery Controller";
			this.TopMost = true;
			((System.ComponentModel.ISupportInitialize)this.PictureBox1).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		private System.Windows.Forms.Button _ButtonC;
		
		internal virtual System.Windows.Forms.Button ButtonC
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return _ButtonC;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
                System.EventHandler value_Click = new System.EventHandler(ButtonC_Click);
                System.EventHandler value_MouseEnter = new System.EventHandler(ButtonC_MouseEnter);
				if (_ButtonC != null)
				{
					_ButtonC.Click -= value_Click;
					_ButtonC.MouseEnter -= value_MouseEnter;
				}
				_ButtonC = value;
				if (_ButtonC != null)
				{
					_ButtonC.Click += value_Click;
					_ButtonC.MouseEnter += value_MouseEnter;
				}
			}
		}
		private System.Windows.Forms.Label _resultLabel;
		
		internal virtual System.Windows.Forms.Label resultLabel
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return _resultLabel;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_resultLabel = value;
			}
		}
		private System.Windows.Forms.ToolTip _ToolTip1;
		
		internal virtual System.Windows.Forms.ToolTip ToolTip1
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return _ToolTip1;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_ToolTip1 = value;
			}
		}
		private System.Windows.Forms.RadioButton _RadioButton1;
		
		internal virtual System.Windows.Forms.RadioButton RadioButton1
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return _RadioButton1;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_RadioButton1 = value;
			}
		}
		private System.Windows.Forms.RadioButton _RadioButton2;
		
		internal virtual System.Windows.Forms.RadioButton RadioButton2
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return _RadioButton2;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_RadioButton2 = value;
			}
		}
		private System.Windows.Forms.RadioButton _RadioButton3;
		
		internal virtual System.Windows.Forms.RadioButton RadioButton3
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return _RadioButton3;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_RadioButton3 = value;
			}
		}
		private System.Windows.Forms.PictureBox _PictureBox1;
		
		internal virtual System.Windows.Forms.PictureBox PictureBox1
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return _PictureBox1;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
                System.EventHandler value_MouseHover = new System.EventHandler(PictureBox1_MouseHover);
				if (_PictureBox1 != null)
				{
					_PictureBox1.MouseHover -= value_MouseHover;
				}
				_PictureBox1 = value;
				if (_PictureBox1 != null)
				{
					_PictureBox1.MouseHover += value_MouseHover;
				}
			}
		}
		private System.Windows.Forms.RadioButton _RadioButton4;
		
		internal virtual System.Windows.Forms.RadioButton RadioButton4
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return _RadioButton4;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_RadioButton4 = value;
			}
		}
		private System.Windows.Forms.RadioButton _RadioButton5;
		
		internal virtual System.Windows.Forms.RadioButton RadioButton5
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return _RadioButton5;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_RadioButton5 = value;
			}
		}
		private System.Windows.Forms.HelpProvider _HelpProvider1;
		
		internal virtual System.Windows.Forms.HelpProvider HelpProvider1
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return _HelpProvider1;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_HelpProvider1 = value;
			}
		}
		private System.Windows.Forms.RadioButton _RadioButton6;
		
		internal virtual System.Windows.Forms.RadioButton RadioButton6
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return _RadioButton6;
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_RadioButton6 = value;
			}
		}
	}
}
