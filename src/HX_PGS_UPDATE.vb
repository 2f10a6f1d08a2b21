Imports System.IO
Imports System.Net
Public Class HX_PGS_UPDATE
    Private ReadOnly ds2 As New DataSet
    Private ReadOnly computerProperties As System.Net.NetworkInformation.IPGlobalProperties = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties()
    Private ReadOnly IPEndPoint As EndPoint() = computerProperties.GetActiveTcpListeners
    Private myIPEndPoint As IPEndPoint
    ''' <summary>
    ''' 刪除完成 gates the three mode timers. In small and medium mode it is set in Shown. In large mode
    ''' only the 刪除所有檔案 tick sets it, so 大更新 keeps polling until that tick has run.
    ''' </summary>
    Private 內網線路, 開發線路, 刪除完成 As Boolean
    ''' <summary>
    ''' OK1 through OK10 are the completion flags that OK_Tick checks. OK1 is only ever set after
    ''' the main executable has been downloaded. The other nine are set by the per-step timers, or
    ''' all at once by the small-update path.
    ''' </summary>
    Private OK1, OK2, OK3, OK4, OK5, OK6, OK7, OK8, OK9, OK10 As Boolean
    ''' <summary>
    ''' Str is the folder that holds the running executable. Every local path in this form is built
    ''' by appending a backslash and a relative name to it.
    ''' </summary>
    Private Str As String = Application.StartupPath
    ''' <summary>
    ''' FS1 carries the current file name from 主程式更新_Tick to the 更新位置 methods. It must be assigned
    ''' before each of those calls, because they take no parameters.
    ''' </summary>
    Private TF, FS1 As String
    Private 標 As String
    Private Sub HX_PGS_UPDATE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' When no marker file exists, one is created containing "3", so a first run defaults to
        ' the large update. OK_Tick deletes the marker after a finished update, so the next launch
        ' without a new marker also gets a large update.
        If Not System.IO.File.Exists(Str + "\GF00UPDATE.txt") Then
            Try
                ' FileMode.Append creates the file when it is absent. The Exists check above
                ' already ensures it is absent at this point.
                Using fs As New FileStream(Str + "\GF00UPDATE.txt", FileMode.Append)
                    Using sw As New StreamWriter(fs, System.Text.Encoding.Default)
                        sw.WriteLine("3")
                        sw.Flush()
                    End Using
                End Using
            Catch ex As Exception

            End Try
        End If
        全域變數.Target = My.Settings.Target
        Me.Text = "UPDATE " + TF
        ' The whole marker file is read line by line into TXT, but only its first character is
        ' used to pick the mode.
        If System.IO.File.Exists(Str + "\GF00UPDATE.txt") Then '如果更新大小

            Dim reader As StreamReader
            reader = My.Computer.FileSystem.OpenTextFileReader(Str + "\GF00UPDATE.txt", System.Text.Encoding.Default)

            Dim TXT As String = ""
            Dim line As String = reader.ReadLine
            Do Until line Is Nothing
                TXT = TXT & line + vbCrLf
                line = reader.ReadLine
            Loop
            reader.Close()
            ' Example: a file containing "2" followed by a line break gives TXT = "2" + vbCrLf,
            ' and Left(TXT, 1) = "2", so medium mode is chosen with 資料數 = 70. An empty file, or
            ' any other first character, matches no branch and leaves every checkbox as designed.
            If Strings.Left(TXT, 1) = "1" Then '小更新
                小更新_ch.Checked = True
                中更新_ch.Checked = False
                大更新_ch.Checked = False
                全域變數.資料數 = 2
            ElseIf Strings.Left(TXT, 1) = "2" Then  '中更新
                小更新_ch.Checked = False
                中更新_ch.Checked = True
                大更新_ch.Checked = False
                全域變數.資料數 = 70
            ElseIf Strings.Left(TXT, 1) = "3" Then
                小更新_ch.Checked = False
                中更新_ch.Checked = False
                大更新_ch.Checked = True
                全域變數.資料數 = 226
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shown runs after Load has chosen the mode, so the checkboxes already hold the result. Small
    ''' and medium mode set 刪除完成 immediately. Large mode also starts 刪除所有檔案, which must tick before
    ''' 大更新 proceeds.
    ''' </summary>
    Private Sub HX_PGS_UPDATE_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If 小更新_ch.Checked = True Then '小更新
            刪除完成 = True
            小更新.Enabled = True
        ElseIf 中更新_ch.Checked = True Then '中更新
            刪除完成 = True
            中更新.Enabled = True
        ElseIf 大更新_ch.Checked = True Then '大更新
            刪除所有檔案.Enabled = True
            大更新.Enabled = True
        End If
        ' OK is started in every mode. It polls the ten flags and does nothing until all of them
        ' are True.
        OK.Enabled = True
    End Sub

    ''' <summary>
    ''' In small mode none of the per-step timers run. This tick therefore sets OK2 to OK10
    ''' directly, and only the main-program download (OK1) remains before OK_Tick can finish.
    ''' </summary>
    Private Sub 小更新_Tick(sender As Object, e As EventArgs) Handles 小更新.Tick
        If 刪除完成 = True Then
            小更新.Enabled = False
            主程式更新.Enabled = True
            ' These nine assignments stand in for the tick handlers that set them in the other
            ' modes. If any were missing, OK_Tick would never finish in small mode.
            OK2 = True
            OK3 = True
            OK4 = True
            OK5 = True
            OK6 = True
            OK7 = True
            OK8 = True
            OK9 = True
            OK10 = True
        End If
    End Sub

    ''' <summary>
    ''' In medium mode this tick starts the main download and the eight one-shot step timers. 刪除所有檔案
    ''' is not started in this mode, so OK10 is set here instead.
    ''' </summary>
    Private Sub 中更新_Tick(sender As Object, e As EventArgs) Handles 中更新.Tick
        If 刪除完成 = True Then
            中更新.Enabled = False
            主程式更新.Enabled = True
            刪除在下載.Enabled = True
            驗證存在1.Enabled = True
            驗證存在2.Enabled = True
            驗證存在3.Enabled = True
            驗證存在4.Enabled = True
            驗證存在5.Enabled = True
            驗證存在6.Enabled = True
            驗證存在7.Enabled = True
            ' Without this assignment OK10 would stay False in medium mode, because only
            ' 刪除所有檔案_Tick sets it otherwise.
            OK10 = True
        End If
    End Sub

    ''' <summary>
    ''' In large mode this tick runs only after 刪除所有檔案_Tick has set 刪除完成 and OK10. It then starts
    ''' the same timers as the medium path.
    ''' </summary>
    Private Sub 大更新_Tick(sender As Object, e As EventArgs) Handles 大更新.Tick
        If 刪除完成 = True Then
            大更新.Enabled = False
            主程式更新.Enabled = True
            刪除在下載.Enabled = True
            驗證存在1.Enabled = True
            驗證存在2.Enabled = True
            驗證存在3.Enabled = True
            驗證存在4.Enabled = True
            驗證存在5.Enabled = True
            驗證存在6.Enabled = True
            驗證存在7.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Busy-waits while pumping the message loop, so the UI stays responsive during the wait. The
    ''' wait is measured in DateTime ticks of 100 ns, and Interval is scaled by 1234. Example:
    ''' Interval = 1000 gives 1,234,000 ticks, about 0.12 s.
    ''' </summary>
    Public Sub Delay(ByRef Interval As Double)
        Dim StartTime As DateTime = DateTime.Now()
        Dim DelayTime As Double = Interval * 1234
        ' Elapsed ticks are compared against the scaled interval on each pass.
        ' Application.DoEvents lets other timers and events run while this loop spins.
        Do While DateTime.Now().Ticks - StartTime.Ticks < DelayTime
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' This is the final step. When every flag is set, it stops polling, removes the marker, starts
    ''' the main program and closes the updater.
    ''' </summary>
    Private Sub OK_Tick(sender As Object, e As EventArgs) Handles OK.Tick
        ' All ten flags must be True at the same moment. Example in small mode: 小更新_Tick has set
        ' OK2 to OK10, so this waits only for OK1 from 主程式更新_Tick.
        If OK1 = True And OK2 = True And OK3 = True And OK4 = True And OK5 = True And OK6 = True And OK7 = True And OK8 = True And OK9 = True And OK10 = True Then
            ' The timer is disabled first so that the launch and close below happen only once.
            OK.Enabled = False
            CheckBox11.Checked = True
            Dim filename As String = "GF00UPDATE.txt"
            ' Deleting the marker means the next start of the updater recreates it with "3",
            ' selecting the large update again.
            If System.IO.File.Exists(Str + "\" + filename) Then '刪除
                System.IO.File.Delete(Str + "\" + filename)
            End If
            ' Shell starts the executable without waiting for it, so the form can close straight
            ' after.
            Shell(Str + "\GARLATO-ERP-SYS.exe", vbNormalFocus)
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' The 更新位置 methods show the current file name in the title and download FS1 from the base
    ''' address plus a subfolder, into the matching local subfolder. The base address is joined by
    ''' plain concatenation, so it needs a trailing slash for the URL to be well formed.
    ''' </summary>
    Private Sub 更新位置01()
        Me.Text = 標 + FS1
        ' This DownloadFile overload does not overwrite existing files. The callers therefore
        ' invoke these methods only after File.Exists has reported the file absent.
        My.Computer.Network.DownloadFile(全域變數.Target + FS1, Str + "\" + FS1)
    End Sub
    ''' <summary>
    ''' Same pattern as 更新位置01, but fetches from the remote "pic/" folder into the local pic folder.
    ''' </summary>
    Private Sub 更新位置02()
        Me.Text = 標 + FS1
        My.Computer.Network.DownloadFile(全域變數.Target + "pic/" + FS1, Str + "\pic\" + FS1)
    End Sub
    ''' <summary>
    ''' Fetches into the local DawnCache folder, which 主程式更新_Tick creates before calling this.
    ''' </summary>
    Private Sub 更新位置03()
        Me.Text = 標 + FS1
        My.Computer.Network.DownloadFile(全域變數.Target + "DawnCache/" + FS1, Str + "\DawnCache\" + FS1)
    End Sub
    ''' <summary>
    ''' Fetches into the local GPUCache folder. The file names are the same as for DawnCache, but
    ''' the source and target folders differ.
    ''' </summary>
    Private Sub 更新位置04()
        Me.Text = 標 + FS1
        My.Computer.Network.DownloadFile(全域變數.Target + "GPUCache/" + FS1, Str + "\GPUCache\" + FS1)
    End Sub
    ''' <summary>
    ''' Fetches language pack files into the local locales folder.
    ''' </summary>
    Private Sub 更新位置05()
        Me.Text = 標 + FS1
        My.Computer.Network.DownloadFile(全域變數.Target + "locales/" + FS1, Str + "\locales\" + FS1)
    End Sub

    ''' <summary>
    ''' Each pass deletes HabitData.mdb, then downloads every listed support file that is missing
    ''' locally. Last, if GARLATO-ERP-SYS is not running, it replaces the main executable and sets
    ''' OK1. While the program is running the timer stays enabled, so the whole pass repeats on
    ''' every tick.
    ''' </summary>
    Private Sub 主程式更新_Tick(sender As Object, e As EventArgs) Handles 主程式更新.Tick
        ' 主程式執行中 is reset on every tick so that each pass re-detects whether the main program is
        ' running.
        Dim 主程式執行中 As Boolean
        主程式執行中 = False
        ' The Try covers the whole pass. A failed download is caught below and retried on a later
        ' tick, because the timer is still or again enabled.
        Try

        全域變數.Mods.進度()
        ' HabitData.mdb is deleted on every pass, including repeated passes while the main program
        ' is still running.
        FS1 = "HabitData.mdb"
        If System.IO.File.Exists(Str + "\" + FS1) Then '刪除
            System.IO.File.Delete(Str + "\" + FS1)
        End If

        全域變數.Mods.進度()
        FS1 = "HabitData.mdb"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
        End If

        全域變數.Mods.進度()
        ' From here each file is fetched only when it is absent. A file that already exists is
        ' kept as it is, even if the server holds a newer copy. Only the main executable near the
        ' end is always replaced.
        FS1 = "CefSharp.BrowserSubprocess.Core.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.BrowserSubprocess.Core.pdb"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.BrowserSubprocess.exe"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.BrowserSubprocess.pdb"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.Core.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.Core.pdb"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.Core.Runtime.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.Core.Runtime.pdb"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.Core.Runtime.xml"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.Core.xml"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.pdb"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.WinForms.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.WinForms.pdb"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.WinForms.xml"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "CefSharp.xml"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "chrome_100_percent.pak"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "chrome_200_percent.pak"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "chrome_elf.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "d3dcompiler_47.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        ' debug.log follows the same rule, so it is downloaded only when missing locally.
        FS1 = "debug.log"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "DotNetBarcode.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "icudtl.dat"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "libcef.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "libEGL.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "libGLESv2.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "LICENSE.txt"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "MediaFoundation.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "Microsoft.Toolkit.Uwp.Notifications.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "README.txt"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "resources.pak"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "snapshot_blob.bin"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "System.ValueTuple.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "v8_context_snapshot.bin"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "vk_swiftshader.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "vk_swiftshader_icd.json"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If
        全域變數.Mods.進度()
        FS1 = "vulkan-1.dll"
        If System.IO.File.Exists(Str + "\" + FS1) Then '如果更新小
        Else
            更新位置01()
        End If


        '--------pic
        全域變數.Mods.進度()
        ' Dir returns an empty string when the folder does not exist. The folder is then created
        ' before any file is written into it.
        If Dir(Str + "\pic", vbDirectory) = "" Then MkDir(Str + "\pic")
        全域變數.Mods.進度()
        ' Only this one image is checked in the pic folder.
        FS1 = "ASSS.png"
        If System.IO.File.Exists(Str + "\pic\" + FS1) Then '如果更新小
        Else
            更新位置02()
        End If
        '-----------------DawnCache
        全域變數.Mods.進度()
        ' DawnCache gets the same treatment as pic: create the folder if missing, then fetch each
        ' absent file through 更新位置03.
        If Dir(Str + "\DawnCache", vbDirectory) = "" Then MkDir(Str + "\DawnCache")
        全域變數.Mods.進度()
        ' data_0 to data_3 and index are checked in this order. Each download blocks the tick
        ' until it completes.
        FS1 = "data_0"
        If System.IO.File.Exists(Str + "\DawnCache\" + FS1) Then '如果更新小
        Else
            更新位置03()
        End If
        全域變數.Mods.進度()
        FS1 = "data_1"
        If System.IO.File.Exists(Str + "\DawnCache\" + FS1) Then '如果更新小
        Else
            更新位置03()
        End If
        全域變數.Mods.進度()
        FS1 = "data_2"
        If System.IO.File.Exists(Str + "\DawnCache\" + FS1) Then '如果更新小
        Else
            更新位置03()
        End If
        全域變數.Mods.進度()
        FS1 = "data_3"
        If System.IO.File.Exists(Str + "\DawnCache\" + FS1) Then '如果更新小
        Else
            更新位置03()
        End If
        全域變數.Mods.進度()
        FS1 = "index"
        If System.IO.File.Exists(Str + "\DawnCache\" + FS1) Then '如果更新小
        Else
            更新位置03()
        End If
        '----------------GPUCache
        全域變數.Mods.進度()
        ' GPUCache mirrors DawnCache, but uses 更新位置04 so the remote and local paths point at
        ' GPUCache.
        If Dir(Str + "\GPUCache", vbDirectory) = "" Then MkDir(Str + "\GPUCache")
        全域變數.Mods.進度()
        FS1 = "data_0"
        If System.IO.File.Exists(Str + "\GPUCache\" + FS1) Then '如果更新小
        Else
            更新位置04()
        End If
        全域變數.Mods.進度()
        FS1 = "data_1"
        If System.IO.File.Exists(Str + "\GPUCache\" + FS1) Then '如果更新小
        Else
            更新位置04()
        End If
        全域變數.Mods.進度()
        FS1 = "data_2"
        If System.IO.File.Exists(Str + "\GPUCache\" + FS1) Then '如果更新小
        Else
            更新位置04()
        End If
        全域變數.Mods.進度()
        FS1 = "data_3"
        If System.IO.File.Exists(Str + "\GPUCache\" + FS1) Then '如果更新小
        Else
            更新位置04()
        End If
        全域變數.Mods.進度()
        FS1 = "index"
        If System.IO.File.Exists(Str + "\GPUCache\" + FS1) Then '如果更新小
        Else
            更新位置04()
        End If
        '-----------------locales
        全域變數.Mods.進度()
        ' The locales folder holds one .pak file per language. Each one is fetched only if
        ' missing, through 更新位置05.
        If Dir(Str + "\locales", vbDirectory) = "" Then MkDir(Str + "\locales")
        全域變數.Mods.進度()
        ' The language packs are checked in the listed order. Adding a language means adding
        ' another block with its file name.
        FS1 = "af.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "am.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "ar.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "bg.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "bn.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "ca.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "cs.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "da.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "de.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "el.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "en-GB.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "en-US.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "es-419.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "es.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "et.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "fa.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "fi.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "fil.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "fr.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "gu.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "he.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "hi.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "hr.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "hu.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "id.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "it.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "ja.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "kn.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "ko.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "lt.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "lv.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "ml.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "mr.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "ms.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "nb.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "nl.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "pl.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "pt-BR.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "pt-PT.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "ro.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "ru.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "sk.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "sl.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "sr.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "sv.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "sw.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "ta.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "te.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "th.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "tr.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "uk.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "ur.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "vi.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        ' The two Chinese packs come last. Like the others, they are fetched only when absent.
        FS1 = "zh-CN.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If
        全域變數.Mods.進度()
        FS1 = "zh-TW.pak"
        If System.IO.File.Exists(Str + "\locales\" + FS1) Then '如果更新小
        Else
            更新位置05()
        End If


        全域變數.Mods.進度()
        ' FS1 is reused for the main executable so the existence check and delete below build
        ' their path the same way as the support files.
        FS1 = "GARLATO-ERP-SYS.exe"
        ' Every running process is scanned. ProcessName has no ".exe" suffix, and Equals is
        ' case-sensitive, so only the exact name GARLATO-ERP-SYS counts as running.
        Dim myProcessesBefore() As Process = Process.GetProcesses()
        For Each myProcessBefore In myProcessesBefore
            If "GARLATO-ERP-SYS".Equals(myProcessBefore.ProcessName) Then
                主程式執行中 = True
            End If
        Next

        ' The executable is replaced only while it is not running. Otherwise nothing more happens
        ' this tick, and the next tick repeats the full pass.
        If 主程式執行中 = False Then
            主程式更新.Enabled = False
            全域變數.Mods.進度()
            ' The old executable must be removed first, because this DownloadFile overload will
            ' not overwrite an existing file.
            If System.IO.File.Exists(Str + "\" + FS1) Then '刪除
                System.IO.File.Delete(Str + "\" + FS1)
            End If
            My.Computer.Network.DownloadFile(全域變數.Target + FS1, Str + "\" + FS1)
            ' OK1 is set only after the download has returned without an exception, and it is the
            ' last flag OK_Tick waits for in every mode.
            OK1 = True
            CheckBox1.Checked = True
        End If
        Catch ex As WebException '下載失敗時下次再更新
            主程式更新.Enabled = True
        Catch ex As InvalidOperationException '行程在查名前結束時下次再查
        End Try

    End Sub
    ''' <summary>
    ''' 刪除在下載 is a one-shot step. It stops its own timer on the first tick, then records completion
    ''' in OK2 and its checkbox.
    ''' </summary>
    Private Sub 刪除在下載_Tick(sender As Object, e As EventArgs) Handles 刪除在下載.Tick
        刪除在下載.Enabled = False
        OK2 = True
        CheckBox2.Checked = True
    End Sub
    ''' <summary>
    ''' 驗證存在1 to 驗證存在7 follow the same one-shot pattern. Each disables itself on the first tick and
    ''' sets one flag (OK3 to OK9) plus its checkbox.
    ''' </summary>
    Private Sub 驗證存在1_Tick(sender As Object, e As EventArgs) Handles 驗證存在1.Tick
        驗證存在1.Enabled = False
        OK3 = True
        CheckBox3.Checked = True
    End Sub

    ''' <summary>
    ''' One-shot step that sets OK4 and CheckBox4.
    ''' </summary>
    Private Sub 驗證存在2_Tick(sender As Object, e As EventArgs) Handles 驗證存在2.Tick
        驗證存在2.Enabled = False
        OK4 = True
        CheckBox4.Checked = True
    End Sub
    ''' <summary>
    ''' One-shot step that sets OK5 and CheckBox5.
    ''' </summary>
    Private Sub 驗證存在3_Tick(sender As Object, e As EventArgs) Handles 驗證存在3.Tick
        驗證存在3.Enabled = False
        OK5 = True
        CheckBox5.Checked = True
    End Sub
    ''' <summary>
    ''' One-shot step that sets OK6 and CheckBox6.
    ''' </summary>
    Private Sub 驗證存在4_Tick(sender As Object, e As EventArgs) Handles 驗證存在4.Tick
        驗證存在4.Enabled = False
        OK6 = True
        CheckBox6.Checked = True
    End Sub
    ''' <summary>
    ''' One-shot step that sets OK7 and CheckBox7.
    ''' </summary>
    Private Sub 驗證存在5_Tick(sender As Object, e As EventArgs) Handles 驗證存在5.Tick
        驗證存在5.Enabled = False
        OK7 = True
        CheckBox7.Checked = True
    End Sub
    ''' <summary>
    ''' One-shot step that sets OK8 and CheckBox8.
    ''' </summary>
    Private Sub 驗證存在6_Tick(sender As Object, e As EventArgs) Handles 驗證存在6.Tick
        驗證存在6.Enabled = False
        OK8 = True
        CheckBox8.Checked = True
    End Sub
    ''' <summary>
    ''' One-shot step that sets OK9 and CheckBox9, completing the 驗證存在 group.
    ''' </summary>
    Private Sub 驗證存在7_Tick(sender As Object, e As EventArgs) Handles 驗證存在7.Tick
        驗證存在7.Enabled = False
        OK9 = True
        CheckBox9.Checked = True
    End Sub


    ''' <summary>
    ''' This tick is started only in large mode. Setting 刪除完成 here releases 大更新_Tick, which has been
    ''' polling since Shown, so this tick must run before any large-mode downloads start.
    ''' </summary>
    Private Sub 刪除所有檔案_Tick(sender As Object, e As EventArgs) Handles 刪除所有檔案.Tick
        刪除所有檔案.Enabled = False
        ' OK10 is set here in large mode. In small and medium mode it is set directly by their
        ' mode timers instead.
        OK10 = True
        CheckBox10.Checked = True
        刪除完成 = True
    End Sub

End Class
