/*
 * Wraps one unit group with an internal unit and a display unit, so a value converts through one
 * call instead of repeated conversion code. The constructors look up the group's SI unit code once
 * through UnitHelper.GetGroup and keep it. The conversion methods skip UnitHelper when the two
 * unit codes match; otherwise they convert from the source unit to SI and then from SI to the
 * target. Caption, description and ToString read the current unit codes each call.
 */
using System.Windows.Forms;
using System.ComponentModel;
using System.Data.Common;
using System;



namespace SOLVEREX.Libraries.GenUnits
{
    /// <summary>
    /// This class creates an easy and consistent wrapper for holding units.
    /// This can then be stored in the class with variables (instead of long conversion code)
    /// and used in every call to get the value of the variable.
    /// </summary>
    [System.Serializable()]
    public class cDisplayUnits
    {
        public GroupCodeEnum UnitTypeId { get; set; } = GroupCodeEnum.None;
        public int InternalUnitId { get; set; } = -1;
        public int DisplayUnitId { get; set; } = -1;
        public cDisplayUnits()
        {
        }

        /// <summary>
        /// Both units start as the group's SI unit, so Convert returns values unchanged until
        /// InternalUnitId or DisplayUnitId is set.
        /// </summary>
        public cDisplayUnits(GroupCodeEnum eUnitTypeId)
        {
            UnitTypeId = eUnitTypeId;
            m_iSIUnitId = UnitHelper.GetGroup(eUnitTypeId).SIUnit.Code;
            InternalUnitId = m_iSIUnitId;
            DisplayUnitId = m_iSIUnitId;
        }

        /// <summary>
        /// The SI code still comes from the group and not from either argument, so ConvertToSI
        /// compares against the group's SI unit.
        /// </summary>
        public cDisplayUnits(GroupCodeEnum eUnitTypeId, int iInternalUnitId, int iExternalUnitId)
        {
            UnitTypeId = eUnitTypeId;
            m_iSIUnitId = UnitHelper.GetGroup(eUnitTypeId).SIUnit.Code;
            InternalUnitId = iInternalUnitId;
            DisplayUnitId = iExternalUnitId;
        }

        /// <summary>
        /// Only the group-taking constructors set this. After the parameterless constructor it
        /// stays -1 even if UnitTypeId is assigned later, so ConvertToSI then converts for any
        /// DisplayUnitId other than -1.
        /// </summary>
        private int m_iSIUnitId = -1;
        public int SIUnitId
        {
            get
            {
                return m_iSIUnitId;
            }
        }


        /// <summary>
        /// Converts some unit value to SI back-end processing uses SI
        /// </summary>
        public double ConvertToSI(double dValue)
        {
            // Starting from the input means a display unit already equal to SI returns the value
            // untouched, e.g. 5.0 stays 5.0.
            double d = dValue;
            if (!(DisplayUnitId == m_iSIUnitId))
            {
                // First convert to SI
                d = UnitHelper.ToSIFrom(dValue, UnitTypeId, DisplayUnitId);
            }

            return d;
        }


        /// <summary>
        /// This uses the given codes rather than this instance's units. Both must belong to
        /// UnitTypeId, since that group is always the one passed to UnitHelper.
        /// </summary>
        public double ConvertToFrom(double dValue, int iToUnitId, int iFromUnitId)
        {
            double d = dValue;
            if (!(iToUnitId == iFromUnitId))
            {
                // First convert to SI
                d = UnitHelper.ToSIFrom(dValue, UnitTypeId, iFromUnitId);
                d = UnitHelper.FromSITo(d, UnitTypeId, iToUnitId);
            }
            return d;
        }


        /// <summary>
        /// Converts an incoming raw value into the correct data value for display, use only on data values to be displayed!
        /// </summary>
        public double Convert(double dValue)
        {
            return ConvertToExternalFromInternal(dValue);
        }

        /// <summary>
        /// Converts an incoming raw value into the correct data value for display, use only on data values to be displayed!
        /// </summary>
        public double ConvertToExternalFromInternal(double dValue)
        {
            double d = dValue;
            if (!(InternalUnitId == DisplayUnitId))
            {
                d = UnitHelper.ToSIFrom(dValue, UnitTypeId, InternalUnitId);
                d = UnitHelper.FromSITo(d, UnitTypeId, DisplayUnitId);
            }
            return d;
        }   // public double ConvertToExternalFromInternal(double dValue)

        /// <summary>
        /// Pass true for the internal unit instead of the display unit. The text may be localized
        /// through the language callback.
        /// </summary>
        public string GetUnitDescription(bool bInternal = false)
        {
            string sRet = "";
            if (bInternal)
            {
                sRet = UnitHelper.GetUnit(InternalUnitId).Description;
            }
            else
            {
                sRet = UnitHelper.GetUnit(DisplayUnitId).Description;
            }
            return sRet;
        }

        public string GetUnitCaption(bool bInternal = false)
        {
            string sRet = "";
            if (bInternal)
            {
                sRet = UnitHelper.GetUnit(InternalUnitId).Caption;
            }
            else
            {
                sRet = UnitHelper.GetUnit(DisplayUnitId).Caption;
            }
            return sRet;
        }


        public override string ToString()
        {
            string sRet;
            // Group codes of zero or below give "No Unit" without calling UnitHelper. Otherwise
            // the result reads: group name [internal caption => display caption].
            if ((int)UnitTypeId > 0)
            {
                sRet = UnitHelper.GetGroup(UnitTypeId).DisplayName + " [" + UnitHelper.GetUnit(InternalUnitId)?.Caption + " => " + UnitHelper.GetUnit(DisplayUnitId)?.Caption + "]";
            }
            else
            {
                sRet = "No Unit";
            }
            return sRet;
        }     // ToString
        
    }
}
