''' <summary>The forms behind the password gate, 設定 and 修正.</summary>
Public Class FormsTests

    <Fact>
    Public Sub PasswordGateBuildsTabsOnlyForTheRightPassword()
        ' A パスワード row makes Form1_Load show the gate. "abd" and "" are both refused with a message
        ' and build no tab. The right one builds the tabs, shows Form1 and closes the gate, which
        ' disposes it.
        Dim f As Form1 = Start("insert into タブ (タブ名称) values ('生活費');insert into パラメータ values ('パスワード','abc')")
        Dim gate As Form3 = WindowsApplication1.My.MyProject.Forms.Form3
        Assert.True(gate.Visible)

        For Each wrong As String In {"abd", ""}
            gate.TextBox1.Text = wrong
            gate.Button1.PerformClick()
        Next
        Assert.Equal(0, f.TabControl1.TabCount)
        Assert.Equal({"パスワードに誤りがあります。", "パスワードに誤りがあります。"}, Said)

        gate.TextBox1.Text = "abc"
        gate.Button1.PerformClick()
        Assert.Equal({"生活費"}, f.TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
        Assert.True(f.Visible)
        Assert.True(gate.IsDisposed)
    End Sub

    <Fact>
    Public Sub SettingsMakeATabWithCategoriesAndRebuildForm1()
        Dim f As Form1 = Start()
        ' The button gets the focus a real click leaves on it. Form2's rebuild of Form1's pages
        ' then runs in that state.
        Find(Of Button)(f, "setBT0").Focus()
        Click(f, "setBT0")
        Dim settings As Form2 = WindowsApplication1.My.MyProject.Forms.Form2

        settings.ComboBox1.SelectedItem = "タブ"
        settings.DataGridView1.Rows.Add("家計")
        ' Each 登録 rewrites one table and rebuilds Form1. タブ goes first so that the カテゴリ rows find
        ' their tab.
        settings.Button1.PerformClick()
        settings.ComboBox1.SelectedItem = "カテゴリ"
        settings.DataGridView1.Rows.Add("家計", "食費", "99", "0")
        settings.DataGridView1.Rows.Add("家計", "合計", "0", "0")
        settings.Button1.PerformClick()

        Assert.Equal({"家計|食費|99|0", "家計|合計|0|0"}, Sql("select タブ名称,カテゴリ名称,開始,終了 from カテゴリ order by ID"))
        Assert.Equal({"家計"}, f.TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
        Assert.Equal({"食費", "合計"}, {Find(Of Label)(f, "catLB0").Text, Find(Of Label)(f, "catLB1").Text})
        ' With no データ rows, 合計 (開始 0, 終了 0) totals to 0.
        Assert.Equal("0", Total(f, 1))
    End Sub

    <Fact>
    Public Sub SettingsShowAndRewriteRowsInGridOrder()
        Dim f As Form1 = Start("insert into タブ (ID,タブ名称) values (1,'A'),(2,'B');insert into パラメータ values ('uid','u1')")
        Click(f, "setBT0")
        Dim settings As Form2 = WindowsApplication1.My.MyProject.Forms.Form2
        Dim grid As DataGridView = settings.DataGridView1
        Assert.Equal({"A", "B"}, {grid.Rows(0).Cells(0).Value, grid.Rows(1).Cells(0).Value})

        ' The grid is reordered to B, A. 登録 deletes the table and reinserts it in grid order, so
        ' the new IDs put B before A, and Form1's tabs follow.
        grid.Rows.RemoveAt(0)
        grid.Rows.Add("A")
        settings.Button1.PerformClick()
        Assert.Equal({"B", "A"}, Sql("select タブ名称 from タブ order by ID"))
        Assert.Equal({"B", "A"}, f.TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) p.Text))

        ' パラメータ is read without an order. 帳簿x and 帳簿y are already there while Form1 runs, next to
        ' the seeded uid.
        settings.ComboBox1.SelectedItem = "パラメータ"
        Assert.Equal({"uid", "帳簿x", "帳簿y"}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value))
    End Sub

    <Fact>
    Public Sub CorrectionUpdatesAndDeletesEntriesAndTotals()
        Dim f As Form1 = Start("insert into タブ (タブ名称) values ('生活費'),('趣味');insert into カテゴリ (タブ名称,カテゴリ名称,開始,終了) values ('生活費','食費',99,0);" &
            "insert into データ (日付,タブ,カテゴリ,用途,金額) values ('20260101','生活費','食費','朝食',500),('20260102','趣味','本','小説',800),('20260103','生活費','食費','昼食',900)")
        Assert.Equal("1,400", Total(f, 0))
        Click(f, "repBT0")
        Dim grid As DataGridView = WindowsApplication1.My.MyProject.Forms.Form4.DataGridView1
        ' Only 生活費 rows are listed, newest ID first, so 趣味's 小説 is absent.
        Assert.Equal({"昼食", "朝食"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(3).Value))

        ' 昼食 is changed and 朝食 is removed. 登録 updates the first by ID and deletes the missing ID,
        ' and the total goes from 1,400 to 5,000.
        grid.Rows(0).Cells(4).Value = "5000"
        grid.Rows.RemoveAt(1)
        WindowsApplication1.My.MyProject.Forms.Form4.Button1.PerformClick()

        Assert.Equal({"20260102|趣味|本|小説|800", "20260103|生活費|食費|昼食|5000"}, Sql("select 日付,タブ,カテゴリ,用途,金額 from データ order by ID"))
        Assert.Equal("5,000", Total(f, 0))
    End Sub

End Class
