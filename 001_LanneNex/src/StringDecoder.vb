''' <summary>
''' The code's hidden strings. They are not decoded here: every call throws, so each caller ends in
''' its own error path.
''' </summary>
Public NotInheritable Class StringDecoder

    Public Shared Function GetString(ByVal id As Integer) As String
        Throw New NotSupportedException("Hidden string " & id & " is not decoded.")
    End Function

End Class
