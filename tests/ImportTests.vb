''' <summary>Form1.autodownload against the ImportServer stand-in.</summary>
Public Class ImportTests

    <Fact>
    Public Sub ImportStoresNewerRecordsOnlyWithTheRightAccount()
        Dim records As String = IO.Path.Combine(Folder, "records.txt")
        ' The first line is the account. The three records are numbered 1 to 3.
        IO.File.WriteAllLines(records, {"user" & vbTab & "secret",
            "1" & vbTab & "20261201" & vbTab & "生活費" & vbTab & "食費" & vbTab & "朝食" & vbTab & "500",
            "2" & vbTab & "20261202" & vbTab & "生活費" & vbTab & "食費" & vbTab & "昼食" & vbTab & "700",
            "3" & vbTab & "20261203" & vbTab & "生活費" & vbTab & "日用品" & vbTab & "洗剤" & vbTab & "300"})
        ' The port is taken from the process ID, somewhere from 18000 to 18999.
        Dim port As Integer = 18000 + Process.GetCurrentProcess().Id Mod 1000
        Dim server As Process = Process.Start(New ProcessStartInfo("mono", IO.Path.Combine(Folder, "ImportServer.exe") & " " & port & " " & records) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Try
            ' Reading the "listening on" line waits until the listener is up.
            server.StandardOutput.ReadLine()
            Dim f As Form1 = Start("insert into パラメータ values ('url','http://127.0.0.1:" & port & "/import.php'),('uid','user'),('pas','secret')")

            ' The first import stores all three records and saves 3 as update. The second asks
            ' above 3 and stores 0. The wrong pas gets NG, its message, and no new row.
            f.autodownload()
            Assert.Equal({"20261201|生活費|食費|朝食|500", "20261202|生活費|食費|昼食|700", "20261203|生活費|日用品|洗剤|300"}, Sql("select 日付,タブ,カテゴリ,用途,金額 from データ order by ID"))
            Assert.Equal({"3"}, Sql("select 値 from パラメータ where パラメータ = 'update'"))

            f.autodownload()
            Sql("update パラメータ set 値 = 'wrong' where パラメータ = 'pas'")
            f.autodownload()
            Assert.Equal(3, Sql("select * from データ").Count)
            Assert.Equal({"データインポート件数：3件です。", "データインポート件数：0件です。", "ユーザＩＤもしくはパスワードに誤りがあります。"}, Said)
        Finally
            ' The server loops forever, so it is killed even when an assertion fails.
            server.Kill()
        End Try
    End Sub

End Class
