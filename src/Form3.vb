''' <summary>
''' The password prompt that Form1_Load shows when パラメータ has a パスワード row. Only the right
''' password builds Form1's tabs and shows it.
''' </summary>
Public Class Form3

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim rprm As New ADODB.Recordset
        Dim pas As String = ""

        rprm.Open("select 値 from パラメータ where パラメータ = 'パスワード' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rprm.EOF Then pas = rprm.Fields(0).Value.ToString
        rprm.Close()

        If TextBox1.Text <> "" And TextBox1.Text = pas Then
            Form1.dispdata()
            Form1.Show()
            Me.Close()
        Else
            MsgBox("パスワードに誤りがあります。", , "メッセージ")
        End If

    End Sub

End Class
