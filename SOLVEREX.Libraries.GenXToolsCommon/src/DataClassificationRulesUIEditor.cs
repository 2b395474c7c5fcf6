/*
 * Lets a property grid edit a rule-definition string in a modal rules dialog. GetEditStyle asks
 * for Modal only when there is an instance, and EditValue then seeds the dialog with the current
 * string and the edited attribute.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Microsoft.VisualBasic.CompilerServices;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;

namespace SOLVEREX.Libraries.GenXToolsCommon
{
    public class DataClassificationRulesUIEditor : UITypeEditor
    {
        private IWindowsFormsEditorService _service;

        /// <summary>
        /// Returns the incoming value unchanged if context, instance, provider or editor service is
        /// missing, or if the dialog is not closed with OK.
        /// </summary>
        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            using frmDataClassificationRules form = new frmDataClassificationRules();

            if (context != null && context.Instance is not null && provider is not null)
            {
                _service = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));

                if (_service is not null)
                {
                    form.RuleDefinition = Conversions.ToString(value);
                    // The edited instance must be a cDisplayAttribute, or this cast throws.
                    form.Attribute = (cDisplayAttribute)context.Instance;

                    if (form.ShowDialog() == DialogResult.OK)
                    {
                        value = form.RuleDefinition;
                    }
                }
            }

            return value;
        }
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            if (context != null && context.Instance is not null)
            {
                return UITypeEditorEditStyle.Modal;
            }
            return base.GetEditStyle(context);
        }
    }
}
