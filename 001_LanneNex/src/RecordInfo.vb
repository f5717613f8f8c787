''' <summary>
''' Holds one record's fields; GetRecordById fills it through the setters and callers read it back
''' through the matching getters. The enabled flag is stored as a Boolean but exchanged as text.
''' SetEnabledText converts with CBool, so "True" or "1" gives True, and text CBool cannot convert
''' throws InvalidCastException. GetEnabledText returns CStr of the flag, "True" or "False". Fields
''' never set keep their defaults: Nothing for strings, 0 for the id and False for the flags.
''' </summary>
Public NotInheritable Class RecordInfo
    Private _id As Integer
    Private _code As String
    Private _title As String
    Private _description As String
    Private _enabled As Boolean
    Private _note As String
    Private _comment As String
    Private _isPrimary As Boolean
    Private _isArchived As Boolean

    Public Function GetId() As Integer
        Return _id
    End Function
    Public Sub SetId(ByVal value As Integer)
        _id = value
    End Sub

    Public Function GetCode() As String
        Return _code
    End Function
    Public Sub SetCode(ByVal value As String)
        _code = value
    End Sub

    Public Function GetTitle() As String
        Return _title
    End Function
    Public Sub SetTitle(ByVal value As String)
        _title = value
    End Sub

    Public Function GetDescription() As String
        Return _description
    End Function
    Public Sub SetDescription(ByVal value As String)
        _description = value
    End Sub

    Public Function GetEnabledText() As String
        Return CStr(_enabled)
    End Function
    Public Sub SetEnabledText(ByVal value As String)
        _enabled = CBool(value)
    End Sub

    Public Function GetNote() As String
        Return _note
    End Function
    Public Sub SetNote(ByVal value As String)
        _note = value
    End Sub

    Public Function GetComment() As String
        Return _comment
    End Function
    Public Sub SetComment(ByVal value As String)
        _comment = value
    End Sub

    Public Function GetIsPrimary() As Boolean
        Return _isPrimary
    End Function
    Public Sub SetIsPrimary(ByVal value As Boolean)
        _isPrimary = value
    End Sub

    Public Function GetIsArchived() As Boolean
        Return _isArchived
    End Function
    Public Sub SetIsArchived(ByVal value As Boolean)
        _isArchived = value
    End Sub
End Class
