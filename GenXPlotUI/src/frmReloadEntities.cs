/*
 * Offers the data sources of a data set that keeps no linked data, so the user picks the ones to
 * load again now. Reload closes the dialog and raises ApplyRefresh with the ticked names once the
 * code that showed the dialog has finished (through its owner's message queue), so the reload never
 * runs beside that code's own reads of the data set.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace GenXPlotUI
{
    public class frmReloadEntities : Form
    {
        public delegate void ApplyRefreshEventHandler(List<string> entities);
        public event ApplyRefreshEventHandler ApplyRefresh;

        internal readonly CheckedListBox lstEntities = new CheckedListBox { Name = "lstEntities", CheckOnClick = true, Location = new Point(12, 32), Size = new Size(356, 180) };

        public frmReloadEntities()
        {
            Text = "Reload Data";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(380, 254);
            var cmdReload = new Button { Name = "cmdReload", Text = "&Reload", Location = new Point(212, 222), DialogResult = DialogResult.OK };
            var cmdCancel = new Button { Name = "cmdCancel", Text = "&Cancel", Location = new Point(293, 222), DialogResult = DialogResult.Cancel };
            cmdReload.Click += (s, e) => RaiseWhenDone(lstEntities.CheckedItems.Cast<string>().ToList());
            Controls.AddRange(new Control[] { new Label { Text = "This Data Set keeps no data. Choose the Data Sources to load now:", Location = new Point(12, 10), Size = new Size(356, 20) }, lstEntities, cmdReload, cmdCancel });
            AcceptButton = cmdReload;
            CancelButton = cmdCancel;
        }

        /// <summary>
        /// A timer on the window's thread waits until this dialog has been disposed (the modal loop may still run
        /// timers and queued messages while it ends), so the reload starts after the code that showed the dialog.
        /// </summary>
        private void RaiseWhenDone(List<string> entities)
        {
            var timer = new Timer { Interval = 20 };
            timer.Tick += (s, e) =>
            {
                if (!IsDisposed) return;
                timer.Dispose();
                ApplyRefresh?.Invoke(entities);
            };
            timer.Start();
        }

        /// <summary>All names start ticked.</summary>
        public List<string> Entities
        {
            get => lstEntities.Items.Cast<string>().ToList();
            set
            {
                lstEntities.Items.Clear();
                foreach (string s in value) lstEntities.Items.Add(s, true);
            }
        }
    }
}
