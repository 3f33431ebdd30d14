' Opens frmSysaTor as the program does, over a new zalvotia.sdf and no trial marks;
' answers the dialogs that it opens and records the URLs that it hands to the player ie1.
Friend Module Harness

    Public Seen As New List(Of String)
    Public Urls As New List(Of String)
    Public Answer As Action(Of Form)
    Private WithEvents Ticker As Timer
    Private ReadOnly Handled As New HashSet(Of Form)
    Private ReadOnly MessageText As FieldInfo = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic).GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)

    Public ReadOnly Property Db As String
        Get
            Return IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(frmSysaTor).Assembly.CodeBase).LocalPath), "zalvotia.sdf")
        End Get
    End Property

    ' A new database from the schema and no registry marks.
    Public Sub Reset()
        Microsoft.Data.Sqlite.SqliteConnection.ClearAllPools()
        IO.File.Delete(Db)
        Sql(IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(Db), "zalvotia.sql")))
        Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft", True).DeleteSubKeyTree("KLMSRVR", False)
    End Sub

    Public Function Sql(ByVal text As String) As DataTable
        Dim table As New DataTable
        Using con As New Data.SqlServerCe.SqlCeConnection
            con.ConnectionString = "Data Source = " & Db
            con.Open()
            table.Load(New Data.SqlServerCe.SqlCeCommand(text, con).ExecuteReader())
        End Using
        Return table
    End Function

    ' The main window opens; its Load runs the licence check and fills the lists.
    Public Function Start() As frmSysaTor
        Seen.Clear()
        Urls.Clear()
        Answer = Nothing
        Application.DoEvents()
        Ticker = New Timer With {.Interval = 50}
        Ticker.Start()
        Dim form As New frmSysaTor
        Dim host As FieldInfo = GetType(WebBrowserBase).GetField("webHost", BindingFlags.NonPublic Or BindingFlags.Instance)
        host.SetValue(form.ie1, New Player(host.FieldType).GetTransparentProxy())
        Try
            form.Show()
        Catch ex As NullReferenceException When form.IsDisposed
            ' Mono's SetMenu fails on a window that its own Load closed; the program ends there too.
        End Try
        Return form
    End Function

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso Handled.Add(f)).ToList()
            Seen.Add(If(MessageText.DeclaringType.IsInstanceOfType(dialog), MessageText.GetValue(dialog), dialog.Name))
            dialog.BeginInvoke(New Action(Sub() Settle(dialog)))
        Next
    End Sub

    ' Outside the tick, so that a dialog that this opens is answered too.
    Private Sub Settle(ByVal dialog As Form)
        If Answer IsNot Nothing Then Answer(dialog)
        If Not dialog.IsDisposed AndAlso dialog.DialogResult = DialogResult.None Then dialog.DialogResult = DialogResult.Cancel
    End Sub

    ' A port on 127.0.0.1 where the channels server stand-in answers, set as the proxy.
    Public Sub Serve(ByVal running As Boolean, ByVal ParamArray locked() As String)
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As String = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & port)
        If Not running Then Exit Sub
        Dim server As New Threading.Thread(Sub() Assembly.LoadFrom(IO.Path.Combine(IO.Path.GetDirectoryName(Db), "ChannelsServer.exe")).EntryPoint.Invoke(Nothing, {{port}.Concat(locked).ToArray}))
        server.IsBackground = True
        server.Start()
        Threading.Thread.Sleep(300)
    End Sub

    ' Stands for the player's engine, which Mono lacks: records each URL it is sent to.
    Private Class Player
        Inherits Runtime.Remoting.Proxies.RealProxy

        Public Sub New(ByVal type As Type)
            MyBase.New(type)
        End Sub

        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            Dim txn As IMethodCallMessage = msg
            Dim returns As Type = CType(txn.MethodBase, MethodInfo).ReturnType
            Dim result As Object = Nothing
            If txn.MethodName = "Go" AndAlso TypeOf txn.GetArg(0) Is String Then Urls.Add(txn.GetArg(0))
            If returns.IsInterface Then result = New Player(returns).GetTransparentProxy()
            If returns.IsValueType AndAlso returns IsNot GetType(Void) Then result = Activator.CreateInstance(returns)
            Return New ReturnMessage(result, Nothing, 0, txn.LogicalCallContext, txn)
        End Function
    End Class

End Module
