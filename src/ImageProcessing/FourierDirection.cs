/*
 * Names the two Fourier transform directions, with values +1 and -1 as signs.
 */
namespace ImageProcessing
{
    public enum FourierDirection
    {
        Forward = 1,
        Backward = -1
    }
}
