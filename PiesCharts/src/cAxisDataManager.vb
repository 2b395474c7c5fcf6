' Supplies the query text pieces (select list, sort column, group-by and order) for a pie chart,
' then captions the result table and turns each row into a PlotDataResult. Every piece uses the
' aliases X, Y, Qty, Sort and the group constant, and InternalCustomizeTable and
' CreatePlotDataResult read columns by those same aliases, so an alias must change everywhere at
' once.
Imports SOLVEREX.Libraries.GenXPlotCommon
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
Imports SOLVEREX.Libraries.PlotAnythingCommon.PluginBase

''' <summary>
''' Plot data of a pie chart: one row per slice (X) and group, with the values (Y) summed, the
''' number of rows counted (Qty), a Sort column and the group value.
''' </summary>
Public Class cAxisDataManager
    Inherits CommonPlotDataManager

    Public Sub New(oDataMan As DataSourceManager, sTableName As String, column As String)
        MyBase.New(oDataMan, sTableName, column)
        ' Y is summed per slice; the same aggregate type also sets the Y column caption.
        m_eYAggregateType = EnumsBase.AggregateType.Sum
    End Sub

    Public ReadOnly Property GroupAttribute As cDisplayAttribute
        Get
            Return FindAttribute(Constants.DATA_GROUP)
        End Get
    End Property

    Protected Overrides Function GetClassificationAttributes() As cDisplayAttribute()
        Return {XAttribute, YAttribute, GroupAttribute}
    End Function

    Protected Overrides Function GetSelectString() As String
        Dim lstColumns As New List(Of String)
        ' X and the group are plain columns that also appear in GetGroupByString, while Y and Qty
        ' are aggregates, so each result row is one slice within one group. Qty counts rows
        ' through the Y attribute.
        GetSelect(lstColumns, XAttribute, EnumsBase.AggregateType.None, "X")
        GetSelect(lstColumns, YAttribute, m_eYAggregateType, "Y")
        GetSelect(lstColumns, YAttribute, EnumsBase.AggregateType.Count, "Qty")
        GetSelect(lstColumns, GroupAttribute, EnumsBase.AggregateType.None, Constants.DATA_GROUP)
        Return String.Join(", ", lstColumns)
    End Function

    ''' <summary>
    ''' The Sort column the results carry; pies sort by group and slice, so it is null unless a
    ''' sort attribute is given.
    ''' </summary>
    Protected Overrides Function GetSortSelect(sSelect As String, sFilter As String) As String
        ' With no sort attribute and a non-empty select, this returns ", null [Sort]", so the Sort
        ' column always exists for InternalCustomizeTable to hide.
        Dim sSort As String = If(SortAttribute Is Nothing, "null [Sort]", GetAggregateText(SortAttribute, EnumsBase.AggregateType.None, "Sort"))
        Return If(String.IsNullOrEmpty(sSelect), "", ", ") & sSort
    End Function

    Protected Overrides Function GetGroupByString() As String
        Dim lstColumns As New List(Of String)
        GetGroupBy(lstColumns, XAttribute)
        GetGroupBy(lstColumns, GroupAttribute)
        Return String.Join(", ", lstColumns)
    End Function

    Protected Overrides Function GetSortString() As String
        ' For example, with a group attribute this gives "[Group] ASC, [X] ASC", and without one
        ' just "[X] ASC".
        Return If(GroupAttribute Is Nothing, "", "[Group] ASC, ") & "[X] ASC"
    End Function

    Protected Overrides Function GetPlotStatsObject() As cPlotStatsBase
        Return New cPlotStats
    End Function

    Protected Overrides Sub InternalCustomizeTable(dt As DataTable)
        SetTableCaption(dt, "X", XAttribute)
        SetTableCaption(dt, "Y", YAttribute, m_eYAggregateType)
        SetTableCaption(dt, "Qty", "Quantity")
        SetTableCaption(dt, Constants.DATA_GROUP, GroupAttribute)
        dt.Columns("Sort").ColumnMapping = MappingType.Hidden
        ' Sort is always hidden, and the group column is hidden only when no group attribute is
        ' set.
        If GroupAttribute Is Nothing Then dt.Columns(Constants.DATA_GROUP).ColumnMapping = MappingType.Hidden
    End Sub

    Protected Overrides Function CreatePlotDataResult(rowData As Dictionary(Of String, Object)) As IPlotDataResult
        Return New PlotDataResult(CLng(rowData("PK")), rowData("X"), rowData("Y"), CLng(rowData("Qty")), rowData("Sort"), rowData(Constants.DATA_GROUP))
    End Function
End Class
