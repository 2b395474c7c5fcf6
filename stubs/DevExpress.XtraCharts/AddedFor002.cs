// Stand-in for DevExpress XtraCharts' ChartControl.ShowPrintPreview (called by 002 and 013): the chart drawn on an
// A4 landscape page in a preview window; the Print button appears when a printer is installed.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;

namespace DevExpress.XtraCharts
{
    public static class ChartControlPrinting
    {
        public static void ShowPrintPreview(this ChartControl chart)
        {
            using (var ms = new MemoryStream())
            {
                chart.ExportToImage(ms, ImageFormat.Png);
                using (var img = Image.FromStream(ms))
                using (var page = new Bitmap(1169, 827))
                using (var form = new Form { Text = "Print Preview", Width = 1200, Height = 900, StartPosition = FormStartPosition.CenterScreen })
                {
                    void Draw(Graphics g, Rectangle m)
                    {
                        float f = Math.Min((float)m.Width / img.Width, (float)m.Height / img.Height);
                        g.DrawImage(img, m.Left, m.Top, img.Width * f, img.Height * f);
                    }
                    using (var g = Graphics.FromImage(page)) { g.Clear(Color.White); Draw(g, new Rectangle(78, 78, 1013, 671)); }
                    form.Controls.Add(new PictureBox { Image = page, Dock = DockStyle.Fill, SizeMode = PictureBoxSizeMode.Zoom, BackColor = SystemColors.AppWorkspace });
                    bool printers;
                    try { printers = PrinterSettings.InstalledPrinters.Count > 0; } catch (Exception) { printers = false; }
                    if (printers)
                    {
                        var print = new Button { Text = "Print", Dock = DockStyle.Top };
                        print.Click += (s, e) =>
                        {
                            using (var doc = new PrintDocument { DocumentName = chart.Name })
                            {
                                doc.DefaultPageSettings.Landscape = true;
                                doc.PrintPage += (o, a) => Draw(a.Graphics, a.MarginBounds);
                                doc.Print();
                            }
                        };
                        form.Controls.Add(print);
                    }
                    form.ShowDialog();
                }
            }
        }
    }
}
