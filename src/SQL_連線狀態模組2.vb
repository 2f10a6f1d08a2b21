' Tests whether a SQL Server at a given address answers within a time limit, using its own private
' address, timeout, worker and flag, separate from SQL_連線狀態模組1. ConnectTest2 starts a
' BackgroundWorker that tries to open and close a connection. It then checks the bConnect flag
' every 100 ms and returns True the moment the worker sets it. If the flag is still unset when the
' checks run out, it returns False.
Imports System.ComponentModel
Imports System.Threading
Imports System.Data.SqlClient
Module SQL_連線狀態模組2

    Private ServerIP As String
    Private ConnectTimeout As Integer                                               '連線逾時秒數
    Private BgWorker1 As New BackgroundWorker                                       '背景控制程序
    Private bConnect As Boolean                                                     '連線狀態變數
    '====================================================================================================================================================================================================================================================================
    Public Function ConnectTest2(ByVal varServerIP As String, Optional ByVal varTimeout As Decimal = 1.5) As Boolean

        ' Detaching and reattaching guarantees a single DoWork handler no matter how often
        ' ConnectTest2 is called.
        RemoveHandler BgWorker1.DoWork, AddressOf BgWorker1_DoWork
        AddHandler BgWorker1.DoWork, AddressOf BgWorker1_DoWork
        If (BgWorker1.CancellationPending = True) Then BgWorker1.CancelAsync()
        Try
            ' An empty address skips the attempt and leaves the return value at False.
            If (varServerIP <> "") Then
                ServerIP = varServerIP                                              '輸入參數連線字串為空白
                If varTimeout <= 0 Then varTimeout = 1.5                            '輸入參數逾時設定小於等於0
                ConnectTimeout = CInt(Math.Ceiling(varTimeout))                     '連線逾時取整秒
                ' For example, a timeout of 2.3 gives a connect timeout of Ceiling = 3 seconds and
                ' Int(23) = 23 polls of 100 ms.
                Dim lLoopTime As Integer = CInt(Int(varTimeout * 10))               '逾時重試次數

                ' This is cleared first so that only this call's worker can turn the result True.
                bConnect = False                                                    '設定斷線狀態

                BgWorker1.WorkerSupportsCancellation = True                     '設定可取消
                ' A worker still running from a previous call makes this throw; the Catch shows
                ' the message and the result stays False.
                BgWorker1.RunWorkerAsync()                                          '執行連線嘗試
                Dim ll As Integer
                For ll = 1 To lLoopTime                                             '連線確認迴圈
                    Thread.Sleep(100)                                               '停止0.1秒
                    If bConnect = True Then Return True                             '偵測連線成功
                Next                                                                '返回偵測
                ConnectTest2 = False                                                '逾時設定仍未能連線
                ' This only requests cancellation; ConnectMSSQLServer ignores it and keeps trying
                ' until Connection Timeout.
                BgWorker1.CancelAsync()                                             '停止背景程序
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Function

    Private Sub BgWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ConnectMSSQLServer()
    End Sub
    Private Sub ConnectMSSQLServer()
        Dim Connection2 As New SqlClient.SqlConnection                              '建立MSSQL連線變數

        Dim FTP_DB As String
        ' 資料庫編號 = 12 gives BRIRETO12-ERP-SYS.
        FTP_DB = "BRIRETO" & 資料庫編號.ToString("00") & "-ERP-SYS"

        With Connection2
            .ConnectionString = "Data Source=" & ServerIP & ";Initial Catalog=" & FTP_DB & ";Persist Security Info=True;User ID=YOUR_USER_ID;Password=YOUR_PASSWORD_2;Max pool size = 200;Connection Timeout=" & ConnectTimeout           '設定連線字串
            Try
                .Open()                                                             '開啟連線
                .Close()                                                            '關閉連線
                ' The flag is set only when Open succeeded. Exceptions are discarded, so a failed
                ' attempt simply leaves the flag False for the polling loop.
                bConnect = True                                                     '設定連線狀態為已連線
            Catch ex As Exception

            End Try
        End With
    End Sub

End Module
