/*
 * The typed DataSet dsUnits that UnitHelper fills from the embedded Units.xml and that cUnits reads:
 * tables DDUnitCodes, DDGroups, DDGroupUnits, UserUnits and DDConversions. Columns are XML attributes.
 */
using System;
using System.Data;

namespace SOLVEREX.Libraries.GenUnits
{
    /// <summary>
    /// Each table is created once in the constructor and kept by a get-only property, so the typed
    /// properties and the Tables collection always refer to the same table objects. Tables are
    /// added in the order shown, which is their order in Tables.
    /// </summary>
    public class dsUnits : DataSet
    {
        public dsUnits()
        {
            // When the set is written out with WriteXml, DataSetName is the name of the root
            // element.
            DataSetName = "dsUnits";
            Tables.Add(DDUnitCodes = new DDUnitCodesDataTable());
            Tables.Add(DDGroups = new DDGroupsDataTable());
            Tables.Add(DDGroupUnits = new DDGroupUnitsDataTable());
            Tables.Add(UserUnits = new UserUnitsDataTable());
            Tables.Add(DDConversions = new DDConversionsDataTable());
        }

        /// <summary>
        /// These properties are set only in the constructor and are never replaced, so a caller can
        /// keep a reference to any of these tables.
        /// </summary>
        public DDUnitCodesDataTable DDUnitCodes { get; }
        public DDGroupsDataTable DDGroups { get; }
        public DDGroupUnitsDataTable DDGroupUnits { get; }
        public UserUnitsDataTable UserUnits { get; }
        public DDConversionsDataTable DDConversions { get; }

        /// <summary>
        /// Each concrete table passes its own name, a row factory and its column list to this base.
        /// TypedTableBase lets the table be enumerated as TRow, so callers get typed rows without
        /// casting.
        /// </summary>
        public abstract class UnitsTable<TRow> : TypedTableBase<TRow> where TRow : DataRow
        {
            /// <summary>
            /// DataTable builds rows through NewRowFromBuilder. The row constructors are internal,
            /// so this factory is the way a table creates its own row type.
            /// </summary>
            private readonly Func<DataRowBuilder, TRow> _newRow;

            /// <summary>
            /// Columns are added in the order of the tuples, so column index positions follow that
            /// order. Every column gets the same attribute mapping, none are elements.
            /// </summary>
            protected UnitsTable(string name, Func<DataRowBuilder, TRow> newRow, params (string, Type)[] columns)
            {
                TableName = name;
                _newRow = newRow;
                foreach (var (colName, type) in columns)
                    Columns.Add(new DataColumn(colName, type) { ColumnMapping = MappingType.Attribute });
            }

            /// <summary>
            /// DataTable calls this for every new row, whether from NewRow or from loading XML. So
            /// every row in these tables is a TRow, and a cast to the typed row class succeeds.
            /// </summary>
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) => _newRow(builder);
            /// <summary>
            /// Reports TRow as the row type, so arrays of rows the table creates are typed to match
            /// the rows made above.
            /// </summary>
            protected override Type GetRowType() => typeof(TRow);
        }

        public abstract class UnitsRow : DataRow
        {
            protected UnitsRow(DataRowBuilder rb) : base(rb) { }

            /// <summary>
            /// The cast unboxes the stored value, so T must match the column's type exactly. For
            /// example, Get&lt;int&gt; on a short column throws InvalidCastException. A missing
            /// attribute gives DBNull and a StrongTypingException, for example "The value for
            /// column 'UnitCaption' in table 'DDUnitCodes' is DBNull."
            /// </summary>
            protected T Get<T>(string column)
            {
                if (IsNull(column))
                    throw new StrongTypingException("The value for column '" + column + "' in table '" + Table.TableName + "' is DBNull.");
                return (T)this[column];
            }
        }

        /// <summary>
        /// LogMin and LogMax are float here but double in DDGroupUnits, so each table's accessors
        /// read them with that table's own type.
        /// </summary>
        public class DDUnitCodesDataTable : UnitsTable<DDUnitCodesRow>
        {
            public DDUnitCodesDataTable() : base("DDUnitCodes", rb => new DDUnitCodesRow(rb), ("UnitCode", typeof(short)),
                ("UnitCaption", typeof(string)), ("UnitLongCaption", typeof(string)), ("UnitFormat", typeof(string)),
                ("LogMin", typeof(float)), ("LogMax", typeof(float)), ("UnitResourceId", typeof(int))) { }
        }

