/*
 * Turns a source table into a plot-ready table in the same SQLite database and then reads it back.
 * BuildPlotData first resolves the pre- and post-classification filters. PerformDataClassification
 * then copies the filtered source rows into CLASSIFIED, applies each attribute's classification
 * rules as UPDATE statements and may post-filter into POSTFILTERED. A SELECT built from the
 * subclass's select, group-by and sort strings is stored as a plot table per source table and X
 * column, and its schema, row count and SQL text are kept in fields. GetPlotData and
 * GetPlotDataDistinctValues read that plot table, so BuildPlotData must run before either is
 * enumerated.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Diagnostics;
using System.Linq;
using Melvevan.Libraries.VelviTia.Extensions;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using static SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase;

namespace SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
{
    /// <summary>
    /// Base class for all PlotAnything shared Data Retrieval
    /// </summary>
    public abstract class BasePlotDataManager
    {
        /// <summary>
        /// Optional Delegate that allows a Plugin to provide a definition of its own
        /// for returning a DisplayAttribute given some ambiguous name.  This is necessary
        /// for abstraction in some plugins where the external citizen is decoupled from the
        /// data structure.  (See PiceSurface Plugin)
        /// </summary>
        /// <param name="sName">External name</param>
        /// <returns>DisplayAttribute or NULL if not found</returns>
        public delegate cDisplayAttribute GetAttributeFromName(string sName);

        /// <summary>
        /// Name of the source primary-key column; the select strings built below spell out X_PK_
        /// directly and alias it PK.
        /// </summary>
        protected const string ACTUAL_PK_COLUMN = "X_PK_";

        /// <summary>
        /// Row count of the built plot table, set at the end of each build and zero before the
        /// first one.
        /// </summary>
        protected long _rowCount;
        protected string _connection;
        /// <summary>
        /// Plot table read back with its schema after each build and then captioned by
        /// CustomizeTable; it is null until BuildPlotData has run.
        /// </summary>
        protected DataTable _dtPlotDataSchema;
        protected string _tableName;
        /// <summary>
        /// Used only to make the plot table name unique for each source table and X column pair.
        /// </summary>
        private readonly string _column;
        /// <summary>
        /// Every attribute of _tableName as supplied by the data source manager; GetAllSelectString
        /// walks all of them.
        /// </summary>
        protected Dictionary<string, cBaseAttribute> _allAttributes;

        protected DataSourceManager _dataMananger;
        /// <summary>
        /// This base class only ever clears the flag, at the end of the private BuildPlotData.
        /// </summary>
        public bool Dirty;
        /// <summary>
        /// Text of the last plot query, exposed through CurrentSQL; null before the first build.
        /// </summary>
        private string _sql;

        protected abstract cDisplayAttribute[] GetClassificationAttributes();

        /// <summary>
        /// Calculates aggregsates for classified attributes e.g. when bucketed
        /// </summary>
        /// <returns>SQLite aggregate query</returns>
        protected abstract string GetGroupByString();

        /// <summary>
        /// Implemented by breaking apart the CSV and ASCENDING and DESCENDING strings
        /// Then applying them ordered by the CSV
        /// </summary>
        /// <returns>SQLite Order By Query</returns>
        protected abstract string GetSortString();

        /// <summary>
        /// Covered Bucket Columns and Qty and Bubble Size
        /// X, Y, + Extra Columns for display in the primary grid
        /// </summary>
        /// <returns>SQLite Select Query</returns>
        protected abstract string GetSelectString();

        /// <summary>
        /// To return statistics on the data
        /// </summary>
        /// <returns>PlotStatsBase Derivative</returns>
        protected abstract cPlotStatsBase GetPlotStatsObject();

        /// <summary>
        /// Allows subclasses plot data managers the opportunity to customize the plot object
        /// returned.  Currently sets the column mappings and the captions for the columns.
        /// </summary>
        /// <param name="dt"></param>
        protected abstract void CustomizeTable(DataTable dt);

        /// <summary>
        /// Subclasses may override to specify Pre-Classification Filter Templates
        /// </summary>
        /// <returns>Filters to apply to the source table prior to bucketizing data</returns>
        protected abstract List<string> GetPreClassificationFilters();

        /// <summary>
        /// Subclasses may override to specify Post-Classification Filter templates
        /// </summary>
        /// <returns>Filters to apply to the classified date (post bucket data)</returns>
        protected abstract List<string> GetPostClassificationFilters();

        /// <summary>
        /// Essential for each plugin manager to instantiate results as it's able
        /// of course to inherit from the IPlotDataResult Interface
        /// </summary>
        /// <param name="rowData">Column names/values</param>
        /// <returns>IPlotDataResult derivative instance</returns>
        protected abstract IPlotDataResult CreatePlotDataResult(Dictionary<string, object> rowData);

        /// <summary>
        /// Contructor
        /// </summary>
        /// <param name="oDataMan">DataManager containing all source meta data</param>
        /// <param name="sTableName">Table name to create the data manager for</param>
        /// <param name="column">Column Name for X</param>
        public BasePlotDataManager(DataSourceManager oDataMan, string sTableName, string column)
        {
            _dataMananger = oDataMan;
            // Context must be a LinqToDB DataConnection, because its connection string is reused
            // for every SQLite connection this class opens later.
            _connection = ((LinqToDB.Data.DataConnection)oDataMan.Context).ConnectionString;
            _allAttributes = oDataMan.Attributes(sTableName);
            _tableName = sTableName;
            _column = column;
        }

        /// <summary>
        /// Read-only access to the PlotData DataTable schema post-building
        /// </summary>
        public DataTable PlotDataSchema
        {
            get { return _dtPlotDataSchema; }
        }

        /// <summary>
        /// Read-only access to the source table row-count
        /// </summary>
        public long RowCount
        {
            get
            {
                return _rowCount;
            }
        }


        /// <summary>
        /// Performs the actual classification tasks.  Can be a simple table copy
        /// and apply pre and post filters or combined with arbitrary classification rules
        /// in the form of SQLite run SQL statements injected into the output
        /// </summary>
        /// <param name="oCn">SQL Lite Connecion</param>
        /// <param name="sourceTable">Source Table to perform the bucketization</param>
        /// <param name="preClassificationFilter">Pre Filters</param>
        /// <param name="postClassificationFilter">Post Filters</param>
        /// <param name="aoAttrs">Attributes with DataClassificationRules</param>
        /// <returns>Physial Bucket Table Name</returns>
        protected string PerformDataClassification(
            SQLiteConnection oCn,
            string sourceTable,
            string preClassificationFilter,
            string postClassificationFilter,
            params cDisplayAttribute[] aoAttrs)
        {
            string sLastTableName = sourceTable;
            string classifiedTableName = "CLASSIFIED";

            // Sanity
            string tableNullFilteredTable = "POSTFILTERED";

            string dataClassificationSQL;
            string sqlCmd;

            List<string> lstDataClassificationTransforms = new List<string>();

            // Null attributes and attributes with an empty rule string are skipped, but aoAttrs
            // itself must not be null or Where throws.
            foreach (cDisplayAttribute oAttr in aoAttrs.Where((a) => (a != null && !string.IsNullOrEmpty(a.DataClassificationRules))))
            {
                cDataClassifier dc = new cDataClassifier(oAttr.DataClassificationRules);
                // The column name becomes the {0} argument when each rule's SQL is formatted, so
                // every UPDATE changes the attribute's own column.
                dc.ColumnName = oAttr.ColumnName;
                if (dc != null)
                {
                    foreach (cDataClassifier.cClassificationRule classificationRule in dc.GetActiveRules())
                    {
                        // A rule that yields an empty fragment adds no statement; for a fragment
                        // containing {0} and the column Price, the statement becomes UPDATE
                        // [CLASSIFIED] SET followed by the fragment with Price in place of {0}.
                        dataClassificationSQL = classificationRule.ToSQL();
                        if (!string.IsNullOrEmpty(dataClassificationSQL))
                        {
                            lstDataClassificationTransforms.Add("UPDATE [" + classifiedTableName + "] SET " + string.Format(dataClassificationSQL, dc.ColumnName));
                        }
                    }
                }

            }

            // Every column is copied, so later UPDATEs and filters can use any source column; with
            // an empty pre-filter all source rows are copied.
            sqlCmd = "SELECT * FROM [" + sourceTable + "] ";

            if (!(string.IsNullOrEmpty(preClassificationFilter)))
                sqlCmd += " WHERE " + preClassificationFilter;

            // CLASSIFIED has to be filled before the transforms run, because every collected
            // UPDATE names that table.
            DataHelper.CreateTable(oCn, classifiedTableName, sqlCmd, true);
            if (lstDataClassificationTransforms.Count > 0)
            {
                // When no rule produced SQL, the result is a plain filtered copy of the source.
                DataHelper.ApplyClassifications(oCn, lstDataClassificationTransforms);
            }

            sLastTableName = classifiedTableName;

            {
                // The post-filter runs after classification, so it sees the bucketed values; when
                // it is empty, CLASSIFIED itself is returned.
                if (!(string.IsNullOrEmpty(postClassificationFilter)))
                {
                    sqlCmd = "SELECT * FROM [" + sLastTableName + "] WHERE " + postClassificationFilter;

                    DataHelper.CreateTable(oCn, tableNullFilteredTable, sqlCmd, true);
                    sLastTableName = tableNullFilteredTable;
                }
            }

            // The result is always CLASSIFIED or POSTFILTERED, never the source table name.
            return sLastTableName;

        }


        /// <summary>
        /// Adds the bracketed column once, so Region becomes [Region] and a repeated column or a
        /// null attribute leaves the list unchanged.
        /// </summary>
        protected void GetGroupBy(List<string> columns, cBaseAttribute oAttr)
        {
            if (oAttr != null)
            {
                string sCol = "[" + oAttr.ColumnName + "]";
                if (!columns.Contains(sCol))
                    columns.Add(sCol);
            }
        }

        /// <summary>
        /// Only Ascending maps to ASC, so Descending and None both give DESC; for example ("Qty",
        /// Descending) gives [Qty] DESC.
        /// </summary>
        protected string GetSortBy(string columnName, SortOrderEnum sortOrder)
        {
            return "[" + columnName + "] " + (sortOrder == SortOrderEnum.Ascending ? "ASC" : "DESC");
        }

        /// <summary>
        /// Supports older plugins derived from BaseChartForm
        /// 
        /// Outer SQL Select Verb must be supplied as is the By List must be
        /// the summary table with support for All column names
        /// </summary>
        /// <param name="sSelect">Select list built so far (IN)</param>
        /// <param name="sFilter">Optional Filter (IN)</param>
        /// <returns>Additional select text</returns>
        protected virtual string GetSortSelect(string sSelect, string sFilter)
        {
            return "";
        }

        /// <summary>
        /// Lists PK followed by every attribute of the table without aggregation, each aliased from
        /// its own column name through GetSelect.
        /// </summary>
        protected string GetAllSelectString()
        {
            List<string> columns = new List<string>();
            columns.Add(string.Format("X_PK_ PK"));

            foreach (cBaseAttribute attr in _allAttributes.Values)
                GetSelect(columns, attr, AggregateType.None, "[" + attr.ColumnName + "]");

            return columns.AsCommaSeparated();
        }

        /// <summary>
        /// A null attribute still emits null under the alias, so a column such as X is always
        /// present in the select.
        /// </summary>
        protected virtual void GetSelect(
            List<string> columns,
            cBaseAttribute oAttr,
            AggregateType eAgg,
            string sAlias)
        {
            if (oAttr != null)
            {
                columns.Add(GetAggregateText((cDisplayAttribute)oAttr, eAgg, sAlias));
            }
            else
            {
                columns.Add("null [" + sAlias + "]");
            }
        }

        /// <summary>
        /// Example: a numeric attribute on column Price with Sum and alias Y gives SUM(converted
        /// [Price]) [Y], and a text attribute with Sum gives [Price] [Y] because it has no SUM.
        /// </summary>
        protected string GetAggregateText(cDisplayAttribute oAttr, AggregateType eAgg, string sAlias)
        {
            string sAgg = "";

            // Numeric attributes accept all five aggregates; Accumulate is not matched, so sAgg
            // stays empty and the value is not aggregated.
            if (oAttr is cNumericAttribute)
            {
                switch (eAgg)
                {
                    case AggregateType.Count:
                        sAgg = "COUNT";
                        break;
                    case AggregateType.Max:
                        sAgg = "MAX";
                        break;
                    case AggregateType.Min:
                        sAgg = "MIN";
                        break;
                    case AggregateType.Sum:
                        sAgg = "SUM";
                        break;
                    case AggregateType.Average:
                        sAgg = "AVG";
                        break;
                    case AggregateType.None:

                        sAgg = "";
                        break;
                }
            }
            else
            {
                // Non-numeric attributes support only COUNT, MAX and MIN; Sum, Average, Accumulate
                // and None fall to the default and give no aggregate.
                switch (eAgg)
                {
                    case AggregateType.Count:
                        sAgg = "COUNT";
                        break;
                    case AggregateType.Max:
                        sAgg = "MAX";
                        break;
                    case AggregateType.Min:
                        sAgg = "MIN";
                        break;
                    default:
                        sAgg = "";
                        break;

                }
            }

            // The conversion formula goes inside the aggregate, so values are converted before
            // they are summed or compared.
            string sOuter = GetConversionText(oAttr);


            if (!string.IsNullOrEmpty(sAgg))
            {
                sAgg = sAgg + "(" + sOuter + ")";
            }
            else
            {
                sAgg = sOuter;
            }

            sAgg = sAgg + " [" + sAlias + "]";

            return sAgg;
        }

        /// <summary>
        /// Returns the bracketed column for non-numeric attributes and passes it through
        /// GetConversionFormula for numeric ones.
        /// </summary>
        protected string GetConversionText(cDisplayAttribute oAttr)
        {
            string sOuter = "[" + oAttr.ColumnName + "]";
            cNumericAttribute nAttr = oAttr as cNumericAttribute;

            if (nAttr != null)
            {
                sOuter = nAttr.GetConversionFormula(sOuter);
            }

            return sOuter;
        }



        public string CurrentSQL
        {
            get
            {
                return _sql;
            }
        }

        /// <summary>
        /// Resolves the filter text and then rebuilds the plot table.
        /// </summary>
        public virtual void BuildPlotData(List<string> lstTemplatePreFilterOverrides = null)
        {
            string sPreFilter = "";
            string sPostFilter = "";

            // A non-null override list, even an empty one, replaces the subclass's
            // pre-classification templates entirely.
            if (lstTemplatePreFilterOverrides == null)
            {
                sPreFilter = _dataMananger.BuildAllFiltersForPlot(_tableName, GetPreClassificationFilters());
            }
            else
            {
                sPreFilter = _dataMananger.BuildAllFiltersForPlot(_tableName, lstTemplatePreFilterOverrides);
            }

            // Post-filters are built from the subclass list alone, without the table name that the
            // pre-filter call receives.
            sPostFilter = DataSourceManager.BuildFiltersFromList(GetPostClassificationFilters());
            BuildPlotData(sPreFilter, sPostFilter);

        }

        /// <summary>
        /// Example: source table Orders with X column Price gives __PLOTDATA_Orders_Price.
        /// </summary>
        private string PlotDataTableName
        {
            get
            {
                return "__PLOTDATA_" + _tableName + "_" + _column;
            }
        }


        /// <summary>
        /// Each build opens its own connection, classifies the data, writes the query into the plot
        /// table, and then refreshes the schema, row count and Dirty.
        /// </summary>
        private void BuildPlotData(string preClassificationFilter, string postClassificationFilter)
        {
            using (SQLiteConnection oCn = new SQLiteConnection(_connection))
            {
                oCn.Open();

                string sLastTableName = PerformDataClassification(oCn, _tableName, preClassificationFilter, postClassificationFilter, GetClassificationAttributes());

                // Every plot row starts with the source key aliased PK; GetSortSelect receives the
                // select list so far and the pre-filter, and the base version adds nothing.
                string sSelect = string.Format("X_PK_ PK, ");
                sSelect += GetSelectString();
                sSelect += GetSortSelect(sSelect, preClassificationFilter);


                // The FROM uses the alias O, which select and sort fragments can refer to.
                _sql = "SELECT " + sSelect + " " + Environment.NewLine + " FROM [" + sLastTableName + "] AS O";

                // create this to ground where clase..   on case-by-case basis we'll take this where clause
                // override it if grouping and append it to the having clause 
                string sWhere = "(true) ";
                // The returned table is never the source here, so the pre-filter is not reapplied;
                // rows in CLASSIFIED already passed it.
                if (sLastTableName == _tableName && !(string.IsNullOrEmpty(preClassificationFilter)))
                    sWhere += "AND (" + preClassificationFilter + ")";

                // Both branches test X and Y, so GetSelectString must produce columns aliased X
                // and Y.
                string groupBy = GetGroupByString();
                string having = string.Empty;
                if (!string.IsNullOrEmpty(groupBy))
                {
                    // With grouping, the null test moves to HAVING so that it applies to the
                    // grouped X and Y values, for example WHERE (true) GROUP BY [Region] HAVING (X
                    // NOT NULL AND Y NOT NULL).
                    having = "(X NOT NULL AND Y NOT NULL)";
                    _sql += Environment.NewLine + " WHERE " + sWhere;
                    _sql += Environment.NewLine + " GROUP BY " + groupBy;
                    _sql += Environment.NewLine + " HAVING " + having;
                }
                else
                {
                    // Without grouping, rows missing X or Y are dropped in WHERE, which gives
                    // WHERE (true)  AND (X NOT NULL AND Y NOT NULL).
                    sWhere += " AND (X NOT NULL AND Y NOT NULL)";
                    _sql += Environment.NewLine + " WHERE " + sWhere;

                }
                string orderBy = GetSortString();
                if (!string.IsNullOrEmpty(orderBy))
                {
                    _sql += Environment.NewLine + " ORDER BY " + orderBy;
                }
                Debug.WriteLine(_sql);
                // The query result is stored as a table, so the reads that follow see a fixed
                // snapshot until the next build.
                DataHelper.CreateTable(oCn, PlotDataTableName, _sql, false);

                _dtPlotDataSchema = DataHelper.GetData(oCn, PlotDataTableName, true);

                // CustomizeTable must leave the PK column in place, because the next line looks it
                // up by name to hide it.
                CustomizeTable(_dtPlotDataSchema);

                _dtPlotDataSchema.Columns["PK"].ColumnMapping = MappingType.Hidden;

                // Counts the stored plot table rather than the source, so RowCount reflects
                // filters, grouping and the X/Y null checks.
                _rowCount = GetRowCount(oCn, PlotDataTableName);

                Dirty = false;
            }
        }



        /// <summary>
        /// Opens the connection when it is closed, so callers may pass one that is not yet open.
        /// </summary>
        public static long GetRowCount(SQLiteConnection oCn, string sTableName)
        {

            using (SQLiteCommand cm = new SQLiteCommand("SELECT COUNT(*) FROM [" + sTableName + "]", oCn))
            {
                if (oCn.State == ConnectionState.Closed)
                    oCn.Open();

                // The COUNT(*) scalar is converted to Int32 and then widened to the long return
                // type.
                return Convert.ToInt32(cm.ExecuteScalar());
            }
        }


        /// <summary>
        /// Returns the distinct values in the classified source DataTable
        /// </summary>
        /// <param name="plotDataColumnName"></param>
        /// <returns></returns>
        public IEnumerable<object> GetPlotDataDistinctValues(string plotDataColumnName)
        {
            // As an iterator, this opens the connection only when enumeration starts and closes it
            // when enumeration ends or is disposed.
            using (SQLiteConnection oCn = new SQLiteConnection(_connection))
            {
                oCn.Open();

                using (SQLiteCommand cm = new SQLiteCommand("SELECT DISTINCT [" + plotDataColumnName + "] FROM [" + PlotDataTableName + "]", oCn))
                {
                    using (var reader = cm.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            yield return reader[0];
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Runs lazily like GetPlotDataDistinctValues and yields one result per plot table row, in
        /// stored order.
        /// </summary>
        public virtual IEnumerable<TResult> GetPlotData<TResult>()
        {
            using (SQLiteConnection oCn = new SQLiteConnection(_connection))
            {
                oCn.Open();

                using (SQLiteCommand cm = new SQLiteCommand("SELECT * FROM [" + PlotDataTableName + "]", oCn))
                {
                    using (var reader = cm.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            Dictionary<string, object> row = new Dictionary<string, object>();
                            for (int i = 0; i < reader.FieldCount; i++)
                            {
                                // Keys are the plot table column names, such as PK, X and Y; a
                                // repeated name keeps the last value.
                                row[reader.GetName(i)] = reader[i];
                            }
                            // CreatePlotDataResult must return a type castable to TResult,
                            // otherwise the cast throws InvalidCastException during enumeration.
                            yield return (TResult)CreatePlotDataResult(row);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Example: an attribute whose ToString is Price, with Sum on column Y, gives Price (Sum) -
        /// [Y]; with None the caption is Price  - [Y] with two spaces.
        /// </summary>
        protected void SetTableCaption(DataTable dt, string sColName, cDisplayAttribute oAttr, EnumsBase.AggregateType eAgg = EnumsBase.AggregateType.None)
        {
            DataColumn dc;
            string sAggDesc = "";

            if (oAttr != null)
            {
                if (dt.Columns.Contains(sColName))
                {
                    dc = dt.Columns[sColName];
                    if (dc != null)
                    {
                        switch (eAgg)
                        {
                            case EnumsBase.AggregateType.None:
                                sAggDesc = "";
                                break;
                            default:
                                sAggDesc = "(" + eAgg.ToString() + ")";
                                break;

                        }


                        dc.Caption = oAttr.ToString() + " " + sAggDesc + " - [" + sColName + "]";
                    }
                }
            }
        }

        /// <summary>
        /// Sets a caption as given; a null attribute is not possible here, and a missing column is
        /// ignored.
        /// </summary>
        protected void SetTableCaption(DataTable dt, string sColName, string caption)
        {
            if (dt.Columns.Contains(sColName))
            {
                DataColumn dc = dt.Columns[sColName];
                if (dc != null)
                {
                    dc.Caption = caption;
                }
            }
        }

    }




}
