Namespace My.Resources

    ''' <summary>
    ''' The program's messages, read from Strings.resx.
    ''' </summary>
    Friend NotInheritable Class Strings

        Private Shared ReadOnly Manager As New Global.System.Resources.ResourceManager("LanneNex.Strings", GetType(Strings).Assembly)

        Friend Shared ReadOnly Property MsgNoSqlServerCenet() As String
            Get
                Return Manager.GetString("MsgNoSqlServerCenet")
            End Get
        End Property

        Friend Shared ReadOnly Property AddonSqlSrv() As String
            Get
                Return Manager.GetString("AddonSqlSrv")
            End Get
        End Property

        Friend Shared ReadOnly Property ErrConnecToSql() As String
            Get
                Return Manager.GetString("ErrConnecToSql")
            End Get
        End Property
    End Class
End Namespace
