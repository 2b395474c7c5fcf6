/*
 * Lets a property grid edit a connector's FileSource through FileSourceEditor, passing the
 * protected description and extension into its file filter.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms.Design;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXConnectors

{
    public class FileSourcePropertyEditor : FileNameEditor
    {
        protected string _fileTypeDescription = "Any File";
        protected string _fileTypeExtention = "*";

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {

            // Without a context instance it falls back to the plain FileNameEditor.
            if (context == default || provider == default || context.Instance == default)
                return base.EditValue(context, provider, value);

            using (var frm = new FileSourceEditor(value as FileSource, _fileTypeDescription, _fileTypeExtention))
            {
                if (frm.ShowDialog() == DialogResult.OK)
                {
                    // On OK the edited object is returned and is also assigned to the instance's
                    // FileOrURL. Cancel returns the original value.
                    value = frm.FileSource;
                    ((IBaseFileSourceConnector)context.Instance).FileOrURL = frm.FileSource;
                }
            }
            return value;
        }

    }
}
