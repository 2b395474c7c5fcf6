/*
 * One named setting whose read-only and visibility flags are fixed at construction and whose value
 * can change. CustomPropertyCollection keys it by ActualName and exposes it to property grids.
 */
using System;

namespace SOLVEREX.Libraries.GenXConnectors
{
    [Serializable()]
    [CLSCompliant(true)]
    public class CustomProperty
    {
        protected string sName = string.Empty;
        protected bool bReadOnly = false;
        protected bool bVisible = true;
        protected object objValue = null;
        public CustomProperty(string sName, object value)
        {
            this.sName = sName;
            this.objValue = value;
            this.bReadOnly = false;
            this.bVisible = true;
        }
        public CustomProperty(string sName, object value, bool bReadOnly, bool bVisible)
        {
            this.sName = sName;
            this.objValue = value;
            this.bReadOnly = bReadOnly;
            this.bVisible = bVisible;
        }
        public bool IsReadOnly
        {
            get { return this.bReadOnly; }
        }
        public string ActualName
        {
            get { return this.sName; }
        }
        /// <summary>
        /// Display form of the name: a null or empty name shows as &lt;&lt;Empty&gt;&gt;, while
        /// ActualName keeps the raw value used as the key.
        /// </summary>
        public string Name
        {
            get { return Convert.ToString(string.IsNullOrEmpty(this.sName) ? "<<Empty>>" : this.sName); }
        }
        public bool Visible
        {
            get { return this.bVisible; }
        }
        /// <summary>
        /// The only member that can change after construction.
        /// </summary>
        public object Value
        {
            get { return this.objValue; }
            set { this.objValue = value; }
        }
    }
}
