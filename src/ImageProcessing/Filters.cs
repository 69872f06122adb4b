using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace ImageProcessing
{
	/// <summary>
	/// The weights of a 3x3 convolution; each sum is divided by Factor and Offset is added.
	/// </summary>
	public class ConvMatrix
	{
		public int [,] Pixel = { { 0, 0, 0 }, { 0, 1, 0 }, { 0, 0, 0 } };
		public int Factor = 1;
		public int Offset = 0;

		public ConvMatrix()
		{
		}

		public ConvMatrix( int [,] pixel, int factor, int offset )
		{
			Pixel = pixel;
			Factor = factor;
			Offset = offset;
		}
	}

	/// <summary>
	/// Every filter changes the bitmap it is given, in place. The mask filters leave the outer one
	/// pixel border as it was, and every result is clamped to 0..255.
	/// </summary>
	public class Filters
	{
		private unsafe delegate void PixelOperation( byte * p );

		private static byte Clamp( double value )
		{
			return (byte)Math.Min( 255, Math.Max( 0, value ) );
		}

		/// <summary>
		/// Runs op on each pixel, whose bytes are blue, green, red.
		/// </summary>
		private static unsafe void ForEachPixel( Bitmap bmp, PixelOperation op )
		{
			BitmapData bmpData = bmp.LockBits( new Rectangle( 0, 0, 
				bmp.Width, bmp.Height ), 
				ImageLockMode.ReadWrite, 
				PixelFormat.Format24bppRgb );
			
			byte * scan = (byte *)(void *)bmpData.Scan0;
			int nOffset = bmpData.Stride - bmp.Width * 3;

			for( int y = 0; y < bmp.Height; ++y )
			{
				for( int x = 0; x < bmp.Width; ++x )
				{
					op( scan );
					scan += 3;
				}

				scan += nOffset;
			}

			bmp.UnlockBits( bmpData );
		}

		/// <summary>
		/// Sets each channel byte inside the border to filter( source, stride, index ), where source
		/// is an unchanged copy of the pixels and index is the byte's place in it.
		/// </summary>
		private static unsafe void ForEachInnerByte( Bitmap bmp, Func<byte[], int, int, byte> filter )
		{
			BitmapData bmpData = bmp.LockBits( new Rectangle( 0, 0, 
				bmp.Width, bmp.Height ), 
				ImageLockMode.ReadWrite, 
				PixelFormat.Format24bppRgb );

			int stride = bmpData.Stride;
			byte [] source = new byte[stride * bmp.Height];
			Marshal.Copy( bmpData.Scan0, source, 0, source.Length );
			byte * scan = (byte *)(void *)bmpData.Scan0;

			for( int y = 1; y < bmp.Height - 1; ++y )
			{
				for( int i = y * stride + 3; i < y * stride + ( bmp.Width - 1 ) * 3; ++i )
				{
					scan[i] = filter( source, stride, i );
				}
			}

			bmp.UnlockBits( bmpData );
		}

		private static int Sum( byte [] source, int stride, int i, int [,] mask )
		{
			int sum = 0;
			for( int r = 0; r < 3; r++ )
			{
				for( int c = 0; c < 3; c++ )
				{
					sum += mask[r, c] * source[i + ( r - 1 ) * stride + ( c - 1 ) * 3];
				}
			}
			return sum;
		}

		public static void ApplyConv3x3( Bitmap bmp, ConvMatrix m )
		{
			ForEachInnerByte( bmp, ( source, stride, i ) =>
				Clamp( Sum( source, stride, i, m.Pixel ) / m.Factor + m.Offset ) );
		}

		/// <summary>
		/// The gradient magnitude of two masks, one for each direction.
		/// </summary>
		private static void ApplyGradient( Bitmap bmp, int [,] maskX, int [,] maskY )
		{
			ForEachInnerByte( bmp, ( source, stride, i ) =>
			{
				int gx = Sum( source, stride, i, maskX );
				int gy = Sum( source, stride, i, maskY );
				return Clamp( Math.Sqrt( gx * gx + gy * gy ) );
			} );
		}

		public static unsafe void Threshold( Bitmap bmp, byte level )
		{
			// White at or above the level by the gray value, black below it.
			ForEachPixel( bmp, p => p[0] = p[1] = p[2] = 
				(byte)( Histogram.RGBtoGray( p[2], p[1], p[0] ) >= level ? 255 : 0 ) );
		}

		public static unsafe void Invert( Bitmap bmp )
		{
			ForEachPixel( bmp, p =>
			{
				p[0] = (byte)( 255 - p[0] );
				p[1] = (byte)( 255 - p[1] );
				p[2] = (byte)( 255 - p[2] );
			} );
		}

		public static unsafe void ColorAdjust( Bitmap bmp, int red, int green, int blue )
		{
			ForEachPixel( bmp, p =>
			{
				p[2] = Clamp( p[2] + red );
				p[1] = Clamp( p[1] + green );
				p[0] = Clamp( p[0] + blue );
			} );
		}

		public static void Brightness( Bitmap bmp, int value )
		{
			ColorAdjust( bmp, value, value, value );
		}

		public static void Smooth( Bitmap bmp, int weight )
		{
			ApplyConv3x3( bmp, new ConvMatrix( new int[,] { { 1, 1, 1 }, { 1, weight, 1 }, { 1, 1, 1 } }, weight + 8, 0 ) );
		}

		public static void GaussianFilter( Bitmap bmp )
		{
			ApplyConv3x3( bmp, new ConvMatrix( new int[,] { { 1, 2, 1 }, { 2, 4, 2 }, { 1, 2, 1 } }, 16, 0 ) );
		}

		public static void MedianFilter( Bitmap bmp )
		{
			ForEachInnerByte( bmp, ( source, stride, i ) =>
			{
				byte [] block = new byte[9];
				for( int k = 0; k < 9; k++ )
				{
					block[k] = source[i + ( k / 3 - 1 ) * stride + ( k % 3 - 1 ) * 3];
				}
				Array.Sort( block );
				return block[4];
			} );
		}

		public static void Sharpen( Bitmap bmp )
		{
			ApplyConv3x3( bmp, new ConvMatrix( new int[,] { { 0, -1, 0 }, { -1, 5, -1 }, { 0, -1, 0 } }, 1, 0 ) );
		}

		public static void MeanRemoval( Bitmap bmp )
		{
			ApplyConv3x3( bmp, new ConvMatrix( new int[,] { { -1, -1, -1 }, { -1, 9, -1 }, { -1, -1, -1 } }, 1, 0 ) );
		}

		public static void EmbossLaplacian( Bitmap bmp )
		{
			// The offset lifts flat areas to middle gray.
			ApplyConv3x3( bmp, new ConvMatrix( new int[,] { { -1, 0, -1 }, { 0, 4, 0 }, { -1, 0, -1 } }, 1, 127 ) );
		}

		public static void SobelEdgeDetection( Bitmap bmp )
		{
			ApplyGradient( bmp, new int[,] { { -1, 0, 1 }, { -2, 0, 2 }, { -1, 0, 1 } }, 
				new int[,] { { -1, -2, -1 }, { 0, 0, 0 }, { 1, 2, 1 } } );
		}

		public static void PrewittEdgeDetection( Bitmap bmp )
		{
			ApplyGradient( bmp, new int[,] { { -1, 0, 1 }, { -1, 0, 1 }, { -1, 0, 1 } }, 
				new int[,] { { -1, -1, -1 }, { 0, 0, 0 }, { 1, 1, 1 } } );
		}

		public static void Laplace4EdgeDetection( Bitmap bmp )
		{
			ApplyConv3x3( bmp, new ConvMatrix( new int[,] { { 0, -1, 0 }, { -1, 4, -1 }, { 0, -1, 0 } }, 1, 0 ) );
		}

		public static void Laplace8EdgeDetection( Bitmap bmp )
		{
			ApplyConv3x3( bmp, new ConvMatrix( new int[,] { { -1, -1, -1 }, { -1, 8, -1 }, { -1, -1, -1 } }, 1, 0 ) );
		}

		/// <summary>
		/// The Laplacian of the Gaussian: the Gaussian smooths out the noise that the Laplacian
		/// would find as edges.
		/// </summary>
		public static void LOG4EdgeDetection( Bitmap bmp )
		{
			GaussianFilter( bmp );
			Laplace4EdgeDetection( bmp );
		}

		public static void LOG8EdgeDetection( Bitmap bmp )
		{
			GaussianFilter( bmp );
			Laplace8EdgeDetection( bmp );
		}
	}
}
