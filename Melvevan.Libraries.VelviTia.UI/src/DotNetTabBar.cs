/*
 * Paints a TabControl whose tabs run down the left edge, and adds helpers to remove, reinsert and
 * step through pages. The constructor turns on owner painting with fixed-size tabs, and
 * CreateHandle forces left alignment. On each paint, OnPaint redraws the whole surface:
 * background, borders, then every tab, giving the selected one a bold font, an optional chevron
 * and an optional underline. DrawTabContents places an ImageList icon before the text and passes
 * the rest of the area to DrawTabText. The page helpers work only through TabPages and
 * SelectedIndex, so the new look appears when the base control repaints.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Linq;
using System.Windows.Forms;

namespace Melvevan.Libraries.VelviTia.UI
{
    public class DotNetTabBar : TabControl
    {

        [Browsable(false), DefaultValue(typeof(bool), "False")]
        public bool DrawBorders { get; set; } = false;

        [DefaultValue(typeof(Color), "White")]
        public Color BackgroundColor { get; set; } = Color.White;

        [DefaultValue(typeof(Color), "Gainsboro")]
        public Color SelectedTabBackColor { get; set; } = Color.Gainsboro;

        [DefaultValue(typeof(Color), "Orange")]
        public Color SelectedTabUnderlineColor { get; set; } = Color.Orange;

        [DefaultValue(typeof(Color), "DimGray")]
        public Color TabTextColor { get; set; } = Color.DimGray;

        [DefaultValue(typeof(bool), "False")]
        public bool UnderlineSelectedTab { get; set; } = false;

        [DefaultValue(typeof(bool), "True")]
        public bool DrawChevron { get; set; } = true;

        [DefaultValue(typeof(int), "16")]
        public int ChevronHeight { get; set; } = 16;

        [DefaultValue(typeof(int), "5")]
        public int ChevronWidth { get; set; } = 5;

        [DefaultValue(typeof(Color), "Orange")]
        public Color ChevronBackColor { get; set; } = Color.Orange;

        public DotNetTabBar()
        {
            // UserPaint sends all drawing through OnPaint instead of the native tab painting, and
            // ResizeRedraw repaints the whole control on every resize, which the full-height
            // border lines rely on.
            SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer, true);
            DoubleBuffered = true;

            // Fixed size mode gives every tab the same rectangle size from GetTabRect, and OnPaint
            // uses ItemSize.Height as the horizontal extent of the tab strip when placing the
            // content border and the chevron.
            SizeMode = TabSizeMode.Fixed;
            ItemSize = new Size(50, 136);
        }

        protected override void CreateHandle()
        {
            base.CreateHandle();
            // This is assigned each time a handle is created, so the tabs run down the left edge
            // whatever Alignment was set to before.
            Alignment = TabAlignment.Left;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics G = e.Graphics;
            using (
                Pen p = new Pen(SelectedTabBackColor))
            using (
                SolidBrush backgroundBrush = new SolidBrush(BackgroundColor))
            using (
                SolidBrush tabBackBrush = new SolidBrush(SelectedTabBackColor))
            using (
                Pen tabUnderlinePenSelected = new Pen(SelectedTabUnderlineColor, 2.0f))
            using (
                Font fntTabFontBold = new Font(Font.FontFamily, Font.Size, FontStyle.Bold))
            using (
                SolidBrush tabTextBrush = new SolidBrush(TabTextColor))
            {
                // The surface is cleared and filled with the background first, because every paint
                // redraws everything from scratch.
                G.Clear(BackgroundColor);
                G.SmoothingMode = SmoothingMode.HighQuality;
                G.InterpolationMode = InterpolationMode.NearestNeighbor;
                G.TextRenderingHint = TextRenderingHint.ClearTypeGridFit;

                G.FillRectangle(
                    backgroundBrush,
                    new Rectangle(
                        0, 0,
                        Width, Height)
                    );

                if (DrawBorders) // Draw the right border
                {
                    G.DrawLine(
                        p,
                        new Point(Width - 1, 0),
                        new Point(Width - 1, Height - 1)
                        );

                    // Draw the top border
                    G.DrawLine(
                        p,
                        new Point(ItemSize.Height + 1, 0),
                        new Point(Width - 1, 0)
                        );

                    // Draw the bottom border
                    G.DrawLine(
                        p,
                        new Point(ItemSize.Height + 3, Height - 1),
                        new Point(Width - 1, Height - 1)
                        );

                }

                // Draw the content border
                G.DrawLine(
                    p,
                    new Point(ItemSize.Height + 3, 0),
                    new Point(ItemSize.Height + 3, 999)
                    );


                // Draw the tabs
                for (int iTabIndex = 0, loopTo = TabCount - 1; iTabIndex <= loopTo; iTabIndex++)
                {
                    // The pad rectangle moves the tab rect 2 pixels up and left, makes it 3 wider
                    // and 1 shorter; for example, a tab at (2, 2, 136, 50) becomes (0, 0, 139,
                    // 49).
                    Rectangle rtTab = GetTabRect(iTabIndex);
                    Rectangle rectPad = new Rectangle(
                        new Point(rtTab.Location.X - 2, rtTab.Location.Y - 2),
                        new Size(rtTab.Width + 3, rtTab.Height - 1)
                        );
                    // Only the tab at SelectedIndex gets the filled background, the outline, the
                    // chevron and the bold text.
                    if (iTabIndex == SelectedIndex) // Draw the active tabs
                    {
                        G.FillRectangle(
                            tabBackBrush,
                            rectPad
                            );

                        G.DrawRectangle(
                            p,
                            rectPad
                            );

                        if (DrawChevron)
                        {
                            // The chevron is centred on the tab's mid-height, offset by the same 2
                            // pixels as the pad; with a tab Y of 2, a height of 50 and
                            // ChevronHeight 16, the centre is 25, the top 17 and the bottom 33.
                            int chevronCenter = Convert.ToInt32(rtTab.Height / 2.0) + rtTab.Location.Y - 2;
                            int chevronTop = Convert.ToInt32(chevronCenter - ChevronHeight / 2.0);
                            int chevronBottom = Convert.ToInt32(chevronCenter + ChevronHeight / 2.0);
                            // The apex sits at ItemSize.Height - ChevronWidth and the base at
                            // ItemSize.Height + 4, so with 136 and 5 the triangle runs from x 131
                            // to 140 and points left into the tab, with its base just past the
                            // content border.
                            var chevron = new Point[] { new Point((ItemSize.Height - ChevronWidth), chevronCenter), new Point(ItemSize.Height + 4, chevronTop), new Point(ItemSize.Height + 4, chevronBottom) };
                            using (SolidBrush chevronBrush = new SolidBrush(ChevronBackColor))
                            {
                                G.FillPolygon(chevronBrush, chevron);
                            }
                            G.DrawPolygon(p, chevron);
                        }

                        // The selected tab is drawn in the bold copy of the control font that is
                        // created at the top of OnPaint.
                        DrawTabContents(G, iTabIndex, tabTextBrush, rectPad, fntTabFontBold);



                        // The underline follows the bottom edge of the pad rectangle, from its
                        // left to its right.
                        if (UnderlineSelectedTab)
                        {
                            G.DrawLine(
                         tabUnderlinePenSelected,
                         new Point(rectPad.Location.X, rectPad.Bottom),  // Bottom Left
                         new Point(rectPad.Right, rectPad.Bottom)        // Bottom Right
                         );
                        }
                    }
                    else // Draw the inactive tabs
                    {
                        // Inactive tabs get the plain background, plus a line on their right edge
                        // that separates them from the content area.
                        G.FillRectangle(
                            backgroundBrush,
                            rectPad
                            );

                        G.DrawLine(
                            p,
                            new Point(rectPad.Right, rectPad.Top),
                            new Point(rectPad.Right, rectPad.Bottom)
                            );

                        // Inactive tabs use the control's own Font, not the bold copy.
                        DrawTabContents(G, iTabIndex, tabTextBrush, rectPad, Font);

                    }
                }
            }
        }

        private void DrawTabContents(Graphics G, int iTabIndex, Brush tabTextBrush, Rectangle rtTab, Font fntTabFont)
        {
            Rectangle rt = rtTab;
            // The image is looked up through the page's ImageIndex; any exception from the lookup
            // or the drawing is caught, and the text is still drawn in the unshifted rectangle.
            if (ImageList != null)
            {
                try
                {
                    if (!(ImageList.Images[TabPages[iTabIndex].ImageIndex] == null))
                    {
                        // The text rectangle is moved right by the image width plus 10, leaving 8
                        // pixels before the image and 2 after it; for example, a 16 by 16 image in
                        // a tab at Y 0 with height 49 is drawn at y 16.5.
                        rt = new Rectangle(rtTab.X + ImageList.ImageSize.Width + 10, rtTab.Y, rtTab.Width, rtTab.Height);
                        float x = rtTab.Location.X + 8;
                        float y = Convert.ToSingle(rtTab.Location.Y + rtTab.Height / 2.0 - ImageList.ImageSize.Height / 2.0);

                        G.DrawImage(ImageList.Images[TabPages[iTabIndex].ImageIndex], x, y);
                    }
                }
                catch (Exception)
                {
                }
            }
            DrawTabText(G, iTabIndex, tabTextBrush, rt, fntTabFont);
        }

        private void DrawTabText(Graphics G, int iTabIndex, Brush tabTextBrush, Rectangle rt, Font fntTabFont)
        {
            // The text is centred vertically and aligned to the near (left) edge of the given
            // rectangle.
            using (StringFormat textFormat = new StringFormat()
                {
                    LineAlignment = StringAlignment.Center,
                    Alignment = StringAlignment.Near
                })
            {
                G.DrawString(
                    TabPages[iTabIndex].Text,
                    fntTabFont,
                    tabTextBrush,
                    rt,
                    textFormat
                );
            }
        }

        public void Supress(TabPage page)
        {
            // Removing the page keeps the TabPage object, so the caller can hand it back to
            // Unsupress later.
            TabPages.Remove(page);
        }

        /// <summary>
        /// Insert the supressed page back into the tab bar. Supressed page will be placed after the page defined in "showAfter".
        /// </summary>
        public void Unsupress(TabPage page, TabPage showAfter)
        {
            // A page that is already present is left where it is, so calling this twice never adds
            // a duplicate.
            if (!TabPages.Contains(page))
            {
                if (showAfter == null)
                {
                    TabPages.Insert(0, page);
                }
                else
                {
                    // If showAfter is not in TabPages, IndexOf returns -1 and the page is inserted
                    // at index 0, the same as passing null.
                    TabPages.Insert(TabPages.IndexOf(showAfter) + 1, page);
                }
            }
        }

        /// <summary>
        /// Select the next index in the tab bar.
        /// </summary>
        public void SelectNextTab()
        {
            var loc = SelectedIndex;
            // This never wraps around: on the last tab nothing changes, and with SelectedIndex at
            // -1 and at least one page, tab 0 is selected.
            if (loc + 1 < TabCount)
            {
                this.SelectedIndex = loc + 1;
            }
        }

        /// <summary>
        /// Select the previous index in the tab bar.
        /// </summary>
        public void SelectPrevioustTab()
        {
            var loc = SelectedIndex;
            // This never wraps around: on the first tab, or with no selection, nothing changes.
            if (loc > 0)
            {
                this.SelectedIndex = loc - 1;
            }
        }

        /// <summary>
        /// Checks if the currently selected tab is the last tab in the tab bar.
        /// </summary>
        /// <returns></returns>
        public bool IsOnLastPage()
        {
            // This compares references with the last TabPage; if there are no pages, Last throws
            // InvalidOperationException.
            return SelectedTab == TabPages.Cast<TabPage>().Last();
        }

        /// <summary>
        /// Checks if the currently selected tab is the first tab in the tab bar.
        /// </summary>
        /// <returns></returns>
        public bool IsOnFirstPage()
        {
            // This compares references with the first TabPage; if there are no pages, First throws
            // InvalidOperationException.
            return SelectedTab == TabPages.Cast<TabPage>().First();
        }

    }
}
