' Wraps one OleDb connection: the constructor picks a connection string by the path's ending,
' SetState opens or closes the connection, and LoadTable and GetTableNames read through it. Errors
' are never thrown to callers. They show a message box or yield Nothing. GetTableNames needs the
' connection opened first through SetState.
Imports System.Data.OleDb

Public NotInheritable Class DatabaseConnector

    Private m_state As ConnectionState
    Public ReadOnly Connection As OleDbConnection
    Private m_connectionString As String

    Public Sub New(path As String)
        ' If the path ends with neither suffix, m_connectionString stays Nothing, so the
        ' connection has no connection string and a later Open fails.
        If path.EndsWith(StringDecoder.GetString(-1265114105)) Then
            m_connectionString = StringDecoder.GetString(-1265114094) & path & StringDecoder.GetString(-1265114044)
        ElseIf path.EndsWith(StringDecoder.GetString(-1265113988)) Then
            m_connectionString = StringDecoder.GetString(-1265113208) & path & StringDecoder.GetString(-1265113166)
        End If
        Connection = New OleDbConnection(m_connectionString)
    End Sub

    Public Function GetState() As ConnectionState
        Return m_state
    End Function

    Public Sub SetState(newState As ConnectionState)
        ' Any other requested state skips both branches and only refreshes m_state.
        Select Case newState
            Case ConnectionState.Closed
                If Connection.State <> ConnectionState.Closed Then
                    Connection.Close()
                End If
            Case ConnectionState.Open
                Try
                    If Connection.State <> ConnectionState.Open Then
                        Connection.Open()
                    End If
                Catch ex As OleDbException
                    ' An OleDb failure shows a fixed message and any other exception shows its
                    ' message and stack trace. Neither is rethrown.
                    MsgBox(StringDecoder.GetString(-1265113339), MsgBoxStyle.OkOnly, Nothing)
                Catch ex As Exception
                    MsgBox(ex.Message & ex.StackTrace, MsgBoxStyle.OkOnly, Nothing)
                End Try
        End Select
        ' GetState reports the connection's own state, so an open that failed reads as Closed.
        m_state = Connection.State
    End Sub

    Public Function LoadTable(tableName As Object) As DataTable
        Dim table As DataTable = Nothing
        Dim data As DataSet
        Dim adapter As OleDbDataAdapter
        Try
            adapter = New OleDbDataAdapter(CStr(StringDecoder.GetString(-1265113258) & tableName & StringDecoder.GetString(-1265113224)), Connection)
            adapter.TableMappings.Add(StringDecoder.GetString(-1265113232), StringDecoder.GetString(-1265113460))
            data = New DataSet()
            ' Fill opens a closed connection and closes it again afterwards, so LoadTable does not
            ' depend on SetState.
            adapter.Fill(data)
            ' On any exception, table stays Nothing and that is returned.
            table = data.Tables(0)
        Catch ex As Exception
            MsgBox(ex.Message & ex.StackTrace, MsgBoxStyle.OkOnly, Nothing)
        End Try
        Return table
    End Function

    Public Function GetTableNames() As String()
        Dim schema As DataTable = Nothing
        Try
            schema = Connection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing)
            If schema Is Nothing Then
                Return Nothing
            End If
            ' The array is sized from the row count, so a schema with no rows gives a zero-length
            ' array rather than Nothing.
            Dim names As String() = New String(schema.Rows.Count - 1) {}
            Dim index As Integer = 0
            For Each row As DataRow In schema.Rows
                names(index) = row(StringDecoder.GetString(-1265113442)).ToString()
                index += 1
            Next
            Return names
        Catch ex As Exception
            ' A closed connection makes GetOleDbSchemaTable throw, which ends here with Nothing.
            Return Nothing
        Finally
            If schema IsNot Nothing Then
                schema.Dispose()
            End If
        End Try
    End Function

End Class
