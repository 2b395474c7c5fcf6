/*
 * Shows sets of measurements as ScottPlot population series and replaces the plot's default
 * right-click menu with its own. Initialize skips empty sets and wraps each remaining set in a
 * one-population series. It then colours the series by position and shows a legend only for two or
 * more. Zoom resets and image rendering both work on the same underlying plot.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using ScottPlot;

namespace PopulationAnalysis
{
    public class PlotSurface : UserControl
    {
        private System.ComponentModel.IContainer components = null;
        private FormsPlot formsPlot;

        #region Creation -------------------------------------------------------

        public PlotSurface()
        {
            InitializeComponent();
            // The default handler is removed first so that only the menu built here opens on a
            // right-click.
            formsPlot.RightClicked -= formsPlot.DefaultRightClickEvent;
            formsPlot.RightClicked += formsPlot_RightClicked;
            // Clearing here shows the titled empty chart before any data is given.
            Clear();
        }

        public void Clear()
        {
            formsPlot.Plot.Clear();
            formsPlot.Plot.Title("Population(s)");
            formsPlot.Plot.XAxis.Ticks(false);
            formsPlot.Plot.XAxis.Grid(false);
            formsPlot.Refresh(false, false);
        }

        public void Initialize(IEnumerable<PopulationDefinition> populations)
        {
            Clear();

            // This is a lazy query that is re-run for each use, so the source must yield the same
            // items in the same order every time. Every Data must be non-null, and sets with no
            // values are skipped.
            var validPopulations = populations.Where(x => x.Data.Any());
            if (validPopulations.Any())
            {
                // The colours are taken in the same order as the series so that index i refers to
                // one population in both lists.
                var colors = validPopulations.Select(x => x.Color).ToList();
                var popSeries = validPopulations.Select(x => new ScottPlot.Statistics.PopulationSeries(new ScottPlot.Statistics.Population[] { new ScottPlot.Statistics.Population(x.Data) }, x.DisplayName));
                var popMultiSeries = new ScottPlot.Statistics.PopulationMultiSeries(popSeries.ToArray());
                var popPlot = formsPlot.Plot.AddPopulations(popMultiSeries);

                // For the sets A (empty), B and C, series 0 is B and gets B's colour.
                for (int i = 0; i < popMultiSeries.seriesCount; i++)
                    popMultiSeries.multiSeries[i].color = colors[i];

                // With a single series the title alone identifies it, so the legend is hidden.
                formsPlot.Plot.Legend(popMultiSeries.seriesCount > 1, Alignment.LowerLeft);
                formsPlot.Plot.AxisAuto();
            }

            // This refresh also runs when nothing was valid, so a cleared chart is still shown.
            formsPlot.Refresh(false, false);
        }

        /// <summary>
        /// This only resets the axis limits; unlike the menu handler it does not refresh the
        /// control.
        /// </summary>
        public void FitAll()
        {
            formsPlot.Plot.AxisAuto();
        }

        public Bitmap GetBitmap(int width, int height)
        {
            return formsPlot.Plot.Render(width, height);
        }

        #endregion Creation ----------------------------------------------------
        #region Handlers -------------------------------------------------------

        private void formsPlot_RightClicked(object sender, EventArgs e)
        {
            var menu = new ContextMenuStrip();
            menu.Items.Add(new ToolStripMenuItem("Copy to Clipbaord", null, CopyToClipboard));
            menu.Items.Add(new ToolStripMenuItem("Undo Zoom / Pan", null, FitAllInternal));
            menu.Closed += (s, args) => BeginInvoke(new Action(menu.Dispose));
            menu.Show(Cursor.Position);
        }

        private void FitAllInternal(object sender, EventArgs e)
        {
            formsPlot.Plot.AxisAuto();
            formsPlot.Refresh(false, false);
        }

        private void CopyToClipboard(object sender, EventArgs e)
        {
            // Passing true keeps the image on the clipboard after the application exits.
            using (var bmp = formsPlot.Plot.Render(false))
                Clipboard.SetDataObject(bmp, true);
        }

        #endregion Handlers ----------------------------------------------------
        #region Designer -------------------------------------------------------

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Dock Fill makes the plot resize with this control.
        /// </summary>
        private void InitializeComponent()
        {
            formsPlot = new FormsPlot();
            SuspendLayout();
            formsPlot.BackColor = Color.White;
            formsPlot.Dock = DockStyle.Fill;
            formsPlot.Location = new Point(0, 0);
            formsPlot.Name = "formsPlot";
            formsPlot.Size = new Size(800, 450);
            formsPlot.TabIndex = 0;
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(formsPlot);
            Name = "PlotSurface";
            Size = new Size(800, 450);
            ResumeLayout(false);
        }

        #endregion Designer ----------------------------------------------------
    }

    public class PopulationDefinition
    {
        public PopulationDefinition() { }
        public double[] Data { get; set; }
        public string DisplayName { get; set; }
        /// <summary>
        /// This colour is applied to the series built from this definition.
        /// </summary>
        public Color Color { get; set; }
    }
}
