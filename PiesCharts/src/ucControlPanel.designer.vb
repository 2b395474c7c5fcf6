<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucControlPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TrackBarLabel5 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Dim TrackBarLabel6 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Dim TrackBarLabel1 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Dim TrackBarLabel2 As DevExpress.XtraEditors.Repository.TrackBarLabel = New DevExpress.XtraEditors.Repository.TrackBarLabel()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucControlPanel))
        Me.tbRadius = New DevExpress.XtraEditors.TrackBarControl()
        Me.tbExplosion = New DevExpress.XtraEditors.TrackBarControl()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.pacSliceAttr = New SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel()
        Me.pmSlices = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.bbiSliceClass = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSliceColor = New DevExpress.XtraBars.BarButtonItem()
        Me.bmMain = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BarHeaderItem5 = New DevExpress.XtraBars.BarHeaderItem()
        Me.bbiGroupClass = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiGroupColor = New DevExpress.XtraBars.BarButtonItem()
        Me.pacValues = New SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel()
        Me.pacGroup = New SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel()
        Me.pmGroup = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.tglNesting = New DevExpress.XtraEditors.ToggleSwitch()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.ddbLabels = New DevExpress.XtraEditors.DropDownButton()
        CType(Me.tbRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbRadius.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbExplosion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbExplosion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.pmSlices, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bmMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pmGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tglNesting.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbRadius
        '
        Me.tbRadius.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbRadius.EditValue = Nothing
        Me.tbRadius.Location = New System.Drawing.Point(2, 27)
        Me.tbRadius.Name = "tbRadius"
        Me.tbRadius.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Buffered
        Me.tbRadius.Properties.LabelAppearance.Options.UseTextOptions = True
        Me.tbRadius.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        TrackBarLabel5.Label = "Full Pie"
        TrackBarLabel6.Label = "Ring"
        TrackBarLabel6.Value = 80
        Me.tbRadius.Properties.Labels.AddRange(New DevExpress.XtraEditors.Repository.TrackBarLabel() {TrackBarLabel5, TrackBarLabel6})
        Me.tbRadius.Properties.Maximum = 80
        Me.tbRadius.Properties.ShowLabels = True
        Me.tbRadius.Properties.TickFrequency = 10
        Me.tbRadius.Size = New System.Drawing.Size(264, 47)
        Me.tbRadius.TabIndex = 35
        '
        'tbExplosion
        '
        Me.tbExplosion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbExplosion.EditValue = Nothing
        Me.tbExplosion.Location = New System.Drawing.Point(2, 27)
        Me.tbExplosion.Name = "tbExplosion"
        Me.tbExplosion.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Buffered
        Me.tbExplosion.Properties.LabelAppearance.Options.UseTextOptions = True
        Me.tbExplosion.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        TrackBarLabel1.Label = "Min"
        TrackBarLabel2.Label = "Max"
        TrackBarLabel2.Value = 50
        Me.tbExplosion.Properties.Labels.AddRange(New DevExpress.XtraEditors.Repository.TrackBarLabel() {TrackBarLabel1, TrackBarLabel2})
        Me.tbExplosion.Properties.Maximum = 50
        Me.tbExplosion.Properties.ShowLabels = True
        Me.tbExplosion.Properties.TickFrequency = 10
        Me.tbExplosion.Size = New System.Drawing.Size(264, 47)
        Me.tbExplosion.TabIndex = 36
        '
        'GroupControl1
        '
        Me.GroupControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl1.Controls.Add(Me.tbExplosion)
        Me.GroupControl1.Location = New System.Drawing.Point(3, 214)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(268, 76)
        Me.GroupControl1.TabIndex = 37
        Me.GroupControl1.Text = "Slice Explosion"
        '
        'GroupControl2
        '
        Me.GroupControl2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl2.Controls.Add(Me.tbRadius)
        Me.GroupControl2.Location = New System.Drawing.Point(3, 296)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(268, 76)
        Me.GroupControl2.TabIndex = 38
        Me.GroupControl2.Text = "Inner Radius %"
        '
        'pacSliceAttr
        '
        Me.pacSliceAttr.AcceptsDates = True
        Me.pacSliceAttr.AcceptsNumbers = True
        Me.pacSliceAttr.AcceptsString = True
        Me.pacSliceAttr.AllowFiltering = True
        Me.pacSliceAttr.AllowRemove = False
        Me.pacSliceAttr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pacSliceAttr.AttributeCaption = ">> Drag Attributes here <<"
        Me.pacSliceAttr.CanToggleFilterStatus = False
        Me.pacSliceAttr.Caption = "Slices"
        Me.pacSliceAttr.CustomAccepts = ""
        Me.pacSliceAttr.CustomDropDownControl = Me.pmSlices
        Me.pacSliceAttr.FilterDefinition = Nothing
        Me.pacSliceAttr.FilterEnabled = False
        Me.pacSliceAttr.HideDisplayOptionsHeader = False
        Me.pacSliceAttr.Location = New System.Drawing.Point(3, 6)
        Me.pacSliceAttr.MaximumSize = New System.Drawing.Size(900, 55)
        Me.pacSliceAttr.MinimumSize = New System.Drawing.Size(70, 55)
        Me.pacSliceAttr.Name = "pacSliceAttr"
        Me.pacSliceAttr.ShowClearButton = True
        Me.pacSliceAttr.Size = New System.Drawing.Size(268, 55)
        Me.pacSliceAttr.TabIndex = 39
        '
        'pmSlices
        '
        Me.pmSlices.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSliceClass), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSliceColor)})
        Me.pmSlices.Manager = Me.bmMain
        Me.pmSlices.Name = "pmSlices"
        '
        'bbiSliceClass
        '
        Me.bbiSliceClass.Caption = "Classification"
        Me.bbiSliceClass.Id = 21
        Me.bbiSliceClass.ImageOptions.Image = My.Resources.Resources.classify
        Me.bbiSliceClass.Name = "bbiSliceClass"
        '
        'bbiSliceColor
        '
        Me.bbiSliceColor.Caption = "Colors"
        Me.bbiSliceColor.Id = 19
        Me.bbiSliceColor.ImageOptions.Image = CType(resources.GetObject("bbiSliceColor.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiSliceColor.ImageOptions.LargeImage = CType(resources.GetObject("bbiSliceColor.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiSliceColor.Name = "bbiSliceColor"
        '
        'bmMain
        '
        Me.bmMain.AllowCustomization = False
        Me.bmMain.AllowQuickCustomization = False
        Me.bmMain.DockControls.Add(Me.barDockControlTop)
        Me.bmMain.DockControls.Add(Me.barDockControlBottom)
        Me.bmMain.DockControls.Add(Me.barDockControlLeft)
        Me.bmMain.DockControls.Add(Me.barDockControlRight)
        Me.bmMain.Form = Me
        Me.bmMain.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.bbiSliceColor, Me.bbiSliceClass, Me.BarHeaderItem5, Me.bbiGroupClass, Me.bbiGroupColor})
        Me.bmMain.MaxItemId = 44
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(3, 3)
        Me.barDockControlTop.Manager = Me.bmMain
        Me.barDockControlTop.Size = New System.Drawing.Size(268, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(3, 604)
        Me.barDockControlBottom.Manager = Me.bmMain
        Me.barDockControlBottom.Size = New System.Drawing.Size(268, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(3, 3)
        Me.barDockControlLeft.Manager = Me.bmMain
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 601)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(271, 3)
        Me.barDockControlRight.Manager = Me.bmMain
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 601)
        '
        'BarHeaderItem5
        '
        Me.BarHeaderItem5.Caption = "Display Options"
        Me.BarHeaderItem5.Id = 38
        Me.BarHeaderItem5.Name = "BarHeaderItem5"
        '
        'bbiGroupClass
        '
        Me.bbiGroupClass.Caption = "Classification"
        Me.bbiGroupClass.Id = 41
        Me.bbiGroupClass.ImageOptions.Image = My.Resources.Resources.classify
        Me.bbiGroupClass.Name = "bbiGroupClass"
        '
        'bbiGroupColor
        '
        Me.bbiGroupColor.Caption = "Colors"
        Me.bbiGroupColor.Id = 42
        Me.bbiGroupColor.ImageOptions.Image = CType(resources.GetObject("bbiGroupColor.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiGroupColor.ImageOptions.LargeImage = CType(resources.GetObject("bbiGroupColor.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiGroupColor.Name = "bbiGroupColor"
        '
        'pacValues
        '
        Me.pacValues.AcceptsDates = True
        Me.pacValues.AcceptsNumbers = True
        Me.pacValues.AcceptsString = True
        Me.pacValues.AllowFiltering = True
        Me.pacValues.AllowRemove = False
        Me.pacValues.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pacValues.AttributeCaption = ">> Drag Attributes here <<"
        Me.pacValues.CanToggleFilterStatus = False
        Me.pacValues.Caption = "Values"
        Me.pacValues.CustomAccepts = ""
        Me.pacValues.CustomDropDownControl = Nothing
        Me.pacValues.FilterDefinition = Nothing
        Me.pacValues.FilterEnabled = False
        Me.pacValues.HideDisplayOptionsHeader = False
        Me.pacValues.Location = New System.Drawing.Point(3, 67)
        Me.pacValues.MaximumSize = New System.Drawing.Size(900, 55)
        Me.pacValues.MinimumSize = New System.Drawing.Size(70, 55)
        Me.pacValues.Name = "pacValues"
        Me.pacValues.ShowClearButton = False
        Me.pacValues.Size = New System.Drawing.Size(268, 55)
        Me.pacValues.TabIndex = 40
        '
        'pacGroup
        '
        Me.pacGroup.AcceptsDates = True
        Me.pacGroup.AcceptsNumbers = True
        Me.pacGroup.AcceptsString = True
        Me.pacGroup.AllowFiltering = True
        Me.pacGroup.AllowRemove = True
        Me.pacGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pacGroup.AttributeCaption = ">> Drag Attributes here <<"
        Me.pacGroup.CanToggleFilterStatus = False
        Me.pacGroup.Caption = "Grouping"
        Me.pacGroup.CustomAccepts = ""
        Me.pacGroup.CustomDropDownControl = Me.pmGroup
        Me.pacGroup.FilterDefinition = Nothing
        Me.pacGroup.FilterEnabled = False
        Me.pacGroup.HideDisplayOptionsHeader = False
        Me.pacGroup.Location = New System.Drawing.Point(3, 128)
        Me.pacGroup.MaximumSize = New System.Drawing.Size(900, 55)
        Me.pacGroup.MinimumSize = New System.Drawing.Size(70, 55)
        Me.pacGroup.Name = "pacGroup"
        Me.pacGroup.ShowClearButton = False
        Me.pacGroup.Size = New System.Drawing.Size(268, 55)
        Me.pacGroup.TabIndex = 41
        '
        'pmGroup
        '
        Me.pmGroup.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiGroupClass), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiGroupColor)})
        Me.pmGroup.Manager = Me.bmMain
        Me.pmGroup.Name = "pmGroup"
        '
        'tglNesting
        '
        Me.tglNesting.EditValue = True
        Me.tglNesting.Location = New System.Drawing.Point(88, 188)
        Me.tglNesting.Name = "tglNesting"
        Me.tglNesting.Properties.OffText = "Off"
        Me.tglNesting.Properties.OnText = "On"
        Me.tglNesting.Size = New System.Drawing.Size(95, 20)
        Me.tglNesting.TabIndex = 0
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(7, 191)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(56, 13)
        Me.LabelControl2.TabIndex = 34
        Me.LabelControl2.Text = "Nested Pies"
        '
        'ddbLabels
        '
        Me.ddbLabels.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddbLabels.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.ddbLabels.ImageOptions.Image = CType(resources.GetObject("ddbLabels.ImageOptions.Image"), System.Drawing.Image)
        Me.ddbLabels.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.ddbLabels.Location = New System.Drawing.Point(3, 378)
        Me.ddbLabels.Name = "ddbLabels"
        Me.ddbLabels.Size = New System.Drawing.Size(268, 30)
        Me.ddbLabels.TabIndex = 51
        Me.ddbLabels.Text = "Labels"
        '
        'ucControlPanel
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ddbLabels)
        Me.Controls.Add(Me.GroupControl2)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.tglNesting)
        Me.Controls.Add(Me.pacGroup)
        Me.Controls.Add(Me.pacValues)
        Me.Controls.Add(Me.pacSliceAttr)
        Me.Controls.Add(Me.GroupControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "ucControlPanel"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(274, 607)
        CType(Me.tbRadius.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbRadius, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbExplosion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbExplosion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.pmSlices, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bmMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tglNesting.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbRadius As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents tbExplosion As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents pacSliceAttr As SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel
    Friend WithEvents pacValues As SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel
    Friend WithEvents pacGroup As SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel
    Friend WithEvents pmSlices As DevExpress.XtraBars.PopupMenu
    Friend WithEvents pmGroup As DevExpress.XtraBars.PopupMenu
    Friend WithEvents bmMain As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents bbiSliceColor As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiSliceClass As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarHeaderItem5 As DevExpress.XtraBars.BarHeaderItem
    Friend WithEvents bbiGroupClass As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiGroupColor As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tglNesting As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ddbLabels As DevExpress.XtraEditors.DropDownButton
End Class
