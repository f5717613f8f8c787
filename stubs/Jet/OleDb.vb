' A stand-in for Jet's System.Data.OleDb for Mono, on SQLite through Mono.Data.Sqlite: Data Source
' names a SQLite file. Only the members the program calls. Its Jet SQL runs as it stands: ? binds by
' position, names ignored as in OLE DB; INT(x) is registered as a function.
Imports System.Data.Common
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ' Shared with the SQL Server Compact stand-in.
    Friend Module SqliteBridge
        ' The file that Data Source names, with '\' turned into '/' off Windows.
        Function DataSourcePath(connectionString As String) As String
            Dim b As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
            Dim path As String = If(b.ContainsKey("Data Source"), CStr(b("Data Source")), "")
            If path = "" Then Throw New InvalidOperationException("The connection string names no Data Source.")
            If IO.Path.DirectorySeparatorChar <> "\"c Then path = path.Replace("\"c, "/"c)
            Return path
        End Function

        Function Connect(connectionString As String, failIfMissing As Boolean) As SqliteConnection
            Dim b As New SqliteConnectionStringBuilder With {.DataSource = DataSourcePath(connectionString), .FailIfMissing = failIfMissing}
            Dim db As New SqliteConnection(b.ConnectionString)
            Try
                db.Open()
                Using c As New SqliteCommand("SELECT count(*) FROM sqlite_master", db)
                    c.ExecuteScalar() ' fails here if the file is not a database
                End Using
                Return db
            Catch
                db.Dispose()
                Throw
            End Try
        End Function

        ' byPosition drops the names, so the values fill the ? marks in the order added.
        Function Prepare(db As SqliteConnection, sql As String, ps As OleDbParameterCollection, byPosition As Boolean) As SqliteCommand
            If db Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Dim c As New SqliteCommand(sql, db)
            For Each p As SqliteParameter In ps
                Dim name As String = If(byPosition, Nothing, p.ParameterName)
                If name <> "" AndAlso "@:$".IndexOf(name(0)) < 0 Then name = "@" & name
                c.Parameters.Add(New SqliteParameter(name, If(p.Value, DBNull.Value)))
            Next
            Return c
        End Function

        ' f(c), then c disposed.
        Function Use(Of T)(c As SqliteCommand, f As Func(Of SqliteCommand, T)) As T
            Using c
                Return f(c)
            End Using
        End Function

        Function Fill(a As SqliteDataAdapter, c As SqliteCommand, f As Func(Of SqliteDataAdapter, Integer)) As Integer
            a.SelectCommand = c
            Return Use(c, Function(x) f(a))
        End Function
    End Module

    ' Jet's INT(x): x's number rounded down; NULL if x is NULL or not a number.
    <SqliteFunction(Name:="INT", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetInt
        Inherits SqliteFunction
        Public Overrides Function Invoke(args As Object()) As Object
            Dim d As Double
            If IsDBNull(args(0)) OrElse Not Double.TryParse(Convert.ToString(args(0), CultureInfo.InvariantCulture).Trim(),
                    NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return DBNull.Value
            Return Math.Floor(d)
        End Function
    End Class

    Public NotInheritable Class OleDbException
        Inherits Runtime.InteropServices.ExternalException
        Friend Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ' Runs f, turning SQLite's errors into OleDbException as Jet's would be.
        Friend Shared Function Wrap(Of T)(f As Func(Of T)) As T
            Try
                Return f()
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function
    End Class

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    ' Name and value in the order added; SqlCeCommand's too.
    Public Class OleDbParameterCollection
        Inherits List(Of SqliteParameter)
        Public Function AddWithValue(name As String, value As Object) As SqliteParameter
            AddWithValue = New SqliteParameter(name, value)
            Add(AddWithValue)
        End Function
    End Class

    Public Class OleDbConnection
        Implements IDisposable
        Public Property ConnectionString As String
        Friend Db As SqliteConnection
        Private Shared s_registered As Boolean

        Public Sub New(Optional connectionString As String = "")
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Db Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        ' Like Jet's, fails on a missing file or one that is not a (SQLite) database.
        Public Overridable Sub Open()
            If Db IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            If Not s_registered Then SqliteFunction.RegisterFunction(GetType(JetInt)) : s_registered = True
            Dim path As String = DataSourcePath(ConnectionString)
            Try
                Db = Connect(ConnectionString, True)
            Catch ex As SqliteException
                Throw New OleDbException(String.Format("Could not open '{0}': {1}", path, ex.Message), ex)
            End Try
        End Sub

        Public Sub Close()
            If Db IsNot Nothing Then Db.Dispose()
            Db = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ' Tables only, restrictions ignored: TABLE_NAME and TABLE_TYPE.
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            If schema <> OleDbSchemaGuid.Tables Then Throw New NotSupportedException("Only OleDbSchemaGuid.Tables is supported.")
            ' The real method also returns columns such as TABLE_CATALOG and TABLE_SCHEMA, and
            ' lists views and system tables with their own TABLE_TYPE; here every row says 'TABLE'
            ' and SQLite's own sqlite_ tables are left out.
            GetOleDbSchemaTable = New DataTable("Tables")
            Using da As New OleDbDataAdapter("SELECT name AS TABLE_NAME, 'TABLE' AS TABLE_TYPE FROM sqlite_master " &
                    "WHERE type = 'table' AND name NOT LIKE 'sqlite\_%' ESCAPE '\' ORDER BY name", Me)
                da.Fill(GetOleDbSchemaTable)
            End Using
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable
        Public Property Connection As OleDbConnection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(Optional sql As String = Nothing, Optional connection As OleDbConnection = Nothing)
            CommandText = sql
            Me.Connection = connection
        End Sub

        Friend Function Prepare() As SqliteCommand
            Return SqliteBridge.Prepare(If(Connection Is Nothing, Nothing, Connection.Db), CommandText, Parameters, True)
        End Function

        Private Function Run(Of T)(f As Func(Of SqliteCommand, T)) As T
            Return OleDbException.Wrap(Function() Use(Prepare(), f))
        End Function

        Public Function ExecuteScalar() As Object
            Return Run(Function(c) c.ExecuteScalar())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Run(Function(c) c.ExecuteNonQuery())
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return OleDbException.Wrap(Function() New OleDbDataReader(Prepare()))
        End Function

        ''' <summary>
        ''' This does nothing here, unlike the real command; the SQLite commands are disposed by
        ''' each Execute call or by the reader's Close.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ' Read, Item, IsClosed, Close; SqlCeDataReader's too.
    Public Class OleDbDataReader
        Private ReadOnly m_command As SqliteCommand, m_reader As SqliteDataReader

        Friend Sub New(command As SqliteCommand)
            m_command = command
            m_reader = command.ExecuteReader()
        End Sub

        Public Function Read() As Boolean
            Return m_reader.Read()
        End Function

        Default Public ReadOnly Property Item(nameOrIndex As Object) As Object
            Get
                Return If(TypeOf nameOrIndex Is String, m_reader(CStr(nameOrIndex)), m_reader(CInt(nameOrIndex)))
            End Get
        End Property

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return m_reader.IsClosed
            End Get
        End Property

        Public Sub Close()
            m_reader.Close()
            ' Unlike System.Data.OleDb, closing the reader here also disposes the SQLite command
            ' behind it; the OleDbCommand itself stays usable, since each call prepares a new one.
            m_command.Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable
        Private ReadOnly m_inner As New SqliteDataAdapter
        Public Property SelectCommand As OleDbCommand

        Public Sub New(selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Sub New(sql As String, connection As OleDbConnection)
            SelectCommand = New OleDbCommand(sql, connection)
        End Sub

        Public ReadOnly Property TableMappings As DataTableMappingCollection
            Get
                Return m_inner.TableMappings
            End Get
        End Property

        ''' <summary>
        ''' Unlike DbDataAdapter.Fill, which opens a closed connection and closes it again
        ''' afterwards, this Fill needs the connection already open. Otherwise Prepare throws
        ''' InvalidOperationException, which Wrap lets through unchanged.
        ''' </summary>
        Public Function Fill(dataTable As DataTable) As Integer
            Return OleDbException.Wrap(Function() SqliteBridge.Fill(m_inner, SelectCommand.Prepare(), Function(a) a.Fill(dataTable)))
        End Function

        Public Function Fill(dataSet As DataSet) As Integer
            Return OleDbException.Wrap(Function() SqliteBridge.Fill(m_inner, SelectCommand.Prepare(), Function(a) a.Fill(dataSet)))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            m_inner.Dispose()
        End Sub
    End Class

End Namespace
