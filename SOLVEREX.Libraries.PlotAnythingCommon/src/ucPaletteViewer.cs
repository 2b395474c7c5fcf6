/*
 * Shows a palette in a single-column ListView with no header: each colour becomes a row that shows
 * its ARGB components, with the row's background set to that colour. RefreshColors replaces all
 * rows, and a resize handler keeps the column as wide as the list.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.PlotAnythingCommon
{
    public class ucPaletteViewer : UserControl
    {
        /// <summary>
        /// Row text, e.g. opaque red gives "A: 255, R: 255, G: 0, B:0".
        /// </summary>
        private const string TEXT_MASK = "A: {0}, R: {1}, G: {2}, B:{3}";

        //UserControl overrides dispose to clean up the component list.
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //'Required by the Windows Form Designer
        private IContainer components = null;

        internal ListView lvColors;

        internal ColumnHeader ColumnHeader1;
        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        private void InitializeComponent()
        {
            this.lvColors = new System.Windows.Forms.ListView();
            this.ColumnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.SuspendLayout();
            // 
            // lvColors
            // 
            this.lvColors.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.lvColors.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.ColumnHeader1});
            this.lvColors.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lvColors.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this.lvColors.Location = new System.Drawing.Point(0, 0);
            this.lvColors.Name = "lvColors";
            this.lvColors.Size = new System.Drawing.Size(239, 399);
            this.lvColors.TabIndex = 1;
            this.lvColors.UseCompatibleStateImageBehavior = false;
            this.lvColors.View = System.Windows.Forms.View.Details;
            // 
            // ColumnHeader1
            // 
            this.ColumnHeader1.Text = "Default";
            this.ColumnHeader1.Width = 202;
            // 
            // ucPaletteViewer
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.lvColors);
            this.Name = "ucPaletteViewer";
            this.Size = new System.Drawing.Size(239, 399);
            this.ResumeLayout(false);

        }

        public void RefreshColors(Color[] aPalette)
        {
            try
            {
                // Repainting stops while the rows are rebuilt; the finally block always calls
                // EndUpdate, so the list never stays frozen. A null palette leaves the list empty.
                lvColors.BeginUpdate();
                lvColors.Items.Clear();

                foreach (var color in aPalette)
                {
                    var newitem = lvColors.Items.Add(string.Format(TEXT_MASK, color.A, color.R, color.G, color.B));
                    newitem.BackColor = color;
                }
            }
            catch (Exception)
            {

            }
            finally
            {
                lvColors.EndUpdate();
            }
        }

        public ucPaletteViewer():base() 
        {
            //This call is required by the Windows Form Designer.
            InitializeComponent();
            // Subscribed after InitializeComponent, because lvColors is created there.
            lvColors.Resize += lvColors_Resize;
        }

        /// <summary>
        /// The column is 5 less than the list width, e.g. a 239-wide list gets a 234-wide column.
        /// </summary>
        private void lvColors_Resize(object sender, EventArgs e)
        {
            //Make the column as long as client area
            lvColors.Columns[0].Width = lvColors.Width - 5;
        }
    }
}
