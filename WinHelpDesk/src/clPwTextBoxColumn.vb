''' <summary>
''' Grid column for the employees' password: editing works as in any text column, but the cells
''' show one * for each character instead of the password's text.
''' </summary>
Public Class clPwTextBoxColumn
    Inherits DataGridTextBoxColumn

    Private Function maskedText(ByVal source As CurrencyManager, ByVal rowNum As Integer) As String
        Dim value As Object = GetColumnValueAtRow(source, rowNum)
        If value Is Nothing OrElse value Is DBNull.Value Then Return ""
        Return New String("*"c, CStr(value).Length)
    End Function

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
        Paint(g, bounds, source, rowNum, False)
    End Sub

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
        PaintText(g, bounds, maskedText(source, rowNum), alignToRight)
    End Sub

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        PaintText(g, bounds, maskedText(source, rowNum), backBrush, foreBrush, alignToRight)
    End Sub

End Class
