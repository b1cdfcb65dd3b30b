''' <summary>
''' Corrects or deletes the selected tab's データ rows, newest first as the CSV export orders them.
''' 登録 writes the grid back by ID and refreshes Form1's totals.
''' </summary>
Public Class Form4

    ''' <summary>The IDs that the grid was filled with; those gone from it at 登録 were deleted.</summary>
    Dim ids As New List(Of Long)

    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each col As String In {"ID", "日付", "カテゴリ", "用途", "金額"}
            DataGridView1.Columns.Add(col, col)
        Next
        DataGridView1.Columns(0).Visible = False
        dispdata()
    End Sub

    Sub dispdata()

        Dim rres As ADODB.Recordset

        DataGridView1.Rows.Clear()
        ids.Clear()
        rres = dbexec("select ID,日付,カテゴリ,用途,金額 from データ where タブ = ? order by ID desc ;", Form1.Label4.Text)
        Do Until rres.EOF
            DataGridView1.Rows.Add(rres.Fields(0).Value, rres.Fields(1).Value, rres.Fields(2).Value, rres.Fields(3).Value, rres.Fields(4).Value)
            ids.Add(rres.Fields(0).Value)
            rres.MoveNext()
        Loop
        rres.Close()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        DataGridView1.EndEdit()
        For Each row As DataGridViewRow In DataGridView1.Rows
            dbexec("update データ set 日付 = ?,カテゴリ = ?,用途 = ?,金額 = ? where ID = ? ;", row.Cells(1).Value, row.Cells(2).Value, row.Cells(3).Value, row.Cells(4).Value, row.Cells(0).Value)
            ids.Remove(row.Cells(0).Value)
        Next
        For Each id As Long In ids
            dbexec("delete from データ where ID = ? ;", id)
        Next

        Form1.setdisp()
        dispdata()

    End Sub

End Class
