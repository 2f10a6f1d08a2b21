''' <summary>
''' Lets the user pick a server by clicking one of two controls; each click stores that server's
''' address in 登入人IP and closes the form.
''' </summary>
Public Class 線路選擇
    ''' <summary>
    ''' 選擇總部伺服器IP
    ''' </summary>
    Private Sub 總部_pb_Click(sender As Object, e As EventArgs) Handles 總部_pb.Click
        登入人IP = "203.0.113.10,5264" ''正式機
        Me.Close()
    End Sub
    ''' <summary>
    ''' 選擇測試伺服器IP
    ''' </summary>
    Private Sub 測試_pb_Click(sender As Object, e As EventArgs) Handles 測試_pb.Click
        登入人IP = "203.0.113.20,4567" ''測試機
        Me.Close()
    End Sub

    Private Sub 線路選擇_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub
End Class
