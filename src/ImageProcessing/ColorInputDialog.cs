/*
 * Collects one offset per colour channel, each limited to -255..255 by its spin box, and hands
 * them to the caller through the public Red, Green and Blue fields. Only the OK click copies the
 * spin box values into those fields, and OK also closes the dialog with DialogResult.OK. A caller
 * should therefore read the fields only after ShowDialog returns OK; Cancel leaves them unchanged.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace ImageProcessing
{
	/// <summary>
	/// Asks for the value added to each of the red, green and blue channels.
	/// </summary>
	public class ColorInputDialog : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label labelRed;
		private System.Windows.Forms.Label labelGreen;
		private System.Windows.Forms.Label labelBlue;
		private System.Windows.Forms.NumericUpDown numericRed;
		private System.Windows.Forms.NumericUpDown numericGreen;
		private System.Windows.Forms.NumericUpDown numericBlue;
		private System.Windows.Forms.Button btOK;
		private System.Windows.Forms.Button btCancel;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Written only on OK, like GetLevelDialog.Value.
		/// </summary>
		public int Red = 0;
		public int Green = 0;
		public int Blue = 0;

		public ColorInputDialog()
		{
			InitializeComponent();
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
			this.labelRed = new System.Windows.Forms.Label();
			this.labelGreen = new System.Windows.Forms.Label();
			this.labelBlue = new System.Windows.Forms.Label();
			this.numericRed = new System.Windows.Forms.NumericUpDown();
			this.numericGreen = new System.Windows.Forms.NumericUpDown();
			this.numericBlue = new System.Windows.Forms.NumericUpDown();
			this.btOK = new System.Windows.Forms.Button();
			this.btCancel = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.numericRed)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericGreen)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericBlue)).BeginInit();
			this.SuspendLayout();
			// 
			// labelRed
			// 
			this.labelRed.Location = new System.Drawing.Point(16, 18);
			this.labelRed.Name = "labelRed";
			this.labelRed.Size = new System.Drawing.Size(56, 16);
			this.labelRed.TabIndex = 5;
			this.labelRed.Text = "Red";
			// 
			// labelGreen
			// 
			this.labelGreen.Location = new System.Drawing.Point(16, 46);
			this.labelGreen.Name = "labelGreen";
			this.labelGreen.Size = new System.Drawing.Size(56, 16);
			this.labelGreen.TabIndex = 6;
			this.labelGreen.Text = "Green";
			// 
			// labelBlue
			// 
			this.labelBlue.Location = new System.Drawing.Point(16, 74);
			this.labelBlue.Name = "labelBlue";
			this.labelBlue.Size = new System.Drawing.Size(56, 16);
			this.labelBlue.TabIndex = 7;
			this.labelBlue.Text = "Blue";
			// 
			// numericRed
			// 
			this.numericRed.Location = new System.Drawing.Point(72, 16);
			this.numericRed.Maximum = new System.Decimal(new int[] {
																	   255,
																	   0,
																	   0,
																	   0});
			this.numericRed.Minimum = new System.Decimal(new int[] {
																	   255,
																	   0,
																	   0,
																	   -2147483648});
			this.numericRed.Name = "numericRed";
			this.numericRed.Size = new System.Drawing.Size(56, 20);
			this.numericRed.TabIndex = 0;
			// 
			// numericGreen
			// 
			this.numericGreen.Location = new System.Drawing.Point(72, 44);
			this.numericGreen.Maximum = new System.Decimal(new int[] {
																		 255,
																		 0,
																		 0,
																		 0});
			this.numericGreen.Minimum = new System.Decimal(new int[] {
																		 255,
																		 0,
																		 0,
																		 -2147483648});
			this.numericGreen.Name = "numericGreen";
			this.numericGreen.Size = new System.Drawing.Size(56, 20);
			this.numericGreen.TabIndex = 1;
			// 
			// numericBlue
			// 
			this.numericBlue.Location = new System.Drawing.Point(72, 72);
			this.numericBlue.Maximum = new System.Decimal(new int[] {
																		255,
																		0,
																		0,
																		0});
			this.numericBlue.Minimum = new System.Decimal(new int[] {
																		255,
																		0,
																		0,
																		-2147483648});
			this.numericBlue.Name = "numericBlue";
			this.numericBlue.Size = new System.Drawing.Size(56, 20);
			this.numericBlue.TabIndex = 2;
			// 
			// btOK
			// 
			this.btOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btOK.Location = new System.Drawing.Point(152, 104);
			this.btOK.Name = "btOK";
			this.btOK.TabIndex = 3;
			this.btOK.Text = "&OK";
			this.btOK.Click += new System.EventHandler(this.btOK_Click);
			// 
			// btCancel
			// 
			this.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btCancel.Location = new System.Drawing.Point(64, 104);
			this.btCancel.Name = "btCancel";
			this.btCancel.TabIndex = 4;
			this.btCancel.Text = "&Cancel";
			// 
			// ColorInputDialog
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(240, 136);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.labelRed,
																		  this.labelGreen,
																		  this.labelBlue,
																		  this.numericRed,
																		  this.numericGreen,
																		  this.numericBlue,
																		  this.btOK,
																		  this.btCancel});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Name = "ColorInputDialog";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "ColorInputDialog";
			((System.ComponentModel.ISupportInitialize)(this.numericRed)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericGreen)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericBlue)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		private void btOK_Click(object sender, System.EventArgs e)
		{
			// The spin boxes show no decimal places, so the casts keep whole numbers. For example,
			// -40 in Red gives Red = -40; Filters.ColorAdjust would then lower every red byte by
			// 40, stopping at 0.
			Red = (int)numericRed.Value;
			Green = (int)numericGreen.Value;
			Blue = (int)numericBlue.Value;
		}
	}
}
