''' <summary>
''' Records amounts by date, tab, category and purpose in an Access database and shows running
''' totals per category. Form1_Load fills the date pickers, opens data.mdb beside the executable and
''' restores the saved window position. It then either shows Form3 and hides itself, when a パスワード
''' parameter row exists, or calls dispdata to build one tab page per タブ row. dispdata creates every
''' control at run time in shared arrays addressed as tab index times a stride (5 titles, 20
''' category rows, 15 input rows), and the click handlers find their rows through
''' TabControl1.SelectedIndex with the same strides. Label4 holds the selected tab's text, which is
''' the tab key in every query: regBT_Click writes the input rows to データ and 用途, setdisp refreshes
''' that tab's totals, and autodownload inserts rows fetched over HTTP into the same データ table.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Run-time control arrays, sized by dispdata from the number of tabs. Element tab*5+n is title
    ''' label n of a tab, tab*20+n is category row n and tab*15+n is input row n; every handler must
    ''' use the same strides or it will touch another tab's controls.
    ''' </summary>
    Dim titLB() As Label
    Dim catLB() As Label
    Dim tcsLB() As Label
    Dim catCB() As ComboBox
    Dim ppsCB() As ComboBox
    Dim cstTB() As TextBox
    ''' <summary>
    ''' The single-button arrays hold one element per tab, indexed directly by the tab's position in
    ''' TabControl1.
    ''' </summary>
    Dim setBT() As Button
    Dim repBT() As Button
    Dim regBT() As Button
    Dim dipBT() As Button
    Dim clrBT() As Button
    ''' <summary>
    ''' Launcher buttons, one of each per tab, laid out as three rows of five; the text of opN comes
    ''' from the ランチャーtitN parameter and a click runs the program stored under ランチャーpathN.
    ''' </summary>
    Dim op1BT() As Button
    Dim op2BT() As Button
    Dim op3BT() As Button
    Dim op4BT() As Button
    Dim op5BT() As Button
    Dim op6BT() As Button
    Dim op7BT() As Button
    Dim op8BT() As Button
    Dim op9BT() As Button
    Dim op10BT() As Button
    Dim op11BT() As Button
    Dim op12BT() As Button
    Dim op13BT() As Button
    Dim op14BT() As Button
    Dim op15BT() As Button

    ''' <summary>
    ''' Saves the window position to パラメータ so the next start restores it; while minimized, the
    ''' position it is restored to. Form1_Load inserts both rows when they are missing, so these
    ''' updates always have a row to hit.
    ''' </summary>
    Private Sub Form1_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Dim x As Integer = If(Me.WindowState = FormWindowState.Minimized, Me.RestoreBounds.X, Me.Location.X)
        Dim y As Integer = If(Me.WindowState = FormWindowState.Minimized, Me.RestoreBounds.Y, Me.Location.Y)
        DB.Execute("update パラメータ set 値 = '" & CStr(x) & "' where パラメータ = '帳簿x' ;")
        DB.Execute("update パラメータ set 値 = '" & CStr(y) & "' where パラメータ = '帳簿y' ;")
        End
    End Sub

    ''' <summary>
    ''' Runs once at startup; the date combos must be filled before anything else, because
    ''' regBT_Click builds the stored date straight from their texts.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim day As Integer
        Dim filepath As String
        Dim k As Integer
        Dim rprm1 As New ADODB.Recordset
        Dim rprm2 As New ADODB.Recordset
        Dim rprm3 As New ADODB.Recordset
        Dim xstr As String
        Dim mstr As String
        Dim sstr As String
        Dim y1 As Integer = Year(Now)

        ' Offers the previous, current and next year; index 1 is therefore the current year.
        For i As Integer = y1 - 1 To y1 + 1
            ComboBox1.Items.Add(CStr(i))
        Next
        ComboBox1.SelectedIndex = 1
        k = Month(Now)
        ' Months are stored as two-digit strings ("01" to "12") so that the concatenated date is
        ' always eight characters and compares correctly as text.
        For i As Integer = 1 To 12
            If i < 10 Then
                mstr = "0" & CStr(i)
            Else
                mstr = CStr(i)
            End If
            ComboBox2.Items.Add(mstr)
        Next
        ' Month(Now) runs 1 to 12, so k - 1 selects the matching item, e.g. month 3 selects "03".
        ComboBox2.SelectedIndex = k - 1
        day = Now.Day
        ' The day list holds "01" to "31" whatever month is selected; today's day is preselected
        ' by day - 1.
        For i As Integer = 1 To 31
            If i < 10 Then
                sstr = "0" & CStr(i)
            Else
                sstr = CStr(i)
            End If
            ComboBox3.Items.Add(sstr)
        Next
        ComboBox3.SelectedIndex = day - 1

        ' Folder of the running executable with a trailing backslash, so the database file name
        ' can be appended directly.
        filepath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\"
        DB.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & filepath & "data.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>;")
        ' The second column (Fields(1)) is read as the stored value; a missing row falls back to
        ' 0, which places the window at the desktop origin.
        rprm1.Open("select * from パラメータ where パラメータ = '帳簿x' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rprm1.EOF Then
            xstr = rprm1.Fields(1).Value.ToString
        Else
            xstr = "0"
            DB.Execute("insert into パラメータ (パラメータ,値) values('帳簿x','0') ;")
        End If
        rprm2.Open("select * from パラメータ where パラメータ = '帳簿y' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rprm2.EOF Then
            mstr = rprm2.Fields(1).Value.ToString
        Else
            mstr = "0"
            DB.Execute("insert into パラメータ (パラメータ,値) values('帳簿y','0') ;")
        End If
        ' CInt turns the stored strings into coordinates; a value that is not a number raises an
        ' InvalidCastException here.
        Me.SetDesktopLocation(CInt(xstr), CInt(mstr))

        ' Only the existence of a パスワード row is tested, not its value: if any row exists Form3 is
        ' shown and this form hidden, and dispdata is not called from here.
        rprm3.Open("select 値 from パラメータ where パラメータ = 'パスワード' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rprm3.EOF Then
            Form3.Show()
            Me.Hide()
        Else
            dispdata()
        End If

    End Sub

    ''' <summary>
    ''' Fetches records from a web service and appends them to データ, then remembers the last record
    ''' number so the next request can pass it back as cod.
    ''' </summary>
    Sub autodownload()

        Dim webc As New System.Net.WebClient 'ダウンロード用
        Dim bytesData As Byte() 'データ
        Dim uid As String
        Dim pas As String
        Dim updatecod As String
        Dim inpdoc As String
        Dim num As Integer
        Dim k As Integer
        Dim res As String
        Dim no As String
        Dim rprm1 As New ADODB.Recordset
        ' Field tags in the exact order they must appear on each response line; fld(0) to fld(4)
        ' line up with the 日付, タブ, カテゴリ, 用途 and 金額 columns of the insert.
        Dim tags() As String = {"day", "tab", "cat", "pur", "cst"}
        Dim fld(4) As String
        Dim pos As Integer
        Dim st As Integer
        Dim cmd As ADODB.Command
        ' Default address, replaced when a url parameter row exists.
        Dim url As String = "https://download.example/import.php"

        ' Each setting is read from its own パラメータ row; uid and pas stay Nothing when their rows
        ' are missing and then add nothing to the query string.
        rprm1.Open("select 値 from パラメータ where パラメータ = 'uid' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rprm1.EOF Then uid = rprm1.Fields(0).Value
        rprm1.Close()
        rprm1.Open("select 値 from パラメータ where パラメータ = 'pas' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rprm1.EOF Then pas = rprm1.Fields(0).Value
        rprm1.Close()
        rprm1.Open("select 値 from パラメータ where パラメータ = 'url' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rprm1.EOF Then url = rprm1.Fields(0).Value
        rprm1.Close()
        ' update holds the last record number received; 0 is sent when no download has been stored
        ' yet.
        rprm1.Open("select 値 from パラメータ where パラメータ = 'update' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rprm1.EOF Then
            updatecod = rprm1.Fields(0).Value
        Else
            updatecod = "0"
        End If
        rprm1.Close()

        bytesData = webc.DownloadData(url & "?uid=" & uid & "&pas=" & pas & "&cod=" & updatecod)
        ' The response bytes are decoded with the system's default ANSI code page, not a fixed
        ' encoding.
        inpdoc = System.Text.Encoding.Default.GetString(bytesData)
        ' "NG" and "None" are recognised only as the whole response; any other text is parsed as
        ' records.
        Select Case inpdoc
            Case "NG"
                MsgBox("ユーザＩＤもしくはパスワードに誤りがあります。", , "メッセージ")
                Exit Sub
            Case "None"
                MsgBox("データインポート件数：0件です。", , "メッセージ")
                Exit Sub
        End Select

        num = 0
        ' Each record must end with a line feed: IndexOf returns -1 for a final line without one,
        ' and Substring(0, -1) then throws.
        Do Until (inpdoc = "")
            k = inpdoc.IndexOf(Chr(10))
            res = inpdoc.Substring(0, k)
            inpdoc = inpdoc.Substring(k + 1)

            k = res.IndexOf("</no>")
            ' A record starts with "<no>": Substring(4) skips those four characters, and k - 4 is
            ' the length of the number before "</no>".
            no = res.Substring(4, k - 4)
            res = res.Substring(k + 5)
            pos = 0
            For f As Integer = 0 To 4
                ' st points just past the opening tag (its index plus the tag name plus the two
                ' angle brackets), e.g. "<day>X</day>" gives st = 0 + 3 + 2 = 5 and pos = 6, so
                ' fld(0) = "X". Searching from pos makes the tags match in order.
                st = res.IndexOf("<" & tags(f) & ">", pos) + tags(f).Length + 2
                pos = res.IndexOf("</" & tags(f) & ">", st)
                fld(f) = res.Substring(st, pos - st)
            Next

            ' A fresh Command is built for each record so its parameter list holds only this
            ' record's five values.
            cmd = New ADODB.Command
            cmd.ActiveConnection = DB
            cmd.CommandText = "insert into データ (日付,タブ,カテゴリ,用途,金額) values(?,?,?,?,?) ;"
            For f As Integer = 0 To 4
                ' Values go in as parameters rather than being pasted into the SQL; the size is
                ' forced to at least 1 because an empty field would otherwise give a zero-length
                ' variable-character parameter.
                cmd.Parameters.Append(cmd.CreateParameter("p" & CStr(f), ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(fld(f).Length, 1), fld(f)))
            Next
            cmd.Execute()
            num = num + 1
        Loop

        ' no still holds the number of the last record parsed. With an empty response the loop is
        ' skipped and no stays Nothing, which concatenates as an empty string.
        rprm1.Open("select 値 from パラメータ where パラメータ = 'update' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rprm1.EOF Then
            DB.Execute("update パラメータ set 値 = '" & sqlesc(no) & "' where パラメータ = 'update' ;")
        Else
            DB.Execute("insert into パラメータ (パラメータ,値) values('update','" & sqlesc(no) & "') ;")
        End If
        rprm1.Close()

        MsgBox("データインポート件数：" & CStr(num) & "件です。", , "メッセージ")

    End Sub

    ''' <summary>
    ''' Builds the whole tabbed interface: one tab page per タブ row in ID order, each with a title
    ''' row, up to 20 category total labels, 15 input rows and the command and launcher buttons.
    ''' </summary>
    Sub dispdata()

        Dim rtab As New ADODB.Recordset
        Dim rtit As New ADODB.Recordset
        Dim rcat As New ADODB.Recordset
        Dim rcst As New ADODB.Recordset
        Dim rprm As New ADODB.Recordset
        Dim btn As Integer
        Dim ckey As Integer
        Dim pkey As Integer
        Dim lmt As String
        Dim day As Integer
        Dim mon As Integer
        Dim yr As Integer
        Dim tcs2 As String
        Dim tcs3 As String
        Dim txp As TabPage

        ' Resets to the base height before the launcher rows are checked, since only those checks
        ' may enlarge the tab control and the form.
        TabControl1.Size = New Size(TabControl1.Size.Width, 435)
        Me.Size = New Size(Me.Size.Width, 515)

        rtab.Open("select count(*) from タブ ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        btn = rtab.Fields(0).Value
        ' An empty タブ table still produces one tab so the controls exist; that tab is captioned
        ' 未登録 and gets no categories.
        If btn = 0 Then btn = 1
        rtit.Open("select タブ名称 from タブ order by ID asc ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

        ' ReDim takes the upper bound, so each array gets one spare element beyond the btn *
        ' stride slots that are used.
        ReDim titLB(btn * 5)
        ReDim catLB(btn * 20)
        ReDim tcsLB(btn * 20)
        ReDim catCB(btn * 15)
        ReDim ppsCB(btn * 15)
        ReDim cstTB(btn * 15)
        ReDim setBT(btn)
        ReDim repBT(btn)
        ReDim regBT(btn)
        ReDim dipBT(btn)
        ReDim clrBT(btn)
        ReDim op1BT(btn)
        ReDim op2BT(btn)
        ReDim op3BT(btn)
        ReDim op4BT(btn)
        ReDim op5BT(btn)
        ReDim op6BT(btn)
        ReDim op7BT(btn)
        ReDim op8BT(btn)
        ReDim op9BT(btn)
        ReDim op10BT(btn)
        ReDim op11BT(btn)
        ReDim op12BT(btn)
        ReDim op13BT(btn)
        ReDim op14BT(btn)
        ReDim op15BT(btn)

        ' rtit is advanced once at the end of each pass, so tab index and タブ row stay in step; tab
        ' page index equals the array index used by the handlers.
        For tab As Integer = 0 To btn - 1
            txp = New TabPage()
            TabControl1.TabPages.Add(txp)
            ' rtab is still on its single count row, so 0 here means the タブ table is empty.
            If rtab.Fields(0).Value = 0 Then
                txp.Text = "未登録"
            Else
                txp.Text = rtit.Fields(0).Value.ToString
            End If

            '操作ボタン行
            titLB(tab * 5) = New Label
            titLB(tab * 5).Name = "titLB" & (tab * 5).ToString
            titLB(tab * 5).Location = New Point(3, 7)
            titLB(tab * 5).Size = New Size(88, 19)
            titLB(tab * 5).Text = "カテゴリ別"
            titLB(tab * 5).Font = New Font(titLB(tab * 5).Font.FontFamily, 12, FontStyle.Bold)
            titLB(tab * 5).TextAlign = ContentAlignment.MiddleCenter
            TabControl1.TabPages(tab).Controls.Add(titLB(tab * 5))

            titLB(tab * 5 + 1) = New Label
            titLB(tab * 5 + 1).Name = "titLB" & (tab * 5 + 1).ToString
            titLB(tab * 5 + 1).Location = New Point(91, 7)
            titLB(tab * 5 + 1).Size = New Size(88, 19)
            titLB(tab * 5 + 1).Text = "累計金額"
            titLB(tab * 5 + 1).Font = New Font(titLB(tab * 5 + 1).Font.FontFamily, 12, FontStyle.Bold)
            titLB(tab * 5 + 1).TextAlign = ContentAlignment.MiddleCenter
            TabControl1.TabPages(tab).Controls.Add(titLB(tab * 5 + 1))

            titLB(tab * 5 + 2) = New Label
            titLB(tab * 5 + 2).Name = "titLB" & (tab * 5 + 2).ToString
            titLB(tab * 5 + 2).Location = New Point(186, 7)
            titLB(tab * 5 + 2).Size = New Size(88, 19)
            titLB(tab * 5 + 2).Text = "カテゴリ"
            titLB(tab * 5 + 2).Font = New Font(titLB(tab * 5 + 2).Font.FontFamily, 12, FontStyle.Bold)
            titLB(tab * 5 + 2).TextAlign = ContentAlignment.MiddleCenter
            TabControl1.TabPages(tab).Controls.Add(titLB(tab * 5 + 2))

            titLB(tab * 5 + 3) = New Label
            titLB(tab * 5 + 3).Name = "titLB" & (tab * 5 + 3).ToString
            titLB(tab * 5 + 3).Location = New Point(271, 7)
            titLB(tab * 5 + 3).Size = New Size(192, 19)
            titLB(tab * 5 + 3).Text = "利用用途"
            titLB(tab * 5 + 3).Font = New Font(titLB(tab * 5 + 3).Font.FontFamily, 12, FontStyle.Bold)
            titLB(tab * 5 + 3).TextAlign = ContentAlignment.MiddleCenter
            TabControl1.TabPages(tab).Controls.Add(titLB(tab * 5 + 3))

            titLB(tab * 5 + 4) = New Label
            titLB(tab * 5 + 4).Name = "titLB" & (tab * 5 + 4).ToString
            titLB(tab * 5 + 4).Location = New Point(461, 7)
            titLB(tab * 5 + 4).Size = New Size(88, 19)
            titLB(tab * 5 + 4).Text = "金額"
            titLB(tab * 5 + 4).Font = New Font(titLB(tab * 5 + 4).Font.FontFamily, 12, FontStyle.Bold)
            titLB(tab * 5 + 4).TextAlign = ContentAlignment.MiddleCenter
            TabControl1.TabPages(tab).Controls.Add(titLB(tab * 5 + 4))

            ' Command buttons sit on one row at y 346; all tabs share one handler per button kind,
            ' and the handlers act on the selected tab.
            setBT(tab) = New Button
            setBT(tab).Name = "setBT" & tab.ToString
            setBT(tab).Location = New Point(184, 346)
            setBT(tab).Size = New Size(70, 29)
            setBT(tab).Text = "設定"
            TabControl1.TabPages(tab).Controls.Add(setBT(tab))
            AddHandler setBT(tab).Click, AddressOf Me.setBT_Click

            repBT(tab) = New Button
            repBT(tab).Name = "repBT" & tab.ToString
            repBT(tab).Location = New Point(254, 346)
            repBT(tab).Size = New Size(70, 29)
            repBT(tab).Text = "修正"
            TabControl1.TabPages(tab).Controls.Add(repBT(tab))
            AddHandler repBT(tab).Click, AddressOf Me.repBT_Click

            dipBT(tab) = New Button
            dipBT(tab).Name = "dipBT" & tab.ToString
            dipBT(tab).Location = New Point(324, 346)
            dipBT(tab).Size = New Size(70, 29)
            dipBT(tab).Text = "ＣＳＶ出力"
            TabControl1.TabPages(tab).Controls.Add(dipBT(tab))
            AddHandler dipBT(tab).Click, AddressOf Me.dipBT_Click

            regBT(tab) = New Button
            regBT(tab).Name = "regBT" & tab.ToString
            regBT(tab).Location = New Point(444, 346)
            regBT(tab).Size = New Size(105, 29)
            regBT(tab).Text = "登　録"
            TabControl1.TabPages(tab).Controls.Add(regBT(tab))
            AddHandler regBT(tab).Click, AddressOf Me.regBT_Click

            clrBT(tab) = New Button
            clrBT(tab).Name = "clrBT" & tab.ToString
            clrBT(tab).Location = New Point(394, 346)
            clrBT(tab).Size = New Size(50, 29)
            clrBT(tab).Text = "クリア"
            TabControl1.TabPages(tab).Controls.Add(clrBT(tab))
            AddHandler clrBT(tab).Click, AddressOf Me.clrBT_Click

            '７インチディスプレイ考慮ボタン1
            op1BT(tab) = New Button
            op1BT(tab).Name = "op1BT" & tab.ToString
            op1BT(tab).Location = New Point(479, 375)
            op1BT(tab).Size = New Size(70, 29)
            ' Launcher titles are global parameters read again for every tab, so each tab shows
            ' the same launcher buttons; an empty or missing title hides its button.
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit1' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs2 = rprm.Fields(1).Value.ToString
            Else
                tcs2 = ""
            End If
            rprm.Close()
            op1BT(tab).Text = tcs2
            TabControl1.TabPages(tab).Controls.Add(op1BT(tab))
            AddHandler op1BT(tab).Click, AddressOf Me.op1BT_Click
            If tcs2 = "" Then op1BT(tab).Visible = False

            '７インチディスプレイ考慮ボタン2
            op2BT(tab) = New Button
            op2BT(tab).Name = "op2BT" & tab.ToString
            op2BT(tab).Location = New Point(409, 375)
            op2BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit2' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs2 = rprm.Fields(1).Value.ToString
            Else
                tcs2 = ""
            End If
            rprm.Close()
            op2BT(tab).Text = tcs2
            TabControl1.TabPages(tab).Controls.Add(op2BT(tab))
            AddHandler op2BT(tab).Click, AddressOf Me.op2BT_Click
            If tcs2 = "" Then op2BT(tab).Visible = False

            '７インチディスプレイ考慮ボタン3
            op3BT(tab) = New Button
            op3BT(tab).Name = "op3BT" & tab.ToString
            op3BT(tab).Location = New Point(339, 375)
            op3BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit3' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs2 = rprm.Fields(1).Value.ToString
            Else
                tcs2 = ""
            End If
            rprm.Close()
            op3BT(tab).Text = tcs2
            TabControl1.TabPages(tab).Controls.Add(op3BT(tab))
            AddHandler op3BT(tab).Click, AddressOf Me.op3BT_Click
            If tcs2 = "" Then op3BT(tab).Visible = False

            '７インチディスプレイ考慮ボタン4
            op4BT(tab) = New Button
            op4BT(tab).Name = "op4BT" & tab.ToString
            op4BT(tab).Location = New Point(269, 375)
            op4BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit4' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs2 = rprm.Fields(1).Value.ToString
            Else
                tcs2 = ""
            End If
            rprm.Close()
            op4BT(tab).Text = tcs2
            TabControl1.TabPages(tab).Controls.Add(op4BT(tab))
            AddHandler op4BT(tab).Click, AddressOf Me.op4BT_Click
            If tcs2 = "" Then op4BT(tab).Visible = False

            '７インチディスプレイ考慮ボタン5
            op5BT(tab) = New Button
            op5BT(tab).Name = "op5BT" & tab.ToString
            op5BT(tab).Location = New Point(199, 375)
            op5BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit5' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs2 = rprm.Fields(1).Value.ToString
            Else
                tcs2 = ""
            End If
            rprm.Close()
            op5BT(tab).Text = tcs2
            TabControl1.TabPages(tab).Controls.Add(op5BT(tab))
            AddHandler op5BT(tab).Click, AddressOf Me.op5BT_Click
            If tcs2 = "" Then op5BT(tab).Visible = False

            '１５インチディスプレイ考慮ボタン1
            tcs2 = ""
            op6BT(tab) = New Button
            op6BT(tab).Name = "op6BT" & tab.ToString
            op6BT(tab).Location = New Point(479, 404)
            op6BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit6' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs3 = rprm.Fields(1).Value.ToString
            Else
                tcs3 = ""
            End If
            rprm.Close()
            op6BT(tab).Text = tcs3
            TabControl1.TabPages(tab).Controls.Add(op6BT(tab))
            AddHandler op6BT(tab).Click, AddressOf Me.op6BT_Click
            If tcs3 = "" Then
                op6BT(tab).Visible = False
            Else
                tcs2 = "on"
            End If

            '１５インチディスプレイ考慮ボタン2
            op7BT(tab) = New Button
            op7BT(tab).Name = "op7BT" & tab.ToString
            op7BT(tab).Location = New Point(409, 404)
            op7BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit7' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs3 = rprm.Fields(1).Value.ToString
            Else
                tcs3 = ""
            End If
            rprm.Close()
            op7BT(tab).Text = tcs3
            TabControl1.TabPages(tab).Controls.Add(op7BT(tab))
            AddHandler op7BT(tab).Click, AddressOf Me.op7BT_Click
            If tcs3 = "" Then
                op7BT(tab).Visible = False
            Else
                tcs2 = "on"
            End If

            '１５インチディスプレイ考慮ボタン3
            op8BT(tab) = New Button
            op8BT(tab).Name = "op8BT" & tab.ToString
            op8BT(tab).Location = New Point(339, 404)
            op8BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit8' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs3 = rprm.Fields(1).Value.ToString
            Else
                tcs3 = ""
            End If
            rprm.Close()
            op8BT(tab).Text = tcs3
            TabControl1.TabPages(tab).Controls.Add(op8BT(tab))
            AddHandler op8BT(tab).Click, AddressOf Me.op8BT_Click
            If tcs3 = "" Then
                op8BT(tab).Visible = False
            Else
                tcs2 = "on"
            End If

            '１５インチディスプレイ考慮ボタン4
            op9BT(tab) = New Button
            op9BT(tab).Name = "op9BT" & tab.ToString
            op9BT(tab).Location = New Point(269, 404)
            op9BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit9' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs3 = rprm.Fields(1).Value.ToString
            Else
                tcs3 = ""
            End If
            rprm.Close()
            op9BT(tab).Text = tcs3
            TabControl1.TabPages(tab).Controls.Add(op9BT(tab))
            AddHandler op9BT(tab).Click, AddressOf Me.op9BT_Click
            If tcs3 = "" Then
                op9BT(tab).Visible = False
            Else
                tcs2 = "on"
            End If

            '１５インチディスプレイ考慮ボタン5
            op10BT(tab) = New Button
            op10BT(tab).Name = "op10BT" & tab.ToString
            op10BT(tab).Location = New Point(199, 404)
            op10BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit10' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs3 = rprm.Fields(1).Value.ToString
            Else
                tcs3 = ""
            End If
            rprm.Close()
            op10BT(tab).Text = tcs3
            TabControl1.TabPages(tab).Controls.Add(op10BT(tab))
            AddHandler op10BT(tab).Click, AddressOf Me.op10BT_Click
            If tcs3 = "" Then
                op10BT(tab).Visible = False
            Else
                tcs2 = "on"
            End If

            ' A second launcher row in use grows the tab control and the form by 29 pixels, one
            ' button height, e.g. 435 to 464 and 515 to 544.
            If tcs2 = "on" Then
                TabControl1.Size = New Size(TabControl1.Size.Width, 464)
                Me.Size = New Size(Me.Size.Width, 544)
            End If

            '２１インチディスプレイ考慮ボタン1
            tcs2 = ""
            op11BT(tab) = New Button
            op11BT(tab).Name = "op11BT" & tab.ToString
            op11BT(tab).Location = New Point(479, 433)
            op11BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit11' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs3 = rprm.Fields(1).Value.ToString
            Else
                tcs3 = ""
            End If
            rprm.Close()
            op11BT(tab).Text = tcs3
            TabControl1.TabPages(tab).Controls.Add(op11BT(tab))
            AddHandler op11BT(tab).Click, AddressOf Me.op11BT_Click
            If tcs3 = "" Then
                op11BT(tab).Visible = False
            Else
                tcs2 = "on"
            End If

            '２１インチディスプレイ考慮ボタン2
            op12BT(tab) = New Button
            op12BT(tab).Name = "op12BT" & tab.ToString
            op12BT(tab).Location = New Point(409, 433)
            op12BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit12' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs3 = rprm.Fields(1).Value.ToString
            Else
                tcs3 = ""
            End If
            rprm.Close()
            op12BT(tab).Text = tcs3
            TabControl1.TabPages(tab).Controls.Add(op12BT(tab))
            AddHandler op12BT(tab).Click, AddressOf Me.op12BT_Click
            If tcs3 = "" Then
                op12BT(tab).Visible = False
            Else
                tcs2 = "on"
            End If

            '２１インチディスプレイ考慮ボタン3
            op13BT(tab) = New Button
            op13BT(tab).Name = "op13BT" & tab.ToString
            op13BT(tab).Location = New Point(339, 433)
            op13BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit13' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs3 = rprm.Fields(1).Value.ToString
            Else
                tcs3 = ""
            End If
            rprm.Close()
            op13BT(tab).Text = tcs3
            TabControl1.TabPages(tab).Controls.Add(op13BT(tab))
            AddHandler op13BT(tab).Click, AddressOf Me.op13BT_Click
            If tcs3 = "" Then
                op13BT(tab).Visible = False
            Else
                tcs2 = "on"
            End If

            '２１インチディスプレイ考慮ボタン4
            op14BT(tab) = New Button
            op14BT(tab).Name = "op14BT" & tab.ToString
            op14BT(tab).Location = New Point(269, 433)
            op14BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit14' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs3 = rprm.Fields(1).Value.ToString
            Else
                tcs3 = ""
            End If
            rprm.Close()
            op14BT(tab).Text = tcs3
            TabControl1.TabPages(tab).Controls.Add(op14BT(tab))
            AddHandler op14BT(tab).Click, AddressOf Me.op14BT_Click
            If tcs3 = "" Then
                op14BT(tab).Visible = False
            Else
                tcs2 = "on"
            End If

            '２１インチディスプレイ考慮ボタン5
            op15BT(tab) = New Button
            op15BT(tab).Name = "op15BT" & tab.ToString
            op15BT(tab).Location = New Point(199, 433)
            op15BT(tab).Size = New Size(70, 29)
            rprm.Open("select * from パラメータ where パラメータ = 'ランチャーtit15' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rprm.EOF Then
                tcs3 = rprm.Fields(1).Value.ToString
            Else
                tcs3 = ""
            End If
            rprm.Close()
            op15BT(tab).Text = tcs3
            TabControl1.TabPages(tab).Controls.Add(op15BT(tab))
            AddHandler op15BT(tab).Click, AddressOf Me.op15BT_Click
            If tcs3 = "" Then
                op15BT(tab).Visible = False
            Else
                tcs2 = "on"
            End If

            If tcs2 = "on" Then
                TabControl1.Size = New Size(TabControl1.Size.Width, 493)
                Me.Size = New Size(Me.Size.Width, 573)
            End If

            ' rtit is at EOF only when タブ is empty; otherwise the per-tab parameter named after
            ' the tab plus "_lmt" gives the day of the month from which totals are counted.
            If Not rtit.EOF Then
                rprm.Open("select 値 from パラメータ where パラメータ = '" & sqlesc(rtit.Fields(0).Value.ToString) & "_lmt' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rprm.EOF Then
                    lmt = rprm.Fields(0).Value
                Else
                    lmt = "0"
                End If
                rprm.Close()
            Else
                lmt = "0"
            End If

            ' A positive limit day becomes a yyyyMMdd start date. If the day has not yet come this
            ' month the previous month is used, and DateSerial with month - 1 rolls January back
            ' to December of the previous year. E.g. limit 25 on the 10th of month 3 gives year &
            ' "0225".
            If CInt(lmt) > 0 Then
                day = Now.Day

                If CInt(lmt) > day Then
                    yr = Year(DateSerial(Year(Now), Month(Now) - 1, 1))
                    mon = Month(DateSerial(Year(Now), Month(Now) - 1, 1))
                Else
                    yr = Year(Now)
                    mon = Month(Now)
                End If

                If CInt(lmt) < 10 Then
                    lmt = "0" & lmt
                End If

                If mon < 10 Then
                    lmt = "0" & mon & lmt
                Else
                    lmt = mon & lmt
                End If
                lmt = yr & lmt
            End If
            ' Zero means no limit; otherwise the condition compares 日付 as text, which works
            ' because dates are stored as eight-digit yyyyMMdd strings.
            If lmt = "0" Then
                lmt = ""
            Else
                lmt = " and 日付 >= '" & lmt & "'"
            End If

            If Not rtit.EOF Then
                rcat.Open("select カテゴリ名称,開始,終了 from カテゴリ where タブ名称 = '" & sqlesc(rtit.Fields(0).Value.ToString) & "' order by ID asc ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

                ' Exactly 20 rows are created per tab; categories beyond the twentieth are not
                ' shown, and rows with no category stay hidden.
                For cat As Integer = 0 To 19
                    catLB(cat + tab * 20) = New Label
                    catLB(cat + tab * 20).Name = "catLB" & (cat + tab * 20).ToString
                    catLB(cat + tab * 20).Location = New Point(3, 27 + 19 * cat)
                    catLB(cat + tab * 20).Size = New Size(88, 19)
                    catLB(cat + tab * 20).BackColor = Color.FromArgb(255, 255, 192)
                    catLB(cat + tab * 20).TextAlign = ContentAlignment.MiddleRight
                    TabControl1.TabPages(tab).Controls.Add(catLB(cat + tab * 20))
                    If Not rcat.EOF Then
                        ' 開始 = 99 marks a leaf category whose total comes from データ; any other
                        ' value makes the row a subtotal, shown in bold.
                        If rcat.Fields(1).Value = 99 Then
                            catLB(cat + tab * 20).Font = New Font(catLB(cat + tab * 20).Font.FontFamily, 10)
                        Else
                            catLB(cat + tab * 20).Font = New Font(catLB(cat + tab * 20).Font.FontFamily, 10, FontStyle.Bold)
                        End If
                        catLB(cat + tab * 20).Text = rcat.Fields(0).Value.ToString
                    Else
                        catLB(cat + tab * 20).Visible = False
                    End If

                    tcsLB(cat + tab * 20) = New Label
                    tcsLB(cat + tab * 20).Name = "tcsLB" & (cat + tab * 20).ToString
                    tcsLB(cat + tab * 20).Location = New Point(90, 27 + 19 * cat)
                    tcsLB(cat + tab * 20).Size = New Size(89, 19)
                    tcsLB(cat + tab * 20).BackColor = Color.FromArgb(192, 255, 192)
                    tcsLB(cat + tab * 20).BorderStyle = BorderStyle.Fixed3D
                    tcsLB(cat + tab * 20).TextAlign = ContentAlignment.MiddleRight
                    TabControl1.TabPages(tab).Controls.Add(tcsLB(cat + tab * 20))
                    If Not rcat.EOF Then
                        If rcat.Fields(1).Value = 99 Then
                            tcsLB(cat + tab * 20).Font = New Font(tcsLB(cat + tab * 20).Font.FontFamily, 10)
                            ' Leaf total: sum of 金額 for this tab and category, filtered by the
                            ' limit date. With no rows the sum is Null, so IsNumeric fails and "0"
                            ' is shown.
                            rcst.Open("select sum(金額) from データ where タブ = '" & sqlesc(rtit.Fields(0).Value.ToString) & "' and カテゴリ = '" & sqlesc(rcat.Fields(0).Value.ToString) & "'" & lmt & " ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                            If IsNumeric(rcst.Fields(0).Value) Then
                                tcsLB(cat + tab * 20).Text = kamm(rcst.Fields(0).Value)
                            Else
                                tcsLB(cat + tab * 20).Text = "0"
                            End If
                            rcst.Close()
                        Else
                            tcsLB(cat + tab * 20).Font = New Font(tcsLB(cat + tab * 20).Font.FontFamily, 10, FontStyle.Bold)
                            ' Subtotal: 開始 and 終了 are row positions within the same tab, and the
                            ' shown totals of those rows are added up. The rows must be earlier in
                            ' ID order so their text is already filled, e.g. rows 0 and 1 showing
                            ' 1,200 and 300 make a subtotal of 0 to 1 show 1,500.
                            pkey = rcat.Fields(1).Value
                            ckey = rcat.Fields(2).Value
                            tcsLB(cat + tab * 20).Text = "0"
                            For tgt As Integer = pkey To ckey
                                tcsLB(cat + tab * 20).Text = CInt(tcsLB(cat + tab * 20).Text) + CInt(tcsLB(tgt + tab * 20).Text)
                            Next
                            tcsLB(cat + tab * 20).Text = kamm(CInt(tcsLB(cat + tab * 20).Text))
                        End If
                        rcat.MoveNext()
                    Else
                        tcsLB(cat + tab * 20).Visible = False
                    End If
                Next
                rcat.Close()
            End If

            '入力行
            For add As Integer = 0 To 14
                catCB(add + tab * 15) = New ComboBox
                catCB(add + tab * 15).Name = "catCB" & (add + tab * 15).ToString
                catCB(add + tab * 15).Location = New Point(185, 26 + 21 * add)
                catCB(add + tab * 15).Size = New Size(89, 20)
                catCB(add + tab * 15).Font = New Font(catCB(add + tab * 15).Font.FontFamily, 10)
                catCB(add + tab * 15).DropDownStyle = ComboBoxStyle.DropDownList
                ' The blank first item lets index 0 mean "no category"; regBT_Click and
                ' clrBT_Click reset rows by selecting index 0.
                catCB(add + tab * 15).Items.Add("")
                If Not rtit.EOF Then
                    ' Only leaf categories (開始 = 99) are offered for input, since subtotal rows
                    ' are computed, not entered.
                    rcat.Open("select カテゴリ名称 from カテゴリ where タブ名称 = '" & sqlesc(rtit.Fields(0).Value.ToString) & "' and 開始 = 99 order by ID asc ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                    If Not rcat.EOF Then
                        Do
                            catCB(add + tab * 15).Items.Add(rcat.Fields(0).Value.ToString)
                            rcat.MoveNext()
                        Loop Until rcat.EOF
                    End If
                    rcat.Close()
                End If
                TabControl1.TabPages(tab).Controls.Add(catCB(add + tab * 15))

                ' The purpose box is editable so a new purpose can be typed; its list is rebuilt
                ' on each click by ppsCB_Click, which finds the matching category box through the
                ' number in its Name.
                ppsCB(add + tab * 15) = New ComboBox
                ppsCB(add + tab * 15).Name = "ppsCB" & (add + tab * 15).ToString
                ppsCB(add + tab * 15).Location = New Point(274, 26 + 21 * add)
                ppsCB(add + tab * 15).Size = New Size(189, 20)
                ppsCB(add + tab * 15).Font = New Font(ppsCB(add + tab * 15).Font.FontFamily, 10)
                AddHandler ppsCB(add + tab * 15).Click, AddressOf Me.ppsCB_Click
                TabControl1.TabPages(tab).Controls.Add(ppsCB(add + tab * 15))

                cstTB(add + tab * 15) = New TextBox
                cstTB(add + tab * 15).Name = "cstTB" & (add + tab * 15).ToString
                cstTB(add + tab * 15).Location = New Point(464, 26 + 21 * add)
                cstTB(add + tab * 15).Size = New Size(85, 20)
                cstTB(add + tab * 15).Font = New Font(cstTB(add + tab * 15).Font.FontFamily, 10)
                cstTB(add + tab * 15).TextAlign = HorizontalAlignment.Right
                TabControl1.TabPages(tab).Controls.Add(cstTB(add + tab * 15))
            Next

            If Not rtit.EOF Then rtit.MoveNext()
        Next

        ' Label4 takes the selected tab's text; setdisp, regBT_Click, dipBT_Click and ppsCB_Click
        ' all use it as the tab name in their queries.
        If TabControl1.TabCount <> 0 Then
            Label4.Text = TabControl1.SelectedTab.Text
        End If

    End Sub

    ''' <summary>
    ''' Formats an integer with a comma every three digits by cutting three-character groups from
    ''' the right. E.g. -1234567: sign -1, "1234567" becomes ",567", then ",234,567", leaving "1",
    ''' so the result is "-1,234,567". Integer.MinValue cannot be negated and raises an
    ''' OverflowException.
    ''' </summary>
    Function kamm(ByVal d As Integer) As String

        Dim str1 As String
        Dim str2 As String
        Dim sg As Integer

        If d < 0 Then
            sg = -1
        Else
            sg = 1
        End If

        d = d * sg
        str1 = CStr(d)
        str2 = ""

        Do While Len(str1) > 3
            str2 = "," & Microsoft.VisualBasic.Right(str1, 3) & str2
            str1 = str1.Substring(0, Len(str1) - 3)
        Loop

        str2 = str1 & str2
        If sg < 0 Then str2 = "-" & str2
        kamm = str2

    End Function

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a '...' SQL literal, e.g. a'b becomes
    ''' a''b; Nothing is passed through unchanged.
    ''' </summary>
    Function sqlesc(ByVal s As String) As String
        If s Is Nothing Then Return s
        Return s.Replace("'", "''")
    End Function

    Private Sub setBT_Click(sender As Object, e As EventArgs)
        Form2.Show()
    End Sub

    ''' <summary>
    ''' Validates the 15 input rows of the selected tab, then stores each complete row and refreshes
    ''' the totals; nothing is written when any row fails.
    ''' </summary>
    Private Sub regBT_Click(sender As Object, e As EventArgs)

        Dim dtt As String
        Dim fbl As String
        Dim key As Integer
        Dim btn As Integer
        Dim rprp As New ADODB.Recordset

        key = TabControl1.SelectedIndex
        fbl = "none"
        For add As Integer = 0 To 14
            ' A row with all three fields empty is ignored. A partly filled row sets error1, and a
            ' full row with a non-numeric amount sets error2. Both overwrite any earlier flag, so
            ' the last bad row decides the message, while exist is set only if no flag is set yet.
            If catCB(add + key * 15).Text = "" Or ppsCB(add + key * 15).Text = "" Or cstTB(add + key * 15).Text = "" Then
                If Not catCB(add + key * 15).Text = "" Or Not ppsCB(add + key * 15).Text = "" Or Not cstTB(add + key * 15).Text = "" Then
                    fbl = "error1"
                End If
            Else
                If Not IsNumeric(cstTB(add + key * 15).Text) Then
                    fbl = "error2"
                ElseIf fbl = "none" Then
                    fbl = "exist"
                End If
            End If
        Next
        ' With no rows to store, the button acts as a refresh, recomputing the totals after a yes.
        If fbl = "none" Then
            btn = MsgBox("最新情報に更新しますか。", vbYesNo, "メッセージ")
            If btn = vbYes Then
                setdisp()
            End If
            Exit Sub
        End If
        If fbl = "error1" Then
            MsgBox("入力必須項目が未入力です。カテゴリ・利用用途・金額ともに入力必須です。", , "メッセージ")
            Exit Sub
        End If
        If fbl = "error2" Then
            MsgBox("金額欄は半角数字を入力してください。", , "メッセージ")
            Exit Sub
        End If

        ' One timestamp is shared by all rows of this registration; a two-digit row number is
        ' appended to it below.
        dtt = Format(Now, "yyyyMMddHHmmss")

        For add As Integer = 0 To 14

            If catCB(add + key * 15).Text = "" Then Continue For
            ' The date is the three combo texts joined as yyyyMMdd; the amount has already passed
            ' IsNumeric and is inserted as written.
            DB.Execute("insert into データ (日付,タブ,カテゴリ,用途,金額) values('" & ComboBox1.Text & ComboBox2.Text & ComboBox3.Text & "','" & sqlesc(Label4.Text) & "','" & sqlesc(catCB(add + key * 15).Text) & "','" & sqlesc(ppsCB(add + key * 15).Text) & "','" & cstTB(add + key * 15).Text & "') ;")

            ' fbl is reused as the zero-padded row number, so the 16-character code orders rows of
            ' one registration by position, and later registrations above earlier ones.
            If add < 10 Then
                fbl = "0" & CStr(add)
            Else
                fbl = CStr(add)
            End If
            rprp.Open("select * from 用途 where タブ名称 = '" & sqlesc(Label4.Text) _
                      & "' and カテゴリ名称 = '" & sqlesc(catCB(add + key * 15).Text) _
                      & "' and 用途名称 = '" & sqlesc(ppsCB(add + key * 15).Text) _
                      & "' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

            ' Each purpose is kept once per tab and category; using it again only refreshes its
            ' code, so ppsCB_Click lists recently used purposes first.
            If Not rprp.EOF Then
                DB.Execute("update 用途 set コード = '" & dtt & fbl _
                    & "' where タブ名称 = '" & sqlesc(Label4.Text) _
                    & "' and カテゴリ名称 = '" & sqlesc(catCB(add + key * 15).Text) _
                    & "' and 用途名称 = '" & sqlesc(ppsCB(add + key * 15).Text) _
                    & "' ;")
            Else
                DB.Execute("insert into 用途 (タブ名称,カテゴリ名称,コード,用途名称) values('" & sqlesc(Label4.Text) _
                           & "','" & sqlesc(catCB(add + key * 15).Text) _
                           & "','" & dtt & fbl _
                           & "','" & sqlesc(ppsCB(add + key * 15).Text) _
                           & "') ;")
            End If
            rprp.Close()
        Next

        ' Clears the rows only after every insert has been done, then recomputes the totals of
        ' this tab.
        For add As Integer = 0 To 14
            catCB(add + key * 15).SelectedIndex = 0
            ppsCB(add + key * 15).Text = ""
            cstTB(add + key * 15).Text = ""
        Next
        setdisp()
    End Sub

    ''' <summary>
    ''' Recomputes the total labels of the selected tab, using the same limit-date rule as dispdata,
    ''' so that new entries show without rebuilding the tabs.
    ''' </summary>
    Sub setdisp()

        Dim rcat As New ADODB.Recordset
        Dim rcst As New ADODB.Recordset
        Dim rprm As New ADODB.Recordset
        Dim lmt As String
        Dim day As Integer
        Dim mon As Integer
        Dim yr As Integer
        Dim tgt As Integer
        Dim key As Integer
        Dim ckey As Integer
        Dim pkey As Integer

        ' The limit is looked up by the selected tab's name plus "_lmt"; a missing row means no
        ' date filter.
        rprm.Open("select 値 from パラメータ where パラメータ = '" & sqlesc(Label4.Text) & "_lmt' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rprm.EOF Then
            lmt = rprm.Fields(0).Value
        Else
            lmt = "0"
        End If
        If CInt(lmt) > 0 Then
            day = Now.Day

            If CInt(lmt) > day Then
                yr = Year(DateSerial(Year(Now), Month(Now) - 1, 1))
                mon = Month(DateSerial(Year(Now), Month(Now) - 1, 1))
            Else
                yr = Year(Now)
                mon = Month(Now)
            End If

            If CInt(lmt) < 10 Then
                lmt = "0" & lmt
            End If

            If mon < 10 Then
                lmt = "0" & mon & lmt
            Else
                lmt = mon & lmt
            End If
            lmt = yr & lmt
        End If
        If lmt = "0" Then
            lmt = ""
        Else
            lmt = " and 日付 >= '" & lmt & "'"
        End If
        rprm.Close()

        ' Labels are addressed as tgt + key * 20, with tgt following the category rows in ID
        ' order, just as dispdata laid them out. Only the first 20 categories have labels.
        key = TabControl1.SelectedIndex
        tgt = 0

        rcat.Open("select カテゴリ名称,開始,終了 from カテゴリ where タブ名称 = '" & sqlesc(Label4.Text) & "' order by ID asc ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        ' Stops at 20 because each tab has only 20 total labels.
        Do Until rcat.EOF Or tgt = 20
            If rcat.Fields(1).Value = 99 Then
                rcst.Open("select sum(金額) from データ where タブ = '" & sqlesc(Label4.Text) & "' and カテゴリ = '" & sqlesc(rcat.Fields(0).Value.ToString) & "'" & lmt & " ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                If IsNumeric(rcst.Fields(0).Value) Then
                    tcsLB(tgt + key * 20).Text = kamm(rcst.Fields(0).Value)
                Else
                    tcsLB(tgt + key * 20).Text = "0"
                End If
                rcst.Close()
            Else
                pkey = rcat.Fields(1).Value
                ckey = rcat.Fields(2).Value
                tcsLB(tgt + key * 20).Text = "0"
                ' Subtotals read the labels already written in this pass, so their source rows
                ' must come earlier in ID order, as in dispdata.
                For add As Integer = pkey To ckey
                    tcsLB(tgt + key * 20).Text = CInt(tcsLB(tgt + key * 20).Text) + CInt(tcsLB(add + key * 20).Text)
                Next
                tcsLB(tgt + key * 20).Text = kamm(CInt(tcsLB(tgt + key * 20).Text))
            End If
            tgt = tgt + 1
            rcat.MoveNext()
        Loop

    End Sub

    Private Sub repBT_Click(sender As Object, e As EventArgs)
        Form4.Show()
    End Sub

    ''' <summary>
    ''' Writes the selected tab's データ rows, newest ID first, to a Shift_JIS CSV file chosen by the
    ''' user.
    ''' </summary>
    Private Sub dipBT_Click(sender As Object, e As EventArgs)

        Dim rres As New ADODB.Recordset

        Dim dlg As New SaveFileDialog()
        '[ダイアログボックスのタイトル]を設定する
        dlg.Title = "ＣＳＶ出力"
        '[初期表示するディレクトリ]を指定する
        dlg.InitialDirectory = "C:\"
        '[[ファイルの種類]に表示する選択肢を指定する
        dlg.Filter = "ＣＳＶファイル|*.csv"

        '[ダイアログを表示する
        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then

            Dim objW As New System.IO.StreamWriter( _
                dlg.FileName, False, System.Text.Encoding.GetEncoding("shift_jis"))

            ' Header with CRLF line endings; the data rows below follow the same column order.
            objW.Write("日付,タブ名,カテゴリ名,用途,金額" & Chr(13) & Chr(10))

            rres.Open("select * from データ where タブ = '" & sqlesc(Label4.Text) & "' order by ID desc ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

            If Not rres.EOF Then

                Do
                    ' Fields 1 to 5 are read as date, tab, category, purpose and amount, each
                    ' wrapped in double quotes. 金額 goes through CStr so that + joins text instead
                    ' of adding numbers.
                    objW.Write(Chr(34) + rres.Fields(1).Value + Chr(34) + "," + Chr(34) + rres.Fields(2).Value + Chr(34) + "," + Chr(34) + rres.Fields(3).Value + Chr(34) + "," + Chr(34) + rres.Fields(4).Value + Chr(34) + "," + Chr(34) + CStr(rres.Fields(5).Value) + Chr(34) + Chr(13) + Chr(10))
                    rres.MoveNext()
                Loop Until rres.EOF
            End If
            objW.Close()
        End If
        MsgBox("ＣＳＶファイル出力しました。", , "メッセージ")

    End Sub

    ''' <summary>
    ''' After confirmation, empties the 15 input rows of the selected tab without touching the
    ''' database.
    ''' </summary>
    Private Sub clrBT_Click(sender As Object, e As EventArgs)
        Dim item As Integer
        Dim key As Integer

        item = MsgBox("入力情報をクリアします。よろしいですか。", vbYesNo, "メッセージ")
        If item = vbYes Then
            key = TabControl1.SelectedIndex
            For add As Integer = 0 To 14
                catCB(add + key * 15).SelectedIndex = 0
                ppsCB(add + key * 15).Text = ""
                cstTB(add + key * 15).Text = ""
            Next
        End If
    End Sub

    ''' <summary>
    ''' Dispose raises the Disposed event, so a yes runs Form1_Disposed, which saves the window
    ''' position and ends the program.
    ''' </summary>
    Private Sub endBT_Click(sender As Object, e As EventArgs)

        Dim item As Integer
        item = MsgBox("終了します。よろしいですか。", vbYesNo, "メッセージ")
        If item = vbYes Then Me.Dispose()

    End Sub

    ''' <summary>
    ''' Runs the program whose path is stored in the パラメータ row named s. The path is tried as given,
    ''' then relative to the executable's folder; if neither file exists nothing happens.
    ''' </summary>
    Sub runchar(ByVal s As String)
        Dim rprm As New ADODB.Recordset
        Dim path1 As String
        Dim filepath As String
        rprm.Open("select * from パラメータ where パラメータ = '" & s & "' ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rprm.EOF Then
            path1 = rprm.Fields(1).Value.ToString
        Else
            path1 = ""
        End If
        ' File.Exists is false for an empty path, so a missing row falls through to the relative
        ' check, which then tests only the executable folder itself.
        If System.IO.File.Exists(path1) Then
            Shell(path1, AppWinStyle.NormalFocus)
        Else '相対パス
            filepath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\"
            If System.IO.File.Exists(filepath & path1) Then
                Shell(filepath & path1, AppWinStyle.NormalFocus)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each launcher button passes its own number, matching the ランチャーtitN title that dispdata put
    ''' on it.
    ''' </summary>
    Private Sub op1BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath1")
    End Sub

    Private Sub op2BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath2")
    End Sub

    Private Sub op3BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath3")
    End Sub

    Private Sub op4BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath4")
    End Sub

    Private Sub op5BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath5")
    End Sub

    Private Sub op6BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath6")
    End Sub

    Private Sub op7BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath7")
    End Sub

    Private Sub op8BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath8")
    End Sub

    Private Sub op9BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath9")
    End Sub

    Private Sub op10BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath10")
    End Sub

    Private Sub op11BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath11")
    End Sub

    Private Sub op12BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath12")
    End Sub

    Private Sub op13BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath13")
    End Sub

    Private Sub op14BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath14")
    End Sub

    Private Sub op15BT_Click(sender As Object, e As EventArgs)
        runchar("ランチャーpath15")
    End Sub

    ''' <summary>
    ''' Keeps Label4 in step with the visible tab, since all queries identify the tab by that text.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.TabCount <> 0 Then
            Label4.Text = TabControl1.SelectedTab.Text
        End If
    End Sub

    ''' <summary>
    ''' Refills the clicked purpose box with the purposes recorded for its row's category, most
    ''' recent code first.
    ''' </summary>
    Private Sub ppsCB_Click(sender As Object, e As EventArgs)

        Dim key As Integer
        Dim keystr As String
        Dim rprp As New ADODB.Recordset

        ' sender is used late-bound; its Name is "ppsCB" plus the global row index, so
        ' Substring(5) yields that index, e.g. "ppsCB17" gives 17, tab 1 row 2, whose category box
        ' is catCB(17).
        keystr = sender.name
        key = keystr.Substring(5)
        sender.items.clear()
        ' The blank first entry lets the user pick an empty purpose; at most 25 recorded purposes
        ' are added after it.
        sender.Items.Add("")
        rprp.Open("select 用途名称 from 用途 where タブ名称 = '" & sqlesc(Label4.Text) _
                  & "' and カテゴリ名称 = '" & sqlesc(catCB(key).Text) _
                  & "' order by コード desc ;", DB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rprp.EOF Then
            For add As Integer = 0 To 24
                sender.Items.Add(rprp.Fields(0).Value.ToString)
                rprp.MoveNext()
                If rprp.EOF Then Exit For
            Next
        End If
        rprp.Close()

    End Sub

End Class
