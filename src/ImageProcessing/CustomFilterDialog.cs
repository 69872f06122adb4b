/*
 * Collects a 3x3 kernel with its divisor and offset, and stores them in the public matrix field
 * when OK is clicked, in the form Filters.ApplyConv3x3 takes. The nine spin boxes map row by row
 * onto matrix.Pixel, top row first, and each weight is limited to -100..100. The centre weight and
 * the divisor both start at 1, so accepting without changes gives the identity kernel. Cancel
 * leaves matrix as it was.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace ImageProcessing
{
	/// <summary>
	/// Asks for the 3x3 weights of a convolution, with the divisor and the offset added after it.
	/// </summary>
	public class CustomFilterDialog : System.Windows.Forms.Form
	{
		private System.Windows.Forms.NumericUpDown numericTopLeft;
		private System.Windows.Forms.NumericUpDown numericTopMid;
		private System.Windows.Forms.NumericUpDown numericTopRight;
		private System.Windows.Forms.NumericUpDown numericMidLeft;
		private System.Windows.Forms.NumericUpDown numericMidMid;
		private System.Windows.Forms.NumericUpDown numericMidRight;
		private System.Windows.Forms.NumericUpDown numericBottomLeft;
		private System.Windows.Forms.NumericUpDown numericBottomMid;
		private System.Windows.Forms.NumericUpDown numericBottomRight;
		/// <summary>
		/// The divisor's minimum of 1 stops ApplyConv3x3 from dividing by zero, since it divides
		/// every weighted sum by Factor.
		/// </summary>
		private System.Windows.Forms.NumericUpDown numericFactor;
		/// <summary>
		/// The offset spans -255..255, which is enough to push any result to full black or full
		/// white before clamping.
		/// </summary>
		private System.Windows.Forms.NumericUpDown numericOffset;
		private System.Windows.Forms.Label labelFactor;
		private System.Windows.Forms.Label labelOffset;
		private System.Windows.Forms.Button btOK;
		private System.Windows.Forms.Button btCancel;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Filled from the controls on OK; it starts as the identity, which leaves a picture as it is.
		/// </summary>
		public ConvMatrix matrix = new ConvMatrix();

		public CustomFilterDialog()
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
			this.numericTopLeft = new System.Windows.Forms.NumericUpDown();
			this.numericTopMid = new System.Windows.Forms.NumericUpDown();
			this.numericTopRight = new System.Windows.Forms.NumericUpDown();
			this.numericMidLeft = new System.Windows.Forms.NumericUpDown();
			this.numericMidMid = new System.Windows.Forms.NumericUpDown();
			this.numericMidRight = new System.Windows.Forms.NumericUpDown();
			this.numericBottomLeft = new System.Windows.Forms.NumericUpDown();
			this.numericBottomMid = new System.Windows.Forms.NumericUpDown();
			this.numericBottomRight = new System.Windows.Forms.NumericUpDown();
			this.numericFactor = new System.Windows.Forms.NumericUpDown();
			this.numericOffset = new System.Windows.Forms.NumericUpDown();
			this.labelFactor = new System.Windows.Forms.Label();
			this.labelOffset = new System.Windows.Forms.Label();
			this.btOK = new System.Windows.Forms.Button();
			this.btCancel = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.numericTopLeft)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericTopMid)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericTopRight)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericMidLeft)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericMidMid)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericMidRight)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericBottomLeft)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericBottomMid)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericBottomRight)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericFactor)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericOffset)).BeginInit();
			this.SuspendLayout();
			// 
			// numericTopLeft
			// 
			this.numericTopLeft.Location = new System.Drawing.Point(16, 16);
			this.numericTopLeft.Maximum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		0});
			this.numericTopLeft.Minimum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		-2147483648});
			this.numericTopLeft.Name = "numericTopLeft";
			this.numericTopLeft.Size = new System.Drawing.Size(48, 20);
			this.numericTopLeft.TabIndex = 0;
			// 
			// numericTopMid
			// 
			this.numericTopMid.Location = new System.Drawing.Point(72, 16);
			this.numericTopMid.Maximum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		0});
			this.numericTopMid.Minimum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		-2147483648});
			this.numericTopMid.Name = "numericTopMid";
			this.numericTopMid.Size = new System.Drawing.Size(48, 20);
			this.numericTopMid.TabIndex = 1;
			// 
			// numericTopRight
			// 
			this.numericTopRight.Location = new System.Drawing.Point(128, 16);
			this.numericTopRight.Maximum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		0});
			this.numericTopRight.Minimum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		-2147483648});
			this.numericTopRight.Name = "numericTopRight";
			this.numericTopRight.Size = new System.Drawing.Size(48, 20);
			this.numericTopRight.TabIndex = 2;
			// 
			// numericMidLeft
			// 
			this.numericMidLeft.Location = new System.Drawing.Point(16, 44);
			this.numericMidLeft.Maximum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		0});
			this.numericMidLeft.Minimum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		-2147483648});
			this.numericMidLeft.Name = "numericMidLeft";
			this.numericMidLeft.Size = new System.Drawing.Size(48, 20);
			this.numericMidLeft.TabIndex = 3;
			// 
			// numericMidMid
			// 
			this.numericMidMid.Location = new System.Drawing.Point(72, 44);
			this.numericMidMid.Maximum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		0});
			this.numericMidMid.Minimum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		-2147483648});
			this.numericMidMid.Name = "numericMidMid";
			this.numericMidMid.Size = new System.Drawing.Size(48, 20);
			this.numericMidMid.TabIndex = 4;
			this.numericMidMid.Value = new System.Decimal(new int[] {
																		1,
																		0,
																		0,
																		0});
			// 
			// numericMidRight
			// 
			this.numericMidRight.Location = new System.Drawing.Point(128, 44);
			this.numericMidRight.Maximum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		0});
			this.numericMidRight.Minimum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		-2147483648});
			this.numericMidRight.Name = "numericMidRight";
			this.numericMidRight.Size = new System.Drawing.Size(48, 20);
			this.numericMidRight.TabIndex = 5;
			// 
			// numericBottomLeft
			// 
			this.numericBottomLeft.Location = new System.Drawing.Point(16, 72);
			this.numericBottomLeft.Maximum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		0});
			this.numericBottomLeft.Minimum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		-2147483648});
			this.numericBottomLeft.Name = "numericBottomLeft";
			this.numericBottomLeft.Size = new System.Drawing.Size(48, 20);
			this.numericBottomLeft.TabIndex = 6;
			// 
			// numericBottomMid
			// 
			this.numericBottomMid.Location = new System.Drawing.Point(72, 72);
			this.numericBottomMid.Maximum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		0});
			this.numericBottomMid.Minimum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		-2147483648});
			this.numericBottomMid.Name = "numericBottomMid";
			this.numericBottomMid.Size = new System.Drawing.Size(48, 20);
			this.numericBottomMid.TabIndex = 7;
			// 
			// numericBottomRight
			// 
			this.numericBottomRight.Location = new System.Drawing.Point(128, 72);
			this.numericBottomRight.Maximum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		0});
			this.numericBottomRight.Minimum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		-2147483648});
			this.numericBottomRight.Name = "numericBottomRight";
			this.numericBottomRight.Size = new System.Drawing.Size(48, 20);
			this.numericBottomRight.TabIndex = 8;
			// 
			// numericFactor
			// 
			this.numericFactor.Location = new System.Drawing.Point(240, 16);
			this.numericFactor.Maximum = new System.Decimal(new int[] {
																		100,
																		0,
																		0,
																		0});
			this.numericFactor.Minimum = new System.Decimal(new int[] {
																		1,
																		0,
																		0,
																		0});
			this.numericFactor.Name = "numericFactor";
			this.numericFactor.Size = new System.Drawing.Size(48, 20);
			this.numericFactor.TabIndex = 9;
			this.numericFactor.Value = new System.Decimal(new int[] {
																		1,
																		0,
																		0,
																		0});
			// 
			// numericOffset
			// 
			this.numericOffset.Location = new System.Drawing.Point(240, 44);
			this.numericOffset.Maximum = new System.Decimal(new int[] {
																		255,
																		0,
																		0,
																		0});
			this.numericOffset.Minimum = new System.Decimal(new int[] {
																		255,
																		0,
																		0,
																		-2147483648});
			this.numericOffset.Name = "numericOffset";
			this.numericOffset.Size = new System.Drawing.Size(48, 20);
			this.numericOffset.TabIndex = 10;
			// 
			// labelFactor
			// 
			this.labelFactor.Location = new System.Drawing.Point(184, 18);
			this.labelFactor.Name = "labelFactor";
			this.labelFactor.Size = new System.Drawing.Size(56, 16);
			this.labelFactor.TabIndex = 13;
			this.labelFactor.Text = "Divisor";
			// 
			// labelOffset
			// 
			this.labelOffset.Location = new System.Drawing.Point(184, 46);
			this.labelOffset.Name = "labelOffset";
			this.labelOffset.Size = new System.Drawing.Size(56, 16);
			this.labelOffset.TabIndex = 14;
			this.labelOffset.Text = "Offset";
			// 
			// btOK
			// 
			this.btOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btOK.Location = new System.Drawing.Point(216, 104);
			this.btOK.Name = "btOK";
			this.btOK.TabIndex = 11;
			this.btOK.Text = "&OK";
			this.btOK.Click += new System.EventHandler(this.btOK_Click);
			// 
			// btCancel
			// 
			this.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btCancel.Location = new System.Drawing.Point(128, 104);
			this.btCancel.Name = "btCancel";
			this.btCancel.TabIndex = 12;
			this.btCancel.Text = "&Cancel";
			// 
			// CustomFilterDialog
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(304, 136);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
														  this.numericTopLeft,
														  this.numericTopMid,
														  this.numericTopRight,
														  this.numericMidLeft,
														  this.numericMidMid,
														  this.numericMidRight,
														  this.numericBottomLeft,
														  this.numericBottomMid,
														  this.numericBottomRight,
														  this.numericFactor,
														  this.numericOffset,
														  this.labelFactor,
														  this.labelOffset,
														  this.btOK,
														  this.btCancel});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Name = "CustomFilterDialog";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Custom Filter";
			((System.ComponentModel.ISupportInitialize)(this.numericTopLeft)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericTopMid)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericTopRight)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericMidLeft)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericMidMid)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericMidRight)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericBottomLeft)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericBottomMid)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericBottomRight)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericFactor)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericOffset)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		private void btOK_Click(object sender, System.EventArgs e)
		{
			matrix.Pixel[0,0] = (int)numericTopLeft.Value;
			matrix.Pixel[0,1] = (int)numericTopMid.Value;
			matrix.Pixel[0,2] = (int)numericTopRight.Value;
			matrix.Pixel[1,0] = (int)numericMidLeft.Value;
			matrix.Pixel[1,1] = (int)numericMidMid.Value;
			matrix.Pixel[1,2] = (int)numericMidRight.Value;
			matrix.Pixel[2,0] = (int)numericBottomLeft.Value;
			matrix.Pixel[2,1] = (int)numericBottomMid.Value;
			matrix.Pixel[2,2] = (int)numericBottomRight.Value;
			// Example: a box blur sets all nine weights to 1 and the divisor to 9. If a channel's
			// nine neighbours are 10, 20, ... 90, the sum is 450, and 450 / 9 = 50 is written
			// after the offset is added.
			matrix.Factor = (int)numericFactor.Value;
			matrix.Offset = (int)numericOffset.Value;
		}
	}
}
