/*
 * Checks the image helpers. Saving picks the encoder from the file extension whatever its letter
 * case. The two thumbnail makers scale a picture so its longer side fits the box, and differ only
 * in how they round the shorter side.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using SOLVEREX.Controls.DevExpressExtensions.Utils;
using Xunit;

namespace DevExpressExtensions.Tests
{
    public class ImagingTests
    {
        [Fact]
        public void SaveImage_PicksTheFormatFromTheExtension_InAnyCase()
        {
            // A fresh random folder under the temp path keeps the saved files apart from any other
            // run.
            var dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(dir);
            using (var bmp = new Bitmap(4, 4))
            {
                Imaging.SaveImage(bmp, Path.Combine(dir, "a.PNG"));
                Imaging.SaveImage(bmp, Path.Combine(dir, "a.jpeg"));
            }
            using (var png = Image.FromFile(Path.Combine(dir, "a.PNG")))
            using (var jpg = Image.FromFile(Path.Combine(dir, "a.jpeg")))
            {
                Assert.Equal(ImageFormat.Png, png.RawFormat);
                Assert.Equal(ImageFormat.Jpeg, jpg.RawFormat);
            }
        }

        [Fact]
        public void Thumbnails_FitTheLongerSide_RoundingOrTruncating()
        {
            // 1000 by 333 scaled into a 300 box gives 333 * 0.3 = 99.9 for the short side. The
            // plain thumbnail truncates this to 99 and the proportional one rounds it to 100.
            var src = new Bitmap(1000, 333);
            using (var cut = Imaging.CreateThumbnail(src, 300, 300))
                Assert.Equal(new Size(300, 99), cut.Size);
            using (var round = Imaging.CreateProportionalThumbnail(src, 300, 300))
                Assert.Equal(new Size(300, 100), round.Size);

            // An image already inside the box is expected back as the very same object, not
            // redrawn, and a null source gives null.
            var small = new Bitmap(10, 10);
            Assert.Same(small, Imaging.CreateProportionalThumbnail(small, 300, 300));
            Assert.Null(Imaging.CreateThumbnail(null, 300, 300));
        }
    }
}
