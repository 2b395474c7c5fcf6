// Stand-in for ScottPlot 4's Plot (title, x axis switches, populations, legend, auto axis) and its
// WinForms control FormsPlot. Populations are drawn plainly with GDI+: per series a box from Q1 to Q3,
// the median, whiskers to min and max, the mean and the values as dots.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using ScottPlot.Statistics;

namespace ScottPlot
{
    /// <summary>
    /// Only the four corners are here; ScottPlot's Alignment also has the middle and center
    /// positions.
    /// </summary>
    public enum Alignment { UpperLeft, UpperRight, LowerLeft, LowerRight }

    public class Axis
    {
        internal bool ShowTicks = true, ShowGrid = true;
        public void Ticks(bool enable) => ShowTicks = enable;
        public void Grid(bool enable) => ShowGrid = enable;
    }

    public class Plot
    {
        private readonly List<PopulationMultiSeries> _populations = new List<PopulationMultiSeries>();
        private string _title;
        private bool _legend;
        private Alignment _legendLocation = Alignment.LowerRight;
        private double? _yMin, _yMax;
        private int _width = 800, _height = 600;

        public Axis XAxis { get; } = new Axis();

        public void Clear() { _populations.Clear(); _yMin = _yMax = null; }
        public void Title(string label) => _title = label;
        public void Legend(bool enable = true, Alignment location = Alignment.LowerRight) { _legend = enable; _legendLocation = location; }

        public PopulationMultiSeries AddPopulations(PopulationMultiSeries multiSeries)
        {
            _populations.Add(multiSeries);
            return multiSeries;
        }

        /// <summary>Fits the vertical axis to every value with a 10 % margin.</summary>
        public void AxisAuto()
        {
            var all = _populations.SelectMany(m => m.multiSeries).SelectMany(s => s.populations).ToList();
            if (all.Count == 0) { _yMin = _yMax = null; return; }
            double min = all.Min(p => p.min), max = all.Max(p => p.max);
            double margin = max > min ? (max - min) * 0.1 : 1;
            _yMin = min - margin;
            _yMax = max + margin;
        }

        public Bitmap Render(int width, int height, bool lowQuality = false)
        {
            _width = Math.Max(width, 1);
            _height = Math.Max(height, 1);
            return Render(lowQuality);
        }

        /// <summary>
        /// lowQuality is ignored here, while in ScottPlot it turns off anti-aliasing.
        /// </summary>
        public Bitmap Render(bool lowQuality = false)
        {
            if (_yMin == null) AxisAuto();
            var bmp = new Bitmap(_width, _height);
            using (var g = Graphics.FromImage(bmp))
            using (var font = new Font(FontFamily.GenericSansSerif, 9f))
            using (var bold = new Font(font, FontStyle.Bold))
            {
                g.Clear(Color.White);
                var area = new Rectangle(60, 30, Math.Max(_width - 70, 1), Math.Max(_height - 55, 1));
                if (_title != null)
                    g.DrawString(_title, bold, Brushes.Black, area.Left + area.Width / 2f, 8, new StringFormat { Alignment = StringAlignment.Center });
                double yMin = _yMin ?? -1, yMax = _yMax ?? 1;
                Func<double, float> toY = v => (float)(area.Bottom - (v - yMin) / (yMax - yMin) * area.Height);
                // vertical axis ticks at a step of 1, 2 or 5 times a power of ten
                double step = Math.Pow(10, Math.Floor(Math.Log10((yMax - yMin) / 5)));
                step *= (yMax - yMin) / step > 25 ? 5 : (yMax - yMin) / step > 10 ? 2 : 1;
                for (double t = Math.Ceiling(yMin / step) * step; t <= yMax; t += step)
                {
                    g.DrawLine(Pens.Gainsboro, area.Left, toY(t), area.Right, toY(t));
                    g.DrawString(t.ToString("G6"), font, Brushes.Black, area.Left - 4, toY(t) - 7, new StringFormat { Alignment = StringAlignment.Far });
                }
                int slots = Math.Max(_populations.Sum(m => m.groupCount), 1);
                float slotWidth = area.Width / (float)slots;
                int slot = 0;
                foreach (var multi in _populations)
                    for (int gi = 0; gi < multi.groupCount; gi++, slot++)
                    {
                        float x0 = area.Left + slot * slotWidth, w = slotWidth / multi.seriesCount;
                        if (XAxis.ShowGrid) g.DrawLine(Pens.Gainsboro, x0 + slotWidth / 2, area.Top, x0 + slotWidth / 2, area.Bottom);
                        if (XAxis.ShowTicks) g.DrawString((gi + 1).ToString(), font, Brushes.Black, x0 + slotWidth / 2, area.Bottom + 4, new StringFormat { Alignment = StringAlignment.Center });
                        for (int si = 0; si < multi.seriesCount; si++)
                            if (gi < multi.multiSeries[si].populations.Length)
                                DrawPopulation(g, multi.multiSeries[si].populations[gi], multi.multiSeries[si].color, x0 + si * w + w * 0.2f, w * 0.6f, toY);
                    }
                g.DrawRectangle(Pens.Black, area);
                if (_legend) DrawLegend(g, font, area);
            }
            return bmp;
        }

