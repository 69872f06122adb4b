/*
 * Counts per-channel and luma histograms of a 24-bit bitmap into static 256-bin arrays shared by
 * every instance, draws them in a HistogramDialog window, and uses them to correct contrast.
 * CalcHistogram fills the bins and m_ulMax, and OnHistogramPaint scales its curves by m_ulMax.
 * Equalize and Normalize read m_ulHistogramGray, so CalcHistogram with gray set must run on the
 * same image beforehand. Stretch, Equalize and Normalize each work on a clone: they convert every
 * pixel to Y, U and V, remap only Y, and convert back, so U and V pass through.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Imaging;


namespace ImageProcessing
{
	/// <summary>
	/// Summary description for Histogram.
	/// </summary>
	public class Histogram
	{
		
		public static ulong [] m_ulHistogramRed = new ulong[256];
		public static ulong [] m_ulHistogramGreen = new ulong[256];
		public static ulong [] m_ulHistogramBlue = new ulong[256];
		public static ulong [] m_ulHistogramGray = new ulong[256];
		/// <summary>
		/// Largest bin count among the channels last counted; it sets the vertical scale of the
		/// plot.
		/// </summary>
		public static ulong m_ulMax;
		/// <summary>
		/// True while the window is open. OnHistogramCancel clears it when the user closes the
		/// window, so the next toggle reopens it.
		/// </summary>
		private bool bShowed = false;
		/// <summary>
		/// Created up front so Refresh can test IsDisposed even before the window was ever shown.
		/// </summary>
		private HistogramDialog hisForm = new HistogramDialog();

		public Histogram()
		{
		}

		/// <summary>
		/// Packs Y into R, U into G and V into B of the returned RGB, each truncated toward zero
		/// and clamped to 0..255. Pure red (255,0,0) gives Y 76, U 85 and V 255.
		/// </summary>
		public static RGB RGBtoYUV( RGB rgb )
		{
			RGB yuv;
			
			int Y;
			int U;
			int V;

			int r = rgb.R;
			int g = rgb.G;
			int b = rgb.B;
			
			Y = (int)(0.299 * r + 0.587 * g + 0.114 * b);
			
		    U = (int)((b - Y)*0.565 + 128);
		    V = (int)((r - Y)*0.713 + 128);
			
			yuv.R = (byte)Math.Min( 255, Math.Max( 0, Y ) );
			yuv.G = (byte)Math.Min( 255, Math.Max( 0, U ) );
			yuv.B = (byte)Math.Min( 255, Math.Max( 0, V ) );

			return yuv;
		}

		/// <summary>
		/// Reverses RGBtoYUV using the same packing. Truncation makes the round trip lossy: Y 76, U
		/// 85, V 255 returns (254,0,0), not (255,0,0).
		/// </summary>
		public static RGB YUVtoRGB( RGB yuv )
		{
			RGB rgb;

			int Y = yuv.R;
			int U = yuv.G - 128;
			int V = yuv.B - 128;
			
			int R = (int)(Y + 1.403 * V);
			int G = (int)(Y - 0.344 * U - 0.714 * V);
			int B = (int)(Y + 1.770 * U);
			
			rgb.R = (byte)Math.Min( 255, Math.Max( 0, R ) );
			rgb.G = (byte)Math.Min( 255, Math.Max( 0, G ) );
			rgb.B = (byte)Math.Min( 255, Math.Max( 0, B ) );
			
			return rgb;
		}

		/// <summary>
		/// Unrounded luma with the same weights as Y in RGBtoYUV; Stretch uses it to find the luma
		/// range.
		/// </summary>
		public static double RGBtoGray( byte r, byte g, byte b )
		{
			return 0.299 * r + 0.587 * g + 0.114 * b;
		}

		/// <summary>
		/// Each show builds a new window, because the previous one is disposed when it is hidden or
		/// closed.
		/// </summary>
		public void ShowHideHistogramColor()
		{
			if( !bShowed )
			{
				hisForm = new HistogramDialog();
				hisForm.Paint += new System.Windows.Forms.PaintEventHandler( OnHistogramPaint );
				hisForm.Closing += new System.ComponentModel.CancelEventHandler( OnHistogramCancel );
				hisForm.Show();
				bShowed = true;
			}
			else
			{
				bShowed = false;
				hisForm.Dispose();
			}
		}

		public void Refresh()
		{
			// hisForm is never null, so only a disposed window, whether hidden or closed, needs
			// skipping.
			if( !hisForm.IsDisposed )
			{
			  hisForm.Invalidate();
			}
		}

		/// <summary>
		/// m_ulMax is always zeroed, but the bins of channels not requested keep their old counts.
		/// </summary>
		private void Reset( bool r, bool g, bool b, bool gray )
		{
			m_ulMax = 0;

			if( r )
			{
				for( int i = 0; i<256; i++ )
				{
					m_ulHistogramRed[i] = 0;
				}
			}
			
			if( g )
			{
				for( int i = 0; i<256; i++ )
				{
					m_ulHistogramGreen[i] = 0;
				}
			}

			if( b )
			{
				for( int i = 0; i<256; i++ )
				{
					m_ulHistogramBlue[i] = 0;
				}
			}

			if( gray )
			{
				for( int i = 0; i<256; i++ )
				{
					m_ulHistogramGray[i] = 0;
				}
			}
		}

		/// <summary>
		/// Counts every pixel of bmp into the bins of the channels asked for, after clearing them.
		/// The gray bin is the luma that Equalize and Normalize look up.
		/// </summary>
		public unsafe void CalcHistogram( Bitmap bmp, bool red, bool green, bool blue, bool gray )
		{
			Reset( red, green, blue, gray );

			BitmapData bmpData = bmp.LockBits( new Rectangle( 0, 0, 
				bmp.Width, bmp.Height ), 
				ImageLockMode.ReadOnly, 
				PixelFormat.Format24bppRgb );
			
			byte * scan = (byte *)(void *)bmpData.Scan0;
			// Bytes of padding at the end of each row. LockBits pads rows to Stride, so a 5-pixel
			// row of 15 bytes in a 16-byte stride skips 1.
			int nOffset = bmpData.Stride - bmp.Width * 3;

			RGB rgb;

			for( int y = 0; y < bmp.Height; ++y )
			{
				for( int x = 0; x < bmp.Width; ++x )
				{
					// Format24bppRgb stores each pixel in blue, green, red byte order.
					rgb.R = scan[2];
					rgb.G = scan[1];
					rgb.B = scan[0];

					if( red )
						m_ulHistogramRed[rgb.R]++;
					if( green )
						m_ulHistogramGreen[rgb.G]++;
					if( blue )
						m_ulHistogramBlue[rgb.B]++;
					if( gray )
						m_ulHistogramGray[Histogram.RGBtoYUV( rgb ).R]++;

					scan += 3;
				}

				scan += nOffset;
			}

			bmp.UnlockBits( bmpData );

			// m_ulMax covers only the requested channels, so the plot's scale follows whichever
			// histograms were counted last.
			for( int i = 0; i < 256; i++ )
			{
				if( red )
					m_ulMax = Math.Max( m_ulMax, m_ulHistogramRed[i] );
				if( green )
					m_ulMax = Math.Max( m_ulMax, m_ulHistogramGreen[i] );
				if( blue )
					m_ulMax = Math.Max( m_ulMax, m_ulHistogramBlue[i] );
				if( gray )
					m_ulMax = Math.Max( m_ulMax, m_ulHistogramGray[i] );
			}
		}

		private void OnHistogramCancel( object sender, System.ComponentModel.CancelEventArgs cea )
        {
			bShowed = false;
        }

		private void OnHistogramPaint( object obj, System.Windows.Forms.PaintEventArgs pea )
		{
			HistogramDialog sender = (HistogramDialog)obj;
			Graphics g = pea.Graphics;
			
			Pen gray = new Pen( Color.Gray, (float)0.1 );
			Pen black = new Pen( Color.Black, (float)0.1 );
			Pen red = new Pen( Color.Red, (float)0.1 );
			Pen green = new Pen( Color.Green, (float)0.1 );
			Pen blue = new Pen( Color.Blue, (float)0.1 );

			gray.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;

			int width = 256;
			float height = sender.Height - 50;
			int left = 18;

			for( int i=0; i<11; i++ )
			{
				g.DrawLine( gray, left, height - i*15, left + width, height - i*15 );
			}
			for( int i=0; i<9; i++ )
			{
				g.DrawLine( gray, left + i*32, height, left + i*32, height - 150 );
			}

			if( sender.bLog )
			{
				// Scales so that a bin equal to m_ulMax reaches the top. With m_ulMax 999 the
				// factor is 50, and a bin of 9 rises log10(10)*50 = 50 pixels; adding 1 keeps
				// empty bins at height 0.
				float factor = (float)(150 / Math.Log10( m_ulMax + 1));
				//draw
				if( sender.bRed )
				{
				  // Joins bin i to bin i+1 with 255 one-pixel segments across the 256 bins.
				  for( int i=0; i<255; i++ )
				  {
				    g.DrawLine( red, 
						      left + i, 
						      height - (float)(Math.Log10( 1 + m_ulHistogramRed[i] ) * factor), 
						      left + i + 1, 
						      height - (float)(Math.Log10( 1 + m_ulHistogramRed[i + 1] ) * factor) );
				  }
				}

				if( sender.bGreen )
				{
					for( int i=0; i<255; i++ )
					{
						g.DrawLine( green, 
							left + i, 
							height - (float)(Math.Log10( 1 + m_ulHistogramGreen[i] ) * factor), 
							left + i + 1, 
							height - (float)(Math.Log10( 1 + m_ulHistogramGreen[i + 1] ) * factor) );
					}
				}

				if( sender.bBlue )
				{
					for( int i=0; i<255; i++ )
					{
						g.DrawLine( blue, 
							left + i, 
							height - (float)(Math.Log10( 1 + m_ulHistogramBlue[i] ) * factor), 
							left + i + 1, 
							height - (float)(Math.Log10( 1 + m_ulHistogramBlue[i + 1] ) * factor) );
					}
				}
				
				if( sender.bGray )
				{
				  for( int i=0; i<255; i++ )
				  {
				    g.DrawLine( black, 
						      left + i, 
						      height - (float)(Math.Log10( 1 + m_ulHistogramGray[i] ) * factor), 
						      left + i + 1, 
						      height - (float)(Math.Log10( 1 + m_ulHistogramGray[i + 1] ) * factor) );
				  }
				}
			}
			else
			{
				// Linear scale: a bin of m_ulMax rises 150 pixels, and half of it rises 75.
				float factor = (float)(150.0 / m_ulMax);
				
				//draw
				if( sender.bRed )
				{
				  for( int i=0; i<255; i++ )
				  {
				    g.DrawLine( red, 
						      left + i, 
						      height - m_ulHistogramRed[i] * factor, 
						      left + i + 1, 
						      height - m_ulHistogramRed[i + 1] * factor );
				  }
				}

				if( sender.bGreen )
				{
				  for( int i=0; i<255; i++ )
				  {
				    g.DrawLine( green, 
						      left + i, 
						      height - m_ulHistogramGreen[i] * factor, 
						      left + i + 1, 
						      height - m_ulHistogramGreen[i + 1] * factor );
				  }
				}

				if( sender.bBlue )
				{
				  for( int i=0; i<255; i++ )
				  {
				    g.DrawLine( blue, 
						      left + i, 
						      height - m_ulHistogramBlue[i] * factor, 
						      left + i + 1, 
						      height - m_ulHistogramBlue[i + 1] * factor );
				  }
				}

				if( sender.bGray )
				{
				  for( int i=0; i<255; i++ )
				  {
				    g.DrawLine( black, 
						      left + i, 
						      height - m_ulHistogramGray[i] * factor, 
						      left + i + 1, 
						      height - m_ulHistogramGray[i + 1] * factor );
				  }
				}
			}

			// Pens hold GDI+ handles, so they are released after each paint.
			gray.Dispose();
			black.Dispose();
			red.Dispose();
			green.Dispose();
			blue.Dispose();
		}

		public unsafe Bitmap Stretch( Bitmap bmp )
		{
			// Target luma range; the measured range from min to max is stretched onto it.
			double left = 0;
			double right = 255;
			double min = 255;
			double max = 0;
			
			Bitmap source = (Bitmap)bmp.Clone();
			
			BitmapData bmpData = source.LockBits( new Rectangle( 0, 0, 
				source.Width, source.Height ), 
				ImageLockMode.ReadWrite, 
				PixelFormat.Format24bppRgb );
			
			int stride = bmpData.Stride;			
			IntPtr Scan0 = bmpData.Scan0;
			
			byte * scan = (byte *)(void *)Scan0;
			int nOffset = stride - source.Width * 3;

			RGB rgb;
			double gray;

			long nWidth = source.Width;
			long nHeight = source.Height;

			for( long y = 0; y < nHeight; ++y )
			{
				for( long x = 0; x < nWidth; ++x )
				{
					rgb.R = scan[2];
					rgb.G = scan[1];
					rgb.B = scan[0];
					// The range is measured with unrounded luma, while the second pass maps the
					// truncated byte Y. That byte can fall just below min, hence the clamp below.
					gray = Histogram.RGBtoGray( rgb.R, rgb.G, rgb.B );
					
					if( gray < min ) 
						min = gray;
					if( gray > max )
						max = gray;

					scan += 3;
				}

				scan += nOffset;
			}

			// A flat image has no range to stretch and would divide by zero, so the clone is
			// returned unchanged.
			if( max == min )
			{
				source.UnlockBits( bmpData );
				return source;
			}

			// Rewinds to the first row for the mapping pass.
			scan = (byte *)(void *)Scan0;

			for( long y = 0; y < nHeight; ++y )
			{
				for( long x = 0; x < nWidth; ++x )
				{
					rgb.R = scan[2];
					rgb.G = scan[1];
					rgb.B = scan[0];
				
					RGB yuv = Histogram.RGBtoYUV( rgb );

					gray = yuv.R;

					// With min 50 and max 150, Y 100 maps to 127.5, which is truncated to 127.
					double temp = ( gray - min ) * ( (right - left) / (max - min) );
					
					if( temp < 0 )
						temp = 0;
					else if( temp > 255 )
						temp = 255;

					yuv.R = (byte)temp;
					rgb = Histogram.YUVtoRGB( yuv );

					scan[2] = rgb.R;
					scan[1] = rgb.G;
					scan[0] = rgb.B;

					scan += 3;
				}

				scan += nOffset;
			}

			source.UnlockBits( bmpData );

			return source;
		}

		public unsafe Bitmap Equalize( Bitmap bmp )
		{
			Bitmap source = (Bitmap)bmp.Clone();
			
			ulong [] lut = new ulong[256];
			
			// Cumulative histogram: lut[i] counts the pixels whose luma is at most i.
			lut[0] = Histogram.m_ulHistogramGray[0];
			
			for( int i = 1; i < 256; i++ )
			{
				lut[i] = Histogram.m_ulHistogramGray[i] + lut[i - 1];
			}

			ulong min = lut[0];
			ulong max = lut[255];

			// Equal ends mean every counted pixel sits in bin 0 or nothing was counted, so the
			// clone is returned unchanged.
			if( min == max )
				return source;

			for( int i = 0; i < 256; i++ )
			{
				// Maps the cumulative count linearly onto 0..255, with bin 0's share mapped to 0.
				// For min 100, max 1100 and lut[i] 600, (500*255)/1000 = 127.5, which rounds to
				// 128.
				lut[i] = (ulong)(Math.Round( (float)((lut[i] - min) * 255) / (max - min) ));
			}
			
			BitmapData bmpData = source.LockBits( new Rectangle( 0, 0, 
				source.Width, source.Height ), 
				ImageLockMode.ReadWrite, 
				PixelFormat.Format24bppRgb );
			
			int stride = bmpData.Stride;			
			IntPtr Scan0 = bmpData.Scan0;
			
			byte * scan = (byte *)(void *)Scan0;
			int nOffset = stride - source.Width * 3;

			for( int y = 0; y < source.Height; ++y )
			{
				for( int x = 0; x < source.Width; ++x )
				{
					RGB rgb;

					rgb.R = scan[2];
					rgb.G = scan[1];
					rgb.B = scan[0];
				
					RGB yuv = Histogram.RGBtoYUV( rgb );

					// Only luma goes through the table; U and V carry over.
					yuv.R = (byte)lut[yuv.R];

					rgb = Histogram.YUVtoRGB( yuv );

					scan[2] = rgb.R;
					scan[1] = rgb.G;
					scan[0] = rgb.B;

					scan += 3;
				}

				scan += nOffset;
			}

			source.UnlockBits( bmpData );

			return source;
		}

		public unsafe Bitmap Normalize( Bitmap bmp )
		{
			Bitmap source = (Bitmap)bmp.Clone();

			ulong sum;
			ulong min;
			uint i, j;
			int k;

			uint [] lut = new uint[256];

			int x, y;

			// Clipping threshold of 1% of the pixels: a 640x480 image has 307200 pixels, giving
			// 3072.
			min = (ulong)(source.Width * source.Height) / 100;

			sum = 0;
			// i becomes the lowest bin at which the running count from the dark end exceeds the
			// threshold, or 255 if it never does.
			for( i = 0; i < 255; i ++ )
			{
			   sum += Histogram.m_ulHistogramGray[i];
			   if (sum > min)
				  break;
			}

			sum = 0;
			// j is found the same way from the bright end, or is 0 if no bin exceeds the
			// threshold.
			for( j = 255; j != 0; j-- )
			{
			   sum += Histogram.m_ulHistogramGray[j];
			   if (sum > min)
				  break;
			}

			// When both scans meet on one bin, the search retries with threshold 0, which finds
			// the darkest and brightest non-empty bins.
			if( i == j )
			{
				min = 0;
				sum = 0;
				for( i = 0; i < 255; i ++ )
				{
					sum += Histogram.m_ulHistogramGray[i];
					if (sum > min)
						break;
				}

				sum = 0;
				for( j = 255; j != 0; j-- )
				{
					sum += Histogram.m_ulHistogramGray[j];
					if (sum > min)
						break;
				}
			}

			// Still one bin means a single luma level, which has no range to normalize.
			if( i == j )
				return source;
			
			// Bins below i go black and bins above j go white. Bins between them scale linearly
			// with integer division: with i 20 and j 220, bin 120 gives 255*100/200 = 127.
			for( k = 0; k <= 255; k++ )
			{
				if( k < (int)i )
					lut[k] = 0;
				else if( k > (int)j )
					lut[k] = 255;
				else
					lut[k] = (uint)(255 * (k - (int)i)) / (j - i);
			}
			
			RGB rgb, yuv;
			
			BitmapData bmpData = source.LockBits( new Rectangle( 0, 0, 
				source.Width, source.Height ), 
				ImageLockMode.ReadWrite, 
				PixelFormat.Format24bppRgb );
			
			int stride = bmpData.Stride;			
			IntPtr Scan0 = bmpData.Scan0;
			
			byte * scan = (byte *)(void *)Scan0;
			int nOffset = stride - source.Width * 3;

			for (y = 0; y < source.Height; y++)
			{
				for (x = 0; x < source.Width; x++)
				{
					rgb.R = scan[2];
					rgb.G = scan[1];
					rgb.B = scan[0];
					
					yuv = Histogram.RGBtoYUV( rgb );
					// Only luma is replaced; U and V pass through unchanged.
					yuv.R = (byte)lut[yuv.R];
					rgb = Histogram.YUVtoRGB( yuv );

					scan[2] = rgb.R;
					scan[1] = rgb.G;
					scan[0] = rgb.B;

					scan += 3;
				}

				scan += nOffset;
			}

			source.UnlockBits( bmpData );

			return source;
		}
	}
}
