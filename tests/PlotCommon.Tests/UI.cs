using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace PlotCommon.Tests
{
    internal static class UI
    {
        /// <summary>Runs the steps on the next modal dialog once its message loop is idle; returns a check that rethrows their failure.</summary>
        public static Action OnDialog(Action<Form> steps)
        {
            Exception failure = null;
            EventHandler idle = null;
            idle = (s, e) =>
            {
                var form = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Visible && f.Modal);
                if (form == null) return;
                Application.Idle -= idle;
                try { steps(form); }
                catch (Exception ex) { failure = ex; form.AutoValidate = AutoValidate.Disable; form.Close(); }
            };
            Application.Idle += idle;
            return () => { Application.Idle -= idle; if (failure != null) throw failure; };
        }

        public static T Find<T>(Control parent, string name) where T : Control => (T)parent.Controls.Find(name, true).Single();

        /// <summary>A designer field of a form, for the items that are not controls (bar items, views).</summary>
        public static T Field<T>(object owner, string name) =>
            (T)owner.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(owner);

        /// <summary>Answers the save dialog: checks the proposed name, types the path and saves.</summary>
        public static void SaveAs(Form dialog, string proposedName, string path)
        {
            var name = dialog.Controls.OfType<ComboBox>().Single(c => c.GetType() == typeof(ComboBox) && c.Text == proposedName);
            name.Text = path;
            dialog.Controls.OfType<Button>().Single(b => b.Text == "Save").PerformClick();
        }
    }
}
