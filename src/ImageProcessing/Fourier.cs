using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace ImageProcessing
{
	/// <summary>
	/// The 2-D fast Fourier transform of a picture's gray levels. Sides are padded with black up to
	/// powers of two, and the spectrum is centred: zero frequency lies in the middle.
	/// </summary>
	public class Fourier
	{
		/// <summary>
		/// The complex data kept from the last forward transform, and the picture's own size.
		/// </summary>
		private double [,] m_re;
		private double [,] m_im;
		private int m_nWidth;
		private int m_nHeight;

		public Fourier()
		{
		}

		private static int PowerOfTwo( int n )
		{
			int p = 1;
			while( p < n )
				p *= 2;
			return p;
		}

		/// <summary>
		/// Reads the gray levels into m_re, padded. A picture to transform forward is multiplied by
		/// (-1)^(x+y), which moves zero frequency to the middle of its spectrum.
		/// </summary>
		private unsafe void Load( Bitmap bmp, bool bCentre )
		{
			m_nWidth = bmp.Width;
			m_nHeight = bmp.Height;
			m_re = new double[PowerOfTwo( bmp.Height ), PowerOfTwo( bmp.Width )];
			m_im = new double[m_re.GetLength( 0 ), m_re.GetLength( 1 )];

			BitmapData bmpData = bmp.LockBits( new Rectangle( 0, 0, 
				bmp.Width, bmp.Height ), 
				ImageLockMode.ReadOnly, 
				PixelFormat.Format24bppRgb );
			
			byte * scan = (byte *)(void *)bmpData.Scan0;
			int nOffset = bmpData.Stride - bmp.Width * 3;

			for( int y = 0; y < bmp.Height; ++y )
			{
				for( int x = 0; x < bmp.Width; ++x )
				{
					m_re[y, x] = Histogram.RGBtoGray( scan[2], scan[1], scan[0] ) * ( bCentre && ( x + y ) % 2 == 1 ? -1 : 1 );
					scan += 3;
				}

				scan += nOffset;
			}

			bmp.UnlockBits( bmpData );
		}

		/// <summary>
		/// A gray picture of width x height whose pixel (x, y) is value( x, y ).
		/// </summary>
		private static unsafe Bitmap ToBitmap( int width, int height, Func<int, int, double> value )
		{
			Bitmap bmp = new Bitmap( width, height, PixelFormat.Format24bppRgb );
			BitmapData bmpData = bmp.LockBits( new Rectangle( 0, 0, width, height ), 
				ImageLockMode.WriteOnly, 
				PixelFormat.Format24bppRgb );
			
			byte * scan = (byte *)(void *)bmpData.Scan0;
			int nOffset = bmpData.Stride - width * 3;

			for( int y = 0; y < height; ++y )
			{
				for( int x = 0; x < width; ++x )
				{
					scan[0] = scan[1] = scan[2] = (byte)Math.Min( 255, Math.Max( 0, Math.Round( value( x, y ) ) ) );
					scan += 3;
				}

				scan += nOffset;
			}

			bmp.UnlockBits( bmpData );
			return bmp;
		}

		/// <summary>
		/// The in-place radix-2 transform of n values, n a power of two. The direction is the sign of
		/// the exponent; the backward transform divides by n, so backward after forward gives the
		/// values back.
		/// </summary>
		private static void FFT( double [] re, double [] im, FourierDirection direction )
		{
			int n = re.Length;

			// Bit-reversal permutation.
			for( int i = 1, j = 0; i < n; i++ )
			{
				int bit = n >> 1;
				for( ; ( j & bit ) != 0; bit >>= 1 )
					j ^= bit;
				j ^= bit;
				if( i < j )
				{
					double t = re[i]; re[i] = re[j]; re[j] = t;
					t = im[i]; im[i] = im[j]; im[j] = t;
				}
			}

			for( int len = 2; len <= n; len <<= 1 )
			{
				double angle = (int)direction * 2 * Math.PI / len;
				for( int i = 0; i < n; i += len )
				{
					for( int k = 0; k < len / 2; k++ )
					{
						double wr = Math.Cos( angle * k );
						double wi = Math.Sin( angle * k );
						int a = i + k;
						int b = a + len / 2;
						double tr = re[b] * wr - im[b] * wi;
						double ti = re[b] * wi + im[b] * wr;
						re[b] = re[a] - tr;
						im[b] = im[a] - ti;
						re[a] += tr;
						im[a] += ti;
					}
				}
			}

			if( direction == FourierDirection.Backward )
			{
				for( int i = 0; i < n; i++ )
				{
					re[i] /= n;
					im[i] /= n;
				}
			}
		}

		/// <summary>
		/// Transforms every row, then every column, of m_re and m_im.
		/// </summary>
		private void FFT2D( FourierDirection direction )
		{
			int height = m_re.GetLength( 0 );
			int width = m_re.GetLength( 1 );

			double [] re = new double[width];
			double [] im = new double[width];
			for( int y = 0; y < height; y++ )
			{
				for( int x = 0; x < width; x++ ) { re[x] = m_re[y, x]; im[x] = m_im[y, x]; }
				FFT( re, im, direction );
				for( int x = 0; x < width; x++ ) { m_re[y, x] = re[x]; m_im[y, x] = im[x]; }
			}

			re = new double[height];
			im = new double[height];
			for( int x = 0; x < width; x++ )
			{
				for( int y = 0; y < height; y++ ) { re[y] = m_re[y, x]; im[y] = m_im[y, x]; }
				FFT( re, im, direction );
				for( int y = 0; y < height; y++ ) { m_re[y, x] = re[y]; m_im[y, x] = im[y]; }
			}
		}

		/// <summary>
		/// Replaces bmp by its spectrum, log(1 + magnitude) scaled so the largest is 255, and keeps
		/// the complex data for FourierBackward().
		/// </summary>
		public void FourierForward( ref Bitmap bmp )
		{
			Load( bmp, true );
			FFT2D( FourierDirection.Forward );

			double [,] mag = new double[m_re.GetLength( 0 ), m_re.GetLength( 1 )];
			double max = 0;
			for( int y = 0; y < mag.GetLength( 0 ); y++ )
			{
				for( int x = 0; x < mag.GetLength( 1 ); x++ )
				{
					mag[y, x] = Math.Log( 1 + Math.Sqrt( m_re[y, x] * m_re[y, x] + m_im[y, x] * m_im[y, x] ) );
					max = Math.Max( max, mag[y, x] );
				}
			}

			double factor = max > 0 ? 255 / max : 0;
			bmp = ToBitmap( mag.GetLength( 1 ), mag.GetLength( 0 ), ( x, y ) => mag[y, x] * factor );
		}

		/// <summary>
		/// The inverse transform of the data kept by the last forward transform: the gray picture it
		/// was given, at its own size.
		/// </summary>
		public Bitmap FourierBackward()
		{
			FFT2D( FourierDirection.Backward );
			return ToBitmap( m_nWidth, m_nHeight, ( x, y ) => m_re[y, x] * ( ( x + y ) % 2 == 0 ? 1 : -1 ) );
		}

		/// <summary>
		/// Takes the gray levels of bmp as a centred spectrum and replaces bmp by its inverse
		/// transform.
		/// </summary>
		public void FourierBackward( ref Bitmap bmp )
		{
			Load( bmp, false );
			bmp = FourierBackward();
		}
	}
}
