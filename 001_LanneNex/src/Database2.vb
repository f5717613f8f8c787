Imports System.Data.OleDb

''' <summary>
''' The program's Jet database: its path, connection string and connection, and the wizard's target
''' connection. Opening a connection that is open, or closing one that is closed, does nothing.
''' </summary>
Module Database2
    Friend Const JetConnectionFormat As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Persist Security Info=True"

    Public DatabasePath As String = Application.StartupPath & "\LanneNex.mdb"
    Public ConnectionString As String = String.Format(JetConnectionFormat, DatabasePath)
    Public DbConn As New OleDbConnection(ConnectionString)
    Public DbConnTarget As New OleDbConnection

    ''' <summary>
    ''' Names the database in the connection error message.
    ''' </summary>
    Public ReadOnly Property strConnectionServer() As String
        Get
            Return DatabasePath
        End Get
    End Property

    Public Sub SetConnectionState(ByVal state As ConnectionState)
        SetState(DbConn, state)
    End Sub

    ''' <summary>
    ''' The target connection opens on the connection string in use at that moment, every time; one
    ''' left open on another database is closed first.
    ''' </summary>
    Public Sub SetTargetConnectionState(ByVal state As ConnectionState)
        If state = ConnectionState.Open AndAlso DbConnTarget.ConnectionString <> ConnectionString Then
            SetState(DbConnTarget, ConnectionState.Closed)
            DbConnTarget.ConnectionString = ConnectionString
        End If
        SetState(DbConnTarget, state)
    End Sub

    Private Sub SetState(ByVal connection As OleDbConnection, ByVal state As ConnectionState)
        If state = ConnectionState.Open Then
            If connection.State <> ConnectionState.Open Then connection.Open()
        ElseIf connection.State <> ConnectionState.Closed Then
            connection.Close()
        End If
    End Sub
End Module
