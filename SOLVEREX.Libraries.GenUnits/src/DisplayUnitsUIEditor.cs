/*
 * Lets a property grid edit a cDisplayUnits value through the frmDisplayUnits dialog, which the
 * designer's editor service shows modally.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms.Design;

namespace SOLVEREX.Libraries.GenUnits
{
    public class DisplayUnitsUIEditor : UITypeEditor
    {
        private IWindowsFormsEditorService service;

        public override Object EditValue(ITypeDescriptorContext context, IServiceProvider provider, Object value)
        {
            using (var oFrmDisplayUnits = new frmDisplayUnits())
            // Without a context instance, a provider or an editor service the dialog is never
            // shown and the incoming value is returned unchanged; Cancel also returns it as is.
            if ((context != null && context.Instance != null) && (provider != null))
            {
                service = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
                if ((service != null))
                {
                    oFrmDisplayUnits.DisplayUnits = (cDisplayUnits) value;
                    oFrmDisplayUnits.Text = "Edit Display Units";
                    if ((service.ShowDialog(oFrmDisplayUnits) == System.Windows.Forms.DialogResult.OK))
                    {
                        // The dialog edits the passed object in place, so this is that same object
                        // unless the incoming value was null.
                        value = oFrmDisplayUnits.DisplayUnits;
                    }
                }
            }
            return value;
        }

        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            if ((context != null && context.Instance != null))
            {
                return UITypeEditorEditStyle.Modal;
            }
            else
                return base.GetEditStyle(context);
        }
    }
}
