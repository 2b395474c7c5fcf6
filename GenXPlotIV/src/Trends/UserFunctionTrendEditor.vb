Imports System.Windows.Forms.Design
Imports System.ComponentModel

Namespace Trends
''' <summary>
''' Connects the property grid to frmExpressionEditor. GetEditStyle requests a modal editor whenever
''' the grid supplies a context with an instance, and EditValue then shows the dialog through the
''' grid's editor service, returning the new expression on OK and the original value otherwise.
''' </summary>
Public Class UserFunctionTrendEditor
    Inherits Drawing.Design.UITypeEditor
    Dim service As IWindowsFormsEditorService
    Public Overrides Function EditValue(context As ITypeDescriptorContext, provider As IServiceProvider, value As Object) As Object

        Dim ExpressionEditor = New frmExpressionEditor
        ' Without a context, an instance, a provider or an editor service, the value comes back
        ' unchanged and the dialog is never shown.
        If context IsNot Nothing AndAlso context.Instance IsNot Nothing AndAlso provider IsNot Nothing Then
            service = DirectCast(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
            If Not service Is Nothing Then
                ExpressionEditor.Expression = CStr(value)
                If service.ShowDialog(ExpressionEditor) = DialogResult.OK Then
                    value = ExpressionEditor.Expression
                End If
            End If
        End If
        ExpressionEditor.Dispose()
        Return value
    End Function

    Public Overrides Function GetEditStyle(context As ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle

        If Not (context Is Nothing) AndAlso Not (context.Instance Is Nothing) Then
            Return System.Drawing.Design.UITypeEditorEditStyle.Modal
        End If
        Return MyBase.GetEditStyle(context)
    End Function


End Class
End Namespace
