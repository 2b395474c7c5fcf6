/*
 * Keeps an attribute's display settings as named entries in the base property store and adds
 * per-value lookup tables for colour, symbol, visibility, display order and track order. Each
 * table is parsed from its stored string the first time it is read, grows as new data values are
 * asked for, and reaches the store again only when CommitAllProperties serializes it.
 * cNumericAttribute adds a numeric format default, a display range and unit ids, converting values
 * and formulas from the internal unit through SI to the display unit. cStringAttribute turns each
 * distinct string into its display index so it can be placed on a numeric axis.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Drawing.Design;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using SOLVEREX.Libraries.GenUnits;
using SOLVEREX.Libraries.GenXToolsCommon.Attributes;
using SOLVEREX.Libraries.GenXToolsCommon.CustomProperties;
using Melvevan.Libraries.VelviTia.GetAllInterface;
using Melvevan.Libraries.VelviTia.TypeInference;

namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
{

    [Serializable]
    public abstract class cDisplayAttribute : cBaseAttribute
    {

        /// <summary>
        /// GetDataVisibility casts the stored integer back to this enum, so the member order (0, 1,
        /// 2) is part of the stored data and must not change.
        /// </summary>
        public enum DataVisibilityOption
        {
            Visible,
            Invisible,
            Disabled
        }

        /// <summary>
        /// DefaultColor invokes AttributeColorRequestor whenever no usable colour is stored, so it
        /// must be assigned before that getter runs on a fresh attribute.
        /// </summary>
        public delegate System.Drawing.Color RequestAttributeColor_Delegate();
        public RequestAttributeColor_Delegate AttributeColorRequestor;

        protected System.Globalization.CultureInfo m_oCI = new System.Globalization.CultureInfo("en-US");

        /// <summary>
        /// Cached lookup tables, null until their property is first read; CommitAllProperties
        /// writes back only the non-null ones, so a table that was never opened keeps its stored
        /// string untouched.
        /// </summary>
        private CustomPropertyCollection _colorLookup;
        private CustomPropertyCollection _symbolLookup;
        private CustomPropertyCollection _dataVisibility;
        private CustomPropertyCollection _displayIndex;
        private CustomPropertyCollection _trackIndex;


        /// <summary>
        /// A null value gives valueForNull, or an empty string when that is null or empty.
        /// Otherwise the value goes through GetTypedValue and VB Strings.Format with DisplayFormat,
        /// and when HasUnit is true the display unit's caption is appended in brackets. For
        /// example, with format N2 in an English culture, 1234.5 becomes "1,234.50", followed by "
        /// (" plus the caption plus ")". The number itself is formatted as passed in; only the
        /// caption is added.
        /// </summary>
        public string GetFormattedValue(object value, string valueForNull = "<<NULL>>")
        {
            string sVal = "";

            if (value == null)
            {
                if (string.IsNullOrEmpty(valueForNull))
                {
                    sVal = string.Empty;
                }
                else
                {
                    sVal = valueForNull;
                }
            }
            else
            {
                object o = GetTypedValue(value);

                sVal = Strings.Format(o, DisplayFormat);
                if (HasUnit) sVal += " (" + GetUnitCaption(false) + ")";
            }

            return sVal;

        }


        [Browsable(true)]
        [DisplayName("Classification Rules")]
        [System.ComponentModel.Category("Display")]
        [Editor(typeof(DataClassificationRulesUIEditor), typeof(System.Drawing.Design.UITypeEditor))]
        [TypeConverterAttribute(typeof(DataClassificationRules))]
        [ReadOnly(false)]
        public string DataClassificationRules
        {
            get
            {
                return GetAttributeProperty<string>("DataClassificationRules", "");
            }
            set
            {
                SetAttributeProperty("DataClassificationRules", value);
            }
        }


        /// <summary>
        /// The base default is an empty format, which Strings.Format treats as plain string
        /// conversion; cNumericAttribute overrides the default to N2.
        /// </summary>
        [DisplayName("Format")]
        [System.ComponentModel.Category("Display")]
        public virtual string DisplayFormat
        {
            get
            {
                return GetAttributeProperty<string>("DisplayFormat", "");
            }
            set
            {
                SetAttributeProperty("DisplayFormat", value);
            }
        }


        /// <summary>
        /// The colour is held as an HTML colour string. A stored value that fails to parse is
        /// swallowed and leaves Color.Empty. Empty and Transparent both count as unset, so the
        /// colour from AttributeColorRequestor is stored and returned in their place, and later
        /// reads then find a stored value. ColorTranslator.ToHtml keeps no alpha, so the setter
        /// stores only the RGB part or a known colour's name.
        /// </summary>
        [DisplayName("Default Color")]
        [System.ComponentModel.Category("Display")]
        public System.Drawing.Color DefaultColor
        {
            get
            {
                System.Drawing.Color oColor = System.Drawing.Color.Empty;
                string sColorValue = GetAttributeProperty<string>("DefaultColor", "");
                try
                {
                    oColor = ColorTranslator.FromHtml(GetAttributeProperty<string>("DefaultColor", "Empty"));
                }
                catch (Exception)
                {
                }

                if (oColor == System.Drawing.Color.Empty || oColor == Color.Transparent)
                {
                    oColor = AttributeColorRequestor.Invoke();
                    SetAttributeProperty("DefaultColor", ColorTranslator.ToHtml(oColor));
                }

                return oColor;
            }
            set
            {
                SetAttributeProperty("DefaultColor", ColorTranslator.ToHtml(value));
            }
        }


        /// <summary>
        /// This is the only lookup table that catches a parse failure: the error is logged and the
        /// table starts empty. The other tables let the exception escape and stay null, so the next
        /// read parses again.
        /// </summary>
        [DisplayName("Symbols")]
        [System.ComponentModel.Category("Plotting Modifiers")]
        [Editor(typeof(CustomPropertyUIEditor), typeof(System.Drawing.Design.UITypeEditor))]
        [ReadOnly(false)]
        public CustomPropertyCollection SymbolLookup
        {
            get
            {
                if (_symbolLookup == null)
                {
                    try
                    {
                        _symbolLookup = new CustomPropertyCollection(GetAttributeProperty<string>("Symbols", ""));
                    }
                    catch (Exception)
                    {
                        Melvevan.Libraries.VelviTia.ApplicationFeedback.Logging.LogError("The Attribute [" + DisplayName + "] failed to deserialize its existing Symbols collection. This is for information purposes only");
                        _symbolLookup = new CustomPropertyCollection();
                    }
                    // UserClearable is set after parsing as well as after an empty start, so the
                    // flag is never taken from the stored string.
                    _symbolLookup.UserClearable = true;
                }
                return _symbolLookup;
            }
        }


        [DisplayName("Colors")]
        [System.ComponentModel.Category("Plotting Modifiers")]
        [Editor(typeof(CustomPropertyUIEditor), typeof(System.Drawing.Design.UITypeEditor))]
        [ReadOnly(false)]
        public CustomPropertyCollection ColorLookup
        {
            get
            {
                if (_colorLookup == null)
                {
                    _colorLookup = new CustomPropertyCollection(GetAttributeProperty<string>("Colors", ""));
                    _colorLookup.UserClearable = true;
                }
                return _colorLookup;
            }
        }


        /// <summary>
        /// Hidden from the property grid. It is filled and read through GetDataVisibility and
        /// SetDataVisibility.
        /// </summary>
        [Browsable(false)]
        [DisplayName("Visibility")]
        [System.ComponentModel.Category("Plotting Modifiers")]
        [Editor(typeof(CustomPropertyUIEditor), typeof(System.Drawing.Design.UITypeEditor))]
        [ReadOnly(false)]
        public CustomPropertyCollection DataVisibility
        {
            get
            {
                if (_dataVisibility == null)
                {
                    _dataVisibility = new CustomPropertyCollection(GetAttributeProperty<string>("DataVisibility", ""));
                    _dataVisibility.UserClearable = true;
                }
                return _dataVisibility;
            }
        }


        [DisplayName("Display Index")]
        [System.ComponentModel.Category("Plotting Modifiers")]
        [Editor(typeof(CustomPropertyUIEditor), typeof(System.Drawing.Design.UITypeEditor))]
        [ReadOnly(false)]
        public CustomPropertyCollection DisplayIndexLookup
        {
            get
            {
                if (_displayIndex == null)
                {
                    _displayIndex = new CustomPropertyCollection(GetAttributeProperty<string>("DisplayIndex", ""));
                    _displayIndex.UserClearable = true;
                }
                return _displayIndex;
            }
        }


        [DisplayName("Track Index")]
        [System.ComponentModel.Category("Plotting Modifiers")]
        [Editor(typeof(CustomPropertyUIEditor), typeof(System.Drawing.Design.UITypeEditor))]
        [ReadOnly(false)]
        public CustomPropertyCollection TrackIndexLookup
        {
            get
            {
                if (_trackIndex == null)
                {
                    _trackIndex = new CustomPropertyCollection(GetAttributeProperty<string>("TrackIndex", ""));
                    _trackIndex.UserClearable = true;
                }
                return _trackIndex;
            }
        }


        /// <summary>
        /// Serializes each loaded table back under its storage key. Entries added by the GetData
        /// methods or by the editors stay in memory until this runs.
        /// </summary>
        public override void CommitAllProperties()
        {
            if (_colorLookup != null) SetAttributeProperty("Colors", _colorLookup.Serialize());
            if (_symbolLookup != null) SetAttributeProperty("Symbols", _symbolLookup.Serialize());
            if (_dataVisibility != null) SetAttributeProperty("DataVisibility", _dataVisibility.Serialize());
            if (_displayIndex != null) SetAttributeProperty("DisplayIndex", _displayIndex.Serialize());
            if (_trackIndex != null) SetAttributeProperty("TrackIndex", _trackIndex.Serialize());
        }


        /// <summary>
        /// New values get DefaultColor because no requestor is passed.
        /// </summary>
        public System.Drawing.Color GetDataColor(object oData)
        {
            return GetDataColor(oData, null);
        }

        /// <summary>
        /// The callback receives the value's key and the number of colours already in the table, so
        /// it can hand out colours in sequence.
        /// </summary>
        public delegate System.Drawing.Color RequestColor_Delegate(string sKey, int iDefinedColors);
        /// <summary>
        /// The value is keyed by its SafeCStr string. A known key returns its stored entry, which
        /// is cast to Color, so every entry in this table must hold a Color. An unknown key takes
        /// its colour from fRequestor, or from DefaultColor when there is none, and is added to the
        /// table so the same value keeps that colour on later calls. For example, three new values
        /// in a row give the requestor the counts 0, 1 and 2.
        /// </summary>
        public System.Drawing.Color GetDataColor(object oData, RequestColor_Delegate fRequestor)
        {
            System.Drawing.Color oColor;
            CustomProperty oColorLookupProp;

            string cData = Types.SafeCStr(oData);

            if (ColorLookup != null)
            {
                if (ColorLookup.ContainsKey(cData))
                {

                    oColorLookupProp = (CustomProperty)ColorLookup[cData];
                    oColor = (System.Drawing.Color)oColorLookupProp.Value;

                }
                else
                {

                    if (fRequestor == null)
                    {
                        oColor = DefaultColor;
                    }
                    else
                    {
                        oColor = fRequestor(cData, ColorLookup.Count);
                    }

                    ColorLookup.Add(new CustomProperty(cData, oColor));

                }
            }
            else
            {
                oColor = DefaultColor;
            }

            return oColor;
        }

        public delegate object RequestSymbol_Delegate(string sKey, int iDefinedColors);
        /// <summary>
        /// Works like GetDataColor, except that without a requestor a null symbol is stored for a
        /// new key, and later calls return that null from the table.
        /// </summary>
        public object GetDataSymbol(object oData, RequestSymbol_Delegate fRequestor)
        {
            object oSymbol = null;
            CustomProperty oSymbolLookupProp;

            string cData = Types.SafeCStr(oData);

            if (SymbolLookup != null)
            {
                if (SymbolLookup.ContainsKey(cData))
                {
                    oSymbolLookupProp = (CustomProperty)SymbolLookup[cData];
                    oSymbol = oSymbolLookupProp.Value;
                }
                else
                {
                    if (fRequestor != null)
                    {
                        oSymbol = fRequestor(cData, SymbolLookup.Count);
                    }

                    SymbolLookup.Add(new CustomProperty(cData, oSymbol));
                }
            }

            return oSymbol;
        }

        /// <summary>
        /// Only keys already in the table are changed. A value that has never passed through
        /// GetDataVisibility, which adds it, is ignored here.
        /// </summary>
        public void SetDataVisibility(object oData, DataVisibilityOption visability)
        {
            string cData = Types.SafeCStr(oData);
            if (DataVisibility != null)
            {
                if (DataVisibility.ContainsKey(cData))
                {
                    CustomProperty oVisibilityLookupProp = (CustomProperty)DataVisibility[cData];
                    oVisibilityLookupProp.Value = visability;
                }
            }
        }

        /// <summary>
        /// An unknown key is added as Visible and Visible is returned. A stored bool is mapped
        /// (true to Visible, false to Invisible) and overwritten with the enum, so later reads take
        /// the integer path. Any other stored value is converted with Conversions.ToInteger and
        /// cast, so a stored 2 gives Disabled.
        /// </summary>
        public DataVisibilityOption GetDataVisibility(object oData)
        {
            DataVisibilityOption oReturn = DataVisibilityOption.Visible;
            string cData = Types.SafeCStr(oData);
            if (DataVisibility != null)
            {
                if (DataVisibility.ContainsKey(cData))
                {
                    CustomProperty oVisibilityLookupProp = (CustomProperty)DataVisibility[cData];
                    if (oVisibilityLookupProp.Value is bool)
                    {
                        if (Conversions.ToBoolean(oVisibilityLookupProp.Value))
                        {
                            oReturn = DataVisibilityOption.Visible;
                        }
                        else
                        {
                            oReturn = DataVisibilityOption.Invisible;
                        }
                        oVisibilityLookupProp.Value = oReturn;
                    }
                    else
                    {
                        oReturn = (DataVisibilityOption)Conversions.ToInteger(oVisibilityLookupProp.Value);
                    }
                }
                else
                {
                    DataVisibility.Add(new CustomProperty(cData, DataVisibilityOption.Visible));
                }
            }
            else
            {
                oReturn = DataVisibilityOption.Visible;
            }

            return oReturn;
        }

        /// <summary>
        /// Unknown keys are numbered Count + 1 as they are first seen, so indexes start at 1. The
        /// first new value gets 1, the second gets 2, and so on. Known keys return their stored
        /// value as an integer.
        /// </summary>
        public int GetDataDisplyIndex(object oData)
        {
            int iIndex = 0;
            CustomProperty oDisplayLookProp;

            string cData = Types.SafeCStr(oData);

            if (DisplayIndexLookup != null)
            {
                if (DisplayIndexLookup.ContainsKey(cData))
                {

                    oDisplayLookProp = (CustomProperty)DisplayIndexLookup[cData];
                    iIndex = Conversions.ToInteger(oDisplayLookProp.Value);

                }
                else
                {

                    iIndex = DisplayIndexLookup.Count + 1;
                    DisplayIndexLookup.Add(new CustomProperty(cData, iIndex));

                }
            }

            return iIndex;
        }

        /// <summary>
        /// Every unknown key is given track 1, so all values share the first track until an entry
        /// is edited.
        /// </summary>
        public int GetDataTrackIndex(object oData)
        {
            int iIndex = 0;
            CustomProperty oDisplayLookProp;

            string cData = Types.SafeCStr(oData);

            if (TrackIndexLookup != null)
            {
                if (TrackIndexLookup.ContainsKey(cData))
                {

                    oDisplayLookProp = (CustomProperty)TrackIndexLookup[cData];
                    iIndex = Conversions.ToInteger(oDisplayLookProp.Value);

                }
                else
                {

                    iIndex = 1;
                    TrackIndexLookup.Add(new CustomProperty(cData, iIndex));

                }
            }

            return iIndex;
        }



        /// <summary>
        /// The base has no unit, so GetFormattedValue appends a caption only when a subclass
        /// overrides this and GetUnitCaption.
        /// </summary>
        [Browsable(false)]
        public virtual bool HasUnit
        {
            get
            {
                return false;
            }
        }

        public virtual string GetUnitCaption(bool bInternal)
        {
            return "";
        }
    }



    /// <summary>
    /// Holds three unit ids, where -1 means unset. cNumericAttribute fully qualifies the GenUnits
    /// type of the same name, so it does not use this class.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class cDisplayUnits
    {

        private int m_iUnitTypeId = -1;
        private int m_iInternalUnitId = -1;
        private int m_iDisplayUnitId = -1;


        public int UnitTypeId
        {
            get
            {
                return m_iUnitTypeId;
            }
            set
            {
                m_iUnitTypeId = value;
            }
        }

        public int InternalUnitId
        {
            get
            {
                return m_iInternalUnitId;
            }
            set
            {
                m_iInternalUnitId = value;
            }
        }

        public int DisplayUnitId
        {
            get
            {
                return m_iDisplayUnitId;
            }
            set
            {
                m_iDisplayUnitId = value;
            }
        }

        public override string ToString()
        {
            string sMessage;

            // Only a set unit type prints the "internal => display" caption pair; a unit id that
            // UnitHelper cannot find gives an empty caption.
            if (!(m_iUnitTypeId == -1))
            {
                sMessage = UnitHelper.GetUnit(InternalUnitId)?.Caption;
                sMessage += " => ";
                sMessage += UnitHelper.GetUnit(DisplayUnitId)?.Caption;
            }
            else
            {
                sMessage = "No Unit";
            }

            return sMessage;
        }
    }

    public class cNumericAttribute : cDisplayAttribute
    {

        /// <summary>
        /// N2 gives two decimals with group separators, such as 1,234.50.
        /// </summary>
        [DisplayName("Format")]
        [System.ComponentModel.Category("Display")]
        public override string DisplayFormat
        {
            get
            {
                return GetAttributeProperty<string>("DisplayFormat", "N2");
            }
            set
            {
                SetAttributeProperty("DisplayFormat", value);
            }
        }

        /// <summary>
        /// Gives the GetTypedValue result with no unit conversion applied.
        /// </summary>
        public override object GetNumericValue(object oValue)
        {
            return GetTypedValue(oValue);
        }

        /// <summary>
        /// Null when never set; the same holds for DisplayMaximum.
        /// </summary>
        [DisplayName("Minimum")]
        [System.ComponentModel.Category("Display")]
        public System.Nullable<double> DisplayMinimum
        {
            get
            {
                return GetAttributeProperty<System.Nullable<double>>("DisplayMinimum", null);
            }
            set
            {
                SetAttributeProperty("DisplayMinimum", value);
            }
        }

        [DisplayName("Maximum")]
        [System.ComponentModel.Category("Display")]
        public System.Nullable<double> DisplayMaximum
        {
            get
            {
                return GetAttributeProperty<System.Nullable<double>>("DisplayMaximum", null);
            }
            set
            {
                SetAttributeProperty("DisplayMaximum", value);
            }
        }


        /// <summary>
        /// Editable mirror of the three stored unit ids, built on the first read of DisplayUnits.
        /// </summary>
        private SOLVEREX.Libraries.GenUnits.cDisplayUnits m_oDisplayUnit = null;

        [DisplayName("Display Units")]
        [System.ComponentModel.Category("Display")]
        [Editor(typeof(DisplayUnitsUIEditor), typeof(System.Drawing.Design.UITypeEditor))]
        [ReadOnly(false)]
        public SOLVEREX.Libraries.GenUnits.cDisplayUnits DisplayUnits
        {
            // The first read builds the object from the stored ids. Each later read copies the
            // object's ids back into the store, so changes made on the returned object are stored
            // the next time this getter runs. The id setters below push changes the other way,
            // keeping the two in step.
            get
            {
                if (m_oDisplayUnit == null)
                {
                    m_oDisplayUnit = new SOLVEREX.Libraries.GenUnits.cDisplayUnits();
                    m_oDisplayUnit.InternalUnitId = this.InternalUnitId;
                    m_oDisplayUnit.UnitTypeId = this.UnitTypeId;
                    m_oDisplayUnit.DisplayUnitId = this.DisplayUnitId;
                }
                else
                {
                    this.InternalUnitId = m_oDisplayUnit.InternalUnitId;
                    this.UnitTypeId = m_oDisplayUnit.UnitTypeId;
                    this.DisplayUnitId = m_oDisplayUnit.DisplayUnitId;
                }
                return m_oDisplayUnit;
            }
        }


        /// <summary>
        /// Stored as a string with a default of "-1" and read back through Conversions.ToInteger;
        /// DisplayUnitId works the same way.
        /// </summary>
        [Browsable(false)]
        public int InternalUnitId
        {
            get
            {
                return Conversions.ToInteger(GetAttributeProperty<string>("InternalUnitId", (-1).ToString()));
            }
            set
            {
                SetAttributeProperty("InternalUnitId", value.ToString());
                if (m_oDisplayUnit != null) m_oDisplayUnit.InternalUnitId = value;
            }
        }

        [Browsable(false)]
        public int DisplayUnitId
        {
            get
            {
                return Conversions.ToInteger(GetAttributeProperty<string>("DisplayUnitId", (-1).ToString()));
            }
            set
            {
                SetAttributeProperty("DisplayUnitId", value.ToString());
                if (m_oDisplayUnit != null) m_oDisplayUnit.DisplayUnitId = value;
            }
        }

        [Browsable(false)]
        public GroupCodeEnum UnitTypeId
        {
            // Unlike the other two ids, this is stored as an int and cast to GroupCodeEnum.
            get
            {
                return (GroupCodeEnum)GetAttributeProperty<int>("UnitTypeId", -1);
            }
            set
            {
                SetAttributeProperty("UnitTypeId", (int)value);
                if (m_oDisplayUnit != null) m_oDisplayUnit.UnitTypeId = value;
            }
        }

        /// <summary>
        /// Only a positive unit type counts as a unit, so the default -1 and 0 both mean none.
        /// </summary>
        public override bool HasUnit
        {
            get
            {
                return (int)UnitTypeId > 0;
            }
        }

        /// <summary>
        /// true selects the internal unit and false the display unit; an empty caption is returned
        /// when UnitHelper finds no unit.
        /// </summary>
        public override string GetUnitCaption(bool bInternal)
        {
            string sCaption = "";
            SOLVEREX.Libraries.GenUnits.Unit oUnit = null;

            if (bInternal)
            {
                oUnit = SOLVEREX.Libraries.GenUnits.UnitHelper.GetUnit(InternalUnitId);
            }
            else
            {
                oUnit = SOLVEREX.Libraries.GenUnits.UnitHelper.GetUnit(DisplayUnitId);
            }

            if (oUnit != null)
            {
                sCaption = oUnit.Caption;
            }

            return sCaption;
        }

        /// <summary>
        /// The variable comes back unchanged when there is no unit or both ids are equal. Otherwise
        /// the internal-to-SI template is formatted with the variable as argument 0, and that
        /// result is placed into the SI-to-display template the same way, so the first conversion
        /// is nested inside the second.
        /// </summary>
        public string GetConversionFormula(string variable)
        {
            string sFormula = variable;
            if (!HasUnit) return sFormula;
            if (InternalUnitId == DisplayUnitId) return sFormula;

            sFormula = string.Format(UnitHelper.FormulaToSIFrom(UnitTypeId, InternalUnitId), sFormula);
            sFormula = string.Format(UnitHelper.FormulaFromSITo(UnitTypeId, DisplayUnitId), sFormula);

            return sFormula;
        }

        /// <summary>
        /// Null passes straight through. Equal ids, including both at -1, return the value
        /// unchanged; any other pair converts from the internal unit to SI and then from SI to the
        /// display unit. HasUnit is not checked here.
        /// </summary>
        public System.Nullable<double> ConvertToExternalFromInternal(System.Nullable<double> dValue)
        {
            System.Nullable<double> dReturn = dValue;

            if (dReturn.HasValue)
            {
                if (!(InternalUnitId == DisplayUnitId))
                {
                    dReturn = UnitHelper.ToSIFrom(dReturn.Value, UnitTypeId, InternalUnitId);
                    dReturn = UnitHelper.FromSITo(dReturn.Value, UnitTypeId, DisplayUnitId);
                }
            }

            return dReturn;
        }

    }

    [Serializable]
    public class cStringAttribute : cDisplayAttribute
    {

        /// <summary>
        /// A string is placed at its 1-based display index, in the order values were first seen;
        /// null and DBNull give 0. A value not seen before is added to DisplayIndexLookup as a side
        /// effect.
        /// </summary>
        public override object GetNumericValue(object oValue)
        {
            int iIndex = 0;

            if (!(oValue is DBNull) && oValue != null)
            {
                iIndex = GetDataDisplyIndex(oValue);
            }

            return iIndex;
        }

    }

}
