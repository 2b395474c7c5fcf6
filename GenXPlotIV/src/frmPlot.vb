Option Strict On
Option Explicit On

Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports GenXPlotIV.Lib.GenCurve.GenOptimization
Imports SOLVEREX.Libraries.GenXToolsCommon
Imports SOLVEREX.Libraries.GenXToolsCommon.CustomProperties
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports GenXPlotIV.Lib
Imports SOLVEREX.Libraries.PlotAnythingCommon

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPlot
    Inherits SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.frmPlotAnythingBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base class always gets its Dispose call, even if
        ' releasing the designer's component container throws.
        Try
            ' When disposing is False the call comes from finalization, so other managed
            ' objects are left alone; components stays Nothing when the designer added no
            ' component that needs the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base form is disposed in every case, after this form's own components, so
            ' both teardown steps always run.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The tree list and its two columns form one grid; tlcAction cells can be edited with the
    ''' repository button editors.
    ''' </summary>
    Friend WithEvents tlAxisStructure As DevExpress.XtraTreeList.TreeList
    Friend WithEvents tlcName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents icImages As DevExpress.Utils.ImageCollection
    Friend WithEvents pnlProps As System.Windows.Forms.Panel
    Friend WithEvents scProps As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents tlcAction As DevExpress.XtraTreeList.Columns.TreeListColumn
    ''' <summary>
    ''' Repository items are editor templates that a tree list applies to cells, so one instance
    ''' can serve many rows.
    ''' </summary>
    Friend WithEvents ribeButtons As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents ribeRemove As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents lblTip As System.Windows.Forms.Label
    Friend WithEvents bsiConfigs As DevExpress.XtraBars.BarSubItem
    Friend WithEvents bbiConfigCartesian As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiConfigLogBrowser As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' One ToolTipController can serve the tooltips of many controls.
    ''' </summary>
    Friend WithEvents tcToolTips As DevExpress.Utils.ToolTipController
    ''' <summary>
    ''' The RangeControl offers a range selector, and bciRange is the toolbar check item
    ''' declared beside it.
    ''' </summary>
    Friend WithEvents rngMain As DevExpress.XtraEditors.RangeControl
    Friend WithEvents bciRange As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents panelContainer2 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents dpSQLDebugging As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents ControlContainer3 As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents txtSQL As System.Windows.Forms.TextBox
    Friend WithEvents bbiSQLDebugging As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiSaveVector As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents dpPopulation As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents ControlContainer4 As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents popPlot As PopulationAnalysis.PlotSurface
    Friend WithEvents bbiPopulation As DevExpress.XtraBars.BarCheckItem

    'Reference to chart creation class
    Private m_oChartCreator As cChartCreator
    ''' <summary>
    ''' The color lookup is declared with the full namespace, which matches the imported
    ''' CustomProperties type.
    ''' </summary>
    Private m_ccColorLookup As SOLVEREX.Libraries.GenXToolsCommon.CustomProperties.CustomPropertyCollection

    ''' <summary>
    ''' Holds one YAxisProperties reference, and is Nothing until something assigns it.
    ''' </summary>
    Private _lastChangedYAxisProps As YAxisProperties
    ''' <summary>
    ''' MarkerKind is the DevExpress enumeration of point marker shapes, so this list holds
    ''' marker shapes in order.
    ''' </summary>
    Private m_lstSymbols As List(Of MarkerKind)

End Class
