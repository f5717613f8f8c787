Imports System.Data.SqlServerCe

Partial Public NotInheritable Class SqlCeDataAccess
    '----------------------------------------------------------------------------------------------------------------------------------------------------

    Private cmd As New SqlCeCommand
    ''' <summary>
    ''' Used by the three cached fetches and by FetchDefaultTable; SelectCommand is pointed at cmd
    ''' right before each fill.
    ''' </summary>
    Private da As New SqlCeDataAdapter
    ''' <summary>
    ''' A DataSet holding one cached table per fetch method. Each fetch removes its own table before
    ''' refilling, so rows never pile up across calls.
    ''' </summary>
    Private dt As New DataSet

    ''' <summary>
    ''' Binds this instance's command to the connection shared through the Database module. The
    ''' OpenConnection result is ignored, so a failed open surfaces later as an exception from the
    ''' first command run.
    ''' </summary>
    Public Sub New()
        OpenConnection()
        cmd.Connection = _connection
        cmd.CommandType = CommandType.Text
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------------------

    Public Function FetchTable() As DataTable

        ' Re-reads the table from the database on every call rather than returning the cached
        ' copy.
        cmd.CommandText = StringDecoder.GetString(-1265113425)

        If dt.Tables.Contains(StringDecoder.GetString(-1265113393)) Then
            dt.Tables.Remove(StringDecoder.GetString(-1265113393))
        End If
        da.SelectCommand = cmd
        da.Fill(dt, StringDecoder.GetString(-1265113393))
        Return dt.Tables(StringDecoder.GetString(-1265113393))

    End Function

    '----------------------------------------------------------------------------------------------------------------------------------------------------

    Public Function DeleteByKey(ByVal key As String) As OperationResult
        Try
            ' With number 0, CheckRepeated adds no extra condition, so any row matching the key
            ' returns RepeatIt and nothing is deleted. A Fail result from the check is not
            ' RepeatIt, so the delete still runs.
            Dim result As OperationResult = CheckRepeated(StringDecoder.GetString(-1265113380), StringDecoder.GetString(-1265113364), key, 0, String.Empty, StringDecoder.GetString(-1265113358))
            If result = OperationResult.RepeatIt Then
                Return OperationResult.RepeatIt
            End If

            With cmd
                .CommandText = StringDecoder.GetString(-1265113589)
                .Parameters.AddWithValue(StringDecoder.GetString(-1265113545), key)
                .ExecuteNonQuery()
                .Parameters.Clear()
            End With

            Return OperationResult.Succor

        Catch ex As Exception
            ' Every method of this instance shares cmd, so parameters bound before the failure are
            ' cleared to keep them out of the next command.
            Me.cmd.Parameters.Clear()

            Return OperationResult.Fail
        End Try

    End Function

    Public Function DeleteByKeyAndNumber(ByVal key As String, ByVal number As Integer) As OperationResult
        Try
            ' Passing the number makes CheckRepeated add a condition on its default column,
            ' because exColumn is empty. With number 0 the check behaves exactly like the one in
            ' DeleteByKey.
            Dim result As OperationResult = CheckRepeated(StringDecoder.GetString(-1265113380), StringDecoder.GetString(-1265113364), key, number, String.Empty, StringDecoder.GetString(-1265113358))
            If result = OperationResult.RepeatIt Then
                Return OperationResult.RepeatIt
            End If

            With cmd
                ' The number is appended as decimal text, so 42 adds the characters 42 to the end
                ' of the statement, while the key stays a bound parameter.
                .CommandText = StringDecoder.GetString(-1265113532) & number
                .Parameters.AddWithValue(StringDecoder.GetString(-1265113545), key)
                .ExecuteNonQuery()
                .Parameters.Clear()
            End With

            Return OperationResult.Succor

        Catch ex As Exception
            Me.cmd.Parameters.Clear()

            Return OperationResult.Fail
        End Try

    End Function

    '----------------------------------------------------------------------------------------------------------------------------------------------------

    Public Function FetchSecondTable() As DataTable

        ' Cached under its own table name, separate from the entries FetchTable and
        ' FetchThirdTable keep in dt.
        cmd.CommandText = StringDecoder.GetString(-1265114752)

        If dt.Tables.Contains(StringDecoder.GetString(-1265114713)) Then
            dt.Tables.Remove(StringDecoder.GetString(-1265114713))
        End If
        da.SelectCommand = cmd
        da.Fill(dt, StringDecoder.GetString(-1265114713))
        Return dt.Tables(StringDecoder.GetString(-1265114713))

    End Function

    Public Function UpdateNumberForKey(ByVal key As String, ByVal number As Integer) As OperationResult
        Try

            ' Unlike the delete checks, both exColumn and str are supplied, so the extra condition
            ' is built from them and number. A number of 0 drops that condition entirely.
            Dim result As OperationResult = CheckRepeated(StringDecoder.GetString(-1265114680), StringDecoder.GetString(-1265114713), key, number, StringDecoder.GetString(-1265114657), StringDecoder.GetString(-1265114647))
            If result = OperationResult.RepeatIt Then
                Return OperationResult.RepeatIt
            End If

            With cmd
                .Parameters.Clear()

                .CommandText = StringDecoder.GetString(-1265114655)
                .Parameters.AddWithValue(StringDecoder.GetString(-1265114805), number)
                .Parameters.AddWithValue(StringDecoder.GetString(-1265114790), key)
                .ExecuteNonQuery()
                .Parameters.Clear()
            End With

            Return OperationResult.Succor

        Catch ex As Exception
            Me.cmd.Parameters.Clear()
            Return OperationResult.Fail

        End Try
    End Function

    ''' <summary>
    ''' Runs without a duplicate check: value is bound as a parameter and number is appended to the
    ''' decoded statement.
    ''' </summary>
    Public Function UpdateValueForNumber(ByVal id As Integer, ByVal value As String, ByVal number As Integer) As OperationResult
        Try

            With cmd
                .CommandText = StringDecoder.GetString(-1265114770) & number
                .Parameters.AddWithValue(StringDecoder.GetString(-1265114790), value)
                .ExecuteNonQuery()
                .Parameters.Clear()
            End With

            Return OperationResult.Succor

        Catch ex As Exception
            Me.cmd.Parameters.Clear()
            Return OperationResult.Fail

        End Try
    End Function

    '----------------------------------------------------------------------------------------------------------------------------------------------------

    Public Function FetchThirdTable() As DataTable

        ' Uses the same decoded text that Database.LoadTableFromQuery prepends. CountFilteredRows
        ' calls this method every time it counts.
        cmd.CommandText = StringDecoder.GetString(-1265114973)

        If dt.Tables.Contains(StringDecoder.GetString(-1265115024)) Then
            dt.Tables.Remove(StringDecoder.GetString(-1265115024))
        End If
        da.SelectCommand = cmd
        da.Fill(dt, StringDecoder.GetString(-1265115024))
        Return dt.Tables(StringDecoder.GetString(-1265115024))

    End Function

    ''' <summary>
    ''' Inserts three bound values with no duplicate check; parameters are cleared before and after,
    ''' so only these three are sent.
    ''' </summary>
    Public Function InsertRecord(ByVal first As String, ByVal second As String, ByVal number As Integer) As OperationResult
        Try

            With cmd
                .Parameters.Clear()
                .CommandText = StringDecoder.GetString(-1265114233)
                .Parameters.AddWithValue(StringDecoder.GetString(-1265114360), first)
                .Parameters.AddWithValue(StringDecoder.GetString(-1265114337), second)
                .Parameters.AddWithValue(StringDecoder.GetString(-1265114336), number)
                .ExecuteNonQuery()
                .Parameters.Clear()
            End With

            Return OperationResult.Succor

        Catch ex As Exception
            Me.cmd.Parameters.Clear()
            Return OperationResult.Fail

        End Try
    End Function

    Public Function InsertRecordWithCount(ByVal first As String, ByVal second As String, ByVal number As Integer, ByVal count As Integer) As OperationResult
        Try

            With cmd
                ' count is appended to the statement text, while the other three values are bound
                ' under the same parameter names InsertRecord uses.
                .CommandText = StringDecoder.GetString(-1265114314) & count
                .Parameters.AddWithValue(StringDecoder.GetString(-1265114360), first)
                .Parameters.AddWithValue(StringDecoder.GetString(-1265114337), second)
                .Parameters.AddWithValue(StringDecoder.GetString(-1265114336), number)
                .ExecuteNonQuery()
                .Parameters.Clear()
            End With

            Return OperationResult.Succor

        Catch ex As Exception
            Me.cmd.Parameters.Clear()
            Return OperationResult.Fail

        End Try
    End Function

    '----------------------------------------------------------------------------------------------------------------------------------------------------

    Public Function TryRunSimpleUpdate(ByVal key As String, ByVal number As Integer) As Boolean
        Try
            With cmd
                ' Both values are placed into the decoded template by String.Format rather than
                ' bound, and no parameters are cleared. Any exception gives False, with its
                ' details discarded.
                .CommandText = String.Format(StringDecoder.GetString(-1265114439), key, number)
                .ExecuteNonQuery()
            End With

            Return True

        Catch ex As Exception

            Return False
        End Try

    End Function

    Public Function TryRunFormattedUpdate(ByVal first As String, ByVal second As String, ByVal number As Integer) As Boolean
        Try
            With cmd
                ' Same as TryRunSimpleUpdate, with three values filling positions 0, 1 and 2 of
                ' the template.
                .CommandText = String.Format(StringDecoder.GetString(-1265114414), first, second, number)
                .ExecuteNonQuery()
            End With

            Return True

        Catch ex As Exception

            Return False
        End Try

    End Function

    '----------------------------------------------------------------------------------------------------------------------------------------------------

    Private Function CheckRepeated(ByVal tablename As String, ByVal columnName As String, ByVal value As String, ByVal param As Integer, ByVal exColumn As String, ByVal str As String) As OperationResult
        Try
            Dim rdr As SqlCeDataReader

            With cmd
                ' Fills a decoded template with columnName and tablename. When param is not 0, it
                ' appends a decoded fragment, then exColumn (or a decoded default column if
                ' exColumn is empty), then str, then param. For example, param 7 with an empty
                ' exColumn gives fragment + default column + str + "7". value is always bound as
                ' the single parameter.
                .CommandText = String.Format(StringDecoder.GetString(-1265114380), columnName, tablename, IIf(param = 0, String.Empty, StringDecoder.GetString(-1265114591) & IIf(exColumn = String.Empty, StringDecoder.GetString(-1265114563), exColumn) & str & param))
                .Parameters.AddWithValue(StringDecoder.GetString(-1265114550), value)
                rdr = cmd.ExecuteReader

                ' Any row at all counts as a match and gives RepeatIt; no row gives Succor; an
                ' exception gives Fail. The reader is closed on both normal paths so it does not
                ' stay open on the shared connection.
                If rdr.Read Then
                    rdr.Close()
                    .Parameters.Clear()

                    Return OperationResult.RepeatIt
                Else

                    .Parameters.Clear()
                    rdr.Close()
                    Return OperationResult.Succor
                End If
            End With
        Catch ex As Exception
            Me.cmd.Parameters.Clear()
            Return OperationResult.Fail
        End Try
    End Function

    '----------------------------------------------------------------------------------------------------------------------------------------------------

    Public Function CountFilteredRows(ByVal keyValue As String, ByVal firstFilter As String, ByVal secondFilter As String) As String

        Dim dv As DataView
        Dim strFilter As String = String.Empty
        ' Single quotes are doubled because DataView filters delimit string literals with them, so
        ' a'b becomes a''b. The key condition is built first.
        strFilter = String.Format(StringDecoder.GetString(-1265114553), keyValue.Replace("'", "''"))

        ' A filter that is empty or equals this decoded value adds no condition. Otherwise it is
        ' joined to the existing filter through a two-slot template, or stands alone through a
        ' one-slot template.
        If Not firstFilter = String.Empty And Not firstFilter = StringDecoder.GetString(-1265114525) Then
            If strFilter = String.Empty Then
                strFilter = String.Format(StringDecoder.GetString(-1265114501), firstFilter.Replace("'", "''"))
            Else
                strFilter = String.Format(StringDecoder.GetString(-1265115763), strFilter, firstFilter.Replace("'", "''"))
            End If
        End If

        If Not secondFilter = String.Empty And Not secondFilter = StringDecoder.GetString(-1265114525) Then
            If strFilter = String.Empty Then
                strFilter = String.Format(StringDecoder.GetString(-1265115729), secondFilter.Replace("'", "''"))
            Else
                strFilter = String.Format(StringDecoder.GetString(-1265115724), strFilter, secondFilter.Replace("'", "''"))
            End If
        End If

        ' The table is reloaded before counting, so the count reflects current data; it is
        ' returned as text, so 3 matching rows give "3".
        dv = FetchThirdTable().DefaultView

        dv.RowFilter = strFilter

        Return dv.Count.ToString

    End Function

    '----------------------------------------------------------------------------------------------------------------------------------------------------

    Public Function InsertWithParameters(ByVal values As List(Of NamedValue)) As OperationResult
        Try
            ' Each NamedValue becomes one parameter, in list order. An empty list runs the
            ' statement with no parameters, and parameters are cleared on both success and
            ' failure.
            cmd.CommandText = StringDecoder.GetString(-1265115691)
            For Each item As NamedValue In values
                cmd.Parameters.AddWithValue(item.GetName, item.GetValue)
            Next item
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            Return OperationResult.Succor
        Catch ex As Exception
            cmd.Parameters.Clear()

            Return OperationResult.Fail
        End Try
    End Function

    '----------------------------------------------------------------------------------------------------------------------------------------------------

    Public Function FetchDefaultTable() As DataTable
        Dim table As New DataTable
        cmd.CommandText = StringDecoder.GetString(-1265115959)
        da.SelectCommand = cmd
        ' Fills a new DataTable on each call instead of caching it in dt, so later calls never
        ' remove or refill the returned table.
        da.Fill(table)
        Return table
    End Function

    Public Function GetRecordById(ByVal id As Integer) As RecordInfo
        cmd.CommandText = StringDecoder.GetString(-1265115921) & id
        Dim record As RecordInfo
        Dim rdr As SqlCeDataReader = cmd.ExecuteReader
        ' When no row matches, the record keeps its defaults: Id 0, strings Nothing and both flags
        ' False.
        record = New RecordInfo
        If rdr.Read Then
            ' Only the first row is read. Each database null becomes 0, String.Empty or False, so
            ' a found record has empty strings rather than Nothing. Note and the enabled flag are
            ' never filled.
            record.SetId(CInt(IIf(IsDBNull(rdr(StringDecoder.GetString(-1265114563))), 0, rdr(StringDecoder.GetString(-1265114563)))))
            record.SetComment(CStr(IIf(IsDBNull(rdr(StringDecoder.GetString(-1265116135))), String.Empty, rdr(StringDecoder.GetString(-1265116135)))))
            record.SetTitle(CStr(IIf(IsDBNull(rdr(StringDecoder.GetString(-1265116114))), String.Empty, rdr(StringDecoder.GetString(-1265116114)))))
            record.SetCode(CStr(IIf(IsDBNull(rdr(StringDecoder.GetString(-1265116104))), String.Empty, rdr(StringDecoder.GetString(-1265116104)))))
            record.SetDescription(CStr(IIf(IsDBNull(rdr(StringDecoder.GetString(-1265116085))), String.Empty, rdr(StringDecoder.GetString(-1265116085)))))
            record.SetIsPrimary(CBool(IIf(IsDBNull(rdr(StringDecoder.GetString(-1265116069))), False, rdr(StringDecoder.GetString(-1265116069)))))
            record.SetIsArchived(CBool(IIf(IsDBNull(rdr(StringDecoder.GetString(-1265116054))), False, rdr(StringDecoder.GetString(-1265116054)))))
        End If
        rdr.Close()
        Return record
    End Function
End Class
