<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDataLabels
    Inherits DevExpress.XtraEditors.XtraForm
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.KryptonLabel4 = New DevExpress.XtraEditors.LabelControl()
        Me.KryptonLabel3 = New DevExpress.XtraEditors.LabelControl()
        Me.feFontFamily = New DevExpress.XtraEditors.FontEdit()
        Me.kbtnApply = New DevExpress.XtraEditors.SimpleButton()
        Me.kchkItalic = New DevExpress.XtraEditors.CheckEdit()
        Me.kchkBold = New DevExpress.XtraEditors.CheckEdit()
        Me.nudFontSize = New DevExpress.XtraEditors.SpinEdit()
        Me.KryptonLabel2 = New DevExpress.XtraEditors.LabelControl()
        Me.chkShowName = New DevExpress.XtraEditors.CheckEdit()
        Me.chkValues = New DevExpress.XtraEditors.CheckEdit()
        Me.chkPercentages = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.cboLabelPos = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.SeparatorControl1 = New DevExpress.XtraEditors.SeparatorControl()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.feFontFamily.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.kchkItalic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.kchkBold.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFontSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkShowName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkValues.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPercentages.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.cboLabelPos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.SeparatorControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KryptonLabel4
        '
        Me.KryptonLabel4.Location = New System.Drawing.Point(170, 69)
        Me.KryptonLabel4.Name = "KryptonLabel4"
        Me.KryptonLabel4.Size = New System.Drawing.Size(24, 13)
        Me.KryptonLabel4.TabIndex = 63
        Me.KryptonLabel4.Text = "Style"
        '
        'KryptonLabel3
        '
        Me.KryptonLabel3.Location = New System.Drawing.Point(21, 32)
        Me.KryptonLabel3.Name = "KryptonLabel3"
        Me.KryptonLabel3.Size = New System.Drawing.Size(30, 13)
        Me.KryptonLabel3.TabIndex = 62
        Me.KryptonLabel3.Text = "Family"
        '
        'feFontFamily
        '
        Me.feFontFamily.Location = New System.Drawing.Point(73, 32)
        Me.feFontFamily.Name = "feFontFamily"
        Me.feFontFamily.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.feFontFamily.Size = New System.Drawing.Size(260, 20)
        Me.feFontFamily.TabIndex = 61
        '
        'kbtnApply
        '
        Me.kbtnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.kbtnApply.Location = New System.Drawing.Point(176, 305)
        Me.kbtnApply.Name = "kbtnApply"
        Me.kbtnApply.Size = New System.Drawing.Size(90, 25)
        Me.kbtnApply.TabIndex = 56
        Me.kbtnApply.Text = "Apply"
        '
        'kchkItalic
        '
        Me.kchkItalic.Location = New System.Drawing.Point(230, 95)
        Me.kchkItalic.Name = "kchkItalic"
        Me.kchkItalic.Properties.Caption = "Italic"
        Me.kchkItalic.Size = New System.Drawing.Size(103, 19)
        Me.kchkItalic.TabIndex = 60
        '
        'kchkBold
        '
        Me.kchkBold.EditValue = True
        Me.kchkBold.Location = New System.Drawing.Point(230, 69)
        Me.kchkBold.Name = "kchkBold"
        Me.kchkBold.Properties.Caption = "Bold"
        Me.kchkBold.Size = New System.Drawing.Size(103, 19)
        Me.kchkBold.TabIndex = 59
        '
        'nudFontSize
        '
        Me.nudFontSize.EditValue = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudFontSize.Location = New System.Drawing.Point(73, 66)
        Me.nudFontSize.Name = "nudFontSize"
        Me.nudFontSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-8, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.nudFontSize.Properties.MaxValue = New Decimal(New Integer() {90, 0, 0, 0})
        Me.nudFontSize.Properties.MinValue = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudFontSize.Size = New System.Drawing.Size(78, 20)
        Me.nudFontSize.TabIndex = 57
        '
        'KryptonLabel2
        '
        Me.KryptonLabel2.Location = New System.Drawing.Point(21, 66)
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Size = New System.Drawing.Size(19, 13)
        Me.KryptonLabel2.TabIndex = 58
        Me.KryptonLabel2.Text = "Size"
        '
        'chkShowName
        '
        Me.chkShowName.Location = New System.Drawing.Point(73, 73)
        Me.chkShowName.Name = "chkShowName"
        Me.chkShowName.Properties.Caption = "Names"
        Me.chkShowName.Size = New System.Drawing.Size(75, 19)
        Me.chkShowName.TabIndex = 65
        '
        'chkValues
        '
        Me.chkValues.Location = New System.Drawing.Point(73, 98)
        Me.chkValues.Name = "chkValues"
        Me.chkValues.Properties.Caption = "Values"
        Me.chkValues.Size = New System.Drawing.Size(75, 19)
        Me.chkValues.TabIndex = 68
        '
        'chkPercentages
        '
        Me.chkPercentages.Location = New System.Drawing.Point(168, 73)
        Me.chkPercentages.Name = "chkPercentages"
        Me.chkPercentages.Properties.Caption = "Percentages"
        Me.chkPercentages.Size = New System.Drawing.Size(86, 19)
        Me.chkPercentages.TabIndex = 69
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.cboLabelPos)
        Me.GroupControl1.Controls.Add(Me.LabelControl2)
        Me.GroupControl1.Controls.Add(Me.chkPercentages)
        Me.GroupControl1.Controls.Add(Me.LabelControl1)
        Me.GroupControl1.Controls.Add(Me.chkValues)
        Me.GroupControl1.Controls.Add(Me.chkShowName)
        Me.GroupControl1.Location = New System.Drawing.Point(12, 12)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(351, 124)
        Me.GroupControl1.TabIndex = 70
        Me.GroupControl1.Text = "Slice Label Layout"
        '
        'cboLabelPos
        '
        Me.cboLabelPos.Location = New System.Drawing.Point(73, 35)
        Me.cboLabelPos.Name = "cboLabelPos"
        Me.cboLabelPos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboLabelPos.Properties.Items.AddRange(New Object() {"None", "Inside", "Outside", "Two Columns", "Radial"})
        Me.cboLabelPos.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cboLabelPos.Size = New System.Drawing.Size(260, 20)
        Me.cboLabelPos.TabIndex = 73
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(11, 79)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(34, 13)
        Me.LabelControl2.TabIndex = 72
        Me.LabelControl2.Text = "Format"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(11, 38)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(37, 13)
        Me.LabelControl1.TabIndex = 71
        Me.LabelControl1.Text = "Position"
        '
        'GroupControl2
        '
        Me.GroupControl2.Controls.Add(Me.KryptonLabel3)
        Me.GroupControl2.Controls.Add(Me.KryptonLabel2)
        Me.GroupControl2.Controls.Add(Me.nudFontSize)
        Me.GroupControl2.Controls.Add(Me.KryptonLabel4)
        Me.GroupControl2.Controls.Add(Me.kchkBold)
        Me.GroupControl2.Controls.Add(Me.kchkItalic)
        Me.GroupControl2.Controls.Add(Me.feFontFamily)
        Me.GroupControl2.Location = New System.Drawing.Point(12, 142)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(351, 130)
        Me.GroupControl2.TabIndex = 73
        Me.GroupControl2.Text = "Font"
        '
        'SeparatorControl1
        '
        Me.SeparatorControl1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SeparatorControl1.Location = New System.Drawing.Point(1, 278)
        Me.SeparatorControl1.Name = "SeparatorControl1"
        Me.SeparatorControl1.Size = New System.Drawing.Size(375, 21)
        Me.SeparatorControl1.TabIndex = 74
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(273, 305)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 25)
        Me.btnOK.TabIndex = 75
        Me.btnOK.Text = "OK"
        '
        'frmDataLabels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(376, 336)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.SeparatorControl1)
        Me.Controls.Add(Me.GroupControl2)
        Me.Controls.Add(Me.GroupControl1)
        Me.Controls.Add(Me.kbtnApply)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MinimumSize = New System.Drawing.Size(295, 220)
        Me.Name = "frmDataLabels"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.feFontFamily.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.kchkItalic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.kchkBold.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFontSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkShowName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkValues.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPercentages.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.cboLabelPos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.SeparatorControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    Friend WithEvents KryptonLabel4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents KryptonLabel3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents feFontFamily As DevExpress.XtraEditors.FontEdit
    Friend WithEvents kbtnApply As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents kchkItalic As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents kchkBold As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents nudFontSize As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents KryptonLabel2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkShowName As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkValues As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkPercentages As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents SeparatorControl1 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents cboLabelPos As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton

#End Region
End Class
