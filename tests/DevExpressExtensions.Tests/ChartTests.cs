/*
 * Tests chart extensions on ChartControl: the series a BoxPlotAdapter writes, vector image export,
 * and the toolbar annotations that EnableChartExtensions adds. It also covers the clipboard button
 * with its GetSize dialog, the full-screen copy and ClearAnnotations. Most tests build their chart
 * with LineChart, a 300 by 200 chart with one line series and a title. A modal dialog is answered
 * by a timer from OnDialog, started before the call that opens the dialog. Test parallelization is
 * off for the whole assembly, so no two tests share Application.OpenForms, the clipboard or the
 * process-wide current directory at once.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraCharts;
using SOLVEREX.Controls.DevExpressExtensions.Chart;
using SOLVEREX.Controls.DevExpressExtensions.Chart.BoxPlot;
using SOLVEREX.Controls.DevExpressExtensions.Utils;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace DevExpressExtensions.Tests
{
    public class ChartTests
    {
        /// <summary>
        /// Makes the protected OnMouseClick callable, so a test can click at a chosen point.
        /// </summary>
        class ClickableChart : ChartControl
        {
            public void ClickAt(Point p) => OnMouseClick(new MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0));
        }

        /// <summary>
        /// Fills the given chart, or a new one, so a subclass such as ClickableChart gets the same
        /// content.
        /// </summary>
        static ChartControl LineChart(ChartControl chart = null)
        {
            chart = chart ?? new ChartControl();
            chart.Size = new Size(300, 200);
            var s = new Series("values", ViewType.Line);
            s.Points.AddPoint(1, 2.0);
            s.Points.AddPoint(2, 3.0);
            chart.Series.Add(s);
            chart.Titles.Add(new ChartTitle { Text = "Title" });
            return chart;
        }

        // Runs action on the first open form of type T as soon as the modal loop shows it.
        static Timer OnDialog<T>(Action<T> action) where T : Form
        {
            // A WinForms timer ticks on the UI thread's message loop, so it still fires while
            // ShowDialog blocks in its modal loop.
            var t = new Timer { Interval = 50 };
            t.Tick += (s, e) =>
            {
                // Only a visible form counts; until one is shown, each tick does nothing and waits
                // for the next.
                var f = Application.OpenForms.OfType<T>().FirstOrDefault(x => x.Visible);
                if (f == null) return;
                // The timer is stopped first, so the action runs once even if it takes longer than
                // the interval.
                t.Stop();
                action(f);
            };
            t.Start();
            return t;
        }

        [Fact]
        public void BoxPlotAdapter_AddBox_WritesEveryPartAtOneX_AndLabelsTheAxis()
        {
            var chart = new ChartControl();
            var bpa = new BoxPlotAdapter(chart);
            bpa.AddBox("A", new BoxPlotAdapter.Box { LowerWhisker = 1, LowerBox = 2, MidBox = 3, UpperBox = 4, UpperWhisker = 5, Mean = 3.5, BoxColor = Color.Red, Ordinal = 7 });

            // One box on a fresh chart yields 13 series, among them the box, whisker, mid and mean
            // series checked below.
            Assert.Equal(13, chart.Series.Count);
            var box = bpa.BoxSeries.Points[0];
            // Each part is a two-value point at the box's X. The box spans LowerBox to UpperBox
            // and the whisker LowerWhisker to UpperWhisker, while mid and mean are drawn as spans
            // of zero height.
            Assert.Equal(new[] { 2.0, 4.0 }, box.Values);
            Assert.Equal(Color.Red, box.Color);
            // Ordinal is kept in the point's Tag.
            Assert.Equal(7, box.Tag);
            Assert.Equal(new[] { 1.0, 5.0 }, bpa.WhiskerSeries.Points[0].Values);
            Assert.Equal(new[] { 3.0, 3.0 }, bpa.MidBoxSeries.Points[0].Values);
            Assert.Equal(new[] { 3.5, 3.5 }, bpa.MeanSeries.Points[0].Values);
            // The first box still sits at axis value 0, whatever its Ordinal, with its name as the
            // custom label.
            var label = ((XYDiagram)chart.Diagram).AxisX.CustomLabels.Single();
            Assert.Equal("A", label.Name);
            Assert.Equal(0, label.AxisValue);
        }

        [Fact]
        public void BoxPlotAdapter_NewAdapterWithSamePrefix_ReplacesTheOldSeries_AndGhostBoxesCountApart()
        {
            var chart = LineChart();
            new BoxPlotAdapter(chart, "p1").AddBox("A", new BoxPlotAdapter.Box());
            var bpa = new BoxPlotAdapter(chart, "p1");
            bpa.AddBox("A", new BoxPlotAdapter.Box { LowerBox = 1, UpperBox = 2 });
            bpa.AddBox("A", new BoxPlotAdapter.Box { LowerBox = 1, UpperBox = 2, BoxColor = Color.Red }, true);

            // A second adapter with prefix p1 removes the first adapter's series. The chart then
            // holds the line series plus one set of 13, and the box series holds only the new box.
            Assert.Equal(1 + 13, chart.Series.Count);
            Assert.Contains(chart.Series.Cast<Series>(), s => s.Name == "values");
            Assert.Single(bpa.BoxSeries.Points);
            // The ghost box goes to its own series and takes X 0 like the normal box, so it does
            // not push later boxes along. It is drawn in BaselineColor, not in its BoxColor.
            var ghost = chart.Series["p1boxseries-ghost~bpa~"].Points.Single();
            Assert.Equal(0, ghost.Argument);
            Assert.Equal(bpa.BaselineColor, ghost.Color);
        }

        [Fact]
        public void GetChartVectorImage_RendersAtTheGivenSize_WithTheToolbarHiddenOnlyMeanwhile()
        {
            using (var form = new Form())
            {
                var chart = LineChart();
                form.Controls.Add(chart);
                chart.EnableChartExtensions();
                // EnableChartExtensions adds four annotations, named in the last test.
                Assert.Equal(4, chart.AnnotationRepository.Count);

                // The image takes the requested size rather than the control's. Afterwards every
                // annotation is visible again, so the toolbar is hidden only while drawing.
                using (var img = chart.GetChartVectorImage(new Size(120, 80)))
                    Assert.Equal(new Size(120, 80), img.Size);
                Assert.All(chart.AnnotationRepository.Cast<Annotation>(), a => Assert.True(a.Visible));
            }
        }

        [Fact]
        public void ClipboardButton_AsksForTheImageSize_ThenCopiesTheImage()
        {
            using (var form = new Form { ClientSize = new Size(300, 200) })
            {
                var chart = (ClickableChart)LineChart(new ClickableChart());
                form.Controls.Add(chart);
                chart.EnableChartExtensions();
                form.Show();
                // The search scans the top 30 rows, 100 pixels per row, moving left from the right
                // edge. It stops at the first point that hits the clipboard button; for example, i
                // = 101 gives (298, 1).
                var clip = (Annotation)chart.AnnotationRepository.GetElementByName("TLB_CLIP");
                var at = Enumerable.Range(0, 100 * 30).Select(i => new Point(299 - i % 100, i / 100))
                    .First(p => chart.CalcHitInfo(p).HitObject == clip);
                // The clipboard is cleared first, so an image left from an earlier run cannot
                // satisfy the check.
                Clipboard.Clear();
                string asked = null;

                // The handler is armed before the click, because the click opens the dialog and
                // the test cannot act until it closes.
                OnDialog<GetSize>(dlg =>
                {
                    // The label is read before the custom size is entered.
                    asked = dlg.Controls["lblCurrentSize"].Text;
                    ((RadioButton)dlg.Controls["optCustom"]).Checked = true;
                    var pnl = dlg.Controls["pnlCustom"];
                    ((NumericUpDown)pnl.Controls["knudWidth"]).Value = 64;
                    ((NumericUpDown)pnl.Controls["knudHeight"]).Value = 48;
                    ((Button)dlg.Controls["OK_Button"]).PerformClick();
                });
                chart.ClickAt(at);

                // The label shows the control's size, which LineChart set to 300 by 200.
                Assert.Equal("300 by 200 pixels.", asked);
                // Mono's X11 clipboard holds text only, so the image can be read back on .NET alone.
                if (Type.GetType("Mono.Runtime") == null)
                    using (var img = Clipboard.GetImage())
                        Assert.Equal(new Size(64, 48), img.Size);
            }
        }

        [Fact]
        public void GetSize_OpensInScreenMode_AtHalfTheScreen()
        {
            using (var dlg = new GetSize(new Size(300, 200)))
            {
                // OK is pressed with nothing changed, so CustomSize keeps the default of screen
                // mode.
                OnDialog<GetSize>(f => ((Button)f.Controls["OK_Button"]).PerformClick());
                Assert.Equal(DialogResult.OK, dlg.ShowDialog());
                var screen = Screen.PrimaryScreen.Bounds.Size;
                // The default is half the primary screen, rounded by Convert.ToInt32; a 1366 by
                // 768 screen gives 683 by 384.
                Assert.Equal(new Size(Convert.ToInt32(screen.Width * 0.5), Convert.ToInt32(screen.Height * 0.5)), dlg.CustomSize);
            }
        }

        [Fact]
        public void FullScreenChart_ShowsACopyOfTheChart_WithItsHandlers()
        {
            var chart = LineChart();
            int selected = 0;
            // Counts selections through a handler on the original chart.
            chart.ObjectSelected += (s, e) => selected++;
            using (var wForm = new FullScreenChart(chart))
            {
                wForm.Show();
                // The form shows a different ChartControl instance that holds the same series.
                var shown = wForm.Controls.OfType<ChartControl>().Single();
                Assert.NotSame(chart, shown);
                Assert.Equal("values", shown.Series.Cast<Series>().Single().Name);

                // Walks down the middle column for the first 40 pixels to find a point inside the
                // title.
                var title = Enumerable.Range(0, 40).Select(y => new Point(shown.Width / 2, y))
                    .First(p => shown.CalcHitInfo(p).InChartTitle);
                // OnMouseDown is protected, so it is called by reflection. A selection in the copy
                // reaches the handler added to the original and is counted once.
                typeof(Control).GetMethod("OnMouseDown", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                    .Invoke(shown, new object[] { new MouseEventArgs(MouseButtons.Left, 1, title.X, title.Y, 0) });
                Assert.Equal(1, selected);
            }
        }

        [Fact]
        public void ClearAnnotations_KeepsTheToolbarAndLogo()
        {
            using (var form = new Form())
            {
                var chart = LineChart();
                form.Controls.Add(chart);
                chart.EnableChartExtensions();
                chart.AnnotationRepository.Add(new TextAnnotation { Name = "note", Text = "x" });

                // The added note is removed, while the four toolbar and logo annotations stay, in
                // the order checked below.
                chart.ClearAnnotations();

                Assert.Equal(new[] { "TLB_STACK", "TLB_CLIP", "TLB_FILE", "IMANNOTGPT" }, chart.AnnotationRepository.Cast<Annotation>().Select(a => a.Name));
            }
        }
    }
}
