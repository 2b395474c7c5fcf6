// Stand-in for DevExpress XtraGrid/XtraTreeList shared parts: table export (CSV, HTML, XLSX, clipboard, print)
// and the empty namespaces the code imports.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Security;
using System.Text;
using System.Windows.Forms;

namespace DevExpress.XtraGrid.ViewInfo { internal class Placeholder { } }
namespace DevExpress.XtraGrid.Views.Card { internal class Placeholder { } }
namespace DevExpress.XtraGrid.Views.Grid.ViewInfo { internal class Placeholder { } }
namespace DevExpress.XtraGrid.Views.Layout { internal class Placeholder { } }
namespace DevExpress.XtraTreeList.Data { internal class Placeholder { } }
namespace DevExpress.XtraTreeList.StyleFormatConditions { internal class Placeholder { } }
namespace DevExpress.XtraTreeList.ViewInfo { internal class Placeholder { } }
namespace DevExpress.XtraVerticalGrid.ViewInfo { internal class Placeholder { } }

namespace DevExpress.XtraGrid
{
    /// <summary>
    /// Custom is left out here, unlike XtraGrid, whose ColumnSortMode also has Custom for sorting
    /// through the view's CustomColumnSort event.
    /// </summary>
    public enum ColumnSortMode { Default, Value, DisplayText }

