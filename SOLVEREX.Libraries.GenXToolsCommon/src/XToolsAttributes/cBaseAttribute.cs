/*
 * Describes one data column by its table, column name and CLR type. Everything else (display name,
 * description, visibility, identity, display type, saved filter) is kept in a dictionary of
 * extended properties. Typed properties read that dictionary through GetAttributeProperty with a
 * default and mostly write strings back. Distinct values are not computed here: GetDistinct packs
 * the caller's filter choices into FilterRequestArguments and calls a delegate that the host must
 * set first. cDateAttribute turns dates into OLE Automation numbers for numeric use.
 */
using System;
using System.Collections.Generic;

using Melvevan.Libraries.VelviTia.TypeInference;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using Newtonsoft.Json;
using System.ComponentModel;
using Melvevan.Libraries.VelviTia;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Collections;

namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
{
    /// <summary>
    /// Carries the filter switches that a RequestAttributeDistinct handler receives.
    /// AdditionalFilters starts as an empty list, not null, so handlers can add to it without a
    /// check.
    /// </summary>
    public class FilterRequestArguments : EventArgs
    {
        public string SourceTableName { get; set; }
        public string SourceColumnName { get; set; }
        public bool UseDataSourceFilter { get; set; }
        public bool UseGlobalFilter { get; set; }
        public bool UseOtherAttributeFilters { get; set; }
        public bool IgnoreMyOwnFilter { get; set; }
        public string JITFilter { get; set; }
        public List<string> AdditionalFilters { get; set; }
        public bool ApplyClassifications { get; set; }

        public FilterRequestArguments()
        {
            AdditionalFilters = new List<string>();
        }
    }

    public abstract class cBaseAttribute : NotifyPropertyChangedHelper
    {
        public abstract void CommitAllProperties();
        public abstract object GetNumericValue(object value);

        protected object m_oMin;
        protected object m_oMax;

        private Dictionary<string, object> _extendedProperties;
 
        private string _srcColumnName;
        private Type _internalType;
        private string _srcTableName;

        public delegate IEnumerable<DistinctResult> RequestAttributeDistinct_Delegate(cBaseAttribute sender, FilterRequestArguments e);

        [Browsable(false)]
        public RequestAttributeDistinct_Delegate RequestAttributeDistinct { get; set; }

        public cBaseAttribute()
        {
            _extendedProperties = new Dictionary<string, object>();
        }

        /// <summary>
        /// Copies columnProps into a new dictionary, so later Set and Delete calls do not change
        /// the caller's dictionary, although the value objects are shared. A null columnProps makes
        /// the copy constructor throw ArgumentNullException.
        /// </summary>
        internal void SetProperties(string tableName, string columnName, Type columnType, Dictionary<string, object> columnProps)
        {
            _srcTableName = tableName;
            _srcColumnName = columnName;
            _internalType = columnType;

            _extendedProperties = new Dictionary<string, object>(columnProps);               
        }

        /// <summary>
        /// A missing key is a no-op. Once a key is removed, the typed getters fall back to their
        /// defaults.
        /// </summary>
        public void DeleteAttributeProperty(string sProp)
        {
            var lookup = this._extendedProperties;

            if (lookup.ContainsKey(sProp))
                lookup.Remove(sProp);
        }

        public void SetAttributeProperty(string sProp, object oValue)
        {
            if (this._extendedProperties.ContainsKey(sProp))
            {
                this._extendedProperties[sProp] = oValue;
            }
            else
            {
                this._extendedProperties.Add(sProp, oValue);
            }
        }

        /// <summary>
        /// oDefault is used only when the key is absent. For a present key, the stored object goes
        /// through TryParse, which is handed default(T) as its fallback, not oDefault.
        /// </summary>
        public T GetAttributeProperty<T>(string sProp, T oDefault = default(T))
        {
            T oValue;

            oValue = default(T);

            if (this._extendedProperties.ContainsKey(sProp))
            {
                this._extendedProperties[sProp].TryParse<T>(ref oValue, default(T));
            }
            else
            {
                oValue = oDefault;
            }

            return oValue;
        }

        [Browsable(false)]
        public Dictionary<string, object> ExtendedProperties
        {
            get { return _extendedProperties; }
        }

        /// <summary>
        /// Converts a value to the type named by DisplayDataType. A value that IsAnyNull reports
        /// comes back unchanged, as does any value when DisplayDataType is outside the five handled
        /// cases. The fallbacks handed to SafeCType differ per type: false, DateTime.Now, 0.0, 0
        /// for Integer, and an empty string.
        /// </summary>
        public object GetTypedValue(object oValue)
        {
            object oResult = oValue;

            if (!oValue.IsAnyNull())
            {
                switch (this.DisplayDataType)
                {
                    case AttributeDataTypeEnum.Boolean:
                        oResult = oValue.SafeCType<bool>(false);
                        break;

                    case AttributeDataTypeEnum.Date:
                        oResult = oValue.SafeCType<DateTime>(DateTime.Now);
                        break;

                    case AttributeDataTypeEnum.Float:
                        oResult = oValue.SafeCType<double>(0.0);
                        break;

                    case AttributeDataTypeEnum.Integer:
                        oResult = oValue.SafeCType<int>(0);
                        break;

                    case AttributeDataTypeEnum.String:
                        oResult = oValue.SafeCType<string>("");
                        break;
                }
            }

            return oResult;
        }

        [Browsable(false)]
        public string DataSourceName
        {
            get { return _srcTableName; }
            set { _srcTableName = value; }
        }

        /// <summary>
        /// Throws ApplicationException until RequestAttributeDistinct is assigned. The arguments
        /// always carry an empty JITFilter and an empty AdditionalFilters list, and the delegate's
        /// result is returned without checks or caching.
        /// </summary>
        public IEnumerable<DistinctResult> GetDistinct(bool useGlobalFilter, bool useDataSourceFilter, bool useAttributeFilters, bool skipMyFilter, bool classifyData = false)
        {
            if (this.RequestAttributeDistinct == null) throw new ApplicationException("RequestAttributeDistinct Delegate has not been set");

            var evt = new FilterRequestArguments
            {
                SourceTableName = this._srcTableName,
                SourceColumnName = this._srcColumnName,
                UseGlobalFilter = useGlobalFilter,
                UseDataSourceFilter = useDataSourceFilter,
                UseOtherAttributeFilters = useAttributeFilters,
                IgnoreMyOwnFilter = skipMyFilter,
                JITFilter = "",
                ApplyClassifications = classifyData
            };

            return this.RequestAttributeDistinct(this, evt);
        }

        /// <summary>
        /// Shows the display name wherever the attribute is turned into text.
        /// </summary>
        public override string ToString()
        {
            return DisplayName;
        }  

        [DisplayName("Save Filter")]
        [Category("Filtering")]
        public bool PersistFilter
        {
            // Stored as "True"/"False" text, and a missing key reads as False.
            // Conversions.ToBoolean throws InvalidCastException for any other stored text.
            get { return Conversions.ToBoolean(GetAttributeProperty<string>("PersistFilter", Conversions.ToString(false))); }
            set { SetAttributeProperty("PersistFilter", value.ToString()); }
        }

        /// <summary>
        /// Stored as JSON under FilterDefinitionObject. Assigning null stores an empty string,
        /// which reads back as null and makes HasFilter false. Each get builds a new object, so
        /// edits to it persist only when it is assigned back.
        /// </summary>
        [Browsable(false)]
        public FilterDefinition FilterDefinition
        {
            get
            {
                string sValue = GetAttributeProperty<string>("FilterDefinitionObject", null);
                if (!String.IsNullOrEmpty(sValue))
                {
                    return JsonConvert.DeserializeObject<FilterDefinition>(sValue);
                }

                return null;
            }
            set
            {
                string serializedValue = "";

                if (value != null)
                {
                    serializedValue = JsonConvert.SerializeObject(value);
                }

                SetAttributeProperty("FilterDefinitionObject", serializedValue);
            }
        }

        [Browsable(false)]
        public bool HasFilter
        {
            // Checks the stored JSON text only, without deserializing it.
            get { return !String.IsNullOrEmpty(GetAttributeProperty<string>("FilterDefinitionObject", null)); }
        }

        [DisplayName("Internal Name")]
        public string ColumnName
        {
            get { return _srcColumnName; }
        }

        [DisplayName("Description")]
        [Category("Display")]
        public string Description
        {
            get { return GetAttributeProperty<string>("Description", ""); }
            set { SetAttributeProperty("Description", value); }
        }

        [DisplayName("Visible")]
        public bool AttributeVisible
        {
            get { return Conversions.ToBoolean(GetAttributeProperty<string>("Visible", Conversions.ToString(true))); }
            set { SetAttributeProperty("Visible", value.ToString()); }
        }

        [DisplayName("Identity")]
        public bool Identity
        {
            get { return Conversions.ToBoolean(GetAttributeProperty<string>("Identity", Conversions.ToString(false))); }
            set { SetAttributeProperty("Identity", value.ToString()); }
        }

        [DisplayName("Display Name")]
        [Category("Display")]
        public string DisplayName
        {
            // Without a stored name, the column name is shown in proper case by StrConv, which
            // capitalises each word and lowercases the rest: "ORDER DATE" becomes "Order Date".
            // Assigning null throws NullReferenceException at value.ToString().
            get { return GetAttributeProperty<string>("DisplayName", Strings.StrConv(_srcColumnName, VbStrConv.ProperCase)); }
            set { SetAttributeProperty("DisplayName", value.ToString()); }
        }

        [DisplayName("Internal Type")]
        public Type InternalType
        {
            get { return _internalType; }
        }

        [DisplayName("External Type")]
        [Category("Display")]
        public AttributeDataTypeEnum DisplayDataType
        {
            get
            {
                // The setter stores the enum itself rather than text. Without a stored value, the
                // type is chosen from the column's CLR type.
                return GetAttributeProperty<AttributeDataTypeEnum>("DisplayDataType", ChooseDefaultDataType(_internalType));
            }
            set { SetAttributeProperty("DisplayDataType", value); }
        }

        /// <summary>
        /// Maps CLR type codes to display types. Every integral type becomes Integer, including
        /// enums through their underlying type. Single, Double and Decimal become Float, and Char,
        /// a null type (TypeCode.Empty) and anything unmatched become String. For example, a long
        /// column defaults to Integer and a decimal one to Float.
        /// </summary>
        private AttributeDataTypeEnum ChooseDefaultDataType(Type dataType)
        {
            switch (Type.GetTypeCode(dataType))
            {
                case TypeCode.Byte:
                case TypeCode.Int16:
                case TypeCode.Int32:
                case TypeCode.Int64:
                case TypeCode.SByte:
                case TypeCode.UInt16:
                case TypeCode.UInt32:
                case TypeCode.UInt64:
                    return AttributeDataTypeEnum.Integer;

                case TypeCode.DateTime:
                    return AttributeDataTypeEnum.Date;

                case TypeCode.Double:
                case TypeCode.Single:
                case TypeCode.Decimal:
                    return AttributeDataTypeEnum.Float;

                case TypeCode.Boolean:
                    return AttributeDataTypeEnum.Boolean;

                default:
                    return AttributeDataTypeEnum.String;
            }
        }
    }

    public class cDateAttribute : cDisplayAttribute
    {
        /// <summary>
        /// Returns null for DBNull or null. Otherwise it returns the OLE Automation number of the
        /// date, such as 2.5 for noon on 1 January 1900. Conversions.ToDate throws
        /// InvalidCastException for values it cannot read as a date.
        /// </summary>
        public override object GetNumericValue(object oValue)
        {
            double? oDecimal = null;

            if (!(oValue is DBNull))
            {
                if (oValue != null)
                    oDecimal = Conversions.ToDate(oValue).ToOADate();
            }

            return oDecimal;
        }
    }
}
