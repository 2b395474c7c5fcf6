/*
 * Shows a DevExpress overlay form over a control and closes it again; CloseOverlayForm takes the
 * handle that ShowOverlayForm returns, which may be null.
 */
using System;
using System.Windows.Forms;

using DevExpress.XtraEditors;
using DevExpress.XtraSplashScreen;

namespace SOLVEREX.Controls.DevExpressExtensions.SplashScreen
{
    public static class SplashScreenExtensions
    {

        public static IOverlaySplashScreenHandle ShowOverlayForm(this Control control)
        {
            // Stays null if the control has no window handle, and CloseOverlayForm then does
            // nothing.
            IOverlaySplashScreenHandle handle = null;
            //  The target Control must be loaded.

            if (control.Handle != IntPtr.Zero)
                handle = SplashScreenManager.ShowOverlayForm(control, OverlayWindowOptions.Default);
            return handle;
        }
        public static void CloseOverlayForm(this Control control, IOverlaySplashScreenHandle handle)
        {
            if (handle != null)
                SplashScreenManager.CloseOverlayForm(handle);
        }
  

    }
}
