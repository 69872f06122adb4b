/*
 * Shows toggle buttons for the red, green, blue and gray curves plus a Log check box. Each handler
 * copies its box's state into a public bool and invalidates the form, so the Paint handler
 * Histogram attaches reads those flags to pick curves and scale. All five start on, and the window
 * stays on top.
 */
using System.ComponentModel;
using System.Windows.Forms;

namespace ImageProcessing
{
	/// <summary>
	/// Summary description for HistogramDialog.
	/// </summary>
	public class HistogramDialog : System.Windows.Forms.Form
	{
		private System.Windows.Forms.CheckBox cbRed;
		private System.Windows.Forms.CheckBox cbGreen;
		private System.Windows.Forms.CheckBox cbBlue;
		private System.Windows.Forms.CheckBox cbGray;
		private System.Windows.Forms.CheckBox cbLog;
		private System.Windows.Forms.ImageList imageListHistogram;
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// Read by Histogram.OnHistogramPaint at each repaint, and kept equal to the matching box's
		/// Checked.
		/// </summary>
		public bool bRed;
		public bool bGreen;
		public bool bBlue;
		public bool bGray;
		public bool bLog;

		public HistogramDialog()
		{
			InitializeComponent();

			// The flags are set before the boxes because checking a box raises its CheckedChanged
			// handler, which copies Checked back into the flag.
			bRed = bGreen = bBlue = bGray = bLog = true;

			cbGreen.Checked = bGreen;
			cbBlue.Checked = bBlue;
			cbGray.Checked = bGray;
			cbRed.Checked = bRed;
			cbLog.Checked = bLog;
		}

		/// <summary>
		/// Clean up any resources being used.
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

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(HistogramDialog));
			this.cbRed = new System.Windows.Forms.CheckBox();
			this.imageListHistogram = new System.Windows.Forms.ImageList(this.components);
			this.cbGreen = new System.Windows.Forms.CheckBox();
			this.cbBlue = new System.Windows.Forms.CheckBox();
			this.cbGray = new System.Windows.Forms.CheckBox();
			this.cbLog = new System.Windows.Forms.CheckBox();
			this.SuspendLayout();
			// 
			// cbRed
			// 
			this.cbRed.Appearance = System.Windows.Forms.Appearance.Button;
			this.cbRed.Image = ((System.Drawing.Bitmap)(resources.GetObject("cbRed.Image")));
			this.cbRed.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.cbRed.ImageIndex = 0;
			this.cbRed.ImageList = this.imageListHistogram;
			this.cbRed.Location = new System.Drawing.Point(8, 16);
			this.cbRed.Name = "cbRed";
			this.cbRed.Size = new System.Drawing.Size(55, 24);
			this.cbRed.TabIndex = 0;
			this.cbRed.Text = "Red";
			this.cbRed.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.cbRed.CheckedChanged += new System.EventHandler(this.cbRed_CheckedChanged);
			// 
			// imageListHistogram
			// 
			this.imageListHistogram.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
			this.imageListHistogram.ImageSize = new System.Drawing.Size(16, 16);
			this.imageListHistogram.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListHistogram.ImageStream")));
			this.imageListHistogram.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// cbGreen
			// 
			this.cbGreen.Appearance = System.Windows.Forms.Appearance.Button;
			this.cbGreen.Image = ((System.Drawing.Bitmap)(resources.GetObject("cbGreen.Image")));
			this.cbGreen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.cbGreen.ImageIndex = 1;
			this.cbGreen.ImageList = this.imageListHistogram;
			this.cbGreen.Location = new System.Drawing.Point(64, 16);
			this.cbGreen.Name = "cbGreen";
			this.cbGreen.Size = new System.Drawing.Size(55, 24);
			this.cbGreen.TabIndex = 0;
			this.cbGreen.Text = "Green";
			this.cbGreen.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.cbGreen.CheckedChanged += new System.EventHandler(this.cbGreen_CheckedChanged);
			// 
			// cbBlue
			// 
			this.cbBlue.Appearance = System.Windows.Forms.Appearance.Button;
			this.cbBlue.Image = ((System.Drawing.Bitmap)(resources.GetObject("cbBlue.Image")));
			this.cbBlue.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.cbBlue.ImageIndex = 2;
			this.cbBlue.ImageList = this.imageListHistogram;
			this.cbBlue.Location = new System.Drawing.Point(120, 16);
			this.cbBlue.Name = "cbBlue";
			this.cbBlue.Size = new System.Drawing.Size(55, 24);
			this.cbBlue.TabIndex = 0;
			this.cbBlue.Text = "Blue";
			this.cbBlue.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.cbBlue.CheckedChanged += new System.EventHandler(this.cbBlue_CheckedChanged);
			// 
			// cbGray
			// 
			this.cbGray.Appearance = System.Windows.Forms.Appearance.Button;
			this.cbGray.Image = ((System.Drawing.Bitmap)(resources.GetObject("cbGray.Image")));
			this.cbGray.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.cbGray.ImageIndex = 3;
			this.cbGray.ImageList = this.imageListHistogram;
			this.cbGray.Location = new System.Drawing.Point(176, 16);
			this.cbGray.Name = "cbGray";
			this.cbGray.Size = new System.Drawing.Size(55, 24);
			this.cbGray.TabIndex = 0;
			this.cbGray.Text = "Gray";
			this.cbGray.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.cbGray.CheckedChanged += new System.EventHandler(this.cbGray_CheckedChanged);
			// 
			// cbLog
			// 
			this.cbLog.Location = new System.Drawing.Point(240, 16);
			this.cbLog.Name = "cbLog";
			this.cbLog.Size = new System.Drawing.Size(48, 24);
			this.cbLog.TabIndex = 1;
			this.cbLog.Text = "Log";
			this.cbLog.CheckedChanged += new System.EventHandler(this.cbLog_CheckedChanged);
			// 
			// HistogramDialog
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(294, 246);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.cbLog,
																		  this.cbRed,
																		  this.cbGreen,
																		  this.cbBlue,
																		  this.cbGray});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Name = "HistogramDialog";
			this.Text = "Histogram Graph";
			this.TopMost = true;
			this.ResumeLayout(false);

		}
		#endregion

		private void cbRed_CheckedChanged(object sender, System.EventArgs e)
		{
			bRed = cbRed.Checked;
			// Invalidate forces a repaint, so the plot follows the toggle at once.
			this.Invalidate();
		}

		private void cbGreen_CheckedChanged(object sender, System.EventArgs e)
		{
			bGreen = cbGreen.Checked;
			this.Invalidate();
		}

		private void cbBlue_CheckedChanged(object sender, System.EventArgs e)
		{
			bBlue = cbBlue.Checked;
			this.Invalidate();
		}

		private void cbGray_CheckedChanged(object sender, System.EventArgs e)
		{
			bGray = cbGray.Checked;
			this.Invalidate();
		}

		private void cbLog_CheckedChanged(object sender, System.EventArgs e)
		{
			bLog = cbLog.Checked;
			this.Invalidate();
		}
	}
}
