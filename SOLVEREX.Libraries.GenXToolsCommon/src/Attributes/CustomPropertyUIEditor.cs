/*
 * Lets a property grid edit an attribute's lookup table (colours, symbols, display order...) in
 * the modal custom properties dialog; the entries are changed in place.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using SOLVEREX.Libraries.GenXToolsCommon.CustomProperties;

namespace SOLVEREX.Libraries.GenXToolsCommon.Attributes
{
    public class CustomPropertyUIEditor : UITypeEditor
    {
        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            (value as CustomPropertyCollection)?.ModalEditCollection();
            return value;
        }

        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.Modal;
        }
    }
}
