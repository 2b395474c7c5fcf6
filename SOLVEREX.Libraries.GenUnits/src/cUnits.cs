/*
 * Wraps rows of the dsUnits dataset in read-only objects for units, unit groups, the units allowed
 * in each group, SI conversions and per-user unit choices. Each constructor copies the columns
 * once and turns unit codes into Unit objects through UnitHelper.GetUnit. Those units must
 * therefore be resolvable when groups, conversions and user units are built. Localized text comes
 * from a callback stored in cGlobals.
 */
namespace SOLVEREX.Libraries.GenUnits
{
    public class cGlobals
    {
        /// <summary>
        /// The callback receives the resource id and a default text, and returns the text to show.
        /// </summary>
        public delegate string LanguageCallback_Delegate(int? resourceId, string defaultValue);

        /// <summary>
        /// This may be null; Unit.Description then falls back to the caption.
        /// </summary>
        internal static LanguageCallback_Delegate g_fLanguageCallback;
        internal const int ADMIN_USER_ID = 1;
    }

    public class Unit
    {
        /// <summary>
        /// A null row or a null column leaves the property at its default: null for strings and 0
        /// for numbers, including Code.
        /// </summary>
        internal Unit(dsUnits.DDUnitCodesRow dr)
        {
            if (dr != null)
            {
                Code = dr.UnitCode;
                if (!dr.IsUnitCaptionNull()) Caption = dr.UnitCaption;
                if (!dr.IsUnitLongCaptionNull()) LongCaption = dr.UnitLongCaption;
                if (!dr.IsUnitFormatNull()) Format = dr.UnitFormat;
                if (!dr.IsLogMinNull()) LogMin = dr.LogMin;
                if (!dr.IsLogMaxNull()) LogMax = dr.LogMax;
                if (!dr.IsUnitResourceIdNull()) ResourceId = dr.UnitResourceId;
            }
        }

        public string Description
        {
            get
            {
                string sRet = LongCaption;
                // With no callback set, the long caption is kept. A null or empty
                // result falls back to Caption, so a unit with no translation and no long caption
                // still shows its short caption.
                if (cGlobals.g_fLanguageCallback != null) sRet = cGlobals.g_fLanguageCallback(ResourceId, LongCaption);
                if (string.IsNullOrEmpty(sRet)) sRet = Caption;
                return sRet;
            }
        }

        public short Code { get; }
        public string Caption { get; }
        public string LongCaption { get; }
        public string Format { get; }
        public float LogMin { get; }
        public float LogMax { get; }
        public int ResourceId { get; }

        public override string ToString()
        {
            return Description;
        }
    }

    public class Group
    {
        internal Group(dsUnits.DDGroupsRow dr)
        {
            if (dr != null)
            {
                GroupCode = (GroupCodeEnum)dr.GroupCode;
                if (!dr.IsGroupDescNull()) DisplayName = dr.GroupDesc;
                // A null SI or field unit code column leaves that Unit property null.
                if (!dr.IsCodeSIUnitNull()) SIUnit = UnitHelper.GetUnit((int)dr.CodeSIUnit);
                if (!dr.IsCodeFldUnitNull()) FieldUnit = UnitHelper.GetUnit((int)dr.CodeFldUnit);
                if (!dr.IsGroupResourceIdNull()) ResourceId = dr.GroupResourceId;
            }
        }

        public GroupCodeEnum GroupCode { get; }
        public string DisplayName { get; }
        public Unit SIUnit { get; }
        public Unit FieldUnit { get; }
        public int ResourceId { get; }
    }

    public class GroupUnit
    {
        internal GroupUnit(dsUnits.DDGroupUnitsRow dr)
        {
            if (dr != null)
            {
                GroupCode = (GroupCodeEnum)dr.GroupCode;
                FieldUnit = UnitHelper.GetUnit((int)dr.CodeFldUnit);
                if (!dr.IsLogMinNull()) LogMin = dr.LogMin;
                if (!dr.IsLogMaxNull()) LogMax = dr.LogMax;
            }
        }

        public GroupCodeEnum GroupCode { get; }
        public Unit FieldUnit { get; }
        public double LogMin { get; }
        public double LogMax { get; }
    }

    public class Conversion
    {
        /// <summary>
        /// This expects a non-null row with every column set; the null checks that Unit and Group
        /// use are not applied here.
        /// </summary>
        internal Conversion(dsUnits.DDConversionsRow dr)
        {
            SIUnit = UnitHelper.GetUnit((int)dr.CodeSIUnit);
            FieldUnit = UnitHelper.GetUnit((int)dr.CodeFieldUnit);
            ConversionFactor = dr.ConversionFactor;
            NonLinearFactor = dr.NonLinearFactor;
            Reciprocal = dr.Reciprocal;
        }

        public Unit SIUnit { get; }
        public Unit FieldUnit { get; }
        public double ConversionFactor { get; }
        public double NonLinearFactor { get; }
        public bool Reciprocal { get; }
    }

    public class UserUnit
    {
        /// <summary>
        /// Each instance pairs a user id, kept as text, with one field unit for one group.
        /// </summary>
        internal UserUnit(dsUnits.UserUnitsRow dr)
        {
            GroupCode = (GroupCodeEnum)dr.GroupCode;
            FieldUnit = UnitHelper.GetUnit((int)dr.CodeFieldUnit);
            UserId = dr.UserId;
        }

        public GroupCodeEnum GroupCode { get; }
        public Unit FieldUnit { get; }
        public string UserId { get; }
    }
}
