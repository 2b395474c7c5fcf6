/*
 * Extension methods that lock a bar manager against user customization and enable or disable the
 * control of a single bar.
 */
using DevExpress.XtraBars;
using DevExpress.XtraBars.Controls;

namespace SOLVEREX.Controls.DevExpressExtensions.Bars
{
    public static class BarExtensions
    {
        public static void ApplyDefaultOptions(this DevExpress.XtraBars.BarManager barMan)
        {
            barMan.AllowCustomization = false;
            barMan.AllowQuickCustomization = false;
            barMan.AllowMoveBarOnToolbar = false;
        }

        public static void SetEnabled(this DevExpress.XtraBars.Bar bar,bool state)
        {
            CustomBarControl barControl = bar.GetBarControl();
            // If the bar has no control, the call does nothing and the requested state is not
            // kept.
            if ( barControl != null)
            {
                barControl.Enabled = state;
            }
        }
    }
}
