Public Class frmDataLabels
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Stays Nothing until Initialize runs; ApplyProperties writes the dialog's choices straight
    ''' into this object.
    ''' </summary>
    Private m_oSettings As LabelSettings
    Private m_oDropDownFont As System.Drawing.Font


    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Fills the controls from the given settings. Call it before Apply or OK, because
    ''' ApplyProperties does nothing while no settings are held.
    ''' </summary>
    Public Sub Initialize(oSettings As LabelSettings)


        m_oSettings = oSettings
        ' Position and Orientation are stored as combo indices, so the designer's item order is
        ' the mapping: Position 0 is Top and 3 is Automatic.
        cboLabelPos2.SelectedIndex = oSettings.Position
        cboLabelOrientation.SelectedIndex = oSettings.Orientation
        feFontFamily.EditValue = oSettings.LabelFont.Family
        nudFontSize.Value = oSettings.LabelFont.Size
        kchkBold.Checked = oSettings.LabelFont.Style.HasFlag(System.Drawing.FontStyle.Bold)
        kchkItalic.Checked = oSettings.LabelFont.Style.HasFlag(System.Drawing.FontStyle.Italic)
    End Sub
    Private Sub kbtnApply_Click(sender As Object, e As EventArgs) Handles kbtnApply.Click
        ApplyProperties()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ApplyProperties()
        Me.Close()
    End Sub
    Private Sub ApplyProperties()
        If Not IsNothing(m_oSettings) Then
            m_oSettings.BeginUpdate()

            m_oSettings.Position = cboLabelPos2.SelectedIndex
            m_oSettings.Orientation = cboLabelOrientation.SelectedIndex

            m_oSettings.LabelFont.Family = feFontFamily.EditValue
            m_oSettings.LabelFont.Size = nudFontSize.Value
            ' Style is reset to Regular and rebuilt from the check boxes, so unchecking Bold
            ' clears it; checking both gives Bold Or Italic.
            m_oSettings.LabelFont.Style = FontStyle.Regular
            If kchkBold.Checked = True Then m_oSettings.LabelFont.Style = m_oSettings.LabelFont.Style Or FontStyle.Bold
            If kchkItalic.Checked = True Then m_oSettings.LabelFont.Style = m_oSettings.LabelFont.Style Or FontStyle.Italic
            m_oSettings.EndUpdate(False)
        End If
    End Sub

    Private Sub nudFontSize_ValueChanged(sender As Object, e As EventArgs) Handles nudFontSize.ValueChanged
        ' The font list's drop-down text uses the default control font at the chosen size, which
        ' the spinner limits to 5 through 90.
        Dim oOldFont As System.Drawing.Font = m_oDropDownFont
        m_oDropDownFont = New System.Drawing.Font(System.Windows.Forms.Control.DefaultFont.Name, CInt(nudFontSize.Value))
        feFontFamily.Properties.AppearanceDropDown.Font = m_oDropDownFont
        If oOldFont IsNot Nothing Then oOldFont.Dispose()
    End Sub
End Class
