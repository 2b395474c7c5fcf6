Partial Class ucCurveControl
End Class
