<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAppliedTrends
    Inherits DevExpress.XtraEditors.XtraForm

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAppliedTrends))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdApply = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdOk = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.KryptonLabel1 = New Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel2 = New Krypton.Toolkit.KryptonLabel()
        Me.pg = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.klnkMoreInfo = New Krypton.Toolkit.KryptonLinkLabel()
        Me.klstTrends = New Krypton.Toolkit.KryptonListBox()
        Me.klstAppliedTrends = New Krypton.Toolkit.KryptonListBox()
        Me.KryptonLabel3 = New Krypton.Toolkit.KryptonLabel()
        Me.kbtnApply = New Krypton.Toolkit.KryptonButton()
        Me.kbtnRemove = New Krypton.Toolkit.KryptonButton()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.cmdApply, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdOk, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCancel, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(646, 489)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(222, 29)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdApply.Location = New System.Drawing.Point(77, 3)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(68, 23)
        Me.cmdApply.TabIndex = 2
        Me.cmdApply.Text = "Apply"
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(3, 3)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(68, 23)
        Me.cmdOk.TabIndex = 0
        Me.cmdOk.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(151, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(68, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        '
        'KryptonLabel1
        '
        Me.KryptonLabel1.LabelStyle = Krypton.Toolkit.LabelStyle.NormalControl
        Me.KryptonLabel1.Location = New System.Drawing.Point(12, 9)
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Size = New System.Drawing.Size(124, 20)
        Me.KryptonLabel1.TabIndex = 4
        Me.KryptonLabel1.Values.Image = CType(resources.GetObject("KryptonLabel1.Values.Image"), System.Drawing.Image)
        Me.KryptonLabel1.Values.Text = "Available Trends"
        '
        'KryptonLabel2
        '
        Me.KryptonLabel2.LabelStyle = Krypton.Toolkit.LabelStyle.NormalControl
        Me.KryptonLabel2.Location = New System.Drawing.Point(622, 9)
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Size = New System.Drawing.Size(161, 20)
        Me.KryptonLabel2.TabIndex = 5
        Me.KryptonLabel2.Values.Image = CType(resources.GetObject("KryptonLabel2.Values.Image"), System.Drawing.Image)
        Me.KryptonLabel2.Values.Text = "Selected Trend options"
        '
        'pg
        '
        Me.pg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pg.Cursor = System.Windows.Forms.Cursors.Default
        Me.pg.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pg.Location = New System.Drawing.Point(607, 35)
        Me.pg.Name = "pg"
        Me.pg.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.Click
        Me.pg.OptionsView.AllowReadOnlyRowAppearance = DevExpress.Utils.DefaultBoolean.[True]
        Me.pg.OptionsView.FixRowHeaderPanelWidth = True
        Me.pg.OptionsView.MinRowAutoHeight = 24
        Me.pg.OptionsView.ShowRootLevelIndent = False
        Me.pg.Size = New System.Drawing.Size(257, 447)
        Me.pg.TabIndex = 6
        '
        'klnkMoreInfo
        '
        Me.klnkMoreInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.klnkMoreInfo.Enabled = False
        Me.klnkMoreInfo.Location = New System.Drawing.Point(12, 489)
        Me.klnkMoreInfo.Name = "klnkMoreInfo"
        Me.klnkMoreInfo.Size = New System.Drawing.Size(202, 20)
        Me.klnkMoreInfo.TabIndex = 8
        Me.klnkMoreInfo.Values.Text = "More information about this Trend."
        '
        'klstTrends
        '
        Me.klstTrends.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.klstTrends.ItemStyle = Krypton.Toolkit.ButtonStyle.ListItemHighProfile
        Me.klstTrends.Location = New System.Drawing.Point(12, 35)
        Me.klstTrends.Name = "klstTrends"
        Me.klstTrends.Size = New System.Drawing.Size(324, 447)
        Me.klstTrends.StateCommon.Item.Content.Image.ImageH = Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.klstTrends.StateCommon.Item.Content.LongText.MultiLineH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.klstTrends.StateCommon.Item.Content.LongText.TextH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.klstTrends.StateCommon.Item.Content.LongText.TextV = Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.klstTrends.TabIndex = 9
        '
        'klstAppliedTrends
        '
        Me.klstAppliedTrends.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.klstAppliedTrends.ItemStyle = Krypton.Toolkit.ButtonStyle.ListItemHighProfile
        Me.klstAppliedTrends.Location = New System.Drawing.Point(382, 35)
        Me.klstAppliedTrends.Name = "klstAppliedTrends"
        Me.klstAppliedTrends.Size = New System.Drawing.Size(219, 447)
        Me.klstAppliedTrends.StateCommon.Item.Content.Image.ImageH = Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.klstAppliedTrends.StateCommon.Item.Content.LongText.MultiLineH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.klstAppliedTrends.StateCommon.Item.Content.LongText.TextH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.klstAppliedTrends.StateCommon.Item.Content.LongText.TextV = Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.klstAppliedTrends.TabIndex = 10
        '
        'KryptonLabel3
        '
        Me.KryptonLabel3.LabelStyle = Krypton.Toolkit.LabelStyle.NormalControl
        Me.KryptonLabel3.Location = New System.Drawing.Point(382, 9)
        Me.KryptonLabel3.Name = "KryptonLabel3"
        Me.KryptonLabel3.Size = New System.Drawing.Size(112, 20)
        Me.KryptonLabel3.TabIndex = 11
        Me.KryptonLabel3.Values.Image = CType(resources.GetObject("KryptonLabel3.Values.Image"), System.Drawing.Image)
        Me.KryptonLabel3.Values.Text = "AppliedTrends"
        '
        'kbtnApply
        '
        Me.kbtnApply.CornerRoundingRadius = -1.0!
        Me.kbtnApply.Enabled = False
        Me.kbtnApply.Location = New System.Drawing.Point(342, 35)
        Me.kbtnApply.Name = "kbtnApply"
        Me.kbtnApply.Size = New System.Drawing.Size(34, 25)
        Me.kbtnApply.TabIndex = 12
        Me.kbtnApply.Values.Image = CType(resources.GetObject("kbtnApply.Values.Image"), System.Drawing.Image)
        Me.kbtnApply.Values.Text = ""
        '
        'kbtnRemove
        '
        Me.kbtnRemove.CornerRoundingRadius = -1.0!
        Me.kbtnRemove.Enabled = False
        Me.kbtnRemove.Location = New System.Drawing.Point(342, 66)
        Me.kbtnRemove.Name = "kbtnRemove"
        Me.kbtnRemove.Size = New System.Drawing.Size(34, 25)
        Me.kbtnRemove.TabIndex = 13
        Me.kbtnRemove.Values.Image = CType(resources.GetObject("kbtnRemove.Values.Image"), System.Drawing.Image)
        Me.kbtnRemove.Values.Text = ""
        '
        'frmAppliedTrends
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(877, 524)
        Me.Controls.Add(Me.kbtnRemove)
        Me.Controls.Add(Me.kbtnApply)
        Me.Controls.Add(Me.KryptonLabel3)
        Me.Controls.Add(Me.klstAppliedTrends)
        Me.Controls.Add(Me.klstTrends)
        Me.Controls.Add(Me.klnkMoreInfo)
        Me.Controls.Add(Me.pg)
        Me.Controls.Add(Me.KryptonLabel2)
        Me.Controls.Add(Me.KryptonLabel1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IconOptions.Icon = CType(resources.GetObject("frmAppliedTrends.IconOptions.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(879, 443)
        Me.Name = "frmAppliedTrends"
        Me.Text = "Applied Trends"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.pg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents KryptonLabel1 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel2 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents pg As DevExpress.XtraVerticalGrid.PropertyGridControl
    Friend WithEvents cmdApply As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents klnkMoreInfo As Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents klstTrends As Krypton.Toolkit.KryptonListBox
    Friend WithEvents klstAppliedTrends As Krypton.Toolkit.KryptonListBox
    Friend WithEvents KryptonLabel3 As Krypton.Toolkit.KryptonLabel
    Friend WithEvents kbtnApply As Krypton.Toolkit.KryptonButton
    Friend WithEvents kbtnRemove As Krypton.Toolkit.KryptonButton
End Class
