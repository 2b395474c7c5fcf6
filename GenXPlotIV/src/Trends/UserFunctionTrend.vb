Imports Melvevan.Libraries.VelviTia
Imports SOLVEREX.Libraries.GenXToolsCommon

Namespace Trends
''' <summary>
''' A serializable trend whose Expression property, starting as "x", is edited in the property
''' grid's "Input Values" category through the modal expression dialog.
''' </summary>
<Serializable()>
Public Class UserFunctionTrend
    Inherits BaseUserFunctionTrend
    Private Const EXPRESSION_TOKEN As String = "{%E}"


    Public Sub New()
        MyBase.New()
        Expression = "x"
    End Sub

    ''' <summary>
    ''' EXPRESSION_TOKEN appears as-is in the grid's description text.
    ''' </summary>
    <System.ComponentModel.DisplayName("Expression"), System.ComponentModel.Description("Expression " & EXPRESSION_TOKEN), System.ComponentModel.Category("Input Values")>
    <System.ComponentModel.Editor(GetType(UserFunctionTrendEditor), GetType(System.Drawing.Design.UITypeEditor))>
    <System.ComponentModel.ReadOnly(False)>
    Overrides Property Expression() As String

End Class
End Namespace
