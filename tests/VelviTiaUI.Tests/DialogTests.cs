/*
 * Drives WinForms dialogs and controls from tests: OnDialog hooks Application.Idle so that, once
 * HandleError opens a modal error dialog, the test reads and clicks its controls, then closes it.
 * WithHandler routes ExceptionHelper through DefaultErrorDialog and afterwards restores the static
 * Silent and FriendlyMode flags. Tab bar tests render a DotNetTabBar to a bitmap to sample
 * colours, and check how hiding, restoring and stepping through pages behaves.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using Melvevan.Libraries.VelviTia.UI;
using Melvevan.Libraries.VelviTia.UI.ErrorHandling;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace VelviTiaUI.Tests
{
    public class DialogTests
    {
        /// <summary>Runs the steps on the next modal dialog once its message loop is idle; returns a check that rethrows their failure.</summary>
        private static Action OnDialog(Action<Form> steps)
        {
            Exception failure = null;
            EventHandler idle = null;
            // The handler must be attached before the dialog opens; the modal loop raises Idle,
            // and the last visible modal form is taken as the dialog.
            idle = (s, e) =>
            {
                var form = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Visible && f.Modal);
                // Idle can fire before the dialog is visible; returning waits for the next Idle.
                if (form == null) return;
                // Detaching before the steps run means they run only once.
                Application.Idle -= idle;
                // If a step fails, the dialog is closed so the modal call returns instead of
                // blocking the test, and the failure is kept.
                try { steps(form); }
                catch (Exception ex) { failure = ex; form.Close(); }
            };
            Application.Idle += idle;
            // The returned check also detaches the handler in case no dialog ever appeared, then
            // rethrows any captured failure.
            return () => { Application.Idle -= idle; if (failure != null) throw failure; };
        }

        /// <summary>
        /// The search covers nested controls, and Single throws unless exactly one control has the
        /// name.
        /// </summary>
        private static T Find<T>(Form form, string name) where T : Control => (T)form.Controls.Find(name, true).Single();

        private static void WithHandler(Action act)
        {
            ExceptionHelper.CustomErrorHandler += DefaultErrorDialog.DefaultErrorDialogHandler;
            try { act(); }
            finally { ExceptionHelper.CustomErrorHandler -= DefaultErrorDialog.DefaultErrorDialogHandler; ExceptionHelper.Silent = ExceptionHelper.FriendlyMode = false; }
        }

        [Fact]
        public void ErrorDialogShowsTheMessageAndTheReport()
        {
            string message = null, details = null;
            bool okInside = false;
            // okInside holds only if the OK button lies wholly within the dialog's client area on
            // screen.
            var check = OnDialog(f => { message = Find<Label>(f, "lblMessage").Text; details = Find<TextBox>(f, "txtDetails").Visible ? Find<TextBox>(f, "txtDetails").Text : null; var ok = Find<Button>(f, "cmdOK"); okInside = f.RectangleToScreen(f.ClientRectangle).Contains(ok.RectangleToScreen(ok.ClientRectangle)); ok.PerformClick(); });
            WithHandler(() => ExceptionHelper.HandleError(new InvalidOperationException("disk full"), "while saving"));
            check();
            // The message label is expected to start with the exception message and end with the
            // context text.
            Assert.StartsWith("disk full", message);
            Assert.EndsWith("while saving", message);
            Assert.Contains("Message   : disk full", details);
            Assert.True(okInside);
        }

        [Fact]
        public void FriendlyErrorDialogHidesTheReport()
        {
            bool? detailsShown = null;
            var check = OnDialog(f => { detailsShown = Find<TextBox>(f, "txtDetails").Visible; Find<Button>(f, "cmdOK").PerformClick(); });
            // In friendly mode the details box must be hidden.
            WithHandler(() => { ExceptionHelper.FriendlyMode = true; ExceptionHelper.HandleError(new Exception("no network")); });
            check();
            Assert.False(detailsShown);
        }

        [Fact]
        public void SilentModeAndNonVisualErrorsShowNoDialog()
        {
            bool shown = false;
            var check = OnDialog(f => { shown = true; f.Close(); });
            WithHandler(() =>
            {
                // Both showVisualErrors false and Silent must suppress the dialog.
                ExceptionHelper.HandleError(new Exception("background"), showVisualErrors: false);
                ExceptionHelper.Silent = true;
                ExceptionHelper.HandleError(new Exception("quiet"));
            });
            // DoEvents processes pending messages, so a dialog that had opened would have a chance
            // to reach the handler.
            Application.DoEvents();
            check();
            Assert.False(shown);
        }
    }

    public class DotNetTabBarTests
    {
        private static DotNetTabBar NewBar(params string[] pages)
        {
            var bar = new DotNetTabBar { Size = new Size(400, 300) };
            foreach (var p in pages) bar.TabPages.Add(new TabPage(p) { Name = p });
            return bar;
        }

        [Fact]
        public void DrawsItsTabsDownTheLeftWithTheSelectedOneMarked()
        {
            using (var form = new Form { ClientSize = new Size(400, 300) })
            using (var bar = NewBar("Data", "Plot", "Export"))
            {
                form.Controls.Add(bar);
                form.Show();
                Application.DoEvents();
                using (var bmp = new Bitmap(bar.Width, bar.Height))
                {
                    // Rendering to a bitmap lets the test sample pixel colours of the painted
                    // tabs.
                    bar.DrawToBitmap(bmp, new Rectangle(Point.Empty, bmp.Size));
                    Assert.Equal(TabAlignment.Left, bar.Alignment);
                    var selected = bar.GetTabRect(0);
                    // The selected tab is painted Gainsboro and an unselected tab White, with an
                    // orange mark at x = ItemSize.Height + 2, level with the selected tab.
                    Assert.Equal(Color.Gainsboro.ToArgb(), bmp.GetPixel(selected.X + 3, selected.Bottom - 4).ToArgb());
                    Assert.Equal(Color.Orange.ToArgb(), bmp.GetPixel(bar.ItemSize.Height + 2, selected.Y - 2 + selected.Height / 2).ToArgb());
                    var other = bar.GetTabRect(1);
                    Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(other.X + 3, other.Bottom - 4).ToArgb());
                }
            }
        }

        [Fact]
        public void SuppressedPageComesBackAfterTheGivenPageAndSteppingStopsAtTheEnds()
        {
            using (var bar = NewBar("Data", "Plot", "Export"))
            {
                var plot = bar.TabPages["Plot"];
                // After Supress, Unsupress with Export puts Plot back after Export; a second call
                // with null must leave the order Data, Export, Plot.
                bar.Supress(plot);
                bar.Unsupress(plot, bar.TabPages["Export"]);
                bar.Unsupress(plot, null);
                Assert.Equal(new[] { "Data", "Export", "Plot" }, bar.TabPages.Cast<TabPage>().Select(p => p.Text));
                bar.SelectedIndex = 2;
                // Stepping forward from the last page stays on the last page, and stepping back
                // from the first stays on the first.
                bar.SelectNextTab();
                Assert.True(bar.IsOnLastPage());
                bar.SelectedIndex = 0;
                bar.SelectPrevioustTab();
                Assert.True(bar.IsOnFirstPage());
            }
        }
    }
}
