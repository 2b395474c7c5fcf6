/*
 * Reads unit, group, group-unit, per-user unit and conversion tables from an XML resource embedded
 * in the assembly into static lists, then answers lookups and converts values against them.
 * InitializeUnits must run before any other member, because every lookup reads those lists and
 * they stay null until then. Each conversion picks one Conversion row by matching the group's SI
 * unit code with a field unit code. That field unit comes from an explicit code, the group's
 * default or the user's choice. The row is then wrapped in a UnitConverter that has only the SI
 * value or only the field value set, and the formula methods use the same lookup but return text.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml;

namespace SOLVEREX.Libraries.GenUnits
{
    public static class UnitHelper
    {
        /// <summary>
        /// Sorted by Description and holds every unit row, including units that no group or
        /// conversion refers to.
        /// </summary>
        private static List<Unit> _units;
        /// <summary>
        /// Holds only groups that have both an SI and a field unit, sorted by DisplayName; a group
        /// missing either is dropped, so lookups by its code find nothing.
        /// </summary>
        private static List<Group> _groups;
        private static List<GroupUnit> _groupUnits;
        /// <summary>
        /// Per-user field unit choices, matched later by group code and user id.
        /// </summary>
        private static List<UserUnit> _userUnits;
        /// <summary>
        /// Each row links one SI unit to one field unit, and each pair is expected to occur once.
        /// </summary>
        private static List<Conversion> _conversions;

        /// <summary>
        /// Rebuilds every list from scratch on each call, replacing whatever an earlier call
        /// loaded.
        /// </summary>
        public static void InitializeUnits(string sUserId,
            cGlobals.LanguageCallback_Delegate fLanguageCallback = null)
        {
            using (var stream = new StreamReader(Assembly.GetExecutingAssembly().GetManifestResourceStream(@"SOLVEREX.Libraries.GenUnits.Units.xml")))
            using (var reader = new XmlTextReader(stream))
            {
                // Assigned before the data is read, so passing null clears any callback set by an
                // earlier call.
                cGlobals.g_fLanguageCallback = fLanguageCallback;
                dsUnits dsU = new dsUnits();
                dsU.Clear();
                dsU.ReadXml(reader);

                _units = dsU.DDUnitCodes.Select(dr => new Unit(dr)).OrderBy(x => x.Description).ToList();
                _groups = dsU.DDGroups.Select(dr => new Group(dr)).OrderBy(x => x.DisplayName).Where(x => x.SIUnit != null && x.FieldUnit != null).ToList();
                // Rows whose field unit cannot be resolved are dropped, here and in the two lists
                // below.
                _groupUnits = dsU.DDGroupUnits.Select(dr => new GroupUnit(dr)).Where(x => x.FieldUnit != null).ToList(); ;
                _userUnits = dsU.UserUnits.Select(dr => new UserUnit(dr)).Where(x => x.FieldUnit != null).ToList();
                _conversions = dsU.DDConversions.Select(dr => new Conversion(dr)).Where(x => x.SIUnit != null && x.FieldUnit != null).ToList();
            }
        }

        public static List<Group> GetGroups() { return _groups; }

        /// <summary>
        /// SingleOrDefault returns null for a code with no loaded group and throws if two loaded
        /// groups share a code.
        /// </summary>
        public static Group GetGroup(GroupCodeEnum groupCode) { return _groups.SingleOrDefault(x => x.GroupCode.Equals(groupCode)); }

        public static List<Unit> GetUnits() { return _units; }

        public static List<Unit> GetUnits(GroupCodeEnum groupCode)
        {
            // Returns the field units listed for the group in data order, not in the Description
            // order used by GetUnits().
            return _groupUnits.Where(x => x.GroupCode.Equals(groupCode)).Select(x => x.FieldUnit).ToList();
        }

        public static Unit GetUnit(int unitCode) 
        {
            return _units.SingleOrDefault(x => x.Code == unitCode);
        }

        public static Unit GetUnit(string unitCaption)
        {
            // Both sides are lowered, so the match ignores case; a null caption fails, and two
            // units whose captions differ only in case make SingleOrDefault throw.
            return _units.SingleOrDefault(x => x.Caption.ToLower().Equals(unitCaption.ToLower()));
        }

        public static cDisplayUnits GetDisplayUnit(int iDisplayUnitCode, GroupCodeEnum eUnitTypeId)
        {
            // The group must be loaded, and its SI unit code is paired with the requested display
            // unit.
            int iSIUnit = (int)GetGroup(eUnitTypeId).SIUnit.Code;
            return new cDisplayUnits(eUnitTypeId, iSIUnit, iDisplayUnitCode);
        }

        public static GroupCodeEnum GetGroupFromUnit(int unitCode)
        {
            // A unit listed in several groups maps to the first of them in data order, and an
            // unknown code yields None.
            var fieldUnit = _groupUnits.FirstOrDefault(x => x.FieldUnit.Code == unitCode);
            return fieldUnit == null ? GroupCodeEnum.None : fieldUnit.GroupCode;            
        }

        /// <summary>
        /// The field side is passed as null, so the converter holds only the SI value; the To-SI
        /// methods below mirror this with the SI side null.
        /// </summary>
        internal static UnitConverter ConversionFromSITo(double? dSIValue, GroupCodeEnum GroupCode, int iFldUnitCode)
        {
            return new UnitConverter(dSIValue, null, GetUnitConversion(GroupCode, iFldUnitCode));
        }

        internal static UnitConverter ConversionFromSI(double? dSIValue, GroupCodeEnum GroupCode)
        {
            return new UnitConverter(dSIValue, null, GetUnitConversion(GroupCode));
        }

        internal static UnitConverter ConversionFromSI(double? dSIValue, GroupCodeEnum GroupCode, string sUserId)
        {
            return new UnitConverter(dSIValue, null, GetUserUnitConversion(GroupCode, sUserId));
        }

        /// <summary>
        /// Each public converter builds a UnitConverter and reads the opposite side at once: the
        /// From-SI methods return FieldValue and the To-SI methods return SIValue.
        /// </summary>
        public static double FromSITo(double? dSIValue, GroupCodeEnum GroupCode, int iFldUnitCode)
        {
            return ConversionFromSITo(dSIValue, GroupCode, iFldUnitCode).FieldValue();
        }

        public static double FromSI(double? dSIValue, GroupCodeEnum GroupCode)
        {
            return ConversionFromSI(dSIValue, GroupCode).FieldValue();
        }

        public static double FromSI(double? dSIValue, GroupCodeEnum GroupCode, string sUserId)
        {
            return ConversionFromSI(dSIValue, GroupCode, sUserId).FieldValue();
        }

        internal static UnitConverter ConversionToSIFrom(double? dFieldValue, GroupCodeEnum GroupCode, int iFldUnitCode)
        {
            return new UnitConverter(null, dFieldValue, GetUnitConversion(GroupCode, iFldUnitCode));
        }

        internal static UnitConverter ConversionToSI(double? dFieldValue, GroupCodeEnum GroupCode)
        {
            return new UnitConverter(null, dFieldValue, GetUnitConversion(GroupCode));
        }

        internal static UnitConverter ConversionToSI(double? dFieldValue, GroupCodeEnum GroupCode, string sUserId)
        {
            return new UnitConverter(null, dFieldValue, GetUserUnitConversion(GroupCode, sUserId));
        }

        public static double ToSIFrom(double? dFieldValue, GroupCodeEnum GroupCode, int iFldUnitCode)
        {
            return ConversionToSIFrom(dFieldValue, GroupCode, iFldUnitCode).SIValue();
        }

        public static double ToSI(double? dFieldValue, GroupCodeEnum GroupCode)
        {
            return ConversionToSI(dFieldValue, GroupCode).SIValue();
        }

        public static double ToSI(double? dFieldValue, GroupCodeEnum GroupCode, string sUserId)
        {
            return ConversionToSI(dFieldValue, GroupCode, sUserId).SIValue();
        }

        private static Unit GetFieldUnitForUser(GroupCodeEnum groupCode, string userId)
        {
            // Expects exactly one user-unit row for the pair and, unlike GetUserUnitConversion,
            // has no fallback.
            return _userUnits.SingleOrDefault(x => x.GroupCode.Equals(groupCode) && x.UserId == userId).FieldUnit;
        }

        private static Conversion GetUserUnitConversion(GroupCodeEnum groupCode, string userId) 
        {
            // The user's choice wins; failing that, the group's group-unit row is used, and
            // SingleOrDefault throws if the group lists more than one.
            Unit fieldUnit = _userUnits.SingleOrDefault(x => x.GroupCode.Equals(groupCode) && x.UserId == userId)?.FieldUnit;
            if (fieldUnit == null)
                fieldUnit = _groupUnits.SingleOrDefault(x => x.GroupCode.Equals(groupCode))?.FieldUnit;

            if (fieldUnit == null)
                throw new ArgumentException(string.Format("No field unit could be determined for Group {0} [{1}] and User {2}", groupCode, (int)groupCode, userId));

            // The group supplies the SI side of the conversion.
            var group = _groups.FirstOrDefault(x => x.GroupCode.Equals(groupCode));
            if (group == null)
                throw new ArgumentException(string.Format("There is no Group with the code {0} [{1}]", groupCode, (int)groupCode));

            // Returns null when no conversion row links the group's SI unit to the chosen field
            // unit.
            return _conversions.SingleOrDefault(x => x.SIUnit.Code.Equals(group.SIUnit.Code) && x.FieldUnit.Code.Equals(fieldUnit.Code));
        }

        private static Conversion GetUnitConversion(GroupCodeEnum groupCode, int? fieldUnitCode = null)
        {
            Unit fieldUnit = null;
            var group = _groups.FirstOrDefault(x => x.GroupCode.Equals(groupCode));
            if (group == null)
                throw new ArgumentException(string.Format("There is no Group with the code {0} [{1}]", groupCode, (int)groupCode));

            // An explicit code is looked up among all units, not just the group's own, so any unit
            // with a matching conversion row is accepted.
            if (fieldUnitCode.HasValue)
            {
                fieldUnit = _units.SingleOrDefault(x => x.Code == fieldUnitCode);
            }
            else
            {
                // Without a code the group's default is used, so
                // GetUnitConversion(GroupCodeEnum.Pressure) pairs the Pressure group's SIUnit with
                // its FieldUnit.
                fieldUnit = group.FieldUnit;
            }

            if (fieldUnit == null)
                throw new ArgumentException(string.Format("No field unit could be determined for Group {0} [{1}] and Field Unit {2}", groupCode, (int)groupCode, fieldUnitCode));

            return _conversions.SingleOrDefault(x => x.SIUnit.Code.Equals(group.SIUnit.Code) && x.FieldUnit.Code.Equals(fieldUnit.Code));
        }

        /// <summary>
        /// internalUnitId is treated as a field unit code of the group, and an ArgumentException is
        /// thrown when the group or the unit is unknown.
        /// </summary>
        public static string FormulaToSIFrom(GroupCodeEnum groupCode, int internalUnitId)
        {
            var conversion = GetUnitConversion(groupCode, internalUnitId);
            return UnitConverter.FormulaToSIFrom(conversion);
        }

        public static string FormulaFromSITo(GroupCodeEnum groupCode, int displayUnitId)
        {
            var conversion = GetUnitConversion(groupCode, displayUnitId);
            return UnitConverter.FormulaFromSITo(conversion);
        }
    }
}
