''' <summary>
''' Holds program-wide state: FTP login values, the database number, the server address and progress
''' counters. Both connection-string routines build ConString from 登入人IP and 資料庫編號, picking
''' credentials by the address's first three characters, so both values must be set before either
''' routine and before ConnOpen. Each Mods.進度 call adds Maximum divided by 資料數 to 最終數, capped at
''' Maximum. For example, with Maximum 100 and 資料數 3, each step is CInt(33.33) = 33, reaching 99
''' after three calls. A 資料數 of 0 makes CInt overflow.
''' </summary>
Module 全域變數
    Public FTP帳號, FTP密碼, FTP物理位置 As String
    Public 平均數 As Integer
    Public AA(99) As String
    Public 最終數 As Integer = 0, 資料庫編號 As Integer = 0, 資料數 As Integer = 0
    Public Target1, Target, 登入人IP, Target2 As String

    Friend Sub SQL_連線字串_測試()
        Dim FTP_DB As String : FTP_DB = "BRIRETO" & 資料庫編號.ToString("00") & "-ERP-SYS"

        If Left(登入人IP, 3) = "106" Then
            ConString = "Data Source=" & 登入人IP & ";Initial Catalog=" & FTP_DB & ";Persist Security Info=True;User ID=YOUR_USER_ID;Password=YOUR_PASSWORD_1;Max pool size = 200;Connection Timeout=15"
        ElseIf Left(登入人IP, 3) = "180" Then
            ConString = "Data Source=" & 登入人IP & ";Initial Catalog=" & FTP_DB & ";Persist Security Info=True;User ID=YOUR_USER_ID;Password=YOUR_PASSWORD_2;Max pool size = 200;Connection Timeout=15"
        Else
            ConString = "Data Source=" & 登入人IP & ";Initial Catalog=" & FTP_DB & ";Persist Security Info=True;User ID=YOUR_USER_ID;Password=YOUR_PASSWORD_1;Max pool size = 200;Connection Timeout=15"
        End If
    End Sub
    Friend Sub SQL_連線字串_正式()
        Dim FTP_DB As String : FTP_DB = "BRIRETO" & 資料庫編號.ToString("00") & "-ERP-SYS"

        If Left(登入人IP, 3) = "106" Then
            ConString = "Data Source=" & 登入人IP & ";Initial Catalog=" & FTP_DB & ";Persist Security Info=True;User ID=YOUR_USER_ID;Password=YOUR_PASSWORD_1;Max pool size = 200;Connection Timeout=15"
        ElseIf Left(登入人IP, 3) = "180" Then
            ConString = "Data Source=" & 登入人IP & ";Initial Catalog=" & FTP_DB & ";Persist Security Info=True;User ID=YOUR_USER_ID;Password=YOUR_PASSWORD_2;Max pool size = 200;Connection Timeout=15"
        Else
            ConString = "Data Source=" & 登入人IP & ";Initial Catalog=" & FTP_DB & ";Persist Security Info=True;User ID=YOUR_USER_ID;Password=YOUR_PASSWORD_1;Max pool size = 200;Connection Timeout=15"
        End If
    End Sub

    Public Class Mods
        ''進度共用模組

        Friend Shared Sub 進度()
            平均數 = CInt(HX_PGS_UPDATE.ProgressBar1.Maximum / 資料數)
            最終數 = 最終數 + 平均數
            If 最終數 > HX_PGS_UPDATE.ProgressBar1.Maximum Then
                最終數 = HX_PGS_UPDATE.ProgressBar1.Maximum
            End If
            HX_PGS_UPDATE.ProgressBar1.Value = 最終數
        End Sub
    End Class
End Module
