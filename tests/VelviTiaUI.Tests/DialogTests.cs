using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using Melvevan.Libraries.VelviTia.UI;
using Melvevan.Libraries.VelviTia.UI.ErrorHandling;
using Melvevan.Libraries.VelviTia.UI.Licensing;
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
            idle = (s, e) =>
            {
                var form = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Visible && f.Modal);
                if (form == null) return;
                Application.Idle -= idle;
                try { steps(form); }
                catch (Exception ex) { failure = ex; form.Close(); }
            };
            Application.Idle += idle;
            return () => { Application.Idle -= idle; if (failure != null) throw failure; };
        }

        private static T Find<T>(Form form, string name) where T : Control => (T)form.Controls.Find(name, true).Single();

        [Fact]
        public void InputBoxReturnsTheEnteredText()
        {
            var check = OnDialog(f => { Find<TextBox>(f, "txtValue").Text = "Wells 2"; Find<Button>(f, "cmdOK").PerformClick(); });
            var result = InputBox.Show("Enter the name", "Name", "Wells");
            check();
            Assert.True(result.OK);
            Assert.Equal("Wells 2", result.Text);
        }

        [Fact]
        public void InputBoxValidatorRefusesAValueAndKeepsTheBoxOpen()
        {
            string shownReason = null;
            var check = OnDialog(f =>
            {
                Find<Button>(f, "cmdOK").PerformClick();
                Assert.True(f.Visible);
                shownReason = Find<Label>(f, "lblError").Text;
                Find<TextBox>(f, "txtValue").Text = "Wells 3";
                Find<Button>(f, "cmdOK").PerformClick();
            });
            var result = InputBox.Show("Enter the name", "Name", "Wells", name => name == "Wells" ? "A data source with this name exists." : null);
            check();
            Assert.Equal("A data source with this name exists.", shownReason);
            Assert.True(result.OK);
            Assert.Equal("Wells 3", result.Text);
        }

        [Fact]
        public void InputBoxCancelReturnsNotOK()
        {
            var check = OnDialog(f => Find<Button>(f, "cmdCancel").PerformClick());
            var result = InputBox.Show("Enter the name", "Name", "Wells", name => null);
            check();
            Assert.False(result.OK);
        }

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
            var check = OnDialog(f => { message = Find<Label>(f, "lblMessage").Text; details = Find<TextBox>(f, "txtDetails").Visible ? Find<TextBox>(f, "txtDetails").Text : null; Find<Button>(f, "cmdOK").PerformClick(); });
            WithHandler(() => ExceptionHelper.HandleError(new InvalidOperationException("disk full"), "while saving"));
            check();
            Assert.StartsWith("disk full", message);
            Assert.EndsWith("while saving", message);
            Assert.Contains("Message   : disk full", details);
        }

        [Fact]
        public void FriendlyErrorDialogHidesTheReport()
        {
            bool? detailsShown = null;
            var check = OnDialog(f => { detailsShown = Find<TextBox>(f, "txtDetails").Visible; Find<Button>(f, "cmdOK").PerformClick(); });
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
                ExceptionHelper.HandleError(new Exception("background"), showVisualErrors: false);
                ExceptionHelper.Silent = true;
                ExceptionHelper.HandleError(new Exception("quiet"));
            });
            Application.DoEvents();
            check();
            Assert.False(shown);
        }

        [Fact]
        public void LicenceResponseFormReturnsTheEnteredCodes()
        {
            using (var form = new frmLicResponseForm("https://licence.example/manualLicensing", "SER-1"))
            {
                var check = OnDialog(f =>
                {
                    Assert.Equal("SER-1", Find<TextBox>(f, "txtSerialNumber").Text);
                    Assert.Equal("https://licence.example/manualLicensing", Find<LinkLabel>(f, "lnkUrl").Text);
                    Find<TextBox>(f, "txtProductCode").Text = " elrevio-plot ";
                    Find<TextBox>(f, "txtResponseCode").Text = "ABC123";
                    Find<Button>(f, "cmdOK").PerformClick();
                });
                Assert.Equal(DialogResult.OK, form.ShowDialog());
                check();
                Assert.Equal("elrevio-plot", form.ProductCode);
                Assert.Equal("ABC123", form.ResponseCode);
            }
        }

        [Fact]
        public void LicenceResponseFormRefusesOKUntilBothCodesAreEntered()
        {
            using (var form = new frmLicResponseForm("https://licence.example/manualLicensing", "SER-1"))
            {
                var ok = Find<Button>(form, "cmdOK");
                Find<TextBox>(form, "txtProductCode").Text = "elrevio-plot";
                Assert.False(ok.Enabled);
                Find<TextBox>(form, "txtResponseCode").Text = "   ";
                Assert.False(ok.Enabled);
                Find<TextBox>(form, "txtResponseCode").Text = "ABC123";
                Assert.True(ok.Enabled);
            }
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
                    bar.DrawToBitmap(bmp, new Rectangle(Point.Empty, bmp.Size));
                    Assert.Equal(TabAlignment.Left, bar.Alignment);
                    var selected = bar.GetTabRect(0);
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
                bar.Supress(plot);
                bar.Unsupress(plot, bar.TabPages["Export"]);
                bar.Unsupress(plot, null);
                Assert.Equal(new[] { "Data", "Export", "Plot" }, bar.TabPages.Cast<TabPage>().Select(p => p.Text));
                bar.SelectedIndex = 2;
                bar.SelectNextTab();
                Assert.True(bar.IsOnLastPage());
                bar.SelectedIndex = 0;
                bar.SelectPrevioustTab();
                Assert.True(bar.IsOnFirstPage());
            }
        }
    }
}