    // Orders cell values: nulls first, numbers (enums too) by value, then IComparable, else by text.
    internal sealed class ValueComparer : IComparer<object>
    {
        public static readonly ValueComparer Instance = new ValueComparer();
        static bool Num(object v) => v is IConvertible c && c.GetTypeCode() is var t && t >= TypeCode.SByte && t <= TypeCode.Decimal;
        public int Compare(object a, object b)
        {
            if (a == null || a is DBNull) return b == null || b is DBNull ? 0 : -1;
            if (b == null || b is DBNull) return 1;
            if (Num(a) && Num(b)) return Convert.ToDouble(a).CompareTo(Convert.ToDouble(b));
            if (a.GetType() == b.GetType() && a is IComparable c) return c.CompareTo(b);
            return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCulture);
        }
    }

    internal static class ViewHelper
    {
        public static void ClickButton(DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit edit, object sender) =>
            edit.RaiseButtonClick(sender, new DevExpress.XtraEditors.Controls.ButtonPressedEventArgs(edit.Buttons.FirstOrDefault() ?? new DevExpress.XtraEditors.Controls.EditorButton()));

        // Lets the export options' CustomizeCell handlers change each data cell before it is written.
        public static IEnumerable<object[]> Customize(DevExpress.XtraPrinting.XlsxExportOptionsEx options, IList<string> fields, IList<object[]> rows)
        {
            if (options == null) return rows;
            for (int r = 0; r < rows.Count; r++)
                for (int c = 0; c < fields.Count; c++)
                {
                    // Only data cells go through the handlers here, with just AreaType and Value
                    // set; DevExpress also raises CustomizeCell for header cells and fills in the
                    // cell's column field name.
                    var e = new DevExpress.Export.CustomizeCellEventArgs { AreaType = DevExpress.Export.SheetAreaType.DataArea, Value = rows[r][c] };
                    options.RaiseCustomizeCell(e);
                    rows[r][c] = e.Value;
                }
            return rows;
        }
    }

    // A table of header texts and rows of cell values, written out in the formats the views export to.
    internal static class TableExport
    {
        static string Text(object v) => v is IFormattable f ? f.ToString(null, CultureInfo.CurrentCulture) : v?.ToString() ?? "";

        public static string Delimited(IList<string> head, IEnumerable<object[]> rows, char sep)
        {
            string Q(string s) => sep == ',' && s.IndexOfAny(new[] { ',', '"', '\n', '\r' }) >= 0 ? "\"" + s.Replace("\"", "\"\"") + "\"" : s;
            var sb = new StringBuilder().AppendLine(string.Join(sep.ToString(), head.Select(Q)));
            foreach (var r in rows) sb.AppendLine(string.Join(sep.ToString(), r.Select(v => Q(Text(v)))));
            return sb.ToString();
        }

        public static string Html(IList<string> head, IEnumerable<object[]> rows)
        {
            var sb = new StringBuilder("<html><head><meta charset=\"utf-8\"></head><body><table border=\"1\" cellspacing=\"0\">\n<tr>");
            foreach (var h in head) sb.Append("<th>").Append(WebUtility.HtmlEncode(h)).Append("</th>");
            foreach (var r in rows)
            {
                sb.Append("</tr>\n<tr>");
                foreach (var v in r) sb.Append("<td>").Append(WebUtility.HtmlEncode(Text(v))).Append("</td>");
            }
            return sb.Append("</tr>\n</table></body></html>").ToString();
        }

        public static void Xlsx(string path, string sheet, IList<string> head, IEnumerable<object[]> rows)
        {
            const string ns = "http://schemas.openxmlformats.org/", rel = ns + "package/2006/relationships", ml = ns + "spreadsheetml/2006/main";
            string C(object v)
            {
                if (v is bool b) return $"<c t=\"b\"><v>{(b ? 1 : 0)}</v></c>";
                if (v != null && !(v is Enum) && Type.GetTypeCode(v.GetType()) is var tc && tc >= TypeCode.SByte && tc <= TypeCode.Decimal)
                    return $"<c><v>{Convert.ToString(v, CultureInfo.InvariantCulture)}</v></c>";
                return $"<c t=\"inlineStr\"><is><t xml:space=\"preserve\">{SecurityElement.Escape(Text(v))}</t></is></c>";
            }
            var data = new StringBuilder("<row>").Append(string.Concat(head.Select(C))).Append("</row>");
            foreach (var r in rows) data.Append("<row>").Append(string.Concat(r.Select(C))).Append("</row>");
            if (File.Exists(path)) File.Delete(path);
            using (var zip = ZipFile.Open(path, ZipArchiveMode.Create))
            {
                void Part(string name, string xml)
                {
                    using (var w = new StreamWriter(zip.CreateEntry(name).Open(), new UTF8Encoding(false)))
                        w.Write("<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>" + xml);
                }
                Part("[Content_Types].xml", $"<Types xmlns=\"{ns}package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/>"
                    + "<Override PartName=\"/xl/workbook.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml\"/><Override PartName=\"/xl/worksheets/sheet1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml\"/></Types>");
                Part("_rels/.rels", $"<Relationships xmlns=\"{rel}\"><Relationship Id=\"rId1\" Type=\"{ns}officeDocument/2006/relationships/officeDocument\" Target=\"xl/workbook.xml\"/></Relationships>");
                Part("xl/workbook.xml", $"<workbook xmlns=\"{ml}\" xmlns:r=\"{ns}officeDocument/2006/relationships\"><sheets><sheet name=\"{SecurityElement.Escape(string.IsNullOrEmpty(sheet) ? "Sheet1" : sheet)}\" sheetId=\"1\" r:id=\"rId1\"/></sheets></workbook>");
                Part("xl/_rels/workbook.xml.rels", $"<Relationships xmlns=\"{rel}\"><Relationship Id=\"rId1\" Type=\"{ns}officeDocument/2006/relationships/worksheet\" Target=\"worksheets/sheet1.xml\"/></Relationships>");
                Part("xl/worksheets/sheet1.xml", $"<worksheet xmlns=\"{ml}\"><sheetData>{data}</sheetData></worksheet>");
            }
        }

        // Lays the table out on A4 pages and shows them; the Print button appears when a printer is installed.
        public static void PrintPreview(string title, IList<string> head, IList<object[]> rows)
        {
            int next = 0;
            using (var font = new Font(FontFamily.GenericSansSerif, 8))
            using (var bold = new Font(font, FontStyle.Bold))
            using (var form = new Form { Text = title + " - Print Preview", Width = 900, Height = 700, StartPosition = FormStartPosition.CenterScreen })
            {
                bool Page(Graphics g, Rectangle m)
                {
                    float w = (float)m.Width / Math.Max(1, head.Count), h = font.GetHeight(g) + 4, y = m.Top;
                    void Line(IEnumerable<string> cells, Font f)
                    {
                        int i = 0;
                        foreach (var c in cells) g.DrawString(c, f, Brushes.Black, new RectangleF(m.Left + w * i++, y, w - 2, h));
                        y += h;
                    }
                    Line(head, bold);
                    while (next < rows.Count && y + h <= m.Bottom) Line(rows[next++].Select(Text), font);
                    return next < rows.Count;
                }
                var panel = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true, BackColor = SystemColors.AppWorkspace };
                form.Controls.Add(panel);
                for (bool more = true; more;)
                {
                    var page = new Bitmap(827, 1169);
                    using (var g = Graphics.FromImage(page)) { g.Clear(Color.White); more = Page(g, new Rectangle(78, 78, 671, 1013)); }
                    panel.Controls.Add(new PictureBox { Image = page, SizeMode = PictureBoxSizeMode.AutoSize, Margin = new Padding(10) });
                }
                bool printers;
                try { printers = PrinterSettings.InstalledPrinters.Count > 0; } catch (Exception) { printers = false; }
                if (printers)
                {
                    var print = new Button { Text = "Print", Dock = DockStyle.Top };
                    print.Click += (s, e) =>
                    {
                        using (var doc = new PrintDocument { DocumentName = title })
                        {
                            doc.BeginPrint += (o, a) => next = 0;
                            doc.PrintPage += (o, a) => a.HasMorePages = Page(a.Graphics, a.MarginBounds);
                            doc.Print();
                        }
                    };
                    form.Controls.Add(print);
                }
                form.ShowDialog();
                foreach (PictureBox p in panel.Controls) p.Image.Dispose();
            }
        }
    }
}
