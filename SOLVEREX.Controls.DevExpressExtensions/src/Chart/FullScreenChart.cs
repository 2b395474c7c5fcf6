/*
 * Shows a copy of a given chart in a maximized window whose toolbar saves the chart image to a
 * file or copies it to the clipboard. The constructor locks the toolbar and clones the chart, and
 * the Load handler adds the clone to the form and docks it to fill the window.
 */
using DevExpress.Utils.Menu;
using DevExpress.XtraBars;
using System;
using System.Windows.Forms;
using DevExpress.XtraCharts;
using SOLVEREX.Controls.DevExpressExtensions.Utils;
using SOLVEREX.Controls.DevExpressExtensions.Bars;
using SOLVEREX.Controls.DevExpressExtensions.Properties;

namespace SOLVEREX.Controls.DevExpressExtensions.Chart
{
    public partial class FullScreenChart : Form
    {
        private DevExpress.XtraCharts.ChartControl _chart;

        public FullScreenChart(DevExpress.XtraCharts.ChartControl chart)
        {
            this.Load += Me_Load;
            InitializeComponent();
            barManager.ApplyDefaultOptions();
            // The form shows the clone returned by CloneWithHandlers, not the chart that was
            // passed in.
            this._chart = chart.CloneWithHandlers();
        }

        private void Me_Load(object sender, EventArgs e)
        {
            WindowState = FormWindowState.Maximized;
            Controls.Add(_chart);
            _chart.Dock = DockStyle.Fill;

        }

        private void bbiImageToFile_ItemClick(object sender, ItemClickEventArgs e)
        {
            // Both image buttons render the clone with GetChartVectorImage.
            Imaging.SaveImageWithDialog(_chart.GetChartVectorImage(), "Chart");
        }

        private void bbiimageToClip_ItemClick(object sender, ItemClickEventArgs e)
        {
            using (var image = _chart.GetChartVectorImage())
            {
                Clipboard.SetImage(image);
            }
        }

        private void bbiAsVector_ItemClick(object sender, ItemClickEventArgs e)
        {
        }
    }
}
