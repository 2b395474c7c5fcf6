/*
 * Lists log events in a DevExpress grid that is bound to a BindingList, with the newest entries
 * first. AddLog may be called from any thread and adds each entry on the UI thread. Every addition
 * updates the per-severity counts on the four toggle buttons and scrolls to the top row. The Level
 * column shows an icon chosen per event, and the checked buttons build a column filter that hides
 * unwanted severities.
 */
using DevExpress.XtraEditors;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using SOLVEREX.Controls.DevExpressExtensions.Grid;
using Melvevan.Libraries.VelviTia.GenericEventBus;
using Microsoft.Extensions.Logging;
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

namespace GenXPlotUI
{
    public partial class ucLogDisplay : UserControl
    {
        /// <summary>
        /// Bound directly as the grid's data source, so any add or clear here updates the grid.
        /// </summary>
        BindingList<ILogEvent> _logs = new BindingList<ILogEvent>();

        /// <summary>
        /// The filter is applied right after the designer sets the default checked buttons, so
        /// Debug and Trace start hidden. ListChanged is hooked last, after the grid is bound.
        /// </summary>
        public ucLogDisplay()
        {
            this.InitializeComponent();
            this.grdLogs.DataSource = this._logs;
            GridExtensions.ApplyDefaultOptions(this.grvLogs, false, false, false);
            this.UpdateLogFilter();
            this._logs.ListChanged += this._logs_ListChanged;
        }

        public bool ShowMessages { get; set; }

        public bool ShowWarnings { get; set; }

        public bool ShowErrors { get; set; }

        /// <summary>
        /// Invoke is synchronous, so a background caller waits until the entry is in the list and
        /// its ListChanged work is done.
        /// </summary>
        public void AddLog(ILogEvent logEvent)
        {
            if (InvokeRequired)
            {
                Invoke(new MethodInvoker(delegate { _logs.Add(logEvent); }));
            }
            else
            {
                _logs.Add(logEvent);
            }
        }

        public void ClearLog()
        {
            this._logs.Clear();
        }

        /// <summary>
        /// Supplies the icon for the unbound Level column from ilLogs: 0 for Information, 1 for
        /// Warning, 2 for Error and Critical, 3 for Debug. Trace and None leave the value unset and
        /// show no icon.
        /// </summary>
        private void grvLogs_CustomUnboundColumnData(object sender, CustomColumnDataEventArgs e)
        {
            if (e.Column == this.colLevel && e.IsGetData)
            {
                ILogEvent logEvent = (ILogEvent)e.Row;
                switch (logEvent.Level)
                {
                    case LogLevel.Trace:
                        break;
                    case LogLevel.Debug:
                        e.Value = this.ilLogs.Images[3];
                        break;
                    case LogLevel.Information:
                        e.Value = this.ilLogs.Images[0];
                        break;
                    case LogLevel.Warning:
                        e.Value = this.ilLogs.Images[1];
                        break;
                    case LogLevel.Error:
                        e.Value = this.ilLogs.Images[2];
                        break;
                    case LogLevel.Critical:
                        e.Value = this.ilLogs.Images[2];
                        break;
                    case LogLevel.None:
                        break;
                }
            }
        }

        /// <summary>
        /// On each added item, every count is computed again over the whole list. Critical is
        /// counted with Errors and Trace with Debug, which matches how the filter groups them.
        /// </summary>
        private void _logs_ListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType == ListChangedType.ItemAdded || e.ListChangedType == ListChangedType.Reset)
            {
                this.btnErrors.Text = $"Errors [{this._logs.Where(x => x.Level == LogLevel.Error || x.Level == LogLevel.Critical).Count()}]";
                this.btnWarnings.Text = $"Warnings [{this._logs.Where(x => x.Level == LogLevel.Warning).Count()}]";
                this.btnInfos.Text = $"Information [{this._logs.Where(x => x.Level == LogLevel.Information).Count()}]";
                this.btnDebugs.Text = $"Debug [{this._logs.Where(x => x.Level == LogLevel.Debug || x.Level == LogLevel.Trace).Count()}]";
            }
            // The grid sorts by date in descending order, so row 0 is the newest entry.
            this.grvLogs.MakeRowVisible(0);
        }

        /// <summary>
        /// All four toggle buttons share this handler.
        /// </summary>
        private void btnErrors_CheckedChanged(object sender, EventArgs e)
        {
            this.UpdateLogFilter();
        }

        /// <summary>
        /// The filter starts with a term for level -1, which no LogLevel has, so each checked
        /// button can simply append an OR clause. With Errors and Warnings checked the filter
        /// becomes "[Level] = -1 OR [Level] = 4 OR [Level] = 5 OR [Level] = 3". With nothing
        /// checked, no rows pass.
        /// </summary>
        private void UpdateLogFilter()
        {
            string filter = $"[Level] = {-1}";

            if (this.btnErrors.Checked)
            {
                filter += $" OR [Level] = {(int)LogLevel.Error}";
                filter += $" OR [Level] = {(int)LogLevel.Critical}";
            }

            if (this.btnWarnings.Checked)
            {
                filter += $" OR [Level] = {(int)LogLevel.Warning}";
            }

            if (this.btnInfos.Checked)
            {
                filter += $" OR [Level] =  {(int)LogLevel.Information}";
            }

            if (this.btnDebugs.Checked)
            {
                filter += $" OR [Level] =  {(int)LogLevel.Debug}";
                filter += $" OR [Level] =  {(int)LogLevel.Trace}";
            }

            this.colLevel.FilterInfo = new ColumnFilterInfo(filter);
        }
    }
}
