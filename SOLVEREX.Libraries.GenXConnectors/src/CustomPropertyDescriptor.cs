/*
 * Presents one CustomProperty of a CustomPropertyCollection to a property grid: its name, its
 * read-only and visibility flags, and its value, which edits write back into the property.
 */
using System;
using System.ComponentModel;

namespace SOLVEREX.Libraries.GenXConnectors
{
    public class CustomPropertyDescriptor : PropertyDescriptor
    {
        private readonly CustomProperty _property;

        public CustomPropertyDescriptor(ref CustomProperty property, Attribute[] attributes) : base(property.Name, attributes)
        {
            _property = property;
        }

        public override Type ComponentType => typeof(CustomPropertyCollection);
        public override bool IsReadOnly => _property.IsReadOnly;
        public override bool IsBrowsable => _property.Visible;
        public override Type PropertyType => _property.Value?.GetType() ?? typeof(object);
        public override bool CanResetValue(object component) => false;
        public override void ResetValue(object component) { }
        public override bool ShouldSerializeValue(object component) => false;
        public override object GetValue(object component) => _property.Value;
        public override void SetValue(object component, object value)
        {
            _property.Value = value;
            OnValueChanged(component, EventArgs.Empty);
        }
    }
}
