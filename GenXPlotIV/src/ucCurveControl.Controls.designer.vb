Imports Krypton.Toolkit

Partial Class ucCurveControl
    Inherits System.Windows.Forms.UserControl

    Protected Friend WithEvents KryptonContextMenuHeading1 As KryptonContextMenuHeading
    Friend WithEvents acbY As SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel
    Friend WithEvents acbColor As SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel
    Friend WithEvents acbSymbol As SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel
    Friend WithEvents pacSizeAttr As SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel
    Friend WithEvents KryptonContextMenuItems1 As KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuHeading5 As KryptonContextMenuHeading
    Friend WithEvents KryptonContextMenuLinkLabel9 As KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel10 As KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuSeparator3 As KryptonContextMenuSeparator
    Friend WithEvents KryptonContextMenuLinkLabel11 As KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel1 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel2 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuSeparator1 As Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents KryptonContextMenuLinkLabel3 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel4 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel5 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel6 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel12 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel13 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel14 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel15 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel16 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel17 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel18 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel19 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel20 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel21 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel22 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel23 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel24 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel25 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuItems2 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuHeading6 As Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents KryptonContextMenuItems3 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItem1 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuHeading2 As Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents KryptonContextMenuLinkLabel52 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuLinkLabel53 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuCheckBox1 As Krypton.Toolkit.KryptonContextMenuCheckBox
    Friend WithEvents KryptonContextMenuCheckBox2 As Krypton.Toolkit.KryptonContextMenuCheckBox
    Friend WithEvents KryptonContextMenuCheckBox3 As Krypton.Toolkit.KryptonContextMenuCheckBox
    Friend WithEvents KryptonContextMenuCheckBox4 As Krypton.Toolkit.KryptonContextMenuCheckBox
    Friend WithEvents KryptonContextMenuCheckBox5 As Krypton.Toolkit.KryptonContextMenuCheckBox
    Friend WithEvents KryptonContextMenuCheckBox6 As Krypton.Toolkit.KryptonContextMenuCheckBox
    Friend WithEvents KryptonContextMenuRadioButton2 As Krypton.Toolkit.KryptonContextMenuRadioButton
    Friend WithEvents KryptonContextMenuRadioButton3 As Krypton.Toolkit.KryptonContextMenuRadioButton
    Friend WithEvents KryptonContextMenuRadioButton4 As Krypton.Toolkit.KryptonContextMenuRadioButton
    Friend WithEvents KryptonContextMenuRadioButton5 As Krypton.Toolkit.KryptonContextMenuRadioButton
    Friend WithEvents KryptonContextMenuRadioButton6 As Krypton.Toolkit.KryptonContextMenuRadioButton
    Friend WithEvents KryptonContextMenuItems7 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItems8 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItems9 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItems10 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItems11 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItem17 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem18 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItems12 As Krypton.Toolkit.KryptonContextMenuItems
End Class
