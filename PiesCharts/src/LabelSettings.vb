Imports SOLVEREX.Libraries.GenXPlotCommon
Imports SOLVEREX.Libraries.PlotAnythingCommon.PluginBase

Imports Melvevan.Libraries.VelviTia

Imports System.ComponentModel

Public Class LabelSettings
	Inherits NotifyPropertyChangedHelper

	''' <summary>
	''' Values are powers of two so parts combine bitwise, for example Names Or Percentages gives 1
	''' + 4 = 5, and None means no parts.
	''' </summary>
	<Flags()>
	Public Enum LabelFormatEnum
		None = 0
		Names = 1
		Values = 2
		Percentages = 4
	End Enum

	''' <summary>
	''' Only None is numbered explicitly; the remaining modes take 1 to 4 in declared order.
	''' </summary>
	Public Enum SliceLabelModeEnum
		None = 0
		Inside
		Outside
		TwoColumns
		Radial
	End Enum

	''' <summary>
	''' Assigning this public field directly skips SetField, so no change is raised and no font
	''' handler is attached.
	''' </summary>
	Public _labelFont As FontSettings
	Public Property LabelFont As FontSettings
		Get
			Return _labelFont
		End Get
		Set(value As FontSettings)
			' When SetField reports a change, subscribing to the new font's PropertyChanged makes
			' edits inside the font surface as a LabelFont change.
			' The previous font is unsubscribed.
			Dim oldFont As FontSettings = _labelFont
			If SetField(_labelFont, value) Then
				If oldFont IsNot Nothing Then RemoveHandler oldFont.PropertyChanged, AddressOf LabelFont_PropertyChanged
				AddHandler LabelFont.PropertyChanged, AddressOf LabelFont_PropertyChanged
			End If
		End Set
	End Property

	Private Sub LabelFont_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
		OnPropertyChanged("LabelFont")
	End Sub

	Private m_eSLiceLabelMode As SliceLabelModeEnum = SliceLabelModeEnum.Inside
	Public Property SliceLabelMode As SliceLabelModeEnum
		Get
			Return m_eSLiceLabelMode
		End Get
		Set(value As SliceLabelModeEnum)
			SetField(m_eSLiceLabelMode, value)
		End Set
	End Property

	Private m_eLabelFormat As LabelFormatEnum = LabelFormatEnum.Percentages
	Public Property LabelFormat As LabelFormatEnum
		Get
			Return m_eLabelFormat
		End Get
		Set(value As LabelFormatEnum)
			SetField(m_eLabelFormat, value)
		End Set
	End Property

	Public Sub New()
		MyBase.New()

		' Assigning through the property, not the field, attaches the font handler from the start.
		LabelFont = New FontSettings(8, FontStyle.Regular)
	End Sub

	Public Function HasFlag(eFlag As LabelFormatEnum) As Boolean
		Return EnumsBase.HasFlag(m_eLabelFormat, eFlag)
	End Function

	Public Sub SetFlag(eFlag As LabelFormatEnum, bState As Boolean)
		' Writing through LabelFormat instead of the field lets SetField raise the change
		' notification.
		LabelFormat = EnumsBase.SetFlag(m_eLabelFormat, eFlag, bState)
	End Sub
End Class
