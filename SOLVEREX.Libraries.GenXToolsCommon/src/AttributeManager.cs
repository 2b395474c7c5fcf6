/*
 * Keeps display attributes per data source and column, building date, string or numeric attributes
 * from a column's .NET type. AddAttribute creates an attribute through AttributeFactory, names it,
 * stores it and attaches units to numeric columns. Lookups go through Attributes, which creates an
 * empty entry on a source's first request and raises RebuildAttributes. RequestXToolsAttribute
 * lets a handler swap the built attribute before it is stored.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualBasic.CompilerServices;

using SOLVEREX.Libraries.GenUnits;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;

namespace SOLVEREX.Libraries.GenXToolsCommon
{
    public class AttributeManager
    {
        /// <summary>
        /// Outer key is the data source name, compared case-sensitively; inner key is the
        /// lower-cased column name.
        /// </summary>
        private Dictionary<string, Dictionary<string, cBaseAttribute>> _tableAttributes;

        /// <summary>
        /// The attribute is passed by ref, so a handler may replace it and AttributeFactory returns
        /// the replacement.
        /// </summary>
        public delegate void RequestXToolsAttributeEventHandler(ref cDisplayAttribute oAttr);
        public event RequestXToolsAttributeEventHandler RequestXToolsAttribute;

        /// <summary>
        /// Raised after the empty dictionary is stored, so a handler that calls Attributes for the
        /// same name gets that dictionary and does not raise this event again.
        /// </summary>
        public delegate void RebuildAttributesEventHandler(string sDataSourceName);
        public event RebuildAttributesEventHandler RebuildAttributes;

        public AttributeManager()
            => _tableAttributes = new Dictionary<string, Dictionary<string, cBaseAttribute>>();

        /// <summary>
        /// Returns null for byte[] columns and for columns already present, without returning the
        /// existing attribute. An attribute whose display name ends up empty is returned but never
        /// stored.
        /// </summary>
        public cBaseAttribute AddAttribute(string sDataSourceName, string columnCaption, string columnName, Type columnDataType, bool? allowNULs, Dictionary<string, object> columnProperties, cBaseAttribute.RequestAttributeDistinct_Delegate fpDistinct, cDisplayAttribute.RequestAttributeColor_Delegate fpRequestAttributeColor)
        {
            cBaseAttribute oAttr = null;

            try
            {
                // Creates the source entry directly, so RebuildAttributes is not raised here,
                // unlike in Attributes.
                if (!_tableAttributes.TryGetValue(sDataSourceName, out var oAttributes))
                {
                    oAttributes = new Dictionary<string, cBaseAttribute>();
                    _tableAttributes.Add(sDataSourceName, oAttributes);
                }

                // Keys are lower-cased, so "Depth" and "depth" collide and the first one added is
                // kept.
                if (!oAttributes.ContainsKey(columnName.ToLower()))
                {
                    if (columnDataType != typeof(byte[]))
                    {
                        oAttr = AttributeFactory(sDataSourceName, columnName, columnDataType, columnProperties, fpDistinct, fpRequestAttributeColor);
                        // The caption is applied only when columnProperties has no "DisplayName"
                        // key.
                        if (!columnProperties.ContainsKey("DisplayName")) oAttr.DisplayName = columnCaption;
                    }

                    if (oAttr is null) return oAttr;

                    // A leading underscore is moved to the end, e.g. "_Temp" becomes "Temp_".
                    if (oAttr.DisplayName.StartsWith("_"))
                    {
                        oAttr.DisplayName = oAttr.DisplayName.Remove(0, 1) + "_";
                    }

                    // Covers an explicitly empty DisplayName from columnProperties.
                    if (string.IsNullOrEmpty(oAttr.DisplayName))
                    {
                        oAttr.DisplayName = columnCaption;
                    }

                    if (!string.IsNullOrEmpty(oAttr.DisplayName))
                    {
                        oAttributes.Add(columnName.ToLower(), oAttr);

                        if (oAttr is cNumericAttribute)
                        {
                            // Internal and display unit both start at the resolved unit, and the
                            // unit type is that unit's group. An unknown unit string leaves them
                            // untouched.
                            if (columnProperties.ContainsKey("_X_INTERNALUNIT"))
                            {
                                Unit unit = UnitHelper.GetUnit(Conversions.ToString(columnProperties["_X_INTERNALUNIT"]));

                                if (unit is not null)
                                {
                                    cNumericAttribute attr = (cNumericAttribute)oAttr;
                                    attr.UnitTypeId = UnitHelper.GetGroupFromUnit((int)unit.Code);
                                    attr.InternalUnitId = unit.Code;
                                    if (!columnProperties.ContainsKey("DisplayUnitId")) attr.DisplayUnitId = unit.Code;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }

            return oAttr;
        }

        /// <summary>
        /// DateTime maps to a date attribute and string to a string attribute. Every other type,
        /// such as int or bool, becomes a numeric attribute typed as double.
        /// </summary>
        protected cDisplayAttribute AttributeFactory(string tableName, string columnName, Type columnType, Dictionary<string, object> columnProps, cBaseAttribute.RequestAttributeDistinct_Delegate fpDistinct, cDisplayAttribute.RequestAttributeColor_Delegate fpRequestAttributeColor)
        {
            Type colType = typeof(double);
            cDisplayAttribute showAttr;

            if (columnType == typeof(DateTime))
            {
                colType = typeof(DateTime);
                showAttr = new cDateAttribute();
            }
            else if (columnType == typeof(string))
            {
                colType = typeof(string);
                showAttr = new cStringAttribute();
            }
            else
            {
                colType = typeof(double);
                showAttr = new cNumericAttribute();
            }

            // Delegates are attached before SetProperties, so they are already set while the
            // properties are applied.
            showAttr.RequestAttributeDistinct = fpDistinct;
            showAttr.AttributeColorRequestor = fpRequestAttributeColor;
            showAttr.SetProperties(tableName, columnName, colType, columnProps);

            RequestXToolsAttribute?.Invoke(ref showAttr);

            return showAttr;
        }

        public void ClearAttributes()
        {
            _tableAttributes.Clear();
            _tableAttributes = new Dictionary<string, Dictionary<string, cBaseAttribute>>();
        }

        /// <summary>
        /// Keeps the emptied entry, so a later Attributes call for this source does not raise
        /// RebuildAttributes.
        /// </summary>
        public void ClearAttributes(string sDataSourceName)
        {
            if (_tableAttributes.TryGetValue(sDataSourceName, out var oAttributes)) oAttributes.Clear();
        }

        /// <summary>
        /// Moves the column dictionary to the new key. Nothing moves when the source has no
        /// columns, and Add throws if sNewName already exists.
        /// </summary>
        public void RenameInAttributes(string sDataSourceName, string sNewName)
        {
            cBaseAttribute oAttr;
            // For an unknown name this creates an entry and raises RebuildAttributes.
            Dictionary<string, cBaseAttribute> oAttrs = Attributes(sDataSourceName);

            if (oAttrs != null)
            {
                if (oAttrs.Count > 0)
                {
                    var enumerator = oAttrs.GetEnumerator();

                    while (enumerator.MoveNext())
                    {
                        oAttr = enumerator.Current.Value;
                        oAttr.DataSourceName = sNewName;
                    }

                    _tableAttributes.Remove(sDataSourceName);
                    _tableAttributes.Add(sNewName, oAttrs);
                }
            }
        }

        /// <summary>
        /// Returns false for a null or empty source or column name. Otherwise the lookup may create
        /// the source entry.
        /// </summary>
        public bool DataSourceContainsColumn(string sDataSourceName, string sName)
        {
            bool retVal = false;

            if (!string.IsNullOrEmpty(sDataSourceName) && !string.IsNullOrEmpty(sName))
            {
                retVal = AttributeFromColumn(sDataSourceName, sName) is not null;
            }

            return retVal;
        }

        public cBaseAttribute AttributeFromColumn(string sDataSourceName, string sName)
        {
            cBaseAttribute retVal = null;

            // Lower-casing makes the lookup case-insensitive, and a null name becomes "" so it
            // yields null.
            sName = sName == null ? "" : sName.ToLower();

            if (!string.IsNullOrEmpty(sDataSourceName) && !string.IsNullOrEmpty(sName))
            {
                var oAttributes = Attributes(sDataSourceName);

                if (sName != null && oAttributes.ContainsKey(sName)) retVal = oAttributes[sName];
            }

            return retVal;
        }

        /// <summary>
        /// Removing an unknown column does nothing.
        /// </summary>
        public void RemoveAttribute(string sDataSourceName, string sColumnName)
        {
            sColumnName = sColumnName.ToLower();

            var oAttributes = Attributes(sDataSourceName);

            if (oAttributes.ContainsKey(sColumnName)) oAttributes.Remove(sColumnName);
        }

        /// <summary>
        /// Never returns null: the first request for a name registers an empty dictionary and then
        /// raises RebuildAttributes.
        /// </summary>
        public Dictionary<string, cBaseAttribute> Attributes(string sDataSourceName)
        {
            if (!_tableAttributes.ContainsKey(sDataSourceName))
            {
                _tableAttributes.Add(sDataSourceName, new Dictionary<string, cBaseAttribute>());
                RebuildAttributes?.Invoke(sDataSourceName);
            }

            Dictionary<string, cBaseAttribute> oAttributes = _tableAttributes[sDataSourceName];

            return oAttributes;
        }

        /// <summary>
        /// Exposes the live dictionary, so callers' changes affect this manager.
        /// </summary>
        public Dictionary<string, Dictionary<string, cBaseAttribute>> TableAttributes => _tableAttributes;
    }
}
