Imports System.Data.SqlServerCe

''' <summary>
''' Shares one connection, command, adapter and DataSet across the program; SqlCeDataAccess binds
''' its own commands to _connection, so every instance works on the same open database.
''' </summary>
Module Database
    Public _reader As SqlCeDataReader
    Public _connection As New SqlCeConnection
    Public _command As New SqlCeCommand
    Public _adapter As New SqlCeDataAdapter
    ''' <summary>
    ''' Both Load methods keep their result here under one table name, so each call removes the
    ''' table returned by the previous call from this set.
    ''' </summary>
    Public _dataSet As New DataSet

    ''' <summary>
    ''' Returns True in two cases: the connection was already in any state other than Closed, in
    ''' which case it is left untouched, or it opened without error. Any exception, such as a
    ''' missing database file, gives False.
    ''' </summary>
    Public Function OpenConnection() As Boolean
        Try
            If Not _connection.State = ConnectionState.Closed Then
            Else
                Dim str As String
                str = Application.StartupPath & "\Soltetec.MDF"
                _connection.ConnectionString = (String.Format("Data Source={0};Persist Security Info=False;", str))
                _connection.Open()
                ' The shared command is bound only here, after Open succeeds, so code using
                ' _command depends on OpenConnection having run first.
                _command.Connection = _connection
                _command.CommandType = CommandType.Text

                Try

                    If Not _reader.IsClosed Then
                        _reader.Close()
                    End If
                Catch ex As Exception
                End Try
                ' Parameters left on the shared command are dropped, but only on the call that
                ' actually opens the connection.
                _command.Parameters.Clear()

            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The argument is ByRef, so the caller's string is left stripped, trimmed and prefix-adjusted
    ''' whatever the result. A Nothing argument throws from the first Replace.
    ''' </summary>
    Public Function IsValidPhoneNumber(ByRef number As String) As Boolean

        number = number.Replace(StringDecoder.GetString(-1265115185), String.Empty)
        number = number.Replace(StringDecoder.GetString(-1265115193), String.Empty)
        number = number.Replace(StringDecoder.GetString(-1265113854), String.Empty)
        number = number.Replace(StringDecoder.GetString(-1265115169), String.Empty)
        number = number.Replace(StringDecoder.GetString(-1265115177), String.Empty)
        number = number.Replace(StringDecoder.GetString(-1265115153), String.Empty)
        number = number.Replace(StringDecoder.GetString(-1265115161), String.Empty)
        number = number.Replace(StringDecoder.GetString(-1265115137), String.Empty)
        number = number.Replace(StringDecoder.GetString(-1265115145), String.Empty)
        number = number.Replace(StringDecoder.GetString(-1265115377), String.Empty)
        number = number.Replace(StringDecoder.GetString(-1265113224), String.Empty)
        number = number.Replace(StringDecoder.GetString(-1265115385), String.Empty)
        number = number.Replace(StringDecoder.GetString(-1265115361), String.Empty)
        number = number.Replace(StringDecoder.GetString(-1265115369), String.Empty)

        number = number.Trim

        ' IsNumeric is the only character test, so any text it accepts passes. Length is checked
        ' before prefixes are removed and again after.
        If Not IsNumeric(number) Then
            Return False
        End If

        If number.Length <= 8 Then
            Return False
        End If

' Each pass removes one leading character while the text starts with either decoded prefix, so a
' run of such characters is stripped completely.
trimstart:
        If number.StartsWith(StringDecoder.GetString(-1265114525)) Then
            number = number.Remove(0, 1)
            GoTo trimstart

        ElseIf number.StartsWith(StringDecoder.GetString(-1265115361)) Then
            number = number.Remove(0, 1)
            GoTo trimstart

        End If

        If number.StartsWith(StringDecoder.GetString(-1265115345)) Then
            number = number.Remove(3, 1)
        End If
        ' Only text of exactly nine characters that starts with the second prefix, and not already
        ' with the first, gets the first prefix added in front. `And` evaluates all three tests.
        If Not number.StartsWith(StringDecoder.GetString(-1265115334)) And number.Length = 9 And number.StartsWith(StringDecoder.GetString(-1265115344)) Then
            number = StringDecoder.GetString(-1265115334) & number
        End If
        ' Text starting with this prefix must be exactly 12 characters; 11 or 13 return False.
        If number.StartsWith(StringDecoder.GetString(-1265115320)) And Not number.Length = 12 Then
            Return False
        End If
        ' The final length must be 9 to 15 inclusive: 9 passes, 8 or 16 fail.
        If number.Length < 9 Then
            Return False

        End If

        If number.Length > 15 Then
            Return False

        End If


        Return True

    End Function

    ''' <summary>
    ''' Prepends a decoded prefix to the caller's text and returns the filled table. The
    ''' OpenConnection result is ignored, and exceptions from Fill reach the caller.
    ''' </summary>
    Public Function LoadTableFromQuery(ByVal query As String) As DataTable
        OpenConnection()
        _command.CommandText = StringDecoder.GetString(-1265114973) & query
        _adapter.SelectCommand = _command

        ' Removing the old table first keeps Fill from merging the new rows into the previous
        ' result.
        If _dataSet.Tables.Contains(StringDecoder.GetString(-1265115321)) Then
            _dataSet.Tables.Remove(StringDecoder.GetString(-1265115321))
        End If

        _adapter.Fill(_dataSet, StringDecoder.GetString(-1265115321))

        Return _dataSet.Tables(StringDecoder.GetString(-1265115321))
    End Function

    ''' <summary>
    ''' Same steps as LoadTableFromQuery, but with a different decoded prefix. It uses the same
    ''' table name, so each of the two methods replaces the other's result.
    ''' </summary>
    Public Function LoadTableFromFilter(ByVal filter As String) As DataTable
        OpenConnection()
        _command.CommandText = StringDecoder.GetString(-1265115281) & filter
        _adapter.SelectCommand = _command

        If _dataSet.Tables.Contains(StringDecoder.GetString(-1265115321)) Then
            _dataSet.Tables.Remove(StringDecoder.GetString(-1265115321))
        End If

        _adapter.Fill(_dataSet, StringDecoder.GetString(-1265115321))

        Return _dataSet.Tables(StringDecoder.GetString(-1265115321))
    End Function
End Module
