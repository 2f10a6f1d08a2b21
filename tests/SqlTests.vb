Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

' The server-line window, the connection strings, the connection tests and the FTP
' look-ups, against the SQL Server stand-in.
Public Class SqlServer
    Implements IDisposable

    Public ReadOnly Address As String
    Private ReadOnly Server As Process

    Public Sub New()
        Dim port As Integer = FreePort()
        Address = "127.0.0.1," & port
        Server = StartServer("mono", """" & BuiltPath("SqlServer") & """ " & port, port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
    End Sub
End Class

Public Class SqlTests
    Implements IClassFixture(Of SqlServer)

    Private ReadOnly Server As SqlServer

    Public Sub New(server As SqlServer)
        Me.Server = server
    End Sub

    <Theory>
    <InlineData("總部_pb", "203.0.113.10,5264")>
    <InlineData("測試_pb", "203.0.113.20,4567")>
    Public Sub APictureOfTheServerLineWindowSetsItsServerAndCloses(picture As String, address As String)
        Dim window As New 線路選擇()
        window.Show()
        GetType(Windows.Forms.Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(window.Controls(picture), {EventArgs.Empty})
        Assert.Equal(address, 全域變數.登入人IP)
        Assert.True(window.IsDisposed)
    End Sub

    <Theory>
    <InlineData("106.0.0.1,1433", "YOUR_PASSWORD_1")>
    <InlineData("180.0.0.1,1433", "YOUR_PASSWORD_2")>
    <InlineData("127.0.0.1,1433", "YOUR_PASSWORD_1")>
    Public Sub ConnectionStringsTakeTheLoginOfTheAddressAndTheNumberedCatalog(address As String, password As String)
        全域變數.登入人IP = address
        全域變數.資料庫編號 = 3
        For Each build As Action In New Action() {AddressOf SQL_連線字串_測試, AddressOf SQL_連線字串_正式}
            ConString = Nothing
            build()
            Dim built As New SqlConnectionStringBuilder(ConString)
            Assert.Equal(address, built.DataSource)
            Assert.Equal("BRIRETO03-ERP-SYS", built.InitialCatalog)
            Assert.Equal("YOUR_USER_ID", built.UserID)
            Assert.Equal(password, built.Password)
        Next
    End Sub

    <Fact>
    Public Sub ConnectTestsTellWhetherTheServerAnswersInTime()
        CheckConnectTest(AddressOf ConnectTest1, GetType(SQL_連線狀態模組1))
        CheckConnectTest(AddressOf ConnectTest2, GetType(SQL_連線狀態模組2))
    End Sub

    Private Sub CheckConnectTest(test As Func(Of String, Decimal, Boolean), moduleType As Type)
        Dim worker As BackgroundWorker = moduleType.GetField("BgWorker1", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Assert.False(test("", 1.5D))
        Assert.True(test(Server.Address, 1.5D))
        ' A call while the worker of the last one is busy shows a message box: wait it out.
        For i = 1 To 100
            If Not worker.IsBusy Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' A listener that takes the connection and never answers.
        Dim silent As New TcpListener(IPAddress.Loopback, 0)
        silent.Start()
        Try
            Dim watch As Stopwatch = Stopwatch.StartNew()
            Assert.False(test("127.0.0.1," & CType(silent.LocalEndpoint, IPEndPoint).Port, 0.3D))
            Assert.InRange(watch.ElapsedMilliseconds, 250, 5000)
            ' The attempt gives up by itself within the timeout rounded up to a second.
            Threading.Thread.Sleep(1500)
            Assert.False(worker.IsBusy, "the connection attempt still runs")
        Finally
            silent.Stop()
        End Try
        ' A port that refuses: the attempt fails within the timeout and is no success.
        Assert.False(test("127.0.0.1," & FreePort(), 2D))
    End Sub

    Private Sub ConnectToServer()
        全域變數.登入人IP = Server.Address
        SQL_連線字串_正式()
    End Sub

    <Fact>
    Public Sub FolderListSelectsTheFolderAssignmentsIn指定Order()
        ConnectToServer()
        SQL_FTP資料夾路徑分配()
        Dim table As New DataTable()
        da.Fill(table)
        Assert.Equal({"DawnCache", "pic", "locales"}, table.Rows.Cast(Of DataRow)().Select(Function(r) r("資料夾名稱")))
        Assert.Equal({"1", "2", "3"}, table.Rows.Cast(Of DataRow)().Select(Function(r) r("指定")))
        ' A server that is down: the look-up fails within the connection timeout, it does not wait for ever.
        全域變數.登入人IP = "127.0.0.1," & FreePort()
        SQL_連線字串_正式()
        Dim lookUp As Task = Task.Run(AddressOf SQL_FTP資料夾路徑分配)
        Assert.IsType(Of SqlException)(Assert.Throws(Of AggregateException)(Function() lookUp.Wait(30000)).InnerException)
    End Sub

    <Fact>
    Public Sub ServerLoginReadsTheFtpLoginOfTheChosenRegion()
        ConnectToServer()
        For Each row In {({"印尼外網", "ftp.id.example", "id_user", "id_pass", "D:\FTP\ID"}), ({"公司雲端", "ftp.hq.example", "hq_user", "hq_pass", "D:\FTP\HQ"})}
            Global.HX_PGS_UPDATE.My.Forms.HX_PGS_UPDATE.伺服器區域_cb.Text = row(0)
            SQL_FTP伺服器登入位置()
            Assert.True(dr.Read())
            Assert.Equal(row.Skip(1), {dr("FTP地址"), dr("FTP帳號"), dr("FTP密碼"), dr("FTP物理位置")})
            Assert.False(dr.Read())
        Next
    End Sub
End Class
