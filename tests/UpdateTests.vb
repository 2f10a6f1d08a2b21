' The update: the built updater run as a user runs it, against the update server stand-in.
Public Class UpdateServer
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly Server As Process

    Public Sub New()
        Me.New(FreePort())
    End Sub

    Friend Sub New(port As Integer)
        Me.Port = port
        Server = StartServer("python3", "-m http.server " & port & " --bind 127.0.0.1 --directory """ & BuiltPath("UpdateServer") & """", port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
    End Sub
End Class

Public Class UpdateTests
    Implements IClassFixture(Of UpdateServer), IDisposable

    Private ReadOnly Served As String = Path.Combine(BuiltPath("UpdateServer"), "ERP", "app")
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "hxpgs-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Install As String = Path.Combine(Root, "install")

    ' A fresh install folder: the built updater pointed at the local update server, an older main
    ' program and a HabitData.mdb.
    Public Sub New(server As UpdateServer)
        Directory.CreateDirectory(Install)
        For Each built In Directory.GetFiles(BuiltPath("Updater"))
            File.Copy(built, Path.Combine(Install, Path.GetFileName(built)))
        Next
        Dim config As String = Path.Combine(Install, "HXPGSUPDATE.exe.config")
        File.WriteAllText(config, File.ReadAllText(config).Replace("https://erp-updates.example/ERP/app/", "http://127.0.0.1:" & server.Port & "/ERP/app/"))
        File.WriteAllText(Path.Combine(Install, "GARLATO-ERP-SYS.exe"), "older")
        File.WriteAllText(Path.Combine(Install, "HabitData.mdb"), "habits")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Root, True)
    End Sub

    Private Function StartUpdater() As Process
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(Install, "HXPGSUPDATE.exe") & """") With {.UseShellExecute = False, .WorkingDirectory = Install}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("HOME") = Root ' its Desktop holds no main program
        Return Process.Start(info)
    End Function

    <Theory>
    <InlineData(Nothing, True)>
    <InlineData("1", True)>
    <InlineData("2", True)>
    <InlineData("3", False)>
    Public Sub UpdateFetchesWhatIsMissingReplacesTheMainProgramAndStartsIt(size As String, installed As Boolean)
        If size IsNot Nothing Then File.WriteAllText(Path.Combine(Install, "GF00UPDATE.txt"), size)
        If Not installed Then File.Delete(Path.Combine(Install, "GARLATO-ERP-SYS.exe"))
        Using updater As Process = StartUpdater()
            Assert.True(updater.WaitForExit(60000), "the updater did not finish")
        End Using
        For Each download In Directory.GetFiles(Served, "*", SearchOption.AllDirectories)
            Assert.True(File.Exists(Install & download.Substring(Served.Length)), download)
        Next
        Assert.False(File.Exists(Path.Combine(Install, "HabitData.mdb")))
        Assert.False(File.Exists(Path.Combine(Install, "GF00UPDATE.txt")))
        Assert.Equal(File.ReadAllBytes(Path.Combine(Served, "GARLATO-ERP-SYS.exe")), File.ReadAllBytes(Path.Combine(Install, "GARLATO-ERP-SYS.exe")))
        Dim started As String = Path.Combine(Install, "GARLATO-ERP-SYS.started")
        For i = 1 To 100
            If File.Exists(started) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.True(File.Exists(started), "the new main program was not started")
    End Sub

    <Fact>
    Public Sub UpdaterOutlastsANetworkErrorAndFinishesOnceTheServerAnswers()
        ' Every file is there but the older main program, the only download.
        For Each download In Directory.GetFiles(Served, "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(Path.GetDirectoryName(Install & download.Substring(Served.Length)))
            File.Copy(download, Install & download.Substring(Served.Length), True)
        Next
        File.WriteAllText(Path.Combine(Install, "GARLATO-ERP-SYS.exe"), "older")
        ' Nothing answers on the port of Target yet: the download of the main program fails.
        Dim port As Integer = FreePort()
        Dim config As String = Path.Combine(Install, "HXPGSUPDATE.exe.config")
        File.WriteAllText(config, Text.RegularExpressions.Regex.Replace(File.ReadAllText(config), "127\.0\.0\.1:\d+", "127.0.0.1:" & port))
        Using updater As Process = StartUpdater()
            Try
                Assert.False(updater.WaitForExit(3000), "the updater ended on a network error")
                Using server As New UpdateServer(port)
                    Assert.True(updater.WaitForExit(30000), "the updater did not finish once the server answered")
                End Using
            Finally
                If Not updater.HasExited Then updater.Kill()
            End Try
        End Using
        Assert.Equal(File.ReadAllBytes(Path.Combine(Served, "GARLATO-ERP-SYS.exe")), File.ReadAllBytes(Path.Combine(Install, "GARLATO-ERP-SYS.exe")))
    End Sub

    <Fact>
    Public Sub UpdaterWaitsWhileTheMainProgramRuns()
        ' A native program named GARLATO-ERP-SYS runs as a process of that name.
        Dim running As String = Path.Combine(Root, "GARLATO-ERP-SYS")
        File.Copy("/bin/sleep", running)
        Using main As Process = Process.Start(running, "60"), updater As Process = StartUpdater()
            Try
                Assert.False(updater.WaitForExit(8000), "the updater finished while the main program ran")
                Assert.True(File.Exists(Path.Combine(Install, "locales", "zh-TW.pak")))
                Assert.Equal("older", File.ReadAllText(Path.Combine(Install, "GARLATO-ERP-SYS.exe")))
                Assert.True(File.Exists(Path.Combine(Install, "GF00UPDATE.txt")))
            Finally
                If Not updater.HasExited Then updater.Kill()
                main.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ProgressAddsItsShareACallAndStopsAtTheMaximum()
        全域變數.資料數 = 3
        全域變數.最終數 = 0
        全域變數.Mods.進度()
        Assert.Equal(3333, Global.HX_PGS_UPDATE.My.Forms.HX_PGS_UPDATE.ProgressBar1.Value)
        For i = 1 To 3
            全域變數.Mods.進度()
        Next
        Assert.Equal(10000, 全域變數.最終數)
        Assert.Equal(10000, Global.HX_PGS_UPDATE.My.Forms.HX_PGS_UPDATE.ProgressBar1.Value)
    End Sub
End Class
