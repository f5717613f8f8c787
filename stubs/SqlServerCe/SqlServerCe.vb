' A stand-in for System.Data.SqlServerCe for Mono, on SQLite through Mono.Data.Sqlite: Data Source
' names a SQLite file, created if missing. Only the members the program calls; helpers are shared
' with the Jet stand-in (stubs/Jet/OleDb.vb).
Imports System.Data.OleDb
Imports Mono.Data.Sqlite

Namespace Global.System.Data.SqlServerCe

    ' The Jet connection's state and closing; only opening differs: a missing file is created.
    Public Class SqlCeConnection
        Inherits OleDbConnection

        Public Overrides Sub Open()
            If Db IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Db = SqliteBridge.Connect(ConnectionString, False)
        End Sub
    End Class

    Public Class SqlCeCommand
        Public Property Connection As SqlCeConnection
        Public Property CommandType As CommandType = CommandType.Text
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Friend Function Prepare() As SqliteCommand
            Return SqliteBridge.Prepare(If(Connection Is Nothing, Nothing, Connection.Db), CommandText, Parameters, False)
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Use(Prepare(), Function(c) c.ExecuteNonQuery())
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Return New SqlCeDataReader(Prepare())
        End Function
    End Class

    Public Class SqlCeDataReader
        Inherits OleDbDataReader
        Friend Sub New(command As SqliteCommand)
            MyBase.New(command)
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Private ReadOnly m_inner As New SqliteDataAdapter
        Public Property SelectCommand As SqlCeCommand

        Public Function Fill(dataSet As DataSet, srcTable As String) As Integer
            Return SqliteBridge.Fill(m_inner, SelectCommand.Prepare(), Function(a) a.Fill(dataSet, srcTable))
        End Function

        Public Function Fill(dataTable As DataTable) As Integer
            Return SqliteBridge.Fill(m_inner, SelectCommand.Prepare(), Function(a) a.Fill(dataTable))
        End Function
    End Class

End Namespace
