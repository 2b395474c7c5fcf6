Public Class frmDataLabels

    Private _labelSettings As PiesCharts.LabelSettings
    Private _dropDownFont As System.Drawing.Font

    Public Sub Initialize(labelSettings As LabelSettings)
        _labelSettings = labelSettings

        ' The combo's item order must match the numeric order of SliceLabelModeEnum, because the
        ' index is cast straight to the enum here and back again in ApplyProperties.
        Me.cboLabelPos.SelectedIndex = CInt(_labelSettings.SliceLabelMode)

        chkShowName.Checked = _labelSettings.HasFlag(LabelSettings.LabelFormatEnum.Names)
        chkValues.Checked = _labelSettings.HasFlag(LabelSettings.LabelFormatEnum.Values)
        chkPercentages.Checked = _labelSettings.HasFlag(LabelSettings.LabelFormatEnum.Percentages)

        feFontFamily.EditValue = _labelSettings.LabelFont.Family
        nudFontSize.Value = CDec(_labelSettings.LabelFont.Size)
        kchkBold.Checked = _labelSettings.LabelFont.Style.HasFlag(System.Drawing.FontStyle.Bold)
        kchkItalic.Checked = _labelSettings.LabelFont.Style.HasFlag(System.Drawing.FontStyle.Italic)
    End Sub

    Private Sub kbtnApply_Click(sender As System.Object, e As System.EventArgs) Handles kbtnApply.Click
        ApplyProperties()
    End Sub


    Private Sub btnOK_Click(sender As System.Object, e As EventArgs) Handles btnOK.Click
        ApplyProperties()
        Me.Close()
    End Sub

    Private Sub ApplyProperties()
        ' Does nothing until Initialize has supplied the settings object.
        If IsNothing(_labelSettings) = False Then
            ' Every change is made between BeginUpdate and EndUpdate so they are applied together.
            _labelSettings.BeginUpdate()

            _labelSettings.SliceLabelMode = CType(cboLabelPos.SelectedIndex, LabelSettings.SliceLabelModeEnum)

            _labelSettings.SetFlag(LabelSettings.LabelFormatEnum.Names, chkShowName.Checked)
            _labelSettings.SetFlag(LabelSettings.LabelFormatEnum.Values, chkValues.Checked)
            _labelSettings.SetFlag(LabelSettings.LabelFormatEnum.Percentages, chkPercentages.Checked)

            _labelSettings.LabelFont.Family = CStr(feFontFamily.EditValue)
            ' CInt rounds half to even, so 10.5 becomes 10 and 11.5 becomes 12.
            _labelSettings.LabelFont.Size = CInt(nudFontSize.Value)

            ' Style is reset before the check boxes are read, so clearing a box also removes that
            ' style. With both boxes checked it ends as Bold Or Italic.
            _labelSettings.LabelFont.Style = FontStyle.Regular

            If kchkBold.Checked = True Then
                _labelSettings.LabelFont.Style = _labelSettings.LabelFont.Style Or System.Drawing.FontStyle.Bold
            End If

            If kchkItalic.Checked = True Then
                _labelSettings.LabelFont.Style = _labelSettings.LabelFont.Style Or System.Drawing.FontStyle.Italic
            End If
            _labelSettings.EndUpdate(False)
        End If
    End Sub

    Private Sub nudFontSize_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nudFontSize.ValueChanged
        ' Only the size of the drop-down font changes. Its family stays the default control font.
        Dim oldFont As System.Drawing.Font = _dropDownFont
        _dropDownFont = New System.Drawing.Font(Control.DefaultFont.Name, CInt(nudFontSize.Value))
        feFontFamily.Properties.AppearanceDropDown.Font = _dropDownFont
        If oldFont IsNot Nothing Then oldFont.Dispose()
    End Sub
End Class
