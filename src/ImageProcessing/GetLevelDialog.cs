/*
 * Asks the user for one integer level through a track bar and a numeric box that mirror each
 * other. The range is 0 to 255 by default or whatever a constructor passes. Pressing OK copies the
 * box's value into the public Value field, which callers read after the dialog closes; Cancel
 * leaves Value unchanged.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace ImageProcessing
{
	/// <summary>
	/// Summary description for GetLevelDialog.
	/// </summary>
	public class GetLevelDialog : System.Windows.Forms.Form
	{
		private System.Windows.Forms.TrackBar trackBar;
		private System.Windows.Forms.Button btOK;
		private System.Windows.Forms.Button btCancel;
		private System.Windows.Forms.NumericUpDown numericUpDown;
		private System.Windows.Forms.Label label1;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Stays 0 unless OK is pressed. As a plain field it can still be read after btOK_Click
		/// disposes the form.
		/// </summary>
		public int Value = 0;

		public GetLevelDialog()
		{
			InitializeComponent();
		}

		public GetLevelDialog( int min, int max )
		{
			InitializeComponent();
			
			trackBar.Minimum = min;
			numericUpDown.Minimum = min;
			trackBar.Maximum = max;
			numericUpDown.Maximum = max;
		}

		public GetLevelDialog( int min, int max, int nDefault )
		{
			InitializeComponent();
			
			trackBar.Minimum = min;
			numericUpDown.Minimum = min;
			trackBar.Maximum = max;
			numericUpDown.Maximum = max;

			// nDefault must lie between min and max, or the Value setters throw
			// ArgumentOutOfRangeException. Setting the box first also moves the track bar through
			// numericUpDown_ValueChanged.
			numericUpDown.Value = nDefault;
			trackBar.Value = nDefault;
		}
		
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.trackBar = new System.Windows.Forms.TrackBar();
			this.btOK = new System.Windows.Forms.Button();
			this.btCancel = new System.Windows.Forms.Button();
			this.numericUpDown = new System.Windows.Forms.NumericUpDown();
			this.label1 = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.trackBar)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericUpDown)).BeginInit();
			this.SuspendLayout();
			// 
			// trackBar
			// 
			this.trackBar.Location = new System.Drawing.Point(121, 13);
			this.trackBar.Maximum = 255;
			this.trackBar.Name = "trackBar";
			this.trackBar.Size = new System.Drawing.Size(248, 45);
			this.trackBar.TabIndex = 0;
			this.trackBar.TickStyle = System.Windows.Forms.TickStyle.None;
			this.trackBar.Value = 1;
			this.trackBar.Scroll += new System.EventHandler(this.trackBar_Scroll);
			// 
			// btOK
			// 
			this.btOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btOK.Location = new System.Drawing.Point(280, 64);
			this.btOK.Name = "btOK";
			this.btOK.TabIndex = 0;
			this.btOK.Text = "&OK";
			this.btOK.Click += new System.EventHandler(this.btOK_Click);
			// 
			// btCancel
			// 
			this.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btCancel.Location = new System.Drawing.Point(184, 64);
			this.btCancel.Name = "btCancel";
			this.btCancel.TabIndex = 1;
			this.btCancel.Text = "&Cancel";
			// 
			// numericUpDown
			// 
			this.numericUpDown.Location = new System.Drawing.Point(72, 16);
			this.numericUpDown.Maximum = new System.Decimal(new int[] {
																		   255,
																		   0,
																		   0,
																		   0});
			this.numericUpDown.Name = "numericUpDown";
			this.numericUpDown.Size = new System.Drawing.Size(48, 20);
			this.numericUpDown.TabIndex = 2;
			this.numericUpDown.Value = new System.Decimal(new int[] {
																		1,
																		0,
																		0,
																		0});
			this.numericUpDown.ValueChanged += new System.EventHandler(this.numericUpDown_ValueChanged);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(16, 18);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(56, 16);
			this.label1.TabIndex = 3;
			this.label1.Text = "Level";
			// 
			// GetLevelDialog
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(376, 104);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.label1,
																		  this.numericUpDown,
																		  this.btOK,
																		  this.trackBar,
																		  this.btCancel});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Name = "GetLevelDialog";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "GetLevelDialog";
			((System.ComponentModel.ISupportInitialize)(this.trackBar)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericUpDown)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		private void trackBar_Scroll(object sender, System.EventArgs e)
		{
			// Scroll is raised only by user movement, so the value change this causes does not loop
			// back here.
			numericUpDown.Value = trackBar.Value;			
		}

		private void numericUpDown_ValueChanged(object sender, System.EventArgs e)
		{
			// Keeps the track bar on the box's value. Both controls share the same bounds, so this
			// assignment stays in range.
			trackBar.Value = (int)numericUpDown.Value;
		}

		private void btOK_Click(object sender, System.EventArgs e)
		{
			// The box, not the track bar, is the value handed back to the caller.
			Value = (int)numericUpDown.Value;
			this.Dispose();
		}
	}
}
