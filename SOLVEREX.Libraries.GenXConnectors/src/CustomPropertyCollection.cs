/*
 * A Hashtable of named settings that is also its own ICustomTypeDescriptor, so a property grid can
 * show its entries as properties. It can be rebuilt from a string made by the shared Utils
 * serializer, and GetSerializedString produces such a string from the whole table. Most descriptor
 * members delegate to TypeDescriptor with the custom descriptor bypassed; only
 * GetProperties(Attribute[]) turns entries into CustomPropertyDescriptor objects.
 */
using Melvevan.Libraries.VelviTia.Serialization;
using System;
using System.Collections;
using System.ComponentModel;
using System.Runtime.Serialization;

namespace SOLVEREX.Libraries.GenXConnectors
{
    [Serializable()]
    [CLSCompliant(true)]
    public class CustomPropertyCollection : Hashtable, ICustomTypeDescriptor
    {
        /// <summary>
        /// The same placeholder that CustomProperty.Name shows for an empty name.
        /// </summary>
        internal const string EMPTY = "<<Empty>>";
        /// <summary>
        /// False by default, which makes Clear a no-op until UserClearable is set.
        /// </summary>
        private bool _userClearable = false;
        public CustomPropertyCollection()
        {
        }

        public CustomPropertyCollection(string sBinString)
        {
            try
            {
                // Null or empty input gives an empty collection; deserializer errors reach the
                // caller, which is how ReloadProperties detects a bad string.
                if (!string.IsNullOrEmpty(sBinString))
                {
                    var o = Utils.DeserializeObject<Hashtable>(sBinString);
                    var x = o.GetEnumerator();
                    while (x.MoveNext())
                        Add(x.Key, x.Value);
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Required because Hashtable implements ISerializable; a formatter that deserializes this
        /// subclass calls this constructor.
        /// </summary>
        protected CustomPropertyCollection(SerializationInfo info, StreamingContext context) : base(info, context) { }

        public void Add(CustomProperty Value)
        {
            // Keyed by ActualName, and a later property with the same name is ignored, so the
            // first one added wins.
            if (!this.Contains(Value.ActualName))
            {
                this.Add(Value.ActualName, Value);
            }
        }

        public override void Clear()
        {
            if (this._userClearable)
                base.Clear();
        }

        public string GetSerializedString()
        {
            return Utils.SerializeObject(this, false);
        }

        #region "Type Conversion"
        /// <summary>
        /// Passing true bypasses this object's own descriptor; without it, TypeDescriptor would
        /// call back into these methods and recurse.
        /// </summary>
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

        public object GetEditor(Type editorBaseType)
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

        //This is what exposes Properties on the collection
        public PropertyDescriptorCollection GetProperties(Attribute[] attributes)
        {
            PropertyDescriptor[] arrayProperties = new PropertyDescriptor[this.Count];
            var propEnumerator = this.GetEnumerator();
            int propertyIndex = 0;
            while (propEnumerator.MoveNext())
            {
                // Each value is cast to CustomProperty, so every entry must be one; descriptors
                // come out in Hashtable order, not insertion order.
                CustomProperty cp = (CustomProperty)this[propEnumerator.Key];
                arrayProperties[propertyIndex] = new CustomPropertyDescriptor(ref cp, attributes);
                propertyIndex++;
            }
            return new PropertyDescriptorCollection(arrayProperties);
        }

        /// <summary>
        /// Unlike the overload above, this returns the class's real properties, not the entries.
        /// </summary>
        public PropertyDescriptorCollection GetProperties()
        {
            return TypeDescriptor.GetProperties(this, true);
        }

        public object GetPropertyOwner(PropertyDescriptor pd)
        {
            // Edits made through the entry descriptors apply to this collection.
            return this;
        }
        #endregion
        public override string ToString()
        {
            // Shown by a property grid in place of the contents, for example "3 Items".
            return this.Count.ToString() + " Items";
        }
        public bool UserClearable
        {
            get { return this._userClearable; }
            set { this._userClearable = value; }
        }
    }
}
