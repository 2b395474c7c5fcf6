Imports DevExpress.XtraEditors.Controls
Imports SOLVEREX.Libraries.GenXPlotCommon

''' <summary>
''' Edits one axis's properties object in place: Initialize loads it into the controls, and
''' ApplyProperties writes the controls back into it.
''' </summary>
Public Class frmTitlesandScale
    ''' <summary>
    ''' Set by Initialize; ApplyProperties does nothing while it is Nothing.
    ''' </summary>
    Private m_oProps As SOLVEREX.Libraries.GenXPlotCommon.AxisPropertiesBase

    ''' <summary>
    ''' The drop-down font last created by the size slider; disposed when it is replaced.
    ''' </summary>
    Private m_oDropDownFont As Font

    ''' <summary>
    ''' Call once before showing the form: the labels' designer texts hold a {0} placeholder, so a
    ''' second call finds no placeholder and keeps the first axis name, e.g. "X" gives "X Axis
    ''' Title".
    ''' </summary>
    Public Sub Initialize(sAxis As String, oAxisProps As AxisPropertiesBase)
        m_oProps = oAxisProps

        klblTitle.Text = String.Format(klblTitle.Text, sAxis)
        klblMin.Text = String.Format(klblMin.Text, sAxis)
        klblMax.Text = String.Format(klblMax.Text, sAxis)
        klblAlignment.Text = String.Format(klblAlignment.Text, sAxis)
        klblRotation.Text = String.Format(klblRotation.Text, sAxis)

        ktxtLabel.Text = m_oProps.Title
        feFontFamily.EditValue = m_oProps.TitleFont.Family
        tbcFontSize.EditValue = m_oProps.TitleFont.Size
        kchkBold.Checked = m_oProps.TitleFont.Style.HasFlag(FontStyle.Bold)
        kchkItalic.Checked = m_oProps.TitleFont.Style.HasFlag(FontStyle.Italic)

        If TypeOf m_oProps Is XAxisProperties Then
            klblAlignment.Enabled = True
            cboAlignment.Enabled = True
            Dim oXAxis As XAxisProperties = CType(m_oProps, XAxisProperties)
            ' The item's position is used as the enum value, and ApplyProperties casts
            ' SelectedIndex back, so the combo items must stay in the same order as
            ' AxisAlignmentEnum.
            cboAlignment.SelectedIndex = oXAxis.Alignment
            If oXAxis.LabelRotation IsNot Nothing Then
                kchkAutoLabels.Checked = False
                ' Only the upper end is clamped to the slider maximum, e.g. a stored 135 shows as
                ' 90.
                tbcAngle.EditValue = Math.Min(tbcAngle.Properties.Maximum, oXAxis.LabelRotation.Value)
            Else
                ' A Nothing rotation means automatic labels; the slider is reset to 0 but its
                ' value is not saved while the box stays checked.
                kchkAutoLabels.Checked = True
                tbcAngle.EditValue = 0
            End If
        ElseIf TypeOf m_oProps Is YAxisProperties Then
            ' Y axes have no alignment, so its controls are disabled and never read back for them.
            klblAlignment.Enabled = False
            cboAlignment.Enabled = False
            Dim oYAxis As YAxisProperties = CType(m_oProps, YAxisProperties)
            If oYAxis.LabelRotation IsNot Nothing Then
                kchkAutoLabels.Checked = False
                tbcAngle.EditValue = Math.Min(tbcAngle.Properties.Maximum, oYAxis.LabelRotation.Value)
            Else
                kchkAutoLabels.Checked = True
                tbcAngle.EditValue = 0
            End If
        End If

        ' A Nothing bound leaves the box blank, which ApplyProperties turns back into Nothing.
        If Not IsNothing(m_oProps.Min) Then
            ktxtMin.Text = m_oProps.Min
        End If
        If Not IsNothing(m_oProps.Max) Then
            ktxtMax.Text = m_oProps.Max
        End If
    End Sub

    Private Sub kbtnApply_Click(sender As Object, e As EventArgs) Handles kbtnApply.Click
        ApplyProperties()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ApplyProperties()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared by Apply and OK; BeginUpdate and EndUpdate(True) bracket the writes so they land as
    ''' one change.
    ''' </summary>
    Private Sub ApplyProperties()
        If Not IsNothing(m_oProps) Then
            m_oProps.BeginUpdate()
            m_oProps.Title = ktxtLabel.Text
            m_oProps.TitleFont.Family = CStr(feFontFamily.EditValue)
            m_oProps.TitleFont.Size = CInt(tbcFontSize.EditValue)
            ' Style is rebuilt from Regular so unchecked boxes clear their flags, e.g. both
            ' checked gives Bold Or Italic.
            m_oProps.TitleFont.Style = FontStyle.Regular
            If kchkBold.Checked Then
                m_oProps.TitleFont.Style = m_oProps.TitleFont.Style Or FontStyle.Bold
            End If
            If kchkItalic.Checked Then
                m_oProps.TitleFont.Style = m_oProps.TitleFont.Style Or FontStyle.Italic
            End If

            Dim dAxisValue As Double
            If TypeOf m_oProps Is XAxisProperties Then
                Dim oXAxis As XAxisProperties = CType(m_oProps, XAxisProperties)
                If kchkAutoLabels.Checked = True Then
                    oXAxis.LabelRotation = Nothing
                Else
                    oXAxis.LabelRotation = tbcAngle.EditValue
                End If
                oXAxis.Alignment = CType(cboAlignment.SelectedIndex, Enums.AxisAlignmentEnum)
            ElseIf TypeOf m_oProps Is YAxisProperties Then
                Dim oYAxis As YAxisProperties = CType(m_oProps, YAxisProperties)
                If kchkAutoLabels.Checked = True Then
                    oYAxis.LabelRotation = Nothing
                Else
                    oYAxis.LabelRotation = tbcAngle.EditValue
                End If
            End If

            ' Text that does not parse, including an empty box after the clear button, sets the
            ' bound to Nothing; "12.5" gives 12.5, "abc" gives Nothing.
            If Double.TryParse(ktxtMin.Text, dAxisValue) Then
                m_oProps.Min = dAxisValue
            Else
                m_oProps.Min = Nothing
            End If

            If Double.TryParse(ktxtMax.Text, dAxisValue) Then
                m_oProps.Max = dAxisValue
            Else
                m_oProps.Max = Nothing
            End If
            m_oProps.EndUpdate(True)
        End If
    End Sub

    Private Sub kchkAutoLabels_CheckedChanged(sender As Object, e As EventArgs) Handles kchkAutoLabels.CheckedChanged
        ' Also runs when Initialize sets Checked, so the slider's enabled state always follows the
        ' loaded rotation.
        tbcAngle.Enabled = Not kchkAutoLabels.Checked
    End Sub

    Private Sub tbcFontSize_EditValueChanged(sender As Object, e As EventArgs) Handles tbcFontSize.EditValueChanged
        ' The size slider (5 to 90) also sets the font of the family drop-down list, using the
        ' default control font at that size.
        Dim oOldFont As Font = m_oDropDownFont
        m_oDropDownFont = New Font(Control.DefaultFont.Name, Convert.ToInt32(tbcFontSize.EditValue))
        feFontFamily.Properties.AppearanceDropDown.Font = m_oDropDownFont
        If oOldFont IsNot Nothing Then
            oOldFont.Dispose()
        End If
    End Sub

    Private Sub ktxtLabel_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles ktxtLabel.ButtonClick
        ' The glyph button on each text box empties it; for Min and Max this leaves the bound as
        ' Nothing on the next apply.
        ktxtLabel.Text = ""
    End Sub

    Private Sub ktxtMin_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles ktxtMin.ButtonClick
        ktxtMin.Text = ""
    End Sub

    Private Sub ktxtMax_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles ktxtMax.ButtonClick
        ktxtMax.Text = ""
    End Sub
End Class
