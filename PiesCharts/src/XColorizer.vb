Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
Imports System.Drawing
Imports DevExpress.XtraCharts

''' <summary>
''' Colours pie points by argument alone; values, colour keys, source points and the palette are
''' passed in but never used.
''' </summary>
Class XColorizer
  Inherits DevExpress.XtraCharts.ColorObjectColorizer
  Private _xAttribute As cDisplayAttribute
  ''' <summary>
  ''' Both fields are set once in the constructor and handed to GetDataColor on every colour
  ''' request.
  ''' </summary>
  Private m_fRequestColor As cDisplayAttribute.RequestColor_Delegate

  Public Sub New(ByVal xAttribute As cDisplayAttribute, ByVal fRequestor As cDisplayAttribute.RequestColor_Delegate)
    _xAttribute = xAttribute
    m_fRequestColor = fRequestor
  End Sub

  ''' <summary>
  ''' Only the argument and the stored callback reach GetDataColor.
  ''' </summary>
  Public Overrides Function GetPointColor(ByVal argument As Object, ByVal values() As Object, ByVal colorKey As Object, ByVal palette As Palette) As Color
    Return _xAttribute.GetDataColor(argument, m_fRequestColor)
  End Function
  ''' <summary>
  ''' Multi-key points ignore colorKeys and are looked up exactly as single-key ones.
  ''' </summary>
  Public Overrides Function GetPointColor(ByVal argument As Object, ByVal values() As Object, ByVal colorKeys() As Object, ByVal palette As Palette) As Color
    Return _xAttribute.GetDataColor(argument, m_fRequestColor)
  End Function
  ''' <summary>
  ''' Aggregated points follow the same argument lookup as plain ones.
  ''' </summary>
  Public Overrides Function GetAggregatedPointColor(ByVal argument As Object, ByVal values() As Object, ByVal points() As SeriesPoint, ByVal palette As Palette) As Color
    Return _xAttribute.GetDataColor(argument, m_fRequestColor)
  End Function


End Class
