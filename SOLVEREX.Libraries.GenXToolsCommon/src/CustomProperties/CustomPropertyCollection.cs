/*
 * Holds CustomProperty objects in a Hashtable keyed by ActualName, saves them as base64
 * BinaryFormatter text, and shows them to property grids through ICustomTypeDescriptor.
 * GetProperties wraps each entry in a CustomPropertyDescriptor. The frmCustomCollection dialog is
 * handed this same instance and edits it in place, either modally or modelessly. Clear has an
 * effect only after UserClearable is set to true.
 */
using System;
using System.IO;
using System.Collections;
using System.ComponentModel;
using System.Linq;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace SOLVEREX.Libraries.GenXToolsCommon.CustomProperties
{
	[System.Serializable()]
	[System.CLSCompliant(true)]
	public class CustomPropertyCollection : Hashtable, ICustomTypeDescriptor
	{
		internal const string EMPTY = "<<Empty>>";
        private Boolean m_bUserClearable;
		public CustomPropertyCollection()
		{
		}

		/// <summary>
		/// Any exception, including bad base64 or data that is not a CustomPropertyCollection, is
		/// swallowed, so the collection stays empty or holds whatever entries were copied before
		/// the failure.
		/// </summary>
		public CustomPropertyCollection(string sBinString)
		{
			try {
				if (!string.IsNullOrEmpty(sBinString)) {

					// Input without this prefix is ignored, which leaves the collection empty.
					if (sBinString.StartsWith("AAEAAAD/////")) {
						MemoryStream oMemStream = null;

						try {
							byte[] bData = System.Convert.FromBase64String(sBinString);

							IDictionaryEnumerator oEnumerator = null;

							oMemStream = new MemoryStream(bData);

							BinaryFormatter objBinaryFormatter = new BinaryFormatter();

							objBinaryFormatter.Binder = new Melvevan.Libraries.VelviTia.Serialization.DefaultSerializationBinder();
							System.Collections.Hashtable oHash = (CustomPropertyCollection)objBinaryFormatter.Deserialize(oMemStream);
							oEnumerator = oHash.GetEnumerator();
							while (oEnumerator.MoveNext()) {
								this.Add(oEnumerator.Key, oEnumerator.Value);
							}
						} finally {
							if (oMemStream != null) {
								oMemStream.Dispose();
							}
						}
					}
				}
			}  catch (Exception) {
			}
		}

		/// <summary>
		/// BinaryFormatter calls this constructor when it rebuilds a Hashtable subclass, so
		/// Deserialize above depends on it.
		/// </summary>
		protected CustomPropertyCollection(SerializationInfo info, StreamingContext context) : base(info, context)
		{
		}

		/// <summary>
		/// A second property with the same ActualName is dropped silently and the first one stays.
		/// </summary>
		public void Add(CustomProperty Value)
		{
			if (!this.Contains(Value.ActualName)) {
				this.Add(Value.ActualName, Value);
			}
		}


		/// <summary>
		/// When UserClearable is false, this call does nothing and every entry is kept.
		/// </summary>
		public override void Clear()
		{
			if (m_bUserClearable) {
				base.Clear();
			}

            
        }


		/// <summary>
		/// On failure the user sees a message box and gets an empty string, which the string
		/// constructor reads as an empty collection.
		/// </summary>
		public string Serialize()
		{
			try {
				using (MemoryStream memStream = new MemoryStream()) {
					BinaryFormatter objBinaryFormatter = new BinaryFormatter();

					objBinaryFormatter.Serialize(memStream, this);
					return System.Convert.ToBase64String(memStream.ToArray());
				}
			} catch (Exception ex) {
				Interaction.MsgBox(ex.Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
				return "";
			}
		}

		public string GetClassName()
		{
			return TypeDescriptor.GetClassName(this, true);
		}
		public AttributeCollection GetAttributes()
		{
			return TypeDescriptor.GetAttributes(this, true);
		}
		public string GetComponentName()
		{
			return TypeDescriptor.GetComponentName(this, true);
		}
		public TypeConverter GetConverter()
		{
			return TypeDescriptor.GetConverter(this, true);
		}
		public EventDescriptor GetDefaultEvent()
		{
			return TypeDescriptor.GetDefaultEvent(this, true);
		}
		public PropertyDescriptor GetDefaultProperty()
		{
			return TypeDescriptor.GetDefaultProperty(this, true);
		}
		public object GetEditor(System.Type editorBaseType)
		{
			return TypeDescriptor.GetEditor(this, editorBaseType, true);
		}
		public EventDescriptorCollection GetEvents(Attribute[] attributes)
		{
			return TypeDescriptor.GetEvents(this, attributes, true);
		}
		public EventDescriptorCollection GetEvents()
		{
			return TypeDescriptor.GetEvents(this, true);
		}

		/// <summary>
		/// Builds one descriptor per entry, in hashtable enumeration order. Every value must be a
		/// CustomProperty, or the cast throws.
		/// </summary>
		public PropertyDescriptorCollection GetProperties(Attribute[] attributes)
		{

			PropertyDescriptor[] arrPDs = new PropertyDescriptor[this.Count];
			int iCount = 0;

			IDictionaryEnumerator oEnum = this.GetEnumerator();
			while (oEnum.MoveNext()) {
				CustomProperty oProp = (CustomProperty)this[oEnum.Key];
				arrPDs[iCount] = new CustomPropertyDescriptor(ref oProp, attributes);
				Math.Min(System.Threading.Interlocked.Increment(ref iCount), iCount - 1);

			}

			return new PropertyDescriptorCollection(arrPDs);
		}

		public PropertyDescriptorCollection GetProperties()
		{
			return this.GetProperties(new Attribute[0]);
		}

		public object GetPropertyOwner(PropertyDescriptor pd)
		{
			return this;
		}

		public delegate void PropertiesChanged_Deletegate(CustomPropertyCollection oProperties);


		public override string ToString()
		{
			return this.Count.ToString() + " Items";
		}

		public bool UserClearable {
			get { return m_bUserClearable; }
			set { m_bUserClearable = value; }
		}

		/// <summary>
		/// Blocks until the dialog closes and returns its result. Edits are applied straight to
		/// this instance.
		/// </summary>
		public DialogResult ModalEditCollection()
		{
            frmCustomCollection oForm = new frmCustomCollection();
			
			DialogResult eResult = default(DialogResult);

			string strReturn = "";
			oForm.Properties = this;
			eResult = oForm.ShowDialog();
			oForm.Dispose();


			return eResult;
		}

        /// <summary>
        /// Shows the form modelessly and returns at once. The form is not disposed here, and
        /// oHandler is passed to it for applying changes.
        /// </summary>
        public void EditCollection(PropertiesChanged_Deletegate oHandler)
        {
			
            frmCustomCollection oForm=new frmCustomCollection();
            oForm.SetApplyChangesHandler(oHandler);
            
            oForm.Properties = this;
            oForm.Show();
        }
    }
}
