' Stand-in for the import web service that Form1.autodownload asks; it is not the real service.
' Start: mono ImportServer.exe PORT FILE. It listens on 127.0.0.1:PORT and serves
' import.php?uid=…&pas=…&cod=…. FILE is UTF-8: its first line is "uid<TAB>pas", each other line
' a record "no<TAB>day<TAB>tab<TAB>cat<TAB>pur<TAB>cst" with a whole number as no.
' The answer, in UTF-8: NG for a wrong uid or pas; None when no record has a number above cod;
' else one line per newer record, each ending in LF.
Module ImportServer

    Sub Main(ByVal args() As String)
        Dim lines() As String = IO.File.ReadAllLines(args(1), Text.Encoding.UTF8)
        Dim account() As String = lines(0).Split(ControlChars.Tab)
        Dim tags() As String = {"no", "day", "tab", "cat", "pur", "cst"}
        Dim listener As New Net.HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("listening on " & args(0))
        Do
            Dim context As Net.HttpListenerContext = listener.GetContext()
            Dim query As Specialized.NameValueCollection = context.Request.QueryString
            Dim body As New Text.StringBuilder
            If query("uid") <> account(0) OrElse query("pas") <> account(1) Then
                body.Append("NG")
            Else
                For Each record As String In lines.Skip(1)
                    Dim fields() As String = record.Split(ControlChars.Tab)
                    If CLng(fields(0)) <= CLng(query("cod")) Then Continue For
                    For f As Integer = 0 To tags.Length - 1
                        body.Append("<" & tags(f) & ">" & fields(f) & "</" & tags(f) & ">")
                    Next
                    body.Append(ControlChars.Lf)
                Next
                If body.Length = 0 Then body.Append("None")
            End If
            Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes(body.ToString())
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub

End Module
