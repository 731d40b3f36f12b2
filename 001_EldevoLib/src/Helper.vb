Public Class Helper
    Public Function RemoveWhitespace(ByVal fullString As String) As String
        ' Removes every whitespace character, including ones inside the text.
        Return New String(fullString.Where(Function(x) Not Char.IsWhiteSpace(x)).ToArray())
    End Function
End Class
