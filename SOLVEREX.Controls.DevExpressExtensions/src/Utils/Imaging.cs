/*
 * Saves images in a format picked from the file extension, optionally through a save dialog, and
 * scales bitmaps down so their longer side fits a target. The two thumbnail methods share the same
 * calculation. The proportional one rounds and disposes its input, while the other truncates and
 * leaves the input to the caller. Both return the input itself when it is already smaller in both
 * directions, and both return null on any failure.
 */
using System;
using System.Drawing.Drawing2D;

namespace SOLVEREX.Controls.DevExpressExtensions.Utils
{
    public class Imaging
    {
        public static void SaveImage(System.Drawing.Image oImg, string sFileName)
        {
            // The extension is lower-cased, so ".PNG" is saved as PNG; any other extension,
            // including ".jpeg", ".tiff" or none, is written as JPEG.
            switch (System.IO.Path.GetExtension(sFileName).ToLower())
            {
                case ".png":
                    oImg.Save(sFileName, System.Drawing.Imaging.ImageFormat.Png);
                    break;
                case ".jpg":
                    oImg.Save(sFileName, System.Drawing.Imaging.ImageFormat.Jpeg);
                    break;
                case ".tif":
                    oImg.Save(sFileName, System.Drawing.Imaging.ImageFormat.Tiff);
                    break;
                case ".bmp":
                    oImg.Save(sFileName, System.Drawing.Imaging.ImageFormat.Bmp);
                    break;
                case ".wmf":
                    oImg.Save(sFileName, System.Drawing.Imaging.ImageFormat.Wmf);
                    break;
                default:
                    oImg.Save(sFileName, System.Drawing.Imaging.ImageFormat.Jpeg);
                    break;
            }
        }

