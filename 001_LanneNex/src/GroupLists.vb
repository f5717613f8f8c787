Imports System.Data.OleDb

''' <summary>
''' The classes (Sofoof) and a class's sections (Fosool) from the program's database, each with an id
''' and a name column.
''' </summary>
Public NotInheritable Class GroupLists

    Public Shared Function Load() As DataTable
        Return Fill(New OleDbCommand("SELECT id, name FROM Sofoof ORDER BY id", Database2.DbConn))
    End Function

    Public Shared Function Load(ByVal classId As Integer) As DataTable
        Dim cmd As New OleDbCommand("SELECT id, name FROM Fosool WHERE sofoofId = ? ORDER BY id", Database2.DbConn)
        cmd.Parameters.AddWithValue("sofoofId", classId)
        Return Fill(cmd)
    End Function

    Private Shared Function Fill(ByVal cmd As OleDbCommand) As DataTable
        Dim table As New DataTable
        Using da As New OleDbDataAdapter(cmd)
            da.Fill(table)
        End Using
        cmd.Dispose()
        Return table
    End Function

End Class
