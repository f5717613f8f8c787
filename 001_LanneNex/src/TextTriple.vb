''' <summary>
''' Holds three separate strings, each read and written only through its own Get/Set pair; values
''' are stored as passed, without checks, and start as Nothing.
''' </summary>
Public NotInheritable Class TextTriple

    Dim _first As String
    Dim _second As String
    Dim _third As String

    Public Function GetFirst() As String
        Return _first

    End Function
    Public Sub SetFirst(ByVal A As String)

        _first = A

    End Sub

    Public Function GetSecond() As String
        Return _second

    End Function
    Public Sub SetSecond(ByVal A As String)

        _second = A

    End Sub

    Public Function GetThird() As String
        Return _third

    End Function
    Public Sub SetThird(ByVal A As String)

        _third = A

    End Sub

End Class
