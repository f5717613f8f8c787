Imports System.IO
Imports System.Reflection
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the program's tests share: the panel stand-in with a school admin account, the library
''' connected to it, a fresh copy of the program's database, and message boxes answered on their own.
''' </summary>
Friend Module TestEnvironment
    Friend Const UserName As String = "school"
    Friend Const Password As String = "secret"
    Private _panel As PanelStub.PanelServer

    ''' <summary>
    ''' Starts the panel once and connects the library to it, as the start does; the test's own call
    ''' switches the security code off, since nothing else may pass GetAPI's check.
    ''' </summary>
    Friend Sub ConnectPanel()
        If _panel Is Nothing Then
            Dim accounts As String = Path.Combine(Path.GetTempPath(), "lannenex-accounts-" & Guid.NewGuid().ToString("N") & ".txt")
            File.WriteAllText(accounts, UserName & "," & Password & ",School,school@example.test,09120000000,true,1000,25" & vbLf)
            _panel = New PanelStub.PanelServer(0, accounts)
            _panel.Start()
        End If
        SMSManager.proxy.UseProxy = False
        SMSManager.Provider.RequireCode = False
        SMSManager.Provider.Domain = "127.0.0.1:" & _panel.Port
        SMSManager.User.UserName = UserName
        SMSManager.User.Password = Password
        SMSManager.Provider.GetAPI("not the security code")
        Assert.True(SMSManager.Functions.CheckUser(), SMSManager.Provider.Error)
    End Sub

    ''' <summary>
    ''' Makes a new database from the program's schema with the given pupils (name, mobile, class,
    ''' section, id), and points the program at it; CreateDatabase only makes it.
    ''' </summary>
    Friend Function NewDatabase(ByVal ParamArray pupils As Object()()) As String
        Dim file As String = CreateDatabase(pupils)
        Database2.SetConnectionState(ConnectionState.Closed)
        Database2.DatabasePath = file
        Database2.ConnectionString = String.Format(Database2.JetConnectionFormat, file)
        Database2.DbConn.ConnectionString = Database2.ConnectionString
        Return file
    End Function

    Friend Function CreateDatabase(ByVal ParamArray pupils As Object()()) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), "lannenex-" & Guid.NewGuid().ToString("N") & ".mdb")
        Using conn As New SqliteConnection("Data Source=" & file)
            conn.Open()
            Using cmd As New SqliteCommand(IO.File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LanneNex.sql")), conn)
                cmd.ExecuteNonQuery()
            End Using
            For Each pupil As Object() In pupils
                Using cmd As New SqliteCommand("INSERT INTO LanneNex (Number, sare_name, name, notic, idID, tand) VALUES (?, ?, ?, ?, ?, 'x')", conn)
                    For Each value As Object In pupil
                        cmd.Parameters.Add(New SqliteParameter With {.Value = value})
                    Next
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Return file
    End Function

    Friend Function QueryValue(ByVal file As String, ByVal sql As String, ByVal ParamArray values As Object()) As Object
        Using conn As New SqliteConnection("Data Source=" & file)
            conn.Open()
            Using cmd As New SqliteCommand(sql, conn)
                For Each value As Object In values
                    cmd.Parameters.Add(New SqliteParameter With {.Value = value})
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Lets the window's own events run until the condition holds, for ten seconds at most.
    ''' </summary>
    Friend Sub PumpUntil(ByVal condition As Func(Of Boolean))
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do Until condition() OrElse watch.Elapsed.TotalSeconds > 10
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Raises a control's protected event method, as a click or a key press by the user would.
    ''' </summary>
    Friend Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>
    ''' Presses a key in a control as the message loop hands it on: the window's own keys (such as its
    ''' accept button) first, then, where they leave it, the control's key down and character.
    ''' </summary>
    Friend Sub PressKey(ByVal target As Control, ByVal key As Keys)
        Dim down As Message = Message.Create(target.Handle, &H100, New IntPtr(key), IntPtr.Zero)
        If target.PreProcessControlMessage(down) = PreProcessControlState.MessageProcessed Then Return
        Dim wndProc As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)
        wndProc.Invoke(target, New Object() {down})
        wndProc.Invoke(target, New Object() {Message.Create(target.Handle, &H102, New IntPtr(key), IntPtr.Zero)})
    End Sub

    ''' <summary>
    ''' Clicks a control that opens a window of type T modally, takes the steps in that window once it
    ''' shows, and returns how it closed; a window that the steps leave open is closed with Abort, so
    ''' that no test hangs on it.
    ''' </summary>
    Friend Function ShowModal(Of T As Form)(ByVal opener As Control, ByVal steps As Action(Of T)) As DialogResult
        Dim shown As T = Nothing
        Using timer As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       shown = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Modal)
                                       If shown Is Nothing Then Return
                                       timer.Stop()
                                       Try
                                           steps(shown)
                                       Finally
                                           If shown.DialogResult = DialogResult.None Then shown.DialogResult = DialogResult.Abort
                                       End Try
                                   End Sub
            timer.Start()
            Raise(opener, "OnClick", EventArgs.Empty)
        End Using
        Assert.NotNull(shown)
        Return shown.DialogResult
    End Function
End Module

''' <summary>
''' While it lives, every message box gets the given answer; Texts holds what they said.
''' </summary>
Friend NotInheritable Class MessageBoxes
    Implements IDisposable

    Friend ReadOnly Texts As New List(Of String)
    Private ReadOnly _answer As DialogResult
    Private ReadOnly _answered As New HashSet(Of Form)
    Private ReadOnly _timer As Threading.Timer

    Friend Sub New(ByVal answer As DialogResult)
        _answer = answer
        _timer = New Threading.Timer(AddressOf AnswerOpenBoxes, Nothing, 100, 100)
    End Sub

    Private Sub AnswerOpenBoxes(ByVal state As Object)
        Try
            For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If box.GetType().Name = "MessageBoxForm" AndAlso box.IsHandleCreated AndAlso _answered.Add(box) Then
                    Dim text As String = CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
                    SyncLock Texts
                        Texts.Add(text)
                    End SyncLock
                    box.BeginInvoke(New MethodInvoker(Sub() box.DialogResult = _answer))
                End If
            Next
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Friend Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub
End Class
