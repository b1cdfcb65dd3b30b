''' <summary>
''' Edits the tables that the program reads its settings from: タブ, カテゴリ and パラメータ. The
''' grid holds the picked table's rows; 登録 writes them back in grid order and rebuilds Form1's
''' tabs.
''' </summary>
Public Class Form2

    ''' <summary>Each table's columns but ID, in the order that the code reads them.</summary>
    Dim cols As New Dictionary(Of String, String()) From {
        {"タブ", {"タブ名称"}},
        {"カテゴリ", {"タブ名称", "カテゴリ名称", "開始", "終了"}},
        {"パラメータ", {"パラメータ", "値"}}}

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each tbl As String In cols.Keys
            ComboBox1.Items.Add(tbl)
        Next
        ComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>Shows the picked table, in ID order where it has an ID.</summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

        Dim rs As New ADODB.Recordset
        Dim tbl As String = ComboBox1.Text
        Dim vals(cols(tbl).Length - 1) As Object

        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        For Each col As String In cols(tbl)
            DataGridView1.Columns.Add(col, col)
        Next
        rs.Open("select " & String.Join(",", cols(tbl)) & " from " & tbl & If(tbl = "パラメータ", "", " order by ID asc") & " ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            For f As Integer = 0 To vals.Length - 1
                vals(f) = rs.Fields(f).Value
            Next
            DataGridView1.Rows.Add(vals)
            rs.MoveNext()
        Loop
        rs.Close()

    End Sub

    ''' <summary>
    ''' Replaces the table's rows with the grid's, in grid order, so that ID order follows the grid.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim tbl As String = ComboBox1.Text
        Dim vals(cols(tbl).Length - 1) As Object
        Dim sql As String = "insert into " & tbl & " (" & String.Join(",", cols(tbl)) & ") values(" & String.Join(",", Enumerable.Repeat("?", vals.Length)) & ") ;"

        DataGridView1.EndEdit()
        DB.Execute("delete from " & tbl & " ;")
        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.IsNewRow Then Continue For
            For f As Integer = 0 To vals.Length - 1
                vals(f) = row.Cells(f).Value
            Next
            dbexec(sql, vals)
        Next

        ' The focus leaves the pages first: under Mono, clearing pages that hold it fails.
        Form1.ActiveControl = Form1.ComboBox1
        Form1.TabControl1.TabPages.Clear()
        Form1.dispdata()

    End Sub

End Class