        private static void DrawPopulation(Graphics g, Population p, Color color, float x, float w, Func<double, float> toY)
        {
            float mid = x + w / 2;
            using (var brush = new SolidBrush(color))
            using (var dot = new SolidBrush(Color.FromArgb(128, Color.Black)))
            {
                g.DrawLine(Pens.Black, mid, toY(p.max), mid, toY(p.min));
                g.DrawLine(Pens.Black, x + w / 4, toY(p.max), x + w * 3 / 4, toY(p.max));
                g.DrawLine(Pens.Black, x + w / 4, toY(p.min), x + w * 3 / 4, toY(p.min));
                var box = RectangleF.FromLTRB(x, toY(p.Q3), x + w, Math.Max(toY(p.Q1), toY(p.Q3) + 1));
                g.FillRectangle(brush, box);
                g.DrawRectangle(Pens.Black, box.X, box.Y, box.Width, box.Height);
                g.DrawLine(Pens.Black, x, toY(p.median), x + w, toY(p.median));
                g.DrawString("+", SystemFonts.DefaultFont, Brushes.Black, mid - 5, toY(p.mean) - 7);
                foreach (var v in p.values)
                    g.FillEllipse(dot, x - 6, toY(v) - 2, 4, 4);
            }
        }

        private void DrawLegend(Graphics g, Font font, Rectangle area)
        {
            var items = _populations.SelectMany(m => m.multiSeries).ToList();
            float h = items.Count * 16 + 6, w = items.Max(s => g.MeasureString(s.seriesLabel ?? "", font).Width) + 30;
            float x = _legendLocation == Alignment.UpperLeft || _legendLocation == Alignment.LowerLeft ? area.Left + 5 : area.Right - w - 5;
            float y = _legendLocation == Alignment.UpperLeft || _legendLocation == Alignment.UpperRight ? area.Top + 5 : area.Bottom - h - 5;
            g.FillRectangle(Brushes.White, x, y, w, h);
            g.DrawRectangle(Pens.Black, x, y, w, h);
            for (int i = 0; i < items.Count; i++)
            {
                using (var brush = new SolidBrush(items[i].color))
                    g.FillRectangle(brush, x + 5, y + 5 + i * 16, 14, 10);
                g.DrawString(items[i].seriesLabel ?? "", font, Brushes.Black, x + 24, y + 3 + i * 16);
            }
        }
    }

    public class FormsPlot : UserControl
    {
        public Plot Plot { get; } = new Plot();
        public event EventHandler RightClicked;

        public FormsPlot()
        {
            DoubleBuffered = true;
            RightClicked += DefaultRightClickEvent;
        }

        /// <summary>
        /// Both arguments are ignored, and the plot is redrawn only at the next paint, while
        /// ScottPlot's FormsPlot renders during the call.
        /// </summary>
        public void Refresh(bool lowQuality = false, bool skipIfCurrentlyRendering = false) => Invalidate();

        protected override void OnPaint(PaintEventArgs e)
        {
            using (var bmp = Plot.Render(Width, Height))
                e.Graphics.DrawImage(bmp, 0, 0);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (e.Button == MouseButtons.Right) RightClicked?.Invoke(this, e);
        }

        public void DefaultRightClickEvent(object sender, EventArgs e)
        {
            // Only Copy Image and Autoscale are offered, while ScottPlot's default menu also
            // offers saving the image and more.
            var menu = new ContextMenuStrip();
            menu.Items.Add("Copy Image", null, (s, a) => Clipboard.SetImage(Plot.Render()));
            menu.Items.Add("Autoscale", null, (s, a) => { Plot.AxisAuto(); Refresh(); });
            menu.Show(Cursor.Position);
        }
    }
}
