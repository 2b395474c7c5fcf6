Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports Melvevan.Libraries.VelviTia
Imports System.Text
Imports SOLVEREX.Libraries.GenXToolsCommon

Namespace Trends
''' <summary>
''' Lets the user edit a Y formula in X and Y, test it, and hand it back through Expression. The
''' caller sets Expression before showing; Shown copies it into the text box, Test compiles it and
''' tabulates sample results, and any edit disables OK again so only a tested formula can be
''' accepted.
''' </summary>
Public Class frmExpressionEditor

    Public Property Expression As String
    Private Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click
        Dim ErrorList As New StringBuilder
        Dim CompiledFunction As Object = Nothing
        Dim FunctionType As Type
        Dim EvaluateFunction As System.Reflection.MethodInfo
        Dim TestX As Double, TestY As Double
        Dim R As New Random
        Dim ResultTemplate As String = "X:{0,4:0.0},Y:{1,4:0.0}|"
        Dim ResultsTemplate As String = "{0,13:0.00}|"
        Dim ResultsTemplateErr As String = "{0,13}|"
        Dim ResultsHeader As String = ""
        Dim ResultsData As String = ""
        ' The wrapped formula is compiled here, and it is a non-empty ErrorList, not the returned
        ' object, that decides the failure branch.
        CompiledFunction = CodeCompilation.CompileDynamicCode(BaseUserFunctionTrend.GetFunction(txtExpression.Text), "UserFunctionTrend.Main", 10, ErrorList)
        If ErrorList.Length = 0 Then
            If Not CompiledFunction Is Nothing Then
                FunctionType = CompiledFunction.GetType
                EvaluateFunction = FunctionType.GetMethod("Evaluate")
                ' Twenty-one samples are taken: X runs from -5.0 to 5.0 in 0.5 steps, and Y is a
                ' random integer from -10 to 9.
                For i As Integer = -50 To 50 Step 5
                    TestX = i / 10.0
                    TestY = R.Next(-10, 10)
                    ResultsHeader &= String.Format(ResultTemplate, TestX, TestY)
                    Try
                        ' TestY is reused to hold the result, and an exception from Invoke puts
                        ' "Err" in that column instead of ending the test.
                        TestY = TypeInference.Types.SafeCType(EvaluateFunction.Invoke(CompiledFunction, {TestX, TestY}), Double.NaN)
                        ResultsData &= String.Format(ResultsTemplate, TestY)
                    Catch
                        ResultsData &= String.Format(ResultsTemplateErr, "Err")
                    End Try
                Next
                txtResults.Text = ResultsHeader & vbCrLf & ResultsData
                ' OK is only enabled after a run with no compile errors and a compiled object.
                cmdOk.Enabled = True
            End If
        Else
            txtResults.Text = "The following errors occured executing the Function : " & vbCrLf & vbCrLf & ErrorList.ToString
            cmdOk.Enabled = False
        End If

    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        Expression = txtExpression.Text
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub txtExpression_TextChanged(sender As Object, e As EventArgs) Handles txtExpression.TextChanged
        cmdOk.Enabled = False
        cmdTest.Enabled = True
    End Sub

    Private Sub frmExpressionEditor_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Setting the text raises TextChanged, which leaves OK disabled until the loaded formula
        ' is tested again.
        txtExpression.Text = Expression

    End Sub

End Class
End Namespace