        public static bool SaveImageWithDialog(System.Drawing.Image oImg, string sDefaultName)
        {
            System.Windows.Forms.SaveFileDialog dlg = new System.Windows.Forms.SaveFileDialog();
            if (oImg != null)
            {
                dlg.Filter = "JPEG (*.jpg)|*.jpg|TIFF (*.tif)|*.tif|Portable Network Graphics (*.png)|*.png|Bitmap (*.bmp)|*.bmp|Windows Metafile (*.wmf)|*.wmf|All files (*.*)|*.*";
                // Invalid characters in the suggested name become underscores so the dialog
                // accepts it; the first filter entry, JPEG, is preselected.
                dlg.FileName = Helpers.ReplaceInvalidChars(sDefaultName);
                if (dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    SaveImage(oImg, dlg.FileName);
                // True means an image was present, not that a file was written; a cancelled dialog
                // also returns true.
                return true;
            }
            return false;
        }
        public static System.Drawing.Bitmap CreateProportionalThumbnail(System.Drawing.Bitmap oBMP, int iWidth, int iHeight)
        {
            System.Drawing.Bitmap oThumb = null;
            try
            {
                System.Drawing.Imaging.ImageFormat fmt = oBMP.RawFormat;
                decimal dPercent;						// Percentage to resize thumbnail
                int iNewWidth = 0;						// Width of the thumbnail
                int iNewHeight = 0;						// Height of the thumbnail

                //make thumbnail if orig is bigger
                if (oBMP.Width < iWidth && oBMP.Height < iHeight)
                    return oBMP;

                // Proportional to Square thumbnail  - adjust the larger of the width or height to be the thumb
                if (oBMP.Width > oBMP.Height)
                {
                    // Only the longer side is fitted: 800 by 600 into 200 by 200 gives factor 0.25
                    // and 200 by 150, but 300 by 100 into 200 by 50 gives 200 by 67, taller than
                    // the target.
                    dPercent = Convert.ToDecimal(iWidth) / (decimal)oBMP.Width;
                    iNewWidth = iWidth;						// Width of the thumbnail
                    decimal dblHeight = ((decimal)oBMP.Height * dPercent);
                    // Convert.ToInt32 on a decimal rounds to the nearest integer, halves to even,
                    // so 66.67 becomes 67.
                    iNewHeight = Convert.ToInt32(dblHeight);					// Height of the thumbnail
                }
                else
                {
                    // Square images take this branch and are scaled by height.
                    dPercent = Convert.ToDecimal(iHeight) / (decimal)oBMP.Height;
                    iNewHeight = iHeight;				// Height of the thumbnail
                    decimal dblWidth = ((decimal)oBMP.Width * dPercent);
                    iNewWidth = Convert.ToInt32(dblWidth);					// Width of the thumbnail
                }

                // A zero or negative target makes this constructor throw, which the catch turns
                // into null.
                oThumb = new System.Drawing.Bitmap(iNewWidth, iNewHeight);
                System.Drawing.Graphics oGraph = System.Drawing.Graphics.FromImage(oThumb);
                oGraph.InterpolationMode = InterpolationMode.HighQualityBicubic;

                // The white fill shows through any transparent pixels of the source, so the
                // thumbnail has no transparency.
                oGraph.FillRectangle(System.Drawing.Brushes.White, 0, 0, iNewWidth, iNewHeight);
                oGraph.DrawImage(oBMP, 0, 0, iNewWidth, iNewHeight);
                oGraph.Dispose();

                // The caller's bitmap is disposed here but not when it was returned early, so the
                // caller must check whether the result is the same object before touching the
                // original.
                oBMP.Dispose();

            }
            catch
            {
                // Any exception, a null bitmap included, yields null.
                return null;
            }

            return oThumb;
        }

        public static System.Drawing.Bitmap CreateThumbnail(System.Drawing.Bitmap oBMP, int iWidth, int iHeight)
        {
            System.Drawing.Bitmap oThumb = null;
            try
            {
                System.Drawing.Imaging.ImageFormat fmt = oBMP.RawFormat;
                decimal dPercent;						// Percentage to resize thumbnail
                int iNewWidth = 0;						// Width of the thumbnail
                int iNewHeight = 0;						// Height of the thumbnail

                //make thumbnail if orig is bigger
                if (oBMP.Width < iWidth && oBMP.Height < iHeight)
                    return oBMP;

                // Proportional to Square thumbnail  - adjust the larger of the width or height to be the thumb
                if (oBMP.Width > oBMP.Height)
                {
                    dPercent = Convert.ToDecimal(iWidth) / (decimal)oBMP.Width;
                    iNewWidth = iWidth;						// Width of the thumbnail
                    decimal dblHeight = ((decimal)oBMP.Height * dPercent);
                    // Truncates where the proportional method rounds: 1000 by 333 into 300 gives
                    // 99.9, so 99 here and 100 there.
                    iNewHeight = Convert.ToInt32(Math.Truncate(dblHeight));					// Height of the thumbnail
                }
                else
                {
                    dPercent = Convert.ToDecimal(iHeight) / (decimal)oBMP.Height;
                    iNewHeight = iHeight;				// Height of the thumbnail
                    decimal dblWidth = ((decimal)oBMP.Width * dPercent);
                    iNewWidth = Convert.ToInt32(Math.Truncate(dblWidth));					// Width of the thumbnail
                }

                oThumb = new System.Drawing.Bitmap(iNewWidth, iNewHeight);
                System.Drawing.Graphics oGraph = System.Drawing.Graphics.FromImage(oThumb);
                oGraph.InterpolationMode = InterpolationMode.HighQualityBicubic;

                oGraph.FillRectangle(System.Drawing.Brushes.White, 0, 0, iNewWidth, iNewHeight);
                // The source is not disposed; it stays owned by the caller.
                oGraph.DrawImage(oBMP, 0, 0, iNewWidth, iNewHeight);
                oGraph.Dispose();

            }
            catch
            {
                return null;
            }

            return oThumb;
        }
    }
}
