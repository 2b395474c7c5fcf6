Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors

Partial Class ucCurveControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents KryptonContextMenuItem19 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem20 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuSeparator5 As Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents KryptonContextMenuItem21 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItems13 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItem22 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem23 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuSeparator2 As Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents KryptonContextMenuItem24 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItems14 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItem25 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuSeparator4 As Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents KryptonContextMenuItem26 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem27 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem28 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem29 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem30 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuHeading8 As Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents KryptonContextMenuItems15 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItem31 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem32 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents pmAggregate As PopupMenu
    Friend WithEvents bciYAggNone As BarCheckItem
    Friend WithEvents bciYAggCount As BarCheckItem
    Friend WithEvents bciYAggSum As BarCheckItem
    Friend WithEvents bciYAggAverage As BarCheckItem
    Friend WithEvents bciYAggMin As BarCheckItem
    Friend WithEvents bciYAggMax As BarCheckItem
    Friend WithEvents bciYAggAccum As BarCheckItem
    Friend WithEvents bmMain As BarManager
    Friend WithEvents barDockControlTop As BarDockControl
    Friend WithEvents barDockControlBottom As BarDockControl
    Friend WithEvents barDockControlLeft As BarDockControl
    Friend WithEvents barDockControlRight As BarDockControl
    Friend WithEvents bhiYAggregate As BarHeaderItem
    Friend WithEvents ddbAgg As DropDownButton
    Friend WithEvents ddbGraphType As DropDownButton
    Friend WithEvents pmGraphType As PopupMenu
    Friend WithEvents BarHeaderItem1 As BarHeaderItem
    Friend WithEvents bbiPlotScatter As BarButtonItem
    Friend WithEvents bbiPlotBars As BarButtonItem
    Friend WithEvents bbiPlotLine As BarButtonItem
    Friend WithEvents bbiPlotCurves As BarButtonItem
    Friend WithEvents bbiPlotArea As BarButtonItem
    Friend WithEvents bbiPlotCurvedArea As BarButtonItem
    Friend WithEvents ddbAnalysisOpts As DropDownButton
    Friend WithEvents BarHeaderItem2 As BarHeaderItem
    Friend WithEvents bbiStatAnalysis As BarButtonItem
    Friend WithEvents bbiTrends As BarButtonItem
    Friend WithEvents pmAnalysisOpts As PopupMenu
    Friend WithEvents pmColor As PopupMenu
    Friend WithEvents BarHeaderItem3 As BarHeaderItem
    Friend WithEvents bbiColorColors As BarButtonItem
End Class
