// Stand-in for DevExpress XtraCharts' renderer: lays out titles, legend, panes and axes and draws XY series
// (points, bubbles, lines, splines, areas, bars, stacked and range bars), pies and (nested) doughnuts, constant
// lines, strips, labels and annotations with GDI+, recording hit regions for ChartControl.CalcHitInfo.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using DevExpress.Utils;

namespace DevExpress.XtraCharts
{
    class Hit
    {
        public RectangleF R; public GraphicsPath P; public PointF[] L; public object O; public Series S; public SeriesPoint Pt; public bool Legend;
        public bool Contains(PointF p)
        {
            if (P != null) return P.IsVisible(p);
            if (L == null) return R.Contains(p);
            for (int i = 1; i < L.Length; i++) if (Dist(p, L[i - 1], L[i]) < 4) return true;
            return false;
        }
        static double Dist(PointF p, PointF a, PointF b)
        {
            double dx = b.X - a.X, dy = b.Y - a.Y, l = dx * dx + dy * dy, t = l == 0 ? 0 : Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / l));
            return Math.Sqrt(Math.Pow(p.X - a.X - t * dx, 2) + Math.Pow(p.Y - a.Y - t * dy, 2));
        }
    }

    // What the last drawing placed where: panes with their axes (for zoom and crosshair) and series points.
    class PaneInfo { public RectangleF R; public AInfo X, Y; public bool Rotated; }
    class ScreenPoint { public PointF P; public Series S; public SeriesPoint Pt; }

    class AInfo
    {
        public AxisBase A; public ScaleType Type; public bool Log, IsX; public double Min = 0, Max = 1, Step, WMin, WMax;
        public List<object> Cats = new List<object>(); public Dictionary<string, int> CatIndex = new Dictionary<string, int>();
        public double T(double v) { var t = Max == Min ? 0.5 : (v - Min) / (Max - Min); return A.Reverse ? 1 - t : t; }
        public double Value(object o)
        {
            if (o == null) return double.NaN;
            if (Type == ScaleType.Qualitative && CatIndex.TryGetValue(Convert.ToString(o, CultureInfo.InvariantCulture), out var i)) return i;
            var d = SeriesPoint.ToDouble(o is string s && DateTime.TryParse(s, out var dt) && Type == ScaleType.DateTime ? dt : o);
            return Log ? (d > 0 ? Math.Log10(d) : double.NaN) : d;
        }
        public object Raw(double v) => Type == ScaleType.DateTime ? OA(v) : Log ? Math.Pow(10, v) : (object)v;
        public static DateTime OA(double v) => DateTime.FromOADate(Math.Max(-657434, Math.Min(2958000, v)));
    }

    class Renderer
    {
        readonly ChartControl c; readonly Graphics g;
        public readonly List<Hit> Hits = new List<Hit>();
        public readonly List<PaneInfo> Panes = new List<PaneInfo>();
        public readonly List<ScreenPoint> Points = new List<ScreenPoint>();
        readonly Dictionary<SeriesPoint, PointF> anchors = new Dictionary<SeriesPoint, PointF>();
        readonly Dictionary<string, int> argColors = new Dictionary<string, int>();
        readonly List<RectangleF> labelRects = new List<RectangleF>();
        static readonly Regex Tok = new Regex(@"\{(\w+)(?::([^}]*))?\}");
        bool checks;

        public Renderer(ChartControl chart, Graphics graphics) { c = chart; g = graphics; }

        static SeriesBase Src(Series s) => s.Template ?? s;
        static SeriesViewBase View(Series s) => Src(s).View;
        bool Drawn(Series s) => s.Visible && (!checks || s.CheckedInLegend);

        public void Draw(Rectangle b)
        {
            try { DrawChart(b); }
            catch (Exception ex) { g.DrawString(ex.Message, SystemFonts.DefaultFont, Brushes.Red, b); }
        }

        void DrawChart(Rectangle b)
        {
            g.SmoothingMode = SmoothingMode.AntiAlias;
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
            g.FillRectangle(Brushes.White, b);
            if (c.BorderOptions.Visibility != DefaultBoolean.False) using (var p = new Pen(c.BorderOptions.Color)) g.DrawRectangle(p, b.X, b.Y, b.Width - 1, b.Height - 1);
            checks = c.Legend.MarkerMode != LegendMarkerMode.Marker;
            foreach (var a in c.AnnotationRepository) if (a.AnchorPoint is SeriesPointAnchorPoint sp && sp.SeriesPoint != null) anchors[sp.SeriesPoint] = PointF.Empty;
            RectangleF area = RectangleF.Inflate(b, -8, -6);
            foreach (var t in c.Titles.Where(t => t.Shown))
            {
                var sz = g.MeasureString(t.Text, t.Font, (int)area.Width);
                float x = t.Alignment == StringAlignment.Near ? area.Left : t.Alignment == StringAlignment.Far ? area.Right - sz.Width : area.Left + (area.Width - sz.Width) / 2;
                var r = new RectangleF(x, area.Top, sz.Width, sz.Height);
                using (var br = new SolidBrush(t.TextColor.IsEmpty ? Color.Black : t.TextColor)) g.DrawString(t.Text, t.Font, br, r);
                Hits.Add(new Hit { R = r, O = t });
                area.Y += sz.Height + 4; area.Height -= sz.Height + 4;
            }
            if (!c.Series.Any(s => s.Visible && s.Points.Count > 0) || area.Width < 10 || area.Height < 10)
            {
                var e = c.EmptyChartText;
                if (e.Shown) using (var br = new SolidBrush(e.TextColor.IsEmpty ? Color.Gray : e.TextColor))
                        g.DrawString(e.Text, e.Font, br, area, new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center });
            }
            else
            {
                var items = LegendItems();
                var lg = c.Legend;
                bool showLegend = lg.Visibility != DefaultBoolean.False && items.Count > 0;
                RectangleF lr = RectangleF.Empty; bool inside = false;
                if (showLegend)
                {
                    bool side = lg.AlignmentHorizontal == LegendAlignmentHorizontal.LeftOutside || lg.AlignmentHorizontal == LegendAlignmentHorizontal.RightOutside;
                    bool band = !side && (lg.AlignmentVertical == LegendAlignmentVertical.TopOutside || lg.AlignmentVertical == LegendAlignmentVertical.BottomOutside);
                    inside = !side && !band;
                    var sz = LayoutLegend(items, side || inside ? new SizeF(area.Width / 3, area.Height) : new SizeF(area.Width, area.Height / 3));
                    if (side)
                    {
                        float x = lg.AlignmentHorizontal == LegendAlignmentHorizontal.LeftOutside ? area.Left : area.Right - sz.Width;
                        lr = new RectangleF(new PointF(x, VAlign(lg.AlignmentVertical, area, sz.Height)), sz);
                        if (x == area.Left) area.X += sz.Width + 8;
                        area.Width -= sz.Width + 8;
                    }
                    else if (band)
                    {
                        float y = lg.AlignmentVertical == LegendAlignmentVertical.TopOutside ? area.Top : area.Bottom - sz.Height;
                        lr = new RectangleF(new PointF(HAlign(lg.AlignmentHorizontal, area, sz.Width), y), sz);
                        if (y == area.Top) area.Y += sz.Height + 6;
                        area.Height -= sz.Height + 6;
                    }
                    else lr.Size = sz;
                }
                RectangleF plot = area;
                if (c.Diagram is XYDiagram xy) plot = DrawXY(xy, area); else DrawPies(area);
                if (showLegend)
                {
                    if (inside) lr.Location = new PointF(HAlign(lg.AlignmentHorizontal, RectangleF.Inflate(plot, -6, -6), lr.Width), VAlign(lg.AlignmentVertical, RectangleF.Inflate(plot, -6, -6), lr.Height));
                    DrawLegend(items, lr);
                }
            }
            DrawAnnotations(b);
        }

        static float HAlign(LegendAlignmentHorizontal h, RectangleF a, float w) =>
            h <= LegendAlignmentHorizontal.Left ? a.Left : h == LegendAlignmentHorizontal.Center ? a.Left + (a.Width - w) / 2 : a.Right - w;
        static float VAlign(LegendAlignmentVertical v, RectangleF a, float h) =>
            v <= LegendAlignmentVertical.Top ? a.Top : v == LegendAlignmentVertical.Center ? a.Top + (a.Height - h) / 2 : a.Bottom - h;

        // ---------- text patterns ----------
        internal static string Format(string pattern, Func<string, object> get) => Tok.Replace(pattern ?? "", m =>
        {
            var v = get(m.Groups[1].Value.ToUpperInvariant());
            var f = m.Groups[2].Value;
            if (v is double d && (double.IsNaN(d) || double.IsInfinity(d))) return "";
            if (v is IFormattable fm) try { return fm.ToString(f.Length > 0 ? f : v is double ? "G6" : null, CultureInfo.CurrentCulture); } catch (FormatException) { }
            return Convert.ToString(v, CultureInfo.CurrentCulture);
        });
        static string PointText(string pattern, Series s, SeriesPoint p, double percent, double total) => Format(pattern, k =>
            k == "A" ? p.Argument : k == "V" || k == "V1" ? (object)p.NumericalValue : k == "V2" || k == "W" ? (p.Values.Length > 1 ? p.Values[1] : double.NaN)
            : k == "VP" ? percent : k == "S" ? s.Name : k == "HINT" ? p.ToolTipHint : k == "TV" ? (object)total : null);

        Color SeriesColor(Series s)
        {
            var col = View(s).Color;
            return col.IsEmpty ? Palette.Default[c.Series.IndexOf(s)] : col;
        }
        Color PointColor(Series s, SeriesPoint p, bool byArgument)
        {
            if (!p.Color.IsEmpty) return p.Color;
            var cz = View(s).Colorizer;
            if (cz != null && (p.ColorKey != null || p.Argument != null))
            {
                var col = cz.GetPointColor(p.Argument, p.Values.Cast<object>().ToArray(), p.ColorKey ?? p.Argument, Palette.Default);
                if (!col.IsEmpty) return col;
            }
            if (!byArgument) return SeriesColor(s);
            var key = Convert.ToString(p.Argument, CultureInfo.InvariantCulture) ?? "";
            if (!argColors.TryGetValue(key, out var i)) argColors[key] = i = argColors.Count;
            return Palette.Default[i];
        }

        // ---------- legend ----------
        class LItem { public string Text; public Color Color; public object Element; public bool? Checked; public bool Line; public MarkerKind? Marker; public RectangleF R; }

        List<LItem> LegendItems()
        {
            var items = new List<LItem>();
            var d = c.Diagram;
            foreach (var s in c.Series.Where(s => s.Visible && s.ShowInLegend))
            {
                if (View(s) is PieSeriesViewBase)
                {
                    var pattern = string.IsNullOrEmpty(Src(s).LegendTextPattern) ? "{A}" : Src(s).LegendTextPattern;
                    foreach (var p in s.Points)
                    {
                        var t = PointText(pattern, s, p, 0, 0);
                        if (!items.Any(i => i.Text == t)) items.Add(new LItem { Text = t, Color = PointColor(s, p, true), Element = p });
                    }
                    continue;
                }
                var text = !string.IsNullOrEmpty(s.LegendText) ? s.LegendText : !string.IsNullOrEmpty(Src(s).LegendTextPattern) && s.Points.Count > 0 ? PointText(Src(s).LegendTextPattern, s, s.Points[0], 0, 0) : s.Name;
                var v = View(s);
                items.Add(new LItem { Text = text, Color = SeriesColor(s), Element = s, Checked = checks ? s.CheckedInLegend : (bool?)null, Line = v is LineSeriesView, Marker = v is PointSeriesView pv && !(v is AreaSeriesView) && (!(v is LineSeriesView) || pv.MarkersShown) ? pv.PointMarkerOptions.Kind : (MarkerKind?)null });
            }
            if (d is XYDiagram xy)
                foreach (var a in new AxisBase[] { xy.AxisX, xy.AxisY }.Concat(xy.SecondaryAxesX).Concat(xy.SecondaryAxesY))
                    foreach (var cl in a.ConstantLines.Where(l => l.Visible && l.ShowInLegend))
                        items.Add(new LItem { Text = string.IsNullOrEmpty(cl.LegendText) ? cl.Name : cl.LegendText, Color = cl.Color, Element = cl, Line = true, Checked = checks && cl.CheckableInLegend ? cl.CheckedInLegend : (bool?)null });
            items.AddRange(c.Legend.CustomItems.Select(ci => new LItem { Text = ci.Text, Color = ci.MarkerColor, Element = ci }));
            return items;
        }

        SizeF LayoutLegend(List<LItem> items, SizeF max)
        {
            var f = c.Legend.Font;
            float h = Math.Max(f.Height, 14) + 2, x = 4, y = 4, w = 0, colW = 0;
            bool rows = c.Legend.Direction == LegendDirection.LeftToRight;
            foreach (var it in items)
            {
                float iw = (it.Checked.HasValue ? 16 : 0) + (c.Legend.MarkerMode == LegendMarkerMode.CheckBox && it.Checked.HasValue ? 0 : 18) + g.MeasureString(it.Text, f).Width + 6;
                if (rows && x > 4 && x + iw > max.Width) { x = 4; y += h; }
                if (!rows && y > 4 && y + h > max.Height) { y = 4; x += colW; colW = 0; }
                it.R = new RectangleF(x, y, iw, h);
                if (rows) x += iw; else { y += h; colW = Math.Max(colW, iw); }
                w = Math.Max(w, it.R.Right);
            }
            return new SizeF(w + 4, items.Max(i => i.R.Bottom) + 4);
        }

        void DrawLegend(List<LItem> items, RectangleF r)
        {
            g.FillRectangle(Brushes.White, r);
            g.DrawRectangle(Pens.Silver, r.X, r.Y, r.Width, r.Height);
            Hits.Add(new Hit { R = r, O = c.Legend, Legend = true });
            foreach (var it in items)
            {
                var ir = new RectangleF(it.R.X + r.X, it.R.Y + r.Y, it.R.Width, it.R.Height);
                float x = ir.X, cy = ir.Y + ir.Height / 2;
                if (it.Checked.HasValue)
                {
                    g.FillRectangle(Brushes.White, x + 1, cy - 6, 12, 12);
                    g.DrawRectangle(Pens.Gray, x + 1, cy - 6, 12, 12);
                    if (it.Checked.Value) using (var p = new Pen(Color.Black, 2)) g.DrawLines(p, new[] { new PointF(x + 3, cy), new PointF(x + 6, cy + 3), new PointF(x + 11, cy - 3) });
                    x += 16;
                }
                if (!(c.Legend.MarkerMode == LegendMarkerMode.CheckBox && it.Checked.HasValue))
                {
                    using (var br = new SolidBrush(it.Color))
                    {
                        if (it.Line) using (var p = new Pen(it.Color, 2)) g.DrawLine(p, x, cy, x + 14, cy);
                        if (it.Marker.HasValue) Marker(it.Marker.Value, new PointF(x + 7, cy), 9, it.Color, false);
                        else if (!it.Line) g.FillRectangle(br, x + 1, cy - 5, 12, 10);
                    }
                    x += 18;
                }
                g.DrawString(it.Text, c.Legend.Font, Brushes.Black, x, cy - c.Legend.Font.Height / 2f);
                Hits.Add(new Hit { R = ir, O = it.Element, S = it.Element as Series, Legend = true });
            }
        }

        // ---------- markers ----------
        void Marker(MarkerKind k, PointF p, float size, Color col, bool border)
        {
            float r = Math.Max(1.5f, size / 2);
            using (var br = new SolidBrush(col))
            using (var pen = new Pen(Darker(col), 1))
            {
                if (k == MarkerKind.Plus || k == MarkerKind.Cross)
                {
                    using (var lp = new Pen(col, Math.Max(1.5f, r / 2)))
                    {
                        var m = k == MarkerKind.Cross ? r * 0.8f : r;
                        if (k == MarkerKind.Plus) { g.DrawLine(lp, p.X - r, p.Y, p.X + r, p.Y); g.DrawLine(lp, p.X, p.Y - r, p.X, p.Y + r); }
                        else { g.DrawLine(lp, p.X - m, p.Y - m, p.X + m, p.Y + m); g.DrawLine(lp, p.X - m, p.Y + m, p.X + m, p.Y - m); }
                    }
                    return;
                }
                if (k == MarkerKind.Circle) { g.FillEllipse(br, p.X - r, p.Y - r, 2 * r, 2 * r); if (border) g.DrawEllipse(pen, p.X - r, p.Y - r, 2 * r, 2 * r); return; }
                if (k == MarkerKind.Square) { g.FillRectangle(br, p.X - r, p.Y - r, 2 * r, 2 * r); if (border) g.DrawRectangle(pen, p.X - r, p.Y - r, 2 * r, 2 * r); return; }
                int n = k == MarkerKind.Diamond ? 4 : k == MarkerKind.Star ? 10 : 3;
                double a0 = k == MarkerKind.InvertedTriangle ? Math.PI / 2 : -Math.PI / 2;
                var pts = Enumerable.Range(0, n).Select(i =>
                {
                    double a = a0 + i * 2 * Math.PI / n, rr = k == MarkerKind.Star && i % 2 == 1 ? r * 0.45 : r;
                    return new PointF(p.X + (float)(rr * Math.Cos(a)), p.Y + (float)(rr * Math.Sin(a)));
                }).ToArray();
                g.FillPolygon(br, pts);
                if (border) g.DrawPolygon(pen, pts);
            }
        }
        static Color Darker(Color c) => Color.FromArgb(c.A, c.R * 2 / 3, c.G * 2 / 3, c.B * 2 / 3);
        static System.Drawing.Drawing2D.DashStyle Dash(DashStyle d) => d == DashStyle.Dash ? System.Drawing.Drawing2D.DashStyle.Dash : d == DashStyle.Dot ? System.Drawing.Drawing2D.DashStyle.Dot
            : d == DashStyle.DashDot ? System.Drawing.Drawing2D.DashStyle.DashDot : d == DashStyle.DashDotDot ? System.Drawing.Drawing2D.DashStyle.DashDotDot : System.Drawing.Drawing2D.DashStyle.Solid;

        void Text(string text, Font f, Color col, PointF at, float angle, StringAlignment h, StringAlignment v)
        {
            var sz = g.MeasureString(text, f);
            var st = g.Save();
            g.TranslateTransform(at.X, at.Y);
            g.RotateTransform(angle);
            float x = h == StringAlignment.Near ? 0 : h == StringAlignment.Center ? -sz.Width / 2 : -sz.Width, y = v == StringAlignment.Near ? 0 : v == StringAlignment.Center ? -sz.Height / 2 : -sz.Height;
            using (var br = new SolidBrush(col.IsEmpty ? Color.Black : col)) g.DrawString(text, f, br, x, y);
            g.Restore(st);
        }

        // Draws a point label unless it would overlap one already drawn (with ResolveOverlappingMode.Default).
        void Label(SeriesLabelBase l, string text, PointF at, float angle, StringAlignment h, StringAlignment v)
        {
            if (string.IsNullOrEmpty(text)) return;
            var sz = g.MeasureString(text, l.Font);
            if (Math.Abs(angle) == 90) sz = new SizeF(sz.Height, sz.Width);
            var r = new RectangleF(at.X - (h == StringAlignment.Center ? sz.Width / 2 : h == StringAlignment.Far ? sz.Width : 0), at.Y - (v == StringAlignment.Center ? sz.Height / 2 : v == StringAlignment.Far ? sz.Height : 0), sz.Width, sz.Height);
            if (l.ResolveOverlappingMode == ResolveOverlappingMode.Default && (labelRects.Count > 1500 || labelRects.Any(x => x.IntersectsWith(r)))) return;
            labelRects.Add(r);
            Text(text, l.Font, l.TextColor, new PointF(r.X + r.Width / 2, r.Y + r.Height / 2), angle, StringAlignment.Center, StringAlignment.Center);
        }

        // ---------- XY diagram ----------
        class P { public double X, Lo, Hi, W; public SeriesPoint Pt; }
        class SInfo { public Series S; public XYDiagramSeriesViewBase V; public AInfo AX; public AxisBase AY; public int Pane, Slot, Slots = 1; public List<P> Pts; public double Spacing = 1; }

        RectangleF DrawXY(XYDiagram d, RectangleF area)
        {
            area = new RectangleF(area.X + d.Margins.Left, area.Y + d.Margins.Top, area.Width - d.Margins.Left - d.Margins.Right, area.Height - d.Margins.Top - d.Margins.Bottom);
            var panes = new List<XYDiagramPane> { d.DefaultPane };
            panes.AddRange(d.Panes.Where(p => p.Visible));
            bool rot = d.Rotated, vertical = d.PaneLayout.Direction == PaneLayoutDirection.Vertical;
            var xs = new Dictionary<AxisBase, AInfo>();
            var list = new List<SInfo>();
            foreach (var s in c.Series.Where(Drawn))
            {
                if (!(View(s) is XYDiagramSeriesViewBase v)) continue;
                AxisBase ax = v.AxisX ?? (AxisBase)d.AxisX, ay = v.AxisY ?? (v.AxisYName != null ? d.FindAxisYByName(v.AxisYName) : null) ?? d.AxisY;
                if (!xs.TryGetValue(ax, out var xi)) xs[ax] = xi = new AInfo { A = ax, IsX = true, Type = ScaleType.Auto };
                if (xi.Type == ScaleType.Auto && s.Points.Count > 0)
                {
                    xi.Type = s.ArgumentScaleType;
                    var a = s.Points.Select(p => p.Argument).FirstOrDefault(o => o != null && !(o is DBNull));
                    if (xi.Type == ScaleType.Auto && a != null) xi.Type = a is DateTime ? ScaleType.DateTime : a is string || a is bool || !(a is IConvertible) ? ScaleType.Qualitative : ScaleType.Numerical;
                }
                int pane = v.Pane is XYDiagramPane xp ? Math.Max(0, panes.IndexOf(xp)) : 0;
                list.Add(new SInfo { S = s, V = v, AX = xi, AY = ay, Pane = pane });
            }
            if (!xs.ContainsKey(d.AxisX)) xs[d.AxisX] = new AInfo { A = d.AxisX, IsX = true, Type = ScaleType.Numerical };
            foreach (var xi in xs.Values) { if (xi.Type == ScaleType.Auto) xi.Type = ScaleType.Numerical; xi.Log = xi.A.Logarithmic && xi.Type == ScaleType.Numerical; }

            // points: aggregation by date unit, sorting, categories, positions, stacking
            foreach (var si in list)
            {
                IEnumerable<SeriesPoint> pts = si.S.Points;
                var dto = si.AX.A.DateTimeScaleOptions;
                if (si.AX.Type == ScaleType.DateTime && dto.AggregateFunction != AggregateFunction.None)
                    pts = pts.Where(p => p.Argument is DateTime).GroupBy(p => Truncate((DateTime)p.Argument, dto.MeasureUnit)).Select(gr => new SeriesPoint(gr.Key, Aggregate(dto.AggregateFunction, gr.Select(p => p.NumericalValue).Where(x => !double.IsNaN(x)).ToList()))
                    { Color = gr.First().Color, ColorKey = gr.First().ColorKey, Tag = gr.First().Tag, ToolTipHint = gr.First().ToolTipHint }).ToList();
                if (si.S.SeriesPointsSorting != SortingMode.None)
                {
                    Func<SeriesPoint, object> key = si.S.SeriesPointsSortingKey == SeriesPointKey.Argument ? (Func<SeriesPoint, object>)(p => p.Argument) : p => p.NumericalValue;
                    var cmp = Comparer<object>.Create(CompareObj);
                    pts = si.S.SeriesPointsSorting == SortingMode.Ascending ? pts.OrderBy(key, cmp) : pts.OrderByDescending(key, cmp);
                }
                si.Pts = pts.Select(p => new P { Pt = p }).ToList();
                if (si.AX.Type == ScaleType.Qualitative)
                    foreach (var p in si.Pts)
                    {
                        var k = Convert.ToString(p.Pt.Argument, CultureInfo.InvariantCulture) ?? "";
                        if (!si.AX.CatIndex.ContainsKey(k)) { si.AX.CatIndex[k] = si.AX.Cats.Count; si.AX.Cats.Add(p.Pt.Argument); }
                    }
            }
            var ys = new Dictionary<(AxisBase, int), AInfo>();
            AInfo YInfo(AxisBase a, int pane)
            {
                if (!ys.TryGetValue((a, pane), out var yi)) ys[(a, pane)] = yi = new AInfo { A = a, Type = ScaleType.Numerical, Log = a.Logarithmic };
                return yi;
            }
            for (int i = 0; i < panes.Count; i++) YInfo(d.AxisY, i);
            var stacks = new Dictionary<(AxisBase, AxisBase, int, Type, double), double>();
            foreach (var si in list)
            {
                var yi = YInfo(si.AY, si.Pane);
                bool range = si.V is RangeBarSeriesView || si.V is RangeAreaSeriesView;
                bool stacked = si.V is StackedBarSeriesView || si.V is StackedAreaSeriesView || si.V is StackedLineSeriesView;
                bool based = si.V is BarSeriesView || si.V is AreaSeriesView;
                var fam = si.V is StackedBarSeriesView ? typeof(BarSeriesView) : si.V is StackedLineSeriesView ? typeof(LineSeriesView) : typeof(AreaSeriesView);
                foreach (var p in si.Pts)
                {
                    p.X = si.AX.Value(p.Pt.Argument);
                    double v = p.Pt.NumericalValue;
                    p.W = p.Pt.Values.Length > 1 ? p.Pt.Values[1] : 1;
                    if (range) { p.Lo = v; p.Hi = p.Pt.Values.Length > 1 ? p.Pt.Values[1] : v; }
                    else if (stacked)
                    {
                        var key = (si.AX.A, si.AY, si.Pane, fam, p.X);
                        stacks.TryGetValue(key, out var acc);
                        p.Lo = acc; p.Hi = double.IsNaN(v) ? acc : acc + v; stacks[key] = p.Hi;
                    }
                    else { p.Hi = v; p.Lo = based ? 0 : v; }
                    if (yi.Log) { p.Hi = p.Hi > 0 ? Math.Log10(p.Hi) : double.NaN; p.Lo = p.Lo > 0 ? Math.Log10(p.Lo) : double.NegativeInfinity; }
                }
            }
            // bar slots and spacing
            foreach (var grp in list.Where(s => s.V is BarSeriesView).GroupBy(s => (s.AX, s.Pane)))
            {
                var xsAll = grp.SelectMany(s => s.Pts.Select(p => p.X)).Where(x => !double.IsNaN(x)).Distinct().OrderBy(x => x).ToList();
                double sp = grp.Key.AX.Type == ScaleType.Qualitative ? 1 : xsAll.Count > 1 ? xsAll.Zip(xsAll.Skip(1), (a, b) => b - a).Min() : 1;
                var sbs = grp.Where(s => s.V is SideBySideBarSeriesView).ToList();
                foreach (var s in grp) { s.Spacing = sp; if (s.V is SideBySideBarSeriesView) { s.Slot = sbs.IndexOf(s); s.Slots = sbs.Count; } }
            }
            // ranges
            foreach (var xi in xs.Values)
            {
                var own = list.Where(s => s.AX == xi).ToList();
                var vals = own.SelectMany(s => s.Pts.Select(p => p.X)).Where(IsNum).ToList();
                double pad = own.Where(s => s.V is BarSeriesView).Select(s => s.Spacing / 2).DefaultIfEmpty(0).Max();
                if (xi.Type == ScaleType.Qualitative) Range(xi, -0.5, Math.Max(0.5, xi.Cats.Count - 0.5), false);
                else Range(xi, vals.Count > 0 ? vals.Min() - pad : 0, vals.Count > 0 ? vals.Max() + pad : 1, pad == 0);
            }
            foreach (var kv in ys)
            {
                var own = list.Where(s => s.AY == kv.Key.Item1 && s.Pane == kv.Key.Item2).SelectMany(s => s.Pts).ToList();
                var vals = own.Select(p => p.Hi).Concat(own.Select(p => p.Lo)).Where(IsNum).ToList();
                if (kv.Value.A.WholeRange.AlwaysShowZeroLevel && !kv.Value.Log && vals.Count > 0) vals.Add(0);
                Range(kv.Value, vals.Count > 0 ? vals.Min() : 0, vals.Count > 0 ? vals.Max() : 1, true);
            }

            // layout: axes drawn per pane and their bands
            var xAxes = xs.Values.ToList();
            bool shared = vertical != rot;
            var drawn = new List<List<(AInfo a, bool isX)>>();
            for (int i = 0; i < panes.Count; i++)
            {
                var l = new List<(AInfo, bool)>();
                foreach (var xi in xAxes)
                    if (!shared || i == (xi.A.Alignment == AxisAlignment.Far ^ (rot && !vertical) ? 0 : panes.Count - 1)) l.Add((xi, true));
                foreach (var kv in ys.Where(k => k.Key.Item2 == i)) l.Add((kv.Value, false));
                drawn.Add(l);
            }
            float slotLen = ((vertical ? area.Height : area.Width) - 10 * (panes.Count - 1)) / panes.Count;
            var bands = new float[panes.Count, 4]; // left, top, right, bottom
            for (int i = 0; i < panes.Count; i++)
                foreach (var (a, isX) in drawn[i])
                {
                    int side = Side(a, isX, rot);
                    Ticks(a, side % 2 == 1 ? (vertical ? area.Width : slotLen) : (vertical ? slotLen : area.Height));
                    bands[i, side] += Band(a, side);
                }
            for (int sd = 0; sd < 4; sd++)
                if ((sd % 2 == 0) == vertical) { float m = 0; for (int i = 0; i < panes.Count; i++) m = Math.Max(m, bands[i, sd]); for (int i = 0; i < panes.Count; i++) bands[i, sd] = m; }
            RectangleF first = area;
            for (int i = 0; i < panes.Count; i++)
            {
                var slot = vertical ? new RectangleF(area.X, area.Y + i * (slotLen + 10), area.Width, slotLen) : new RectangleF(area.X + i * (slotLen + 10), area.Y, slotLen, area.Height);
                var r = RectangleF.FromLTRB(slot.Left + bands[i, 0], slot.Top + bands[i, 1], slot.Right - bands[i, 2], slot.Bottom - bands[i, 3]);
                if (r.Width < 4 || r.Height < 4) continue;
                if (i == 0) first = r;
                var xiMain = xs[d.AxisX];
                Panes.Add(new PaneInfo { R = r, X = xiMain, Y = YInfo(d.AxisY, i), Rotated = rot });
                DrawPane(d, i, r, list.Where(s => s.Pane == i).ToList(), xs.Values, ys.Where(k => k.Key.Item2 == i).Select(k => k.Value).ToList(), drawn[i], rot);
            }
            return first;
        }

        static bool IsNum(double v) => !double.IsNaN(v) && !double.IsInfinity(v);
        static int CompareObj(object a, object b)
        {
            if (a is IComparable ca && b != null && a.GetType() == b.GetType()) return ca.CompareTo(b);
            double x = SeriesPoint.ToDouble(a), y = SeriesPoint.ToDouble(b);
            return IsNum(x) && IsNum(y) ? x.CompareTo(y) : string.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCulture);
        }
        static DateTime Truncate(DateTime t, DateTimeMeasureUnit u)
        {
            switch (u)
            {
                case DateTimeMeasureUnit.Second: return new DateTime(t.Year, t.Month, t.Day, t.Hour, t.Minute, t.Second);
                case DateTimeMeasureUnit.Minute: return new DateTime(t.Year, t.Month, t.Day, t.Hour, t.Minute, 0);
                case DateTimeMeasureUnit.Hour: return new DateTime(t.Year, t.Month, t.Day, t.Hour, 0, 0);
                case DateTimeMeasureUnit.Week: return t.Date.AddDays(-(int)t.DayOfWeek);
                case DateTimeMeasureUnit.Month: return new DateTime(t.Year, t.Month, 1);
                case DateTimeMeasureUnit.Quarter: return new DateTime(t.Year, (t.Month - 1) / 3 * 3 + 1, 1);
                case DateTimeMeasureUnit.Year: return new DateTime(t.Year, 1, 1);
                default: return t.Date;
            }
        }
        static double Aggregate(AggregateFunction f, List<double> v) => v.Count == 0 ? (f == AggregateFunction.Count ? 0 : double.NaN)
            : f == AggregateFunction.Sum ? v.Sum() : f == AggregateFunction.Minimum ? v.Min() : f == AggregateFunction.Maximum ? v.Max() : f == AggregateFunction.Count ? v.Count : v.Average();

        // Whole range (auto from data, or fixed), side margins, then the visual (zoom) range.
        static void Range(AInfo a, double min, double max, bool margins)
        {
            var w = a.A.WholeRange;
            if (min == max) { min -= a.Log ? 0.5 : Math.Abs(min) > 0 ? Math.Abs(min) * 0.1 : 1; max = 2 * max - min; }
            double len = max - min;
            if (w.AutoSideMargins) { if (margins) { if (min != 0 || a.IsX) min -= len * 0.05; if (max != 0 || a.IsX) max += len * 0.05; } }
            else
            {
                double f = w.SideMarginSizeUnit == SideMarginSizeUnit.AxisRangePercentage ? len / 100 : 1;
                min -= (w.StartSideMargin != 0 ? w.StartSideMargin : w.SideMarginsValue) * f; max += (w.EndSideMargin != 0 ? w.EndSideMargin : w.SideMarginsValue) * f;
            }
            if (!w.Auto) { var lo = a.Value(w.MinValue); var hi = a.Value(w.MaxValue); if (IsNum(lo)) min = lo; if (IsNum(hi)) max = hi; }
            a.WMin = min; a.WMax = Math.Max(max, min + 1);
            var v = a.A.VisualRange;
            if (!v.Auto) { var lo = a.Value(v.MinValue); var hi = a.Value(v.MaxValue); if (IsNum(lo)) min = lo; if (IsNum(hi)) max = hi; }
            if (max <= min) max = min + 1;
            a.Min = min; a.Max = max;
        }

        // side: 0 left, 1 top, 2 right, 3 bottom
        static int Side(AInfo a, bool isX, bool rot)
        {
            bool far = a.A.Alignment == AxisAlignment.Far;
            return isX != rot ? (far ? 1 : 3) : (far ? 2 : 0);
        }

        readonly Dictionary<AInfo, List<(double v, string text)>> tickCache = new Dictionary<AInfo, List<(double, string)>>();

        List<(double v, string text)> Ticks(AInfo a, float length)
        {
            if (tickCache.TryGetValue(a, out var ticks)) return ticks;
            ticks = new List<(double, string)>();
            var custom = a.A.CustomLabels.Where(l => l.Visible).ToList();
            if (custom.Count > 0) { foreach (var l in custom) ticks.Add((a.Value(l.AxisValue), l.Name)); }
            else if (a.Type == ScaleType.Qualitative)
            {
                int step = a.A.QualitativeScaleOptions.AutoGrid ? Math.Max(1, (int)Math.Ceiling(a.Cats.Count * 16 / Math.Max(1f, length))) : Math.Max(1, a.A.QualitativeScaleOptions.GridSpacing);
                for (int i = 0; i < a.Cats.Count; i += step) ticks.Add((i, AxisText(a, a.Cats[i], null)));
            }
            else if (a.Type == ScaleType.DateTime) DateTicks(a, length, ticks);
            else
            {
                var ns = a.A.NumericScaleOptions;
                double step = a.Log ? Math.Max(1, Math.Ceiling((a.Max - a.Min) / Math.Max(2, length / 40))) : Nice((a.Max - a.Min) / Math.Max(2, length / (a.IsX ? 90 : 45)));
                if (!a.Log && !ns.AutoGrid && ns.GridSpacing > 0 && (a.Max - a.Min) / ns.GridSpacing < 500) step = ns.GridSpacing;
                a.Step = step;
                // A log axis spanning less than a decade is ticked at round values between its ends, spaced for its dense top end.
                if (a.Log && a.Max - a.Min < 1)
                {
                    double lo = Math.Pow(10, a.Min), hi = Math.Pow(10, a.Max), s = Nice(hi * (a.Max - a.Min) * Math.Log(10) / Math.Max(2, length / (a.IsX ? 90 : 45)));
                    for (double r = Math.Ceiling(lo / s) * s; r <= hi; r += s) ticks.Add((Math.Log10(r), AxisText(a, Math.Round(r, 10), null)));
                }
                else
                    for (double v = Math.Ceiling(a.Min / step - 1e-9) * step; v <= a.Max + step * 1e-9; v += step)
                        ticks.Add((Math.Abs(v) < step * 1e-9 ? 0 : v, AxisText(a, a.Log ? Math.Pow(10, v) : Math.Round(v, 10), null)));
            }
            tickCache[a] = ticks;
            return ticks;
        }

        static double Nice(double raw)
        {
            if (!(raw > 0)) return 1;
            double m = Math.Pow(10, Math.Floor(Math.Log10(raw))), f = raw / m;
            return (f < 1.5 ? 1 : f < 3 ? 2 : f < 7 ? 5 : 10) * m;
        }

        void DateTicks(AInfo a, float length, List<(double v, string text)> ticks)
        {
            var o = a.A.DateTimeScaleOptions;
            double raw = (a.Max - a.Min) / Math.Max(2, length / 100), sec = 1 / 86400.0;
            double[] steps = { sec, 5 * sec, 15 * sec, 30 * sec, 60 * sec, 300 * sec, 900 * sec, 1800 * sec, 1 / 24.0, 3 / 24.0, 6 / 24.0, 12 / 24.0, 1, 2, 7, 14, 30, 91, 182, 365, 730, 1826, 3652, 36525 };
            double[] units = { sec, 60 * sec, 1 / 24.0, 1, 7, 30, 91, 365 };
            double step = o.AutoGrid ? steps.FirstOrDefault(s => s >= raw) : units[(int)o.GridAlignment];
            if (step == 0) step = steps.Last();
            while ((a.Max - a.Min) / step > Math.Max(2, length > 0 ? length / 90 : 400)) step *= 2;
            string fmt = step < 1 ? (a.Max - a.Min < 1 ? "T" : "g") : step < 28 ? "d" : step < 365 ? "MMM yyyy" : "yyyy";
            if (step >= 28)
            {
                int months = (int)Math.Round(step / 30.4);
                var t = AInfo.OA(a.Min);
                var m = new DateTime(t.Year, 1, 1);
                while (m.ToOADate() < a.Min && m.Year < 9900) m = m.AddMonths(Math.Max(1, months));
                for (; m.ToOADate() <= a.Max && m.Year < 9900; m = m.AddMonths(Math.Max(1, months))) ticks.Add((m.ToOADate(), AxisText(a, m, fmt)));
            }
            else for (double v = Math.Ceiling(a.Min / step) * step; v <= a.Max; v += step) ticks.Add((v, AxisText(a, AInfo.OA(v), fmt)));
        }

        static string AxisText(AInfo a, object v, string defFormat)
        {
            var p = a.A.Label.TextPattern;
            if (string.IsNullOrEmpty(p) || !p.Contains("{")) p = defFormat != null ? "{V:" + defFormat + "}" : "{V}";
            return Format(p, k => k == "V" || k == "A" ? v : null);
        }

        float Band(AInfo a, int side)
        {
            if (a.A.Visibility == DefaultBoolean.False) return 0;
            var f = a.A.Label.Font;
            float w = 0, h = f.Height;
            foreach (var t in Ticks(a, 0)) { var sz = g.MeasureString(t.text, f); w = Math.Max(w, sz.Width); h = Math.Max(h, sz.Height); }
            double ang = Math.Abs(a.A.Label.Angle) * Math.PI / 180;
            float ext = side % 2 == 1 ? (float)(w * Math.Sin(ang) + h * Math.Cos(ang)) : (float)(w * Math.Cos(ang) + h * Math.Sin(ang));
            return 6 + ext + (a.A.Title.Shown ? a.A.Title.Font.Height + 4 : 0) + 4;
        }

        void DrawPane(XYDiagram d, int paneIndex, RectangleF r, List<SInfo> series, IEnumerable<AInfo> xAxes, List<AInfo> yAxes, List<(AInfo a, bool isX)> axes, bool rot)
        {
            g.FillRectangle(Brushes.White, r);
            AInfo mainY = yAxes.FirstOrDefault(y => y.A == d.AxisY) ?? yAxes.FirstOrDefault();
            PointF Map(AInfo ax, AInfo ay, double x, double y)
            {
                float tx = (float)Math.Max(-2, Math.Min(3, ax.T(x))), ty = (float)Math.Max(-2, Math.Min(3, ay.T(y)));
                return rot ? new PointF(r.Left + ty * r.Width, r.Bottom - tx * r.Height) : new PointF(r.Left + tx * r.Width, r.Bottom - ty * r.Height);
            }
            AInfo YOf(SInfo s) => yAxes.First(y => y.A == s.AY);
            var st = g.Save();
            g.SetClip(r);
            // strips and grid lines
            foreach (var a in xAxes.Concat(yAxes))
            {
                bool isX = a.IsX;
                AInfo ox = isX ? a : xAxes.First(), oy = isX ? mainY : a;
                foreach (var s in a.A.Strips.Where(s => s.Visible))
                {
                    double lo = a.Value(s.MinLimit), hi = a.Value(s.MaxLimit);
                    if (!IsNum(lo)) lo = a.Min; if (!IsNum(hi)) hi = a.Max;
                    PointF p1 = isX ? Map(a, oy, lo, oy.Min) : Map(ox, a, ox.Min, lo), p2 = isX ? Map(a, oy, hi, oy.Max) : Map(ox, a, ox.Max, hi);
                    using (var br = new SolidBrush(s.Color)) g.FillRectangle(br, RectangleF.FromLTRB(Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y), Math.Max(p1.X, p2.X), Math.Max(p1.Y, p2.Y)));
                }
                if (!a.A.GridLines.Visible || oy == null) continue;
                using (var pen = new Pen(a.A.GridLines.Color.IsEmpty ? Color.Gainsboro : a.A.GridLines.Color))
                    foreach (var t in Ticks(a, 0))
                    {
                        PointF p1 = isX ? Map(a, oy, t.v, oy.Min) : Map(ox, a, ox.Min, t.v), p2 = isX ? Map(a, oy, t.v, oy.Max) : Map(ox, a, ox.Max, t.v);
                        g.DrawLine(pen, p1, p2);
                    }
            }
            ConstantLines(xAxes, yAxes, mainY, Map, true, r, rot);
            g.SmoothingMode = SmoothingMode.AntiAlias;
            foreach (var s in series) DrawSeries(s, YOf(s), Map, r, rot);
            // stacked bar totals
            var tl = (paneIndex == 0 ? d.DefaultPane : d.Panes.Where(p => p.Visible).ElementAt(paneIndex - 1)).StackedBarTotalLabel;
            if (tl.Visible)
                foreach (var grp in series.Where(s => s.V is StackedBarSeriesView).GroupBy(s => (s.AX, s.AY)))
                    foreach (var x in grp.SelectMany(s => s.Pts).GroupBy(p => p.X))
                    {
                        var top = x.Max(p => p.Hi);
                        var ya = YOf(grp.First());
                        var pt = Map(grp.Key.AX, ya, x.Key, top);
                        Text(Format(tl.TextPattern, k => k == "TV" ? (object)(ya.Log ? Math.Pow(10, top) : top) : null), tl.Font, Color.Black, pt, 0, rot ? StringAlignment.Near : StringAlignment.Center, rot ? StringAlignment.Center : StringAlignment.Far);
                    }
            ConstantLines(xAxes, yAxes, mainY, Map, false, r, rot);
            g.Restore(st);
            g.DrawRectangle(Pens.DarkGray, r.X, r.Y, r.Width, r.Height);
            // axes
            var offs = new float[4];
            foreach (var (a, isX) in axes)
            {
                int side = Side(a, isX, rot);
                float band = Band(a, side);
                if (a.A.Visibility == DefaultBoolean.False) continue;
                float off = offs[side]; offs[side] += band;
                bool horiz = side % 2 == 1;
                float edge = side == 0 ? r.Left - off : side == 1 ? r.Top - off : side == 2 ? r.Right + off : r.Bottom + off, dir = side < 2 ? -1 : 1;
                var color = a.A.Title.TextColor;
                using (var pen = new Pen(Color.DimGray))
                {
                    if (horiz) g.DrawLine(pen, r.Left, edge, r.Right, edge); else g.DrawLine(pen, edge, r.Top, edge, r.Bottom);
                    foreach (var t in Ticks(a, 0))
                    {
                        double tt = a.T(t.v);
                        if (tt < -1e-6 || tt > 1 + 1e-6) continue;
                        float pos = horiz ? r.Left + (float)tt * r.Width : r.Bottom - (float)tt * r.Height;
                        if (a.A.Tickmarks.Visible) { if (horiz) g.DrawLine(pen, pos, edge, pos, edge + 4 * dir); else g.DrawLine(pen, edge, pos, edge + 4 * dir, pos); }
                        var at = horiz ? new PointF(pos, edge + 6 * dir) : new PointF(edge + 6 * dir, pos);
                        float ang = -a.A.Label.Angle;
                        Text(t.text, a.A.Label.Font, a.A.Label.TextColor.IsEmpty ? color : a.A.Label.TextColor, at, ang,
                            horiz ? (ang == 0 ? StringAlignment.Center : (ang < 0) == (dir > 0) ? StringAlignment.Far : StringAlignment.Near) : dir < 0 ? StringAlignment.Far : StringAlignment.Near,
                            horiz ? (ang != 0 ? StringAlignment.Center : dir < 0 ? StringAlignment.Far : StringAlignment.Near) : StringAlignment.Center);
                    }
                }
                if (a.A.Title.Shown)
                {
                    float te = edge + dir * (band - 4);
                    var at = horiz ? new PointF(r.Left + r.Width / 2, te) : new PointF(te, r.Top + r.Height / 2);
                    Text(a.A.Title.Text, a.A.Title.Font, color, at, horiz ? 0 : dir < 0 ? -90 : 90, StringAlignment.Center, horiz && dir > 0 ? StringAlignment.Far : StringAlignment.Near);
                }
                var hr = horiz ? RectangleF.FromLTRB(r.Left, Math.Min(edge, edge + dir * band), r.Right, Math.Max(edge, edge + dir * band))
                               : RectangleF.FromLTRB(Math.Min(edge, edge + dir * band), r.Top, Math.Max(edge, edge + dir * band), r.Bottom);
                Hits.Add(new Hit { R = hr, O = a.A });
            }
        }

        void ConstantLines(IEnumerable<AInfo> xAxes, List<AInfo> yAxes, AInfo mainY, Func<AInfo, AInfo, double, double, PointF> map, bool behind, RectangleF r, bool rot)
        {
            foreach (var a in xAxes.Concat(yAxes))
                foreach (var cl in a.A.ConstantLines.Where(l => l.Visible && l.ShowBehind == behind && (!checks || !l.CheckableInLegend || l.CheckedInLegend)))
                {
                    double v = a.Value(cl.AxisValue);
                    if (!IsNum(v) || mainY == null) continue;
                    AInfo ox = a.IsX ? a : xAxes.First(), oy = a.IsX ? mainY : a;
                    PointF p1 = a.IsX ? map(a, oy, v, oy.Min) : map(ox, a, ox.Min, v), p2 = a.IsX ? map(a, oy, v, oy.Max) : map(ox, a, ox.Max, v);
                    using (var pen = new Pen(cl.Color, Math.Max(1, cl.LineStyle.Thickness)) { DashStyle = Dash(cl.LineStyle.DashStyle) }) g.DrawLine(pen, p1, p2);
                    Hits.Add(new Hit { L = new[] { p1, p2 }, O = cl });
                    if (cl.Title.Visible && !string.IsNullOrEmpty(cl.Title.Text))
                    {
                        bool far = cl.Title.Alignment == ConstantLineTitleAlignment.Far;
                        var at = far ? p2 : p1;
                        bool vert = Math.Abs(p1.X - p2.X) < 0.5f;
                        if (vert) Text(cl.Title.Text, cl.Title.Font, cl.Color, new PointF(at.X - 2, at.Y + (far ? 2 : -2)), -90, far ? StringAlignment.Far : StringAlignment.Near, StringAlignment.Far);
                        else Text(cl.Title.Text, cl.Title.Font, cl.Color, new PointF(at.X + (far ? -2 : 2), at.Y - 2), 0, far ? StringAlignment.Far : StringAlignment.Near, StringAlignment.Far);
                    }
                }
        }

        void DrawSeries(SInfo si, AInfo ay, Func<AInfo, AInfo, double, double, PointF> map, RectangleF r, bool rot)
        {
            var s = si.S; var v = si.V; var ax = si.AX;
            var pts = si.Pts.Where(p => IsNum(p.X)).ToList();
            Color baseCol = SeriesColor(s);
            double baseLine = ay.Log ? ay.Min : Math.Max(ay.Min, Math.Min(ay.Max, 0));
            double Lo(P p) => IsNum(p.Lo) ? p.Lo : baseLine;
            var label = Src(s).Label;
            bool labels = Src(s).LabelsVisibility == DefaultBoolean.True;
            var screen = new List<(PointF pt, P p)>();
            if (v is BarSeriesView bv)
            {
                double w = bv.BarWidth * si.Spacing / si.Slots, off = (si.Slot - (si.Slots - 1) / 2.0) * w;
                foreach (var p in pts.Where(p => IsNum(p.Hi)))
                {
                    PointF a = map(ax, ay, p.X + off - w / 2, Lo(p)), b = map(ax, ay, p.X + off + w / 2, p.Hi);
                    var rect = RectangleF.FromLTRB(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y));
                    if (rot ? rect.Height < 1 : rect.Width < 1) rect = rot ? new RectangleF(rect.X, rect.Y + rect.Height / 2 - 0.5f, rect.Width, 1) : new RectangleF(rect.X + rect.Width / 2 - 0.5f, rect.Y, 1, rect.Height);
                    if (rot ? rect.Width < 2 : rect.Height < 2) rect = rot ? new RectangleF(rect.X + rect.Width / 2 - 1, rect.Y, 2, rect.Height) : new RectangleF(rect.X, rect.Y + rect.Height / 2 - 1, rect.Width, 2);
                    var col = PointColor(s, p.Pt, false);
                    using (var br = new SolidBrush(col)) g.FillRectangle(br, rect);
                    if (bv.Border.Visibility == DefaultBoolean.True) using (var pen = new Pen(Darker(col))) g.DrawRectangle(pen, rect.X, rect.Y, rect.Width, rect.Height);
                    Hits.Add(new Hit { R = rect, O = s, S = s, Pt = p.Pt });
                    screen.Add((map(ax, ay, p.X + off, p.Hi), p));
                    if (labels && label is BarSeriesLabel bl)
                    {
                        var text = PointText(LabelPattern(label), s, p.Pt, 0, 0);
                        float ang = bl.TextOrientation == TextOrientation.BottomToTop ? -90 : bl.TextOrientation == TextOrientation.TopToBottom ? 90 : 0;
                        PointF top = map(ax, ay, p.X + off, p.Hi), bottom = map(ax, ay, p.X + off, Lo(p)), mid = new PointF((top.X + bottom.X) / 2, (top.Y + bottom.Y) / 2);
                        var pos = bl.Position;
                        var at = pos == BarSeriesLabelPosition.Center ? mid : pos == BarSeriesLabelPosition.BottomInside ? bottom : top;
                        StringAlignment h = StringAlignment.Center, vv = StringAlignment.Center;
                        if (pos != BarSeriesLabelPosition.Center)
                        {
                            float ux = Math.Sign(top.X - bottom.X), uy = Math.Sign(top.Y - bottom.Y), dir = pos == BarSeriesLabelPosition.TopInside ? -1 : 1;
                            if (ux == 0 && uy == 0) { if (rot) ux = 1; else uy = -1; }
                            at = new PointF(at.X + 3 * ux * dir, at.Y + 3 * uy * dir);
                            if (rot) h = ux * dir > 0 ? StringAlignment.Near : StringAlignment.Far; else vv = uy * dir < 0 ? StringAlignment.Far : StringAlignment.Near;
                        }
                        Label(label, text, at, ang, h, vv);
                    }
                }
            }
            else
            {
                foreach (var p in pts) screen.Add((IsNum(p.Hi) ? map(ax, ay, p.X, p.Hi) : new PointF(float.NaN, float.NaN), p));
                var line = screen.Where(x => !float.IsNaN(x.pt.X)).ToList();
                if (v is AreaSeriesView av && line.Count > 0)
                {
                    var top = line.Select(x => x.pt).ToList();
                    var bottom = line.Select(x => map(ax, ay, x.p.X, Lo(x.p))).ToList();
                    bool spline = v is SplineAreaSeriesView || v is SplineStackedAreaSeriesView;
                    if (v is StepAreaSeriesView)
                    {
                        var st = new List<PointF>(); var sb = new List<PointF>();
                        for (int i = 0; i < top.Count; i++)
                        {
                            if (i > 0) { st.Add(rot ? new PointF(top[i - 1].X, top[i].Y) : new PointF(top[i].X, top[i - 1].Y)); sb.Add(rot ? new PointF(bottom[i - 1].X, bottom[i].Y) : new PointF(bottom[i].X, bottom[i - 1].Y)); }
                            st.Add(top[i]); sb.Add(bottom[i]);
                        }
                        top = st; bottom = sb;
                    }
                    using (var path = new GraphicsPath())
                    {
                        if (spline && top.Count > 2) path.AddCurve(top.ToArray(), 0.5f); else if (top.Count > 1) path.AddLines(top.ToArray()); else path.AddLine(top[0], top[0]);
                        bottom.Reverse();
                        if (spline && bottom.Count > 2 && !bottom.All(b => b.Y == bottom[0].Y && !rot)) path.AddCurve(bottom.ToArray(), 0.5f); else path.AddLines(bottom.ToArray());
                        path.CloseFigure();
                        int alpha = baseCol.A < 255 ? baseCol.A : 255 - av.Transparency;
                        using (var br = new SolidBrush(Color.FromArgb(alpha, baseCol))) g.FillPath(br, path);
                        using (var pen = new Pen(baseCol, 1.5f))
                            if (spline && top.Count > 2) g.DrawCurve(pen, top.ToArray(), 0.5f); else if (top.Count > 1) g.DrawLines(pen, top.ToArray());
                        Hits.Add(new Hit { P = (GraphicsPath)path.Clone(), O = s, S = s });
                    }
                }
                else if (v is LineSeriesView lv)
                {
                    using (var pen = new Pen(baseCol, Math.Max(1, lv.LineStyle.Thickness)) { DashStyle = Dash(lv.LineStyle.DashStyle), LineJoin = lv.LineStyle.LineJoin })
                    {
                        if (lv.EnableAntialiasing == DefaultBoolean.False) g.SmoothingMode = SmoothingMode.None;
                        var runs = new List<List<(PointF pt, P p)>> { new List<(PointF, P)>() };
                        foreach (var x in screen) if (float.IsNaN(x.pt.X)) runs.Add(new List<(PointF, P)>()); else runs.Last().Add(x);
                        foreach (var run in runs.Where(x => x.Count > 0))
                        {
                            var arr = run.Select(x => x.pt).ToArray();
                            if (arr.Length == 1) { if (lv.ShowIsolatedPoints && !lv.MarkersShown) Marker(MarkerKind.Circle, arr[0], pen.Width + 3, baseCol, false); continue; }
                            if (v is SplineSeriesView && arr.Length > 2) g.DrawCurve(pen, arr, 0.5f);
                            else if (run.Any(x => !x.p.Pt.Color.IsEmpty))
                                for (int i = 1; i < arr.Length; i++) { pen.Color = PointColor(s, run[i].p.Pt, false); g.DrawLine(pen, arr[i - 1], arr[i]); }
                            else g.DrawLines(pen, arr);
                            Hits.Add(new Hit { L = arr, O = s, S = s });
                        }
                        g.SmoothingMode = SmoothingMode.AntiAlias;
                    }
                }
                if (v is PointSeriesView pv && pv.MarkersShown)
                {
                    var mo = pv.PointMarkerOptions;
                    double wMin = 0, wMax = 1;
                    var bub = v as BubbleSeriesView;
                    if (bub != null && line.Count > 0) { wMin = line.Min(x => x.p.W); wMax = line.Max(x => x.p.W); }
                    foreach (var (pt, p) in line)
                    {
                        float size = mo.Size;
                        if (bub != null)
                        {
                            double t = wMax > wMin ? (p.W - wMin) / (wMax - wMin) : 1;
                            size = (float)(Math.Max(4, 4 * bub.MinSize) + t * Math.Max(4, 4 * bub.MaxSize - 4 * bub.MinSize));
                            size = Math.Min(size, Math.Min(r.Width, r.Height) / 3);
                        }
                        var col = !p.Pt.Color.IsEmpty || v.Colorizer != null ? PointColor(s, p.Pt, false) : !mo.Color.IsEmpty ? mo.Color : baseCol;
                        if (col.A == 0) continue;
                        Marker(mo.Kind, pt, size, col, mo.BorderVisible);
                        Hits.Add(new Hit { R = new RectangleF(pt.X - size / 2 - 1, pt.Y - size / 2 - 1, size + 2, size + 2), O = s, S = s, Pt = p.Pt });
                    }
                }
                if (labels)
                {
                    var pl = label as PointSeriesLabel;
                    foreach (var (pt, p) in line)
                    {
                        if (!r.Contains(pt)) continue;
                        double ang = (pl?.Angle ?? 90) * Math.PI / 180;
                        float dist = pl?.Position == PointLabelPosition.Inside ? 0 : 10;
                        var at = new PointF(pt.X + (float)(Math.Cos(ang) * dist), pt.Y - (float)(Math.Sin(ang) * dist));
                        float rotA = pl == null || pl.TextOrientation == TextOrientation.Horizontal ? 0 : pl.TextOrientation == TextOrientation.BottomToTop ? -90 : 90;
                        var h = dist == 0 || Math.Abs(Math.Cos(ang)) < 0.3 ? StringAlignment.Center : Math.Cos(ang) > 0 ? StringAlignment.Near : StringAlignment.Far;
                        var vv = dist == 0 || Math.Abs(Math.Sin(ang)) < 0.3 ? StringAlignment.Center : Math.Sin(ang) > 0 ? StringAlignment.Far : StringAlignment.Near;
                        Label(label, PointText(LabelPattern(label), s, p.Pt, 0, 0), at, rotA, h, vv);
                    }
                }
            }
            foreach (var (pt, p) in screen)
            {
                if (float.IsNaN(pt.X)) continue;
                Points.Add(new ScreenPoint { P = pt, S = s, Pt = p.Pt });
                if (anchors.ContainsKey(p.Pt)) anchors[p.Pt] = pt;
            }
        }

        static string LabelPattern(SeriesLabelBase l) => string.IsNullOrEmpty(l.TextPattern) ? "{V}" : l.TextPattern;

        // ---------- pies and doughnuts ----------
        void DrawPies(RectangleF area)
        {
            var list = c.Series.Where(s => Drawn(s) && View(s) is PieSeriesView && s.Points.Count > 0).ToList();
            if (list.Count == 0) return;
            if (View(list[0]) is NestedDoughnutSeriesView nd)
            {
                var cell = area;
                float R = Radius(cell, list[0]), hole = nd.HoleRadiusPercent / 100f;
                float thick = (R * (1 - hole) - nd.InnerIndent * (list.Count - 1)) / list.Count;
                var center = new PointF(cell.X + cell.Width / 2, cell.Y + cell.Height / 2);
                for (int i = 0; i < list.Count; i++)
                {
                    float outer = R - i * (thick + nd.InnerIndent);
                    DrawPie(list[i], center, outer, Math.Max(0, outer - thick), i == 0, 0);
                }
                return;
            }
            int cols = (int)Math.Ceiling(Math.Sqrt(list.Count)), rows = (int)Math.Ceiling(list.Count / (double)cols);
            float cw = area.Width / cols, ch = area.Height / rows;
            for (int i = 0; i < list.Count; i++)
            {
                var s = list[i];
                var cell = new RectangleF(area.X + i % cols * cw, area.Y + i / cols * ch, cw, ch);
                foreach (var t in ((PieSeriesViewBase)View(s)).Titles.Where(t => t.Shown))
                {
                    var text = Format(t.Text, k => k == "S" ? s.Name : null);
                    var sz = g.MeasureString(text, t.Font, (int)cell.Width);
                    Text(text, t.Font, t.TextColor, new PointF(cell.X + cell.Width / 2, cell.Y), 0, StringAlignment.Center, StringAlignment.Near);
                    cell.Y += sz.Height + 2; cell.Height -= sz.Height + 2;
                }
                var pv = (PieSeriesView)View(s);
                float R = Radius(cell, s);
                double ex = pv.ExplodeMode == PieExplodeMode.All ? pv.ExplodedDistancePercentage / 100 : 0;
                R = (float)(R / (1 + ex));
                DrawPie(s, new PointF(cell.X + cell.Width / 2, cell.Y + cell.Height / 2), R, R * pv.Hole / 100f, true, (float)(R * ex));
            }
        }

        float Radius(RectangleF cell, Series s)
        {
            var l = Src(s).Label as PieSeriesLabel;
            bool outside = Src(s).LabelsVisibility != DefaultBoolean.False && l != null && (l.Position == PieSeriesLabelPosition.Outside || l.Position == PieSeriesLabelPosition.TwoColumns);
            return Math.Max(4, Math.Min(cell.Width, cell.Height) / 2 * (outside ? 0.62f : 0.92f));
        }

        void DrawPie(Series s, PointF c0, float outer, float inner, bool outerRing, float explode)
        {
            var pts = s.Points.Where(p => IsNum(p.NumericalValue) && p.NumericalValue > 0).ToList();
            double total = pts.Sum(p => p.NumericalValue), start = -90;
            if (total <= 0) return;
            var l = Src(s).Label as PieSeriesLabel ?? new PieSeriesLabel();
            bool labels = Src(s).LabelsVisibility != DefaultBoolean.False;
            var pattern = string.IsNullOrEmpty(l.TextPattern) ? "{A}" : l.TextPattern;
            foreach (var p in pts)
            {
                double sweep = 360 * p.NumericalValue / total, mid = (start + sweep / 2) * Math.PI / 180;
                var c1 = new PointF(c0.X + (float)(Math.Cos(mid) * explode), c0.Y + (float)(Math.Sin(mid) * explode));
                var path = new GraphicsPath();
                var ro = new RectangleF(c1.X - outer, c1.Y - outer, 2 * outer, 2 * outer);
                if (inner > 0.5f) { path.AddArc(ro, (float)start, (float)sweep); path.AddArc(c1.X - inner, c1.Y - inner, 2 * inner, 2 * inner, (float)(start + sweep), (float)-sweep); path.CloseFigure(); }
                else if (sweep >= 359.999) path.AddEllipse(ro); else path.AddPie(ro.X, ro.Y, ro.Width, ro.Height, (float)start, (float)sweep);
                using (var br = new SolidBrush(PointColor(s, p, true))) g.FillPath(br, path);
                g.DrawPath(Pens.White, path);
                Hits.Add(new Hit { P = path, O = s, S = s, Pt = p });
                Points.Add(new ScreenPoint { P = c1, S = s, Pt = p });
                if (anchors.ContainsKey(p)) anchors[p] = new PointF(c1.X + (float)(Math.Cos(mid) * outer), c1.Y + (float)(Math.Sin(mid) * outer));
                if (labels)
                {
                    var text = PointText(pattern, s, p, p.NumericalValue / total, total);
                    bool outside = outerRing && (l.Position == PieSeriesLabelPosition.Outside || l.Position == PieSeriesLabelPosition.TwoColumns);
                    float cos = (float)Math.Cos(mid), sin = (float)Math.Sin(mid);
                    if (outside)
                    {
                        var e1 = new PointF(c1.X + cos * outer, c1.Y + sin * outer);
                        var e2 = new PointF(c1.X + cos * (outer + 12), c1.Y + sin * (outer + 12));
                        if (l.Position == PieSeriesLabelPosition.TwoColumns) e2 = new PointF(c0.X + (cos >= 0 ? 1 : -1) * (outer * 1.25f + explode), e2.Y);
                        g.DrawLine(Pens.Gray, e1, e2);
                        Label(l, text, new PointF(e2.X + (cos >= 0 ? 3 : -3), e2.Y), 0, cos >= 0 ? StringAlignment.Near : StringAlignment.Far, StringAlignment.Center);
                    }
                    else
                    {
                        float rm = (outer + inner) / 2;
                        float ang = l.Position == PieSeriesLabelPosition.Radial ? (float)((mid * 180 / Math.PI) % 180 + (cos < 0 ? 180 : 0)) : 0;
                        Label(l, text, new PointF(c1.X + cos * rm, c1.Y + sin * rm), ang, StringAlignment.Center, StringAlignment.Center);
                    }
                }
                start += sweep;
            }
        }

        // ---------- annotations ----------
        void DrawAnnotations(Rectangle b)
        {
            foreach (var a in c.AnnotationRepository.Where(a => a.Visible))
            {
                var img = (a as ImageAnnotation)?.Image.Image;
                var ta = a as TextAnnotation;
                SizeF sz = img != null ? new SizeF(img.Width, img.Height) : ta != null ? g.MeasureString(ta.Text ?? "", ta.Font) : SizeF.Empty;
                if (sz.IsEmpty) continue;
                sz = new SizeF(sz.Width + a.Padding.Left + a.Padding.Right, sz.Height + a.Padding.Top + a.Padding.Bottom);
                PointF pos;
                if (a.ShapePosition is FreePosition fp)
                {
                    var ii = fp.InnerIndents;
                    bool right = fp.DockCorner == DockCorner.TopRight || fp.DockCorner == DockCorner.BottomRight, bottom = fp.DockCorner >= DockCorner.BottomLeft;
                    pos = new PointF(right ? b.Right - ii.Right - sz.Width : b.Left + ii.Left, bottom ? b.Bottom - ii.Bottom - sz.Height : b.Top + ii.Top);
                }
                else
                {
                    PointF anchor;
                    if (a.AnchorPoint is SeriesPointAnchorPoint sp) { if (sp.SeriesPoint == null || !anchors.TryGetValue(sp.SeriesPoint, out anchor) || anchor.IsEmpty) continue; }
                    else { var cp = a.AnchorPoint as ChartAnchorPoint; anchor = new PointF(b.Left + (cp?.X ?? 0), b.Top + (cp?.Y ?? 0)); }
                    var rp = a.ShapePosition as RelativePosition ?? new RelativePosition();
                    double ang = rp.Angle * Math.PI / 180;
                    var center = new PointF(anchor.X + (float)(Math.Cos(ang) * rp.ConnectorLength), anchor.Y - (float)(Math.Sin(ang) * rp.ConnectorLength));
                    if (a.ConnectorStyle != AnnotationConnectorStyle.None) g.DrawLine(Pens.Gray, anchor, center);
                    pos = new PointF(center.X - sz.Width / 2, center.Y - sz.Height / 2);
                }
                var r = new RectangleF(pos, sz);
                if (a.BackColor.A > 0) using (var br = new SolidBrush(a.BackColor)) g.FillRectangle(br, r);
                if (a.Border.Visibility == DefaultBoolean.True || (ta != null && a.Border.Visibility == DefaultBoolean.Default))
                    using (var pen = new Pen(a.Border.Color)) g.DrawRectangle(pen, r.X, r.Y, r.Width - 1, r.Height - 1);
                if (img != null) g.DrawImage(img, r.X + a.Padding.Left, r.Y + a.Padding.Top, img.Width, img.Height);
                else using (var br = new SolidBrush(ta.TextColor)) g.DrawString(ta.Text, ta.Font, br, r.X + a.Padding.Left, r.Y + a.Padding.Top);
                Hits.Add(new Hit { R = r, O = a });
            }
        }
    }
}
