''' <summary>
''' Holds a name and an object value; InsertWithParameters turns each one into a command parameter
''' with that name and value.
''' </summary>
Public NotInheritable Class NamedValue

    Private _name As String
    Private _value As Object

    Public Function GetName() As String
        Return _name
    End Function

    Public Sub SetName(ByVal name As String)
        _name = name
    End Sub

    Public Function GetValue() As Object
        Return _value
    End Function

    Public Sub SetValue(ByVal value As Object)
        _value = value
    End Sub

End Class