        /// <summary>
        /// Only UnitCode lacks an Is...Null check, so a row without it throws whenever UnitCode is
        /// read.
        /// </summary>
        public class DDUnitCodesRow : UnitsRow
        {
            internal DDUnitCodesRow(DataRowBuilder rb) : base(rb) { }
            public short UnitCode => Get<short>("UnitCode");
            public string UnitCaption => Get<string>("UnitCaption");
            public string UnitLongCaption => Get<string>("UnitLongCaption");
            public string UnitFormat => Get<string>("UnitFormat");
            public float LogMin => Get<float>("LogMin");
            public float LogMax => Get<float>("LogMax");
            public int UnitResourceId => Get<int>("UnitResourceId");
            /// <summary>
            /// Each property above throws on DBNull, so callers test these checks first for
            /// optional columns.
            /// </summary>
            public bool IsUnitCaptionNull() => IsNull("UnitCaption");
            public bool IsUnitLongCaptionNull() => IsNull("UnitLongCaption");
            public bool IsUnitFormatNull() => IsNull("UnitFormat");
            public bool IsLogMinNull() => IsNull("LogMin");
            public bool IsLogMaxNull() => IsNull("LogMax");
            public bool IsUnitResourceIdNull() => IsNull("UnitResourceId");
        }

        /// <summary>
        /// Every column except GroupCode has a null check. CodeSIUnit and CodeFldUnit are short,
        /// the same type as DDUnitCodes.UnitCode.
        /// </summary>
        public class DDGroupsDataTable : UnitsTable<DDGroupsRow>
        {
            public DDGroupsDataTable() : base("DDGroups", rb => new DDGroupsRow(rb), ("GroupCode", typeof(short)),
                ("GroupDesc", typeof(string)), ("CodeSIUnit", typeof(short)), ("CodeFldUnit", typeof(short)),
                ("GroupResourceId", typeof(int))) { }
        }

        public class DDGroupsRow : UnitsRow
        {
            internal DDGroupsRow(DataRowBuilder rb) : base(rb) { }
            public short GroupCode => Get<short>("GroupCode");
            public string GroupDesc => Get<string>("GroupDesc");
            public short CodeSIUnit => Get<short>("CodeSIUnit");
            public short CodeFldUnit => Get<short>("CodeFldUnit");
            public int GroupResourceId => Get<int>("GroupResourceId");
            public bool IsGroupDescNull() => IsNull("GroupDesc");
            public bool IsCodeSIUnitNull() => IsNull("CodeSIUnit");
            public bool IsCodeFldUnitNull() => IsNull("CodeFldUnit");
            public bool IsGroupResourceIdNull() => IsNull("GroupResourceId");
        }

        /// <summary>
        /// The column here is spelled CodeFldUnit, while UserUnits and DDConversions spell it
        /// CodeFieldUnit. Lookups by name must use each table's own spelling.
        /// </summary>
        public class DDGroupUnitsDataTable : UnitsTable<DDGroupUnitsRow>
        {
            public DDGroupUnitsDataTable() : base("DDGroupUnits", rb => new DDGroupUnitsRow(rb), ("GroupCode", typeof(short)),
                ("CodeFldUnit", typeof(short)), ("LogMin", typeof(double)), ("LogMax", typeof(double))) { }
        }

        public class DDGroupUnitsRow : UnitsRow
        {
            internal DDGroupUnitsRow(DataRowBuilder rb) : base(rb) { }
            public short GroupCode => Get<short>("GroupCode");
            public short CodeFldUnit => Get<short>("CodeFldUnit");
            public double LogMin => Get<double>("LogMin");
            public double LogMax => Get<double>("LogMax");
            public bool IsLogMinNull() => IsNull("LogMin");
            public bool IsLogMaxNull() => IsNull("LogMax");
        }

        /// <summary>
        /// This table has no null checks, so all three attributes must be present on each row or
        /// its accessors throw.
        /// </summary>
        public class UserUnitsDataTable : UnitsTable<UserUnitsRow>
        {
            public UserUnitsDataTable() : base("UserUnits", rb => new UserUnitsRow(rb), ("GroupCode", typeof(short)),
                ("CodeFieldUnit", typeof(short)), ("UserId", typeof(string))) { }
        }

        public class UserUnitsRow : UnitsRow
        {
            internal UserUnitsRow(DataRowBuilder rb) : base(rb) { }
            public short GroupCode => Get<short>("GroupCode");
            public short CodeFieldUnit => Get<short>("CodeFieldUnit");
            public string UserId => Get<string>("UserId");
        }

        /// <summary>
        /// There are no Is...Null methods here either, so a conversion row lacking any of the five
        /// attributes throws when that value is read.
        /// </summary>
        public class DDConversionsDataTable : UnitsTable<DDConversionsRow>
        {
            public DDConversionsDataTable() : base("DDConversions", rb => new DDConversionsRow(rb), ("CodeSIUnit", typeof(short)),
                ("CodeFieldUnit", typeof(short)), ("ConversionFactor", typeof(double)), ("NonLinearFactor", typeof(double)),
                ("Reciprocal", typeof(bool))) { }
        }

        public class DDConversionsRow : UnitsRow
        {
            internal DDConversionsRow(DataRowBuilder rb) : base(rb) { }
            public short CodeSIUnit => Get<short>("CodeSIUnit");
            public short CodeFieldUnit => Get<short>("CodeFieldUnit");
            public double ConversionFactor => Get<double>("ConversionFactor");
            public double NonLinearFactor => Get<double>("NonLinearFactor");
            public bool Reciprocal => Get<bool>("Reciprocal");
        }
    }
}
