/*
 * Presents one CustomProperty of a CustomPropertyCollection to a property grid: its name, its
 * read-only and visibility flags, and its value, which edits write back into the property.
 */
using System;
using System.ComponentModel;

namespace SOLVEREX.Libraries.GenXToolsCommon.CustomProperties
{
	public class CustomPropertyDescriptor : PropertyDescriptor
	{
		private readonly CustomProperty m_oProperty;

		public CustomPropertyDescriptor(ref CustomProperty oProperty, Attribute[] attributes) : base(oProperty.Name, attributes)
		{
			m_oProperty = oProperty;
		}

		public override Type ComponentType => typeof(CustomPropertyCollection);
		public override bool IsReadOnly => m_oProperty.IsReadOnly;
		public override bool IsBrowsable => m_oProperty.Visible;
		public override Type PropertyType => m_oProperty.Value?.GetType() ?? typeof(object);
		public override bool CanResetValue(object component) => false;
		public override void ResetValue(object component) { }
		public override bool ShouldSerializeValue(object component) => false;
		public override object GetValue(object component) => m_oProperty.Value;
		public override void SetValue(object component, object value)
		{
			m_oProperty.Value = value;
			OnValueChanged(component, EventArgs.Empty);
		}
	}
}
