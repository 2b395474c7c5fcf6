<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataLabels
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
        Me.klblTitle = New Krypton.Toolkit.KryptonLabel()
        Me.KryptonBorderEdge1 = New Krypton.Toolkit.KryptonBorderEdge()
        Me.KryptonLabel1 = New Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel4 = New Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel3 = New Krypton.Toolkit.KryptonLabel()
        Me.feFontFamily = New DevExpress.XtraEditors.FontEdit()
        Me.kbtnApply = New DevExpress.XtraEditors.SimpleButton()
        Me.kchkItalic = New Krypton.Toolkit.KryptonCheckBox()
        Me.kchkBold = New Krypton.Toolkit.KryptonCheckBox()
        Me.nudFontSize = New Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel2 = New Krypton.Toolkit.KryptonLabel()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.KryptonLabel5 = New Krypton.Toolkit.KryptonLabel()
        Me.cboLabelPos2 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboLabelOrientation = New DevExpress.XtraEditors.ComboBoxEdit()
        CType(Me.feFontFamily.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboLabelPos2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboLabelOrientation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'klblTitle
        '
        Me.klblTitle.LabelStyle = Krypton.Toolkit.LabelStyle.NormalControl
        Me.klblTitle.Location = New System.Drawing.Point(12, 12)
        Me.klblTitle.Name = "klblTitle"
        Me.klblTitle.Size = New System.Drawing.Size(89, 20)
        Me.klblTitle.TabIndex = 28
        Me.klblTitle.Values.Text = "Label Postion"
        '
        'KryptonBorderEdge1
        '
        Me.KryptonBorderEdge1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KryptonBorderEdge1.AutoSize = False
        Me.KryptonBorderEdge1.Location = New System.Drawing.Point(-2, 213)
        Me.KryptonBorderEdge1.Name = "KryptonBorderEdge1"
        Me.KryptonBorderEdge1.Size = New System.Drawing.Size(415, 1)
        Me.KryptonBorderEdge1.Text = "KryptonBorderEdge1"
        '
        'KryptonLabel1
        '
        Me.KryptonLabel1.LabelStyle = Krypton.Toolkit.LabelStyle.NormalControl
        Me.KryptonLabel1.Location = New System.Drawing.Point(12, 76)
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Size = New System.Drawing.Size(66, 20)
        Me.KryptonLabel1.TabIndex = 44
        Me.KryptonLabel1.Values.Text = "Title Font"
        '
        'KryptonLabel4
        '
        Me.KryptonLabel4.Location = New System.Drawing.Point(182, 150)
        Me.KryptonLabel4.Name = "KryptonLabel4"
        Me.KryptonLabel4.Size = New System.Drawing.Size(37, 20)
        Me.KryptonLabel4.TabIndex = 63
        Me.KryptonLabel4.Values.Text = "Style"
        '
        'KryptonLabel3
        '
        Me.KryptonLabel3.Location = New System.Drawing.Point(33, 113)
        Me.KryptonLabel3.Name = "KryptonLabel3"
        Me.KryptonLabel3.Size = New System.Drawing.Size(45, 20)
        Me.KryptonLabel3.TabIndex = 62
        Me.KryptonLabel3.Values.Text = "Family"
        '
        'feFontFamily
        '
        Me.feFontFamily.Location = New System.Drawing.Point(85, 113)
        Me.feFontFamily.Name = "feFontFamily"
        Me.feFontFamily.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.feFontFamily.Size = New System.Drawing.Size(260, 20)
        Me.feFontFamily.TabIndex = 61
        '
        'kbtnApply
        '
        Me.kbtnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.kbtnApply.Location = New System.Drawing.Point(159, 220)
        Me.kbtnApply.Name = "kbtnApply"
        Me.kbtnApply.Size = New System.Drawing.Size(90, 25)
        Me.kbtnApply.TabIndex = 56
        Me.kbtnApply.Text = "Apply"
        '
        'kchkItalic
        '
        Me.kchkItalic.AutoSize = False
        Me.kchkItalic.CheckPosition = Krypton.Toolkit.VisualOrientation.Right
        Me.kchkItalic.Location = New System.Drawing.Point(242, 176)
        Me.kchkItalic.Name = "kchkItalic"
        Me.kchkItalic.Size = New System.Drawing.Size(103, 20)
        Me.kchkItalic.TabIndex = 60
        Me.kchkItalic.Values.Text = "Italic"
        '
        'kchkBold
        '
        Me.kchkBold.AutoSize = False
        Me.kchkBold.Checked = True
        Me.kchkBold.CheckPosition = Krypton.Toolkit.VisualOrientation.Right
        Me.kchkBold.CheckState = System.Windows.Forms.CheckState.Checked
        Me.kchkBold.Location = New System.Drawing.Point(242, 150)
        Me.kchkBold.Name = "kchkBold"
        Me.kchkBold.Size = New System.Drawing.Size(103, 20)
        Me.kchkBold.TabIndex = 59
        Me.kchkBold.Values.Text = "Bold"
        '
        'nudFontSize
        '
        Me.nudFontSize.Location = New System.Drawing.Point(85, 148)
        Me.nudFontSize.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.nudFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudFontSize.Name = "nudFontSize"
        Me.nudFontSize.Size = New System.Drawing.Size(77, 22)
        Me.nudFontSize.TabIndex = 57
        Me.nudFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'KryptonLabel2
        '
        Me.KryptonLabel2.Location = New System.Drawing.Point(33, 148)
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Size = New System.Drawing.Size(32, 20)
        Me.KryptonLabel2.TabIndex = 58
        Me.KryptonLabel2.Values.Text = "Size"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(255, 220)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 25)
        Me.btnOK.TabIndex = 65
        Me.btnOK.Text = "OK"
        '
        'KryptonLabel5
        '
        Me.KryptonLabel5.LabelStyle = Krypton.Toolkit.LabelStyle.NormalControl
        Me.KryptonLabel5.Location = New System.Drawing.Point(194, 12)
        Me.KryptonLabel5.Name = "KryptonLabel5"
        Me.KryptonLabel5.Size = New System.Drawing.Size(112, 20)
        Me.KryptonLabel5.TabIndex = 67
        Me.KryptonLabel5.Values.Text = "Label Orientation"
        '
        'cboLabelPos2
        '
        Me.cboLabelPos2.Location = New System.Drawing.Point(24, 39)
        Me.cboLabelPos2.Name = "cboLabelPos2"
        Me.cboLabelPos2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboLabelPos2.Properties.Items.AddRange(New Object() {"Top", "Center", "Bottom", "Automatic"})
        Me.cboLabelPos2.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboLabelPos2.Size = New System.Drawing.Size(139, 20)
        Me.cboLabelPos2.TabIndex = 69
        '
        'cboLabelOrientation
        '
        Me.cboLabelOrientation.Location = New System.Drawing.Point(204, 39)
        Me.cboLabelOrientation.Name = "cboLabelOrientation"
        Me.cboLabelOrientation.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboLabelOrientation.Properties.Items.AddRange(New Object() {"Horizontal", "Vertical - Top to Bottom", "Vertical - Bottom to Top"})
        Me.cboLabelOrientation.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboLabelOrientation.Size = New System.Drawing.Size(141, 20)
        Me.cboLabelOrientation.TabIndex = 70
        '
        'frmDataLabels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(356, 251)
        Me.Controls.Add(Me.cboLabelOrientation)
        Me.Controls.Add(Me.KryptonLabel5)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.KryptonLabel4)
        Me.Controls.Add(Me.KryptonLabel3)
        Me.Controls.Add(Me.feFontFamily)
        Me.Controls.Add(Me.kbtnApply)
        Me.Controls.Add(Me.kchkItalic)
        Me.Controls.Add(Me.kchkBold)
        Me.Controls.Add(Me.nudFontSize)
        Me.Controls.Add(Me.KryptonLabel2)
        Me.Controls.Add(Me.KryptonBorderEdge1)
        Me.Controls.Add(Me.klblTitle)
        Me.Controls.Add(Me.KryptonLabel1)
        Me.Controls.Add(Me.cboLabelPos2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MinimumSize = New System.Drawing.Size(295, 220)
        Me.Name = "frmDataLabels"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.feFontFamily.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboLabelPos2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboLabelOrientation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents klblTitle As Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonBorderEdge1 As Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents KryptonLabel1 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel4 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel3 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents feFontFamily As DevExpress.XtraEditors.FontEdit
    Friend WithEvents kbtnApply As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents kchkItalic As Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents kchkBold As Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents nudFontSize As Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel2 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents KryptonLabel5 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboLabelPos2 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboLabelOrientation As DevExpress.XtraEditors.ComboBoxEdit
End Class
