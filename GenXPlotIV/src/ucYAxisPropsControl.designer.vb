<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucYAxisPropsControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucYAxisPropsControl))
        Me.lstOptions = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.ddbTitleandScale = New DevExpress.XtraEditors.DropDownButton()
        Me.grpProperties = New DevExpress.XtraEditors.GroupControl()
        CType(Me.lstOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstOptions
        '
        Me.lstOptions.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lstOptions.CheckOnClick = True
        Me.lstOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstOptions.Location = New System.Drawing.Point(2, 23)
        Me.lstOptions.Name = "lstOptions"
        Me.lstOptions.Size = New System.Drawing.Size(244, 236)
        Me.lstOptions.TabIndex = 14
        '
        'ddbTitleandScale
        '
        Me.ddbTitleandScale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddbTitleandScale.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Hide
        Me.ddbTitleandScale.ImageOptions.Image = CType(resources.GetObject("ddbTitleandScale.ImageOptions.Image"), System.Drawing.Image)
        Me.ddbTitleandScale.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.ddbTitleandScale.Location = New System.Drawing.Point(3, 270)
        Me.ddbTitleandScale.Name = "ddbTitleandScale"
        Me.ddbTitleandScale.Size = New System.Drawing.Size(248, 30)
        Me.ddbTitleandScale.TabIndex = 39
        Me.ddbTitleandScale.Text = "Custom Title and Scale"
        '
        'grpProperties
        '
        Me.grpProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpProperties.Controls.Add(Me.lstOptions)
        Me.grpProperties.Location = New System.Drawing.Point(3, 3)
        Me.grpProperties.Name = "grpProperties"
        Me.grpProperties.Size = New System.Drawing.Size(248, 261)
        Me.grpProperties.TabIndex = 43
        Me.grpProperties.Text = "Axis Options"
        '
        'ucYAxisPropsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ddbTitleandScale)
        Me.Controls.Add(Me.grpProperties)
        Me.MinimumSize = New System.Drawing.Size(194, 360)
        Me.Name = "ucYAxisPropsControl"
        Me.Size = New System.Drawing.Size(254, 360)
        CType(Me.lstOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpProperties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProperties.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lstOptions As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents ddbTitleandScale As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents grpProperties As DevExpress.XtraEditors.GroupControl

End Class
