/*
 * Bitmap extensions: FastLock wraps a bitmap in a FastBitmap and calls Lock on it before returning
 * it, and DeepClone copies the full image rectangle in the source pixel format.
 */
using System.Drawing;
using System.Drawing.Imaging;

namespace SOLVEREX.Libraries.GenAnalysis
{
    public static class FastBitmapExtensions
    {
        public static FastBitmap FastLock(this System.Drawing.Bitmap bitmap)
        {
            FastBitmap lockedBitmap = new FastBitmap(bitmap);
            lockedBitmap.Lock();
            return lockedBitmap;
        }

        public static System.Drawing.Bitmap DeepClone(this System.Drawing.Bitmap bitmap)
        {
            return bitmap.Clone(new System.Drawing.Rectangle(0, 0, bitmap.Width, bitmap.Height), bitmap.PixelFormat);
        }
    }
}
