Imports System.Reflection
Imports Mono.Data.Sqlite

''' <summary>
''' What the tests share: data.mdb made anew beside the exe, the program's forms started afresh, and
''' answers to the message boxes and the save dialog that the program shows.
''' </summary>
Module Ledger
    Public ReadOnly Folder As String = IO.Path.GetDirectoryName(GetType(Form1).Assembly.Location)
    Public ReadOnly Today As String = Format(Now, "yyyyMMdd")
    ''' <summary>The texts of the message boxes shown since Fresh, in order.</summary>
    Public Said As New List(Of String)
    ''' <summary>The answers to give them; when none is left, OK.</summary>
    Public Answers As New Queue(Of DialogResult)
    ''' <summary>The file name to give the save dialog.</summary>
    Public SaveAs As String
    Private answerer As Timer

    ''' <summary>
    ''' Makes data.mdb from data.sql and seed, and drops the forms that earlier tests used (closing
    ''' Form1 would end the process), so the next use of Form1 loads anew.
    ''' </summary>
    Sub Fresh(ByVal ParamArray seed() As String)
        IO.File.Delete(Folder & "/data.mdb")
        Sql(IO.File.ReadAllText(Folder & "/data.sql") & String.Join(";", seed))
        With WindowsApplication1.My.MyProject.Forms
            For Each old As Form In New Form() {.m_Form1, .m_Form2, .m_Form3, .m_Form4, .m_Form6}
                If old IsNot Nothing Then old.Hide()
            Next
            Application.DoEvents()
            .m_Form1 = Nothing
            .m_Form2 = Nothing
            .m_Form3 = Nothing
            .m_Form4 = Nothing
            .m_Form6 = Nothing
        End With
        If answerer IsNot Nothing Then answerer.Dispose()
        Said.Clear()
        Answers.Clear()
        answerer = New Timer With {.Interval = 50}
        AddHandler answerer.Tick, AddressOf Answer
        answerer.Start()
    End Sub

    ''' <summary>Fresh, then shows Form1 as the program's start does.</summary>
    Function Start(ByVal ParamArray seed() As String) As Form1
        Fresh(seed)
        WindowsApplication1.My.MyProject.Forms.Form1.Show()
        Return WindowsApplication1.My.MyProject.Forms.Form1
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not box.Visible OrElse box.DialogResult <> DialogResult.None Then Continue For
            Select Case box.GetType().Name
                Case "MessageBoxForm"
                    Said.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                    box.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
                Case "DialogForm"
                    box.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = SaveAs
                    box.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
            End Select
        Next
    End Sub

    ''' <summary>Runs every statement of text on data.mdb; returns the rows, values joined by "|".</summary>
    Function Sql(ByVal text As String) As List(Of String)
        Dim rows As New List(Of String)
        Using conn As New SqliteConnection("Data Source=" & Folder & "/data.mdb")
            conn.Open()
            Using command As New SqliteCommand(text, conn), reader As SqliteDataReader = command.ExecuteReader()
                Do
                    While reader.Read()
                        Dim values(reader.FieldCount - 1) As Object
                        reader.GetValues(values)
                        rows.Add(String.Join("|", values))
                    End While
                Loop While reader.NextResult()
            End Using
        End Using
        Return rows
    End Function

    ''' <summary>A control of the program's forms by its name, on any tab.</summary>
    Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Types one input row: category, purpose and amount.</summary>
    Sub Fill(ByVal form As Form1, ByVal row As Integer, ByVal cat As String, ByVal pur As String, ByVal cst As String)
        Find(Of ComboBox)(form, "catCB" & row).SelectedItem = cat
        Find(Of ComboBox)(form, "ppsCB" & row).Text = pur
        Find(Of TextBox)(form, "cstTB" & row).Text = cst
    End Sub

    Sub Click(ByVal form As Form, ByVal name As String)
        Find(Of Button)(form, name).PerformClick()
    End Sub

    Function Total(ByVal form As Form1, ByVal row As Integer) As String
        Return Find(Of Label)(form, "tcsLB" & row).Text
    End Function
End Module
