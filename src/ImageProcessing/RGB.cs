/*
 * Holds one color as three byte channels, each from 0 to 255.
 */
namespace ImageProcessing
{
    public struct RGB
    {
        public byte R;
        public byte G;
        public byte B;
    }
}
