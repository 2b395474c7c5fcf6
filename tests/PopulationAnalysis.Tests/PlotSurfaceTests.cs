/*
 * Renders PlotSurface to bitmaps and decides whether a population was drawn by looking for any
 * pixel in exactly its color. An empty population must leave no trace of its color while a
 * non-empty one appears. A chart holding only empty populations must also stay free of that color
 * after FitAll.
 */
using System.Drawing;
using PopulationAnalysis;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace PopulationAnalysis.Tests
{
    public class PlotSurfaceTests
    {
        /// <summary>
        /// Two distinct opaque colors, so a match can only come from the population that uses that
        /// color.
        /// </summary>
        private static readonly Color Shown = Color.FromArgb(255, 20, 200, 40), Skipped = Color.FromArgb(255, 200, 20, 40);

        /// <summary>
        /// Compares ARGB values over every pixel, so a named color and an equal ARGB color count as
        /// the same.
        /// </summary>
        private static bool Contains(Bitmap bmp, Color color)
        {
            for (int x = 0; x < bmp.Width; x++)
                for (int y = 0; y < bmp.Height; y++)
                    if (bmp.GetPixel(x, y).ToArgb() == color.ToArgb()) return true;
            return false;
        }

        [Fact]
        public void InitializeSkipsEmptyPopulationAndDrawsTheOther()
        {
            using (var surface = new PlotSurface())
            {
                surface.Initialize(new[]
                {
                    new PopulationDefinition { Data = new double[0], DisplayName = "empty", Color = Skipped },
                    new PopulationDefinition { Data = new[] { 1.0, 2, 3, 4, 10 }, DisplayName = "values", Color = Shown },
                });
                using (var bmp = surface.GetBitmap(400, 300))
                {
                    Assert.Equal(new Size(400, 300), bmp.Size);
                    Assert.True(Contains(bmp, Shown));
                    Assert.False(Contains(bmp, Skipped));
                }
            }
        }

        [Fact]
        public void OnlyEmptyPopulationsLeaveAClearedChart()
        {
            using (var surface = new PlotSurface())
            {
                surface.Initialize(new[] { new PopulationDefinition { Data = new double[0], DisplayName = "empty", Color = Skipped } });
                // Fitting is asked for on a chart that has no drawable data.
                surface.FitAll();
                using (var bmp = surface.GetBitmap(200, 150))
                    Assert.False(Contains(bmp, Skipped));
            }
        }
    }
}
