' Shares one SQL Server connection, command, adapter and reader across every query routine. Each
' query routine opens the connection, sets SQL1, then either binds cmd to da for a later grid fill
' or runs it straight into dr. Callers read their results from da or dr afterward.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Module SQL_Module
    Public ConString, AccessConString As String
    Public conn As New SqlConnection
    Public cmd As New SqlCommand
    Public da As New SqlDataAdapter
    Public dr As SqlDataReader
    Public SQL1, SQL2 As String
#Region "________連接部分________"
    Friend Sub ConnOpen()
        ' Closing first clears any earlier state, so the Open below always uses the current
        ' ConString.
        conn.Close()
        If conn.State = ConnectionState.Closed Then
            conn.ConnectionString = ConString
            conn.Open()
        End If
    End Sub

    ''' <summary>
    ''' This only prepares da; the query runs when the caller fills from da.
    ''' </summary>
    Friend Sub CmdSet_For_DGV()
        cmd.Connection = conn
        cmd.CommandText = SQL1
        da.SelectCommand = cmd
    End Sub

    Friend Sub CmdSet_For_dr()
        cmd.CommandText = SQL1
        cmd.Connection = conn
        dr = cmd.ExecuteReader
    End Sub

#End Region

#Region "FTP SQL指令"
    Friend Sub SQL_FTP資料夾路徑分配()
        ConnOpen()
        SQL1 = "SELECT 資料夾名稱, 指定頁面, 備註, 指定 FROM FTP資料夾管理 ORDER BY 指定"
        CmdSet_For_DGV()
    End Sub
    Friend Sub SQL_FTP伺服器登入位置()
        ConnOpen()
        SQL1 = "SELECT  FTP地址, FTP帳號, FTP密碼, FTP物理位置 FROM FTP資料庫管理 WHERE 地區 LIKE @地區"
        ' cmd is shared, so clearing stops a @地區 value left over from an earlier call from being
        ' added a second time.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@地區", HX_PGS_UPDATE.伺服器區域_cb.Text)
        CmdSet_For_dr()
    End Sub
#End Region

End Module
