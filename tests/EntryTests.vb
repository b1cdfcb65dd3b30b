''' <summary>Form1's own jobs on a tab.</summary>
Public Class EntryTests

    ''' <summary>
    ''' The seed makes two tabs. 生活費 gets 食費 and 日用品 with 開始 99 and 終了 0, and 小計 with 0 and 1, which
    ''' the totals show summing categories 0 to 1. 趣味 gets 本.
    ''' </summary>
    Const Seed As String = "insert into タブ (タブ名称) values ('生活費'),('趣味');" &
        "insert into カテゴリ (タブ名称,カテゴリ名称,開始,終了) values ('生活費','食費',99,0),('生活費','日用品',99,0),('生活費','小計',0,1),('趣味','本',99,0)"

    <Fact>
    Public Sub RegisterStoresCompleteRowsAndRefreshesTotals()
        Dim f As Form1 = Start(Seed)
        ' The test expects year index 0 to be last year. So month 03 and day 05 give a date such
        ' as last year's 0305.
        Dim day As String = CStr(Year(Now) - 1) & "0305"
        f.ComboBox1.SelectedIndex = 0
        f.ComboBox2.SelectedItem = "03"
        f.ComboBox3.SelectedItem = "05"
        Fill(f, 0, "食費", "スーパー", "1200")
        Fill(f, 3, "日用品", "洗剤", "300")

        ' Entry rows 0 and 3 become two データ rows in row order, and their purposes go to 用途. Row 0
        ' is then blanked. Totals come back with a thousands separator: 1,200 and 300, and 1,500
        ' for 小計.
        Click(f, "regBT0")

        Assert.Equal({day & "|生活費|食費|スーパー|1200", day & "|生活費|日用品|洗剤|300"}, Sql("select 日付,タブ,カテゴリ,用途,金額 from データ order by ID"))
        Assert.Equal({"生活費|食費|スーパー", "生活費|日用品|洗剤"}, Sql("select タブ名称,カテゴリ名称,用途名称 from 用途 order by コード"))
        ' The three texts are joined, so "" means every one of them is empty.
        Assert.Equal("", Find(Of ComboBox)(f, "catCB0").Text & Find(Of ComboBox)(f, "ppsCB0").Text & Find(Of TextBox)(f, "cstTB0").Text)
        Assert.Equal({"1,200", "300", "1,500"}, {Total(f, 0), Total(f, 1), Total(f, 2)})
    End Sub

    <Fact>
    Public Sub RegisterRefusesPartOrNonNumericRows()
        Dim f As Form1 = Start(Seed)
        Fill(f, 0, "食費", "", "1200")
        Click(f, "regBT0")
        Fill(f, 0, "食費", "スーパー", "千円")
        Click(f, "regBT0")

        Assert.Equal({"入力必須項目が未入力です。カテゴリ・利用用途・金額ともに入力必須です。", "金額欄は半角数字を入力してください。"}, Said)
        Assert.Empty(Sql("select * from データ"))
        Assert.Equal("千円", Find(Of TextBox)(f, "cstTB0").Text)
    End Sub

    <Fact>
    Public Sub RegisterWithNothingEnteredRefreshesOnYes()
        Dim f As Form1 = Start(Seed, "insert into パラメータ values ('生活費_lmt','1')")
        ' The data is added after Form1 has loaded, so totals stay 0 until a refresh. Registering
        ' with no row filled asks first. No keeps 0, and Yes counts only today's 700, never the
        ' 2000 entry.
        Sql("insert into データ (日付,タブ,カテゴリ,用途,金額) values ('" & Today & "','生活費','食費','a',700),('20000101','生活費','食費','古い',9000)")

        Answers.Enqueue(DialogResult.No)
        Click(f, "regBT0")
        Assert.Equal("0", Total(f, 0))

        Answers.Enqueue(DialogResult.Yes)
        Click(f, "regBT0")
        Assert.Equal({"最新情報に更新しますか。", "最新情報に更新しますか。"}, Said)
        Assert.Equal({"700", "700"}, {Total(f, 0), Total(f, 2)})
    End Sub

    <Fact>
    Public Sub RefreshOfATabWithMoreThan20CategoriesLeavesTheNextTabAlone()
        ' These are 21 categories, c0 to c20, one more than the 20 total labels that a tab's block
        ' holds. Index 20 is 趣味's first total, so after the refresh it must show 本's 800 and not
        ' c20's 500.
        Dim cats As New List(Of String)
        For n As Integer = 0 To 20
            cats.Add("('生活費','c" & n & "',99,0)")
        Next
        Dim f As Form1 = Start("insert into タブ (タブ名称) values ('生活費'),('趣味');insert into カテゴリ (タブ名称,カテゴリ名称,開始,終了) values " & String.Join(",", cats) & ",('趣味','本',99,0)",
            "insert into データ (日付,タブ,カテゴリ,用途,金額) values ('" & Today & "','生活費','c20','a',500),('" & Today & "','趣味','本','b',800)")

        Answers.Enqueue(DialogResult.Yes)
        Click(f, "regBT0")
        Assert.Equal("800", Total(f, 20))
    End Sub

    <Fact>
    Public Sub PurposeListShowsTheCategorysNewestFirst()
        ' The setup has thirty 食費 purposes with codes ending 10 to 39, and one 日用品 purpose with a
        ' later code. The list must hold a blank and the 25 newest of 食費, 用途39 down to 用途15, which
        ' makes 26 items, and leave out 日用品.
        Dim rows As New List(Of String)
        For n As Integer = 10 To 39
            rows.Add("('生活費','食費','202601010000" & n & "','用途" & n & "')")
        Next
        Dim f As Form1 = Start(Seed, "insert into 用途 values ('生活費','日用品','20990101000000','洗剤')," & String.Join(",", rows))
        Dim box As ComboBox = Find(Of ComboBox)(f, "ppsCB1")
        Find(Of ComboBox)(f, "catCB1").SelectedItem = "食費"

        ' Control.OnClick is protected, so it is called through reflection to fill the list as a
        ' click would.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {EventArgs.Empty})

        Assert.Equal(26, box.Items.Count)
        Assert.Equal({"", "用途39", "用途38"}, box.Items.Cast(Of String).Take(3))
        Assert.Equal("用途15", box.Items(25))
    End Sub

    <Fact>
    Public Sub CsvExportWritesTheTabNewestFirstInShiftJis()
        Dim f As Form1 = Start(Seed, "insert into データ (日付,タブ,カテゴリ,用途,金額) values ('20260101','生活費','食費','朝食',500),('20260102','趣味','本','小説',800),('20260103','生活費','日用品','洗剤',300)")
        ' SaveAs supplies the file name that the save dialog returns. The file is deleted first so
        ' that a file left by an earlier run cannot pass the test.
        SaveAs = IO.Path.Combine(Folder, "出力.csv")
        IO.File.Delete(SaveAs)

        Click(f, "dipBT0")

        ' Only tab 0's rows are written, newest ID first. Every value is quoted, lines end in
        ' CRLF, the header is unquoted, and the bytes are Shift-JIS.
        Dim expected As String = "日付,タブ名,カテゴリ名,用途,金額" & vbCrLf &
            """20260103"",""生活費"",""日用品"",""洗剤"",""300""" & vbCrLf &
            """20260101"",""生活費"",""食費"",""朝食"",""500""" & vbCrLf
        Assert.Equal(Text.Encoding.GetEncoding("shift_jis").GetBytes(expected), IO.File.ReadAllBytes(SaveAs))
        Assert.Equal({"ＣＳＶファイル出力しました。"}, Said)
    End Sub

    <Fact>
    Public Sub ClearBlanksTheRowsAfterYes()
        Dim f As Form1 = Start(Seed)
        Fill(f, 0, "食費", "スーパー", "1200")
        Fill(f, 14, "日用品", "洗剤", "300")

        ' No must leave the rows untouched. Yes must blank all 15 rows of the tab, 0 to 14.
        Answers.Enqueue(DialogResult.No)
        Click(f, "clrBT0")
        Assert.Equal("300", Find(Of TextBox)(f, "cstTB14").Text)

        Answers.Enqueue(DialogResult.Yes)
        Click(f, "clrBT0")
        For row As Integer = 0 To 14
            Assert.Equal("", Find(Of ComboBox)(f, "catCB" & row).Text & Find(Of ComboBox)(f, "ppsCB" & row).Text & Find(Of TextBox)(f, "cstTB" & row).Text)
        Next
    End Sub

    <Fact>
    Public Sub LaunchersShowTheirCaptionAndRunTheirProgram()
        Dim marks As String = IO.Path.Combine(Folder, "marks")
        IO.Directory.CreateDirectory(marks)
        For Each name As String In {"abs", "rel"}
            ' Each script touches its own .done file when run. chmod makes the script executable,
            ' and an old mark is deleted so only this run's can pass.
            IO.File.WriteAllText(IO.Path.Combine(marks, name & ".sh"), "#!/bin/sh" & vbLf & "touch " & marks & "/" & name & ".done" & vbLf)
            Process.Start("chmod", "+x " & marks & "/" & name & ".sh").WaitForExit()
            IO.File.Delete(IO.Path.Combine(marks, name & ".done"))
        Next
        ' Launcher 1 uses an absolute path and launcher 12 a path relative to the exe's folder.
        ' Launcher 2 has no entry, so its button must stay hidden.
        Dim f As Form1 = Start(Seed, "insert into パラメータ values ('ランチャーtit1','電卓'),('ランチャーpath1','" & marks & "/abs.sh')," &
            "('ランチャーtit12','メモ'),('ランチャーpath12','marks/rel.sh')")

        Assert.Equal("電卓", Find(Of Button)(f, "op1BT0").Text)
        Assert.True(Find(Of Button)(f, "op12BT0").Visible)
        Assert.False(Find(Of Button)(f, "op2BT0").Visible)
        Assert.Equal(573, f.Height)

        ' Away from the exe's folder, the relative path is taken from there.
        Environment.CurrentDirectory = "/"
        Click(f, "op1BT0")
        Click(f, "op12BT0")
        Dim wait As Stopwatch = Stopwatch.StartNew()
        ' And binds tighter than Or, so the wait ends when both marks exist or after 10 s. The
        ' launched programs run on their own, so they are polled for.
        Do Until IO.File.Exists(marks & "/abs.done") And IO.File.Exists(marks & "/rel.done") Or wait.ElapsedMilliseconds > 10000
            Threading.Thread.Sleep(100)
        Loop
        Assert.True(IO.File.Exists(marks & "/abs.done"))
        Assert.True(IO.File.Exists(marks & "/rel.done"))
    End Sub

    <Fact>
    Public Sub SecondTabRegistersUnderItsOwnName()
        Dim f As Form1 = Start(Seed)
        ' Picking the second tab sets Label4 to its name. Its first entry row is 15 and its first
        ' total is 20, so the entry is stored under 趣味.
        f.TabControl1.SelectedIndex = 1
        Assert.Equal("趣味", f.Label4.Text)
        Fill(f, 15, "本", "小説", "800")

        Click(f, "regBT1")

        Assert.Equal({"趣味|本|800"}, Sql("select タブ,カテゴリ,金額 from データ"))
        Assert.Equal("800", Total(f, 20))
    End Sub

End Class
