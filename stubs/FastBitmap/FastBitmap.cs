/*
 * Stand-in for the FastBitmap library's FastBitmap class (direct pixel access to a Bitmap), with
 * the members 003 FastBitmapExtensions calls: the constructor and Lock, which locks the bitmap's
 * bits in memory; Dispose unlocks them.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;

public class FastBitmap : IDisposable
{
    private readonly Bitmap _bitmap;
    private BitmapData _data;

    public FastBitmap(Bitmap bitmap)
    {
        _bitmap = bitmap ?? throw new ArgumentNullException(nameof(bitmap));
    }

    public void Lock()
    {
        if (_data == null)
            _data = _bitmap.LockBits(new Rectangle(0, 0, _bitmap.Width, _bitmap.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb);
    }

    public void Dispose()
    {
        if (_data != null)
            _bitmap.UnlockBits(_data);
        _data = null;
    }
}
