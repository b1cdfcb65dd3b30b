''' <summary>The start and the savings-plan graph.</summary>
Public Class StartTests

    Const Seed As String = "insert into タブ (ID,タブ名称) values (2,'趣味'),(1,'生活費');" &
        "insert into カテゴリ (タブ名称,カテゴリ名称,開始,終了) values ('生活費','食費',99,0),('生活費','日用品',99,0),('生活費','小計',0,1),('趣味','本',99,0)"

    <Fact>
    Public Sub StartShowsTabsInIdOrderWithTotals()
        Dim f As Form1 = Start(Seed, "insert into パラメータ values ('趣味_lmt','1');" &
            "insert into データ (日付,タブ,カテゴリ,用途,金額) values ('" & Today & "','生活費','食費','a',1200),('" & Today & "','生活費','日用品','b',34000)," &
            "('" & Today & "','趣味','本','c',800),('20000101','趣味','本','古い',5000)")

        Assert.Equal({"生活費", "趣味"}, f.TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
        Assert.Equal("生活費", f.Label4.Text)
        Assert.Equal(Today, f.ComboBox1.Text & f.ComboBox2.Text & f.ComboBox3.Text)
        Assert.Equal({"1,200", "34,000", "35,200"}, {Total(f, 0), Total(f, 1), Total(f, 2)})
        Assert.Equal("小計", Find(Of Label)(f, "catLB2").Text)
        ' The cut-off from the 1st of this month leaves the row of 2000 out.
        Assert.Equal("800", Total(f, 20))
    End Sub

    <Fact>
    Public Sub StartWithoutTabsShowsOneUnregisteredTab()
        Dim f As Form1 = Start()
        Assert.Equal({"未登録"}, f.TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
        Assert.Equal({"帳簿x|0", "帳簿y|0"}, Sql("select * from パラメータ"))

        ' A refresh on a tab without categories leaves it as it is.
        Answers.Enqueue(DialogResult.Yes)
        Click(f, "regBT0")
        Assert.Equal({"最新情報に更新しますか。"}, Said)
    End Sub

    <Fact>
    Public Sub GraphDrawsPlanAndBalanceThenLongTerm()
        Dim month As String = Today.Substring(0, 6)
        Start("insert into データリスト values (10,'" & month & "',1000000,0),(20,'" & month & "',2000000,0);" &
            "insert into パラメータ values ('タブ名称','生活費'),('カテゴリ名称','貯金'),('積立予定','105000');" &
            "insert into データ (日付,タブ,カテゴリ,用途,金額) values ('" & Today & "','生活費','貯金','x',525000)")
        Dim graph As Form6 = WindowsApplication1.My.MyProject.Forms.Form6
        graph.Show()

        ' 1,000,000 sets the axis to 105 (万); this month's plan ends at x 230, 190 pixels up.
        Assert.Equal("105", graph.Label9.Text)
        Assert.Equal(New Point(214, 210), graph.Vline(12).StartPoint)
        Assert.Equal(New Point(230, 20), graph.Vline(12).EndPoint)
        ' The balance of 525,000 sits at y 110; next month adds the monthly 105,000.
        Assert.Equal(110, graph.Wline(12).EndPoint.Y)
        Assert.Equal(90, graph.Wline(13).EndPoint.Y)

        graph.ComboBox1.SelectedItem = "長期"
        Assert.Equal("205", graph.Label9.Text)
        Assert.Equal(15, graph.Vline(12).EndPoint.Y)
        Assert.False(graph.Wline(12).Visible)
    End Sub

End Class
