Imports GenXPlotIV.Lib
Imports SOLVEREX.Libraries.PlotAnythingCommon

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ucCurveControl
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents bbiColorVis As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiColorClass As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents pmSymbol As DevExpress.XtraBars.PopupMenu
    Friend WithEvents pmSize As DevExpress.XtraBars.PopupMenu
    ''' <summary>
    ''' bbiColorDisplayOrder is declared after pmSymbol and pmSize, but declaration order does not
    ''' decide which popup shows an item. That is set by the popup's item links.
    ''' </summary>
    Friend WithEvents bbiColorDisplayOrder As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarHeaderItem4 As DevExpress.XtraBars.BarHeaderItem
    ''' <summary>
    ''' Size aggregation offers six choices: the Y set without accumulate. Code that maps Y and size
    ''' choices onto one aggregation value must not assume the two sets have the same members or
    ''' count.
    ''' </summary>
    Friend WithEvents bciSizeNoAgg As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciSizeCount As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciSizeSum As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciSizeAverage As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciSizeMin As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciSizeMax As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents BarHeaderItem5 As DevExpress.XtraBars.BarHeaderItem
    ''' <summary>
    ''' The symbol menu buttons mirror the colour menu's symbols, visibility and class entries, but
    ''' they are separate objects with separate click events.
    ''' </summary>
    Friend WithEvents bbiSymSymbols As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiSymbolVis As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiSymbolClass As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents pmSorting As DevExpress.XtraBars.PopupMenu
    Friend WithEvents bhiSorting As DevExpress.XtraBars.BarHeaderItem
    ''' <summary>
    ''' Sorting has three check items (none, ascending and descending), which follow the same
    ''' checked-state rule as the aggregation items.
    ''' </summary>
    Friend WithEvents bciSortNone As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciSortAsc As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciSortDescending As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents pmCustomYMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents ddbSorting As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents grpTracks As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' SpinEdit.Value is a Decimal, so turning the spin value into an integer track index needs an
    ''' explicit conversion, for example CInt(seTrackIndex.Value).
    ''' </summary>
    Friend WithEvents seTrackIndex As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents bbiTracks As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' A RepositoryItemSpinEdit holds editor settings, not a visible control. It only appears
    ''' through an in-place editor that uses it, such as a BarEditItem.
    ''' </summary>
    Friend WithEvents riseTrackAssignment As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents grpProperties As DevExpress.XtraEditors.GroupControl
    ''' <summary>
    ''' The CheckedListBoxControl keeps each item's check state inside its own items. Reading the
    ''' user's choices means going through the control or its item-check events.
    ''' </summary>
    Friend WithEvents lstOptions As DevExpress.XtraEditors.CheckedListBoxControl

    ''' <summary>
    ''' Each event uses its own named delegate type. RaiseEvent does nothing when the host has
    ''' attached no handler, so an unhosted panel runs without error but these requests then have no
    ''' effect.
    ''' </summary>
    Public Event ShowClassifierProperties As ShowClassifierPropertiesEventHandler
    ''' <summary>
    ''' CheckAttribute, like ShowClassifierProperties, hands work to the host. Whatever its handler
    ''' decides only comes back to the panel through the event's arguments or later calls from the
    ''' host.
    ''' </summary>
    Public Event CheckAttribute As CheckAttributeEventHandler

    ''' <summary>
    ''' TrendsChanged tells the host about a trend change. Nothing happens unless a handler is
    ''' attached.
    ''' </summary>
    Public Event TrendsChanged As TrendsChangedEventHandler

    ''' <summary>
    ''' ShowStatisticalAnalysis asks the host to show the analysis. The panel does no statistics of
    ''' its own in these declarations.
    ''' </summary>
    Public Event ShowStatisticalAnalysis As ShowStatisticalAnalysisEventHandler

    ''' <summary>
    ''' _curveSettings is Nothing until something assigns it, so any member access on it before then
    ''' throws a NullReferenceException.
    ''' </summary>
    Private _curveSettings As CurveProperties
    ''' <summary>
    ''' ReadOnly fixes which list object the field refers to once construction ends. Adding,
    ''' removing or reordering OptionsBinder entries in that list is still allowed.
    ''' </summary>
    Private ReadOnly m_lstOptions As List(Of OptionsBinder)

End Class
