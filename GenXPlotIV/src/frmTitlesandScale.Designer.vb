<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTitlesandScale
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTitlesandScale))
    Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
    Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
    Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
    Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
    Dim EditorButtonImageOptions2 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
    Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
    Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
    Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
    Dim SerializableAppearanceObject8 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
    Dim EditorButtonImageOptions3 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
    Dim SerializableAppearanceObject9 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
    Dim SerializableAppearanceObject10 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
    Dim SerializableAppearanceObject11 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
    Dim SerializableAppearanceObject12 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
    Me.KryptonBorderEdge1 = New Krypton.Toolkit.KryptonBorderEdge()
    Me.KryptonLabel3 = New DevExpress.XtraEditors.LabelControl()
    Me.KryptonLabel1 = New DevExpress.XtraEditors.LabelControl()
    Me.kchkAutoLabels = New DevExpress.XtraEditors.CheckEdit()
    Me.klblRotation = New DevExpress.XtraEditors.LabelControl()
    Me.klblMax = New DevExpress.XtraEditors.LabelControl()
    Me.klblMin = New DevExpress.XtraEditors.LabelControl()
    Me.klblTitle = New DevExpress.XtraEditors.LabelControl()
    Me.KryptonLabel4 = New DevExpress.XtraEditors.LabelControl()
    Me.KryptonLabel2 = New DevExpress.XtraEditors.LabelControl()
    Me.feFontFamily = New DevExpress.XtraEditors.FontEdit()
    Me.kbtnApply = New DevExpress.XtraEditors.SimpleButton()
    Me.kchkItalic = New DevExpress.XtraEditors.CheckEdit()
    Me.kchkBold = New DevExpress.XtraEditors.CheckEdit()
    Me.KryptonLabel5 = New DevExpress.XtraEditors.LabelControl()
    Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
    Me.klblAlignment = New DevExpress.XtraEditors.LabelControl()
    Me.cboAlignment = New DevExpress.XtraEditors.ComboBoxEdit()
    Me.tbcAngle = New DevExpress.XtraEditors.TrackBarControl()
    Me.ktxtLabel = New DevExpress.XtraEditors.ButtonEdit()
    Me.ktxtMin = New DevExpress.XtraEditors.ButtonEdit()
    Me.ktxtMax = New DevExpress.XtraEditors.ButtonEdit()
    Me.tbcFontSize = New DevExpress.XtraEditors.TrackBarControl()
    CType(Me.kchkAutoLabels.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.feFontFamily.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.kchkItalic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.kchkBold.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboAlignment.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.tbcAngle, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.tbcAngle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ktxtLabel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ktxtMin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ktxtMax.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.tbcFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.tbcFontSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'KryptonBorderEdge1
    '
    Me.KryptonBorderEdge1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.KryptonBorderEdge1.AutoSize = False
    Me.KryptonBorderEdge1.Location = New System.Drawing.Point(-1, 379)
    Me.KryptonBorderEdge1.Name = "KryptonBorderEdge1"
    Me.KryptonBorderEdge1.Size = New System.Drawing.Size(347, 1)
    Me.KryptonBorderEdge1.Text = "KryptonBorderEdge1"
    '
    'KryptonLabel3
    '
    Me.KryptonLabel3.Location = New System.Drawing.Point(118, 238)
    Me.KryptonLabel3.Name = "KryptonLabel3"
    Me.KryptonLabel3.Size = New System.Drawing.Size(27, 13)
    Me.KryptonLabel3.TabIndex = 50
    Me.KryptonLabel3.Text = "Angle"
    '
    'KryptonLabel1
    '
    Me.KryptonLabel1.Appearance.FontStyleDelta = System.Drawing.FontStyle.Bold
    Me.KryptonLabel1.Appearance.Options.UseFont = True
    Me.KryptonLabel1.Location = New System.Drawing.Point(8, 268)
    Me.KryptonLabel1.Name = "KryptonLabel1"
    Me.KryptonLabel1.Size = New System.Drawing.Size(53, 13)
    Me.KryptonLabel1.TabIndex = 44
    Me.KryptonLabel1.Text = "Title Font"
    '
    'kchkAutoLabels
    '
    Me.kchkAutoLabels.EditValue = True
    Me.kchkAutoLabels.Location = New System.Drawing.Point(12, 234)
    Me.kchkAutoLabels.Name = "kchkAutoLabels"
    Me.kchkAutoLabels.Properties.Caption = "Automatic"
    Me.kchkAutoLabels.Size = New System.Drawing.Size(80, 20)
    Me.kchkAutoLabels.TabIndex = 43
    '
    'klblRotation
    '
    Me.klblRotation.Appearance.FontStyleDelta = System.Drawing.FontStyle.Bold
    Me.klblRotation.Appearance.Options.UseFont = True
    Me.klblRotation.Location = New System.Drawing.Point(8, 207)
    Me.klblRotation.Name = "klblRotation"
    Me.klblRotation.Size = New System.Drawing.Size(106, 13)
    Me.klblRotation.TabIndex = 41
    Me.klblRotation.Text = "{0} Label Rotation"
    '
    'klblMax
    '
    Me.klblMax.Appearance.FontStyleDelta = System.Drawing.FontStyle.Bold
    Me.klblMax.Appearance.Options.UseFont = True
    Me.klblMax.Location = New System.Drawing.Point(8, 108)
    Me.klblMax.Name = "klblMax"
    Me.klblMax.Size = New System.Drawing.Size(141, 13)
    Me.klblMax.TabIndex = 36
    Me.klblMax.Text = "{0} Axis Maximum Value"
    '
    'klblMin
    '
    Me.klblMin.Appearance.FontStyleDelta = System.Drawing.FontStyle.Bold
    Me.klblMin.Appearance.Options.UseFont = True
    Me.klblMin.Location = New System.Drawing.Point(8, 57)
    Me.klblMin.Name = "klblMin"
    Me.klblMin.Size = New System.Drawing.Size(137, 13)
    Me.klblMin.TabIndex = 28
    Me.klblMin.Text = "{0} Axis Minimum Value"
    '
    'klblTitle
    '
    Me.klblTitle.Appearance.FontStyleDelta = System.Drawing.FontStyle.Bold
    Me.klblTitle.Appearance.Options.UseFont = True
    Me.klblTitle.Location = New System.Drawing.Point(8, 6)
    Me.klblTitle.Name = "klblTitle"
    Me.klblTitle.Size = New System.Drawing.Size(76, 13)
    Me.klblTitle.TabIndex = 28
    Me.klblTitle.Text = "{0} Axis Title"
    '
    'KryptonLabel4
    '
    Me.KryptonLabel4.Location = New System.Drawing.Point(12, 352)
    Me.KryptonLabel4.Name = "KryptonLabel4"
    Me.KryptonLabel4.Size = New System.Drawing.Size(24, 13)
    Me.KryptonLabel4.TabIndex = 63
    Me.KryptonLabel4.Text = "Style"
    '
    'KryptonLabel2
    '
    Me.KryptonLabel2.Location = New System.Drawing.Point(12, 291)
    Me.KryptonLabel2.Name = "KryptonLabel2"
    Me.KryptonLabel2.Size = New System.Drawing.Size(30, 13)
    Me.KryptonLabel2.TabIndex = 62
    Me.KryptonLabel2.Text = "Family"
    '
    'feFontFamily
    '
    Me.feFontFamily.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.feFontFamily.Location = New System.Drawing.Point(68, 288)
    Me.feFontFamily.Name = "feFontFamily"
    Me.feFontFamily.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
    Me.feFontFamily.Size = New System.Drawing.Size(263, 20)
    Me.feFontFamily.TabIndex = 61
    '
    'kbtnApply
    '
    Me.kbtnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.kbtnApply.Location = New System.Drawing.Point(138, 391)
    Me.kbtnApply.Name = "kbtnApply"
    Me.kbtnApply.Size = New System.Drawing.Size(90, 25)
    Me.kbtnApply.TabIndex = 56
    Me.kbtnApply.Text = "Apply"
    '
    'kchkItalic
    '
    Me.kchkItalic.Location = New System.Drawing.Point(177, 349)
    Me.kchkItalic.Name = "kchkItalic"
    Me.kchkItalic.Properties.Caption = "Italic"
    Me.kchkItalic.Size = New System.Drawing.Size(103, 20)
    Me.kchkItalic.TabIndex = 60
    '
    'kchkBold
    '
    Me.kchkBold.EditValue = True
    Me.kchkBold.Location = New System.Drawing.Point(68, 349)
    Me.kchkBold.Name = "kchkBold"
    Me.kchkBold.Properties.Caption = "Bold"
    Me.kchkBold.Size = New System.Drawing.Size(103, 20)
    Me.kchkBold.TabIndex = 59
    '
    'KryptonLabel5
    '
    Me.KryptonLabel5.Location = New System.Drawing.Point(12, 322)
    Me.KryptonLabel5.Name = "KryptonLabel5"
    Me.KryptonLabel5.Size = New System.Drawing.Size(19, 13)
    Me.KryptonLabel5.TabIndex = 58
    Me.KryptonLabel5.Text = "Size"
    '
    'btnOK
    '
    Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnOK.Location = New System.Drawing.Point(234, 391)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(90, 25)
    Me.btnOK.TabIndex = 56
    Me.btnOK.Text = "OK"
    '
    'klblAlignment
    '
    Me.klblAlignment.Appearance.FontStyleDelta = System.Drawing.FontStyle.Bold
    Me.klblAlignment.Appearance.Options.UseFont = True
    Me.klblAlignment.Location = New System.Drawing.Point(8, 159)
    Me.klblAlignment.Name = "klblAlignment"
    Me.klblAlignment.Size = New System.Drawing.Size(109, 13)
    Me.klblAlignment.TabIndex = 36
    Me.klblAlignment.Text = "{0} Axis Alignment"
    '
    'cboAlignment
    '
    Me.cboAlignment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cboAlignment.Location = New System.Drawing.Point(12, 178)
    Me.cboAlignment.Name = "cboAlignment"
    Me.cboAlignment.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
    Me.cboAlignment.Properties.Items.AddRange(New Object() {"Near", "Far", "Zero", "Center"})
    Me.cboAlignment.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    Me.cboAlignment.Size = New System.Drawing.Size(319, 20)
    Me.cboAlignment.TabIndex = 65
    '
    'tbcAngle
    '
    Me.tbcAngle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tbcAngle.Location = New System.Drawing.Point(166, 234)
    Me.tbcAngle.Name = "tbcAngle"
    Me.tbcAngle.Properties.AutoSizeMode = DevExpress.XtraEditors.Repository.TrackBarAutoSizeMode.Horizontal
    Me.tbcAngle.Properties.LabelAppearance.Options.UseTextOptions = True
    Me.tbcAngle.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
    Me.tbcAngle.Properties.Maximum = 90
    Me.tbcAngle.Properties.Minimum = -90
    Me.tbcAngle.Properties.TickStyle = System.Windows.Forms.TickStyle.None
    Me.tbcAngle.Size = New System.Drawing.Size(165, 20)
    Me.tbcAngle.TabIndex = 67
    Me.tbcAngle.Value = 0
    '
    'ktxtLabel
    '
    Me.ktxtLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ktxtLabel.Location = New System.Drawing.Point(8, 25)
    Me.ktxtLabel.Name = "ktxtLabel"
    EditorButtonImageOptions1.Image = CType(resources.GetObject("EditorButtonImageOptions1.Image"), System.Drawing.Image)
    Me.ktxtLabel.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", CType(0, Short), Nothing, DevExpress.Utils.ToolTipAnchor.[Default])})
    Me.ktxtLabel.Properties.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
    Me.ktxtLabel.Size = New System.Drawing.Size(323, 24)
    Me.ktxtLabel.TabIndex = 72
    '
    'ktxtMin
    '
    Me.ktxtMin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ktxtMin.Location = New System.Drawing.Point(8, 75)
    Me.ktxtMin.Name = "ktxtMin"
    EditorButtonImageOptions2.Image = CType(resources.GetObject("EditorButtonImageOptions2.Image"), System.Drawing.Image)
    Me.ktxtMin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions2, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, SerializableAppearanceObject6, SerializableAppearanceObject7, SerializableAppearanceObject8, "", CType(0, Short), Nothing, DevExpress.Utils.ToolTipAnchor.[Default])})
    Me.ktxtMin.Properties.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
    Me.ktxtMin.Size = New System.Drawing.Size(323, 24)
    Me.ktxtMin.TabIndex = 72
    '
    'ktxtMax
    '
    Me.ktxtMax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ktxtMax.Location = New System.Drawing.Point(8, 127)
    Me.ktxtMax.Name = "ktxtMax"
    EditorButtonImageOptions3.Image = CType(resources.GetObject("EditorButtonImageOptions3.Image"), System.Drawing.Image)
    Me.ktxtMax.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions3, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject9, SerializableAppearanceObject10, SerializableAppearanceObject11, SerializableAppearanceObject12, "", CType(0, Short), Nothing, DevExpress.Utils.ToolTipAnchor.[Default])})
    Me.ktxtMax.Properties.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
    Me.ktxtMax.Size = New System.Drawing.Size(323, 24)
    Me.ktxtMax.TabIndex = 72
    '
    'tbcFontSize
    '
    Me.tbcFontSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tbcFontSize.EditValue = 10
    Me.tbcFontSize.Location = New System.Drawing.Point(68, 318)
    Me.tbcFontSize.Name = "tbcFontSize"
    Me.tbcFontSize.Properties.AutoSizeMode = DevExpress.XtraEditors.Repository.TrackBarAutoSizeMode.Horizontal
    Me.tbcFontSize.Properties.LabelAppearance.Options.UseTextOptions = True
    Me.tbcFontSize.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
    Me.tbcFontSize.Properties.Maximum = 90
    Me.tbcFontSize.Properties.Minimum = 5
    Me.tbcFontSize.Properties.TickStyle = System.Windows.Forms.TickStyle.None
    Me.tbcFontSize.Size = New System.Drawing.Size(263, 20)
    Me.tbcFontSize.TabIndex = 67
    Me.tbcFontSize.Value = 10
    '
    'frmTitlesandScale
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(343, 425)
    Me.Controls.Add(Me.ktxtMax)
    Me.Controls.Add(Me.ktxtMin)
    Me.Controls.Add(Me.ktxtLabel)
    Me.Controls.Add(Me.tbcFontSize)
    Me.Controls.Add(Me.tbcAngle)
    Me.Controls.Add(Me.cboAlignment)
    Me.Controls.Add(Me.KryptonLabel4)
    Me.Controls.Add(Me.KryptonLabel2)
    Me.Controls.Add(Me.feFontFamily)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.kbtnApply)
    Me.Controls.Add(Me.kchkItalic)
    Me.Controls.Add(Me.kchkBold)
    Me.Controls.Add(Me.KryptonLabel5)
    Me.Controls.Add(Me.KryptonBorderEdge1)
    Me.Controls.Add(Me.KryptonLabel3)
    Me.Controls.Add(Me.klblTitle)
    Me.Controls.Add(Me.klblMin)
    Me.Controls.Add(Me.klblAlignment)
    Me.Controls.Add(Me.klblMax)
    Me.Controls.Add(Me.KryptonLabel1)
    Me.Controls.Add(Me.kchkAutoLabels)
    Me.Controls.Add(Me.klblRotation)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.MinimumSize = New System.Drawing.Size(290, 340)
    Me.Name = "frmTitlesandScale"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    CType(Me.kchkAutoLabels.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.feFontFamily.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.kchkItalic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.kchkBold.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.cboAlignment.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.tbcAngle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.tbcAngle, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ktxtLabel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ktxtMin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ktxtMax.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.tbcFontSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.tbcFontSize, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub
    Friend WithEvents klblTitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents klblMax As DevExpress.XtraEditors.LabelControl
    Friend WithEvents klblMin As DevExpress.XtraEditors.LabelControl
    Friend WithEvents klblRotation As DevExpress.XtraEditors.LabelControl
    Friend WithEvents kchkAutoLabels As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents KryptonLabel1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents KryptonBorderEdge1 As Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents KryptonLabel3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents KryptonLabel4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents KryptonLabel2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents feFontFamily As DevExpress.XtraEditors.FontEdit
    Friend WithEvents kbtnApply As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents kchkItalic As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents kchkBold As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents KryptonLabel5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents klblAlignment As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cboAlignment As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents tbcAngle As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents ktxtLabel As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents ktxtMin As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents ktxtMax As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents tbcFontSize As DevExpress.XtraEditors.TrackBarControl
End Class
