''' <summary>
''' Holds one string, set with SetText and returned unchanged by GetText; Nothing until set.
''' </summary>
Public NotInheritable Class TextHolder

    Private _text As String

    Public Function GetText() As String
        Return _text
    End Function

    Public Sub SetText(ByVal value As String)
        _text = value
    End Sub

End Class
