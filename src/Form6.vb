' Draws a cumulative balance chart for the kind code passed to setdata, on a PowerPacks canvas,
' covering 12 months back to 24 months ahead. Load builds the pools of line shapes once. Each
' setdata call hides every line, reads running totals month by month from DB2 and DB1, scales them
' to the plot area and shows only the segments it positioned. The red series is the planned total
' for the kind; for kind "10" a second series follows recorded amounts up to this month and then
' projects forward. The combo box maps its two choices to kinds "10" and "20" and redraws.
Imports Microsoft.VisualBasic.PowerPacks

Public Class Form6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' setdata only moves these lines and sets their visibility, so they must already exist from
    ''' Load before any call; slot k holds the segment that ends k-12 months from now.
    ''' </summary>
    Public Vline(40) As LineShape
    Public Wline(40) As LineShape
    Public canvas As New ShapeContainer

    Private Sub Form6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Location = Form1.Location
        Me.TopMost = True

        canvas.Parent = Me

        For i As Integer = 0 To 39
            Vline(i) = New LineShape
            Vline(i).Parent = Me.canvas
            Vline(i).BorderColor = Color.Red
            Vline(i).BorderWidth = 2
            Wline(i) = New LineShape
            Wline(i).Parent = Me.canvas
            ' Slots 1 to 12 carry recorded months and later slots carry projected months, so the
            ' colour change marks where recorded data ends.
            If i <= 12 Then
                Wline(i).BorderColor = Color.Blue
            Else
                Wline(i).BorderColor = Color.Aquamarine
            End If
            Wline(i).BorderWidth = 2
        Next

        ComboBox1.Items.Add("短期")
        ComboBox1.Items.Add("長期")
        ComboBox1.Text = "短期"

        ' The first chart matches the combo's default text, which maps to kind "10".
        setdata("10")
    End Sub

    Public Sub setdata(ByVal s As String)

        Dim rs As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim day As String
        Dim m11 As String
        Dim m12 As String
        Dim m13 As String
        Dim LineY As Double
        Dim M_param As Integer
        Dim m2_int As Integer
        Dim m3_int As Integer
        Dim LineX As Double

        ' Hiding everything first means a kind with no second series (anything but "10") shows no
        ' leftover lines from the previous draw.
        For i As Integer = 0 To 39
            Vline(i).Visible = False
            Wline(i).Visible = False
        Next
        canvas.Visible = False

        ' DateSerial rolls month overflow into the year: in March, Month(Now) - 12 is -9, which
        ' gives March of the previous year.
        day = Format(DateSerial(Year(Now), Month(Now) - 12, 1), "yyyyMM")
        Label1.Text = day.Substring(0, 4) & "/" & day.Substring(4, 2)
        day = Format(DateSerial(Year(Now), Month(Now), 1), "yyyyMM")
        Label2.Text = day.Substring(0, 4) & "/" & day.Substring(4, 2)
        day = Format(DateSerial(Year(Now), Month(Now) + 12, 1), "yyyyMM")
        Label3.Text = day.Substring(0, 4) & "/" & day.Substring(4, 2)
        day = Format(DateSerial(Year(Now), Month(Now) + 24, 1), "yyyyMM")
        Label4.Text = day.Substring(0, 4) & "/" & day.Substring(4, 2)

        Dim M_max As Integer = 0

        ' This first pass only finds the largest cumulative total over the 37 plotted months, to
        ' size the vertical axis.
        For i As Integer = -12 To 24

            day = Format(DateSerial(Year(Now), Month(Now) + i, 1), "yyyyMM")

            ' Doubling single quotes keeps s inside the SQL literal. Totals are cumulative because
            ' of 年月 <= day, and a null sum comes back as an empty string, which is taken as zero.
            rs.Open("select sum(積立予定),sum(利用予定) from データリスト where 種別 = '" & Replace(s, "'", "''") & "' and 年月 <= '" & day & "' ;", DB2, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

            m11 = rs.Fields(0).Value.ToString
            If m11 = "" Then
                m11 = "0"
            End If
            m12 = rs.Fields(1).Value.ToString
            If m12 = "" Then
                m12 = "0"
            End If
            If M_max < CInt(m11) + CInt(m12) Then
                M_max = CInt(m11) + CInt(m12)
            End If

            rs.Close()

        Next

        ' Scales the peak to axis units of 10,000. For a peak of 1,234,567, CInt(12.34567) is 12,
        ' then 12.5 × 10 gives 125, so the top label reads 125 and the lower labels are fifths of
        ' it.
        M_max = CInt((CInt(M_max / 100000) + 0.5) * 10)
        Label9.Text = M_max
        Label8.Text = M_max / 5 * 4
        Label7.Text = M_max / 5 * 3
        Label6.Text = M_max / 5 * 2
        Label5.Text = M_max / 5

        ' M_max × 10000 spans 200 px above the baseline at y 210, and 570 px are split across the
        ' 36 monthly segments starting at x 40.
        LineY = 200 / M_max / 10000
        LineX = 570 / 36

        ' The total at the first plotted month is the start point of the first segment.
        day = Format(DateSerial(Year(Now), Month(Now) - 12, 1), "yyyyMM")

        rs.Open("select sum(積立予定),sum(利用予定) from データリスト where 種別 = '" & Replace(s, "'", "''") & "' and 年月 <= '" & day & "' ;", DB2, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

        m11 = rs.Fields(0).Value.ToString
        If m11 = "" Then
            m11 = "0"
        End If
        m12 = rs.Fields(1).Value.ToString
        If m12 = "" Then
            m12 = "0"
        End If

        M_param = CInt(m11) + CInt(m12)

        rs.Close()


        ' Each pass draws from the previous month's total in M_param to this month's total, so
        ' segment i+12 runs from offset i+11 to i+12; at i = 24 it ends at x 40 + 570.
        For i As Integer = -11 To 24

            day = Format(DateSerial(Year(Now), Month(Now) + i, 1), "yyyyMM")

            rs.Open("select sum(積立予定),sum(利用予定) from データリスト where 種別 = '" & Replace(s, "'", "''") & "' and 年月 <= '" & day & "' ;", DB2, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

            m11 = rs.Fields(0).Value.ToString
            If m11 = "" Then
                m11 = "0"
            End If
            m12 = rs.Fields(1).Value.ToString
            If m12 = "" Then
                m12 = "0"
            End If
            m2_int = CInt(m11) + CInt(m12)

            Vline(i + 12).StartPoint = New Point(40 + LineX * (i + 11), 210 - M_param * LineY)
            Vline(i + 12).EndPoint = New Point(40 + LineX * (i + 12), 210 - m2_int * LineY)
            Vline(i + 12).Visible = True

            M_param = m2_int

            rs.Close()

        Next

        If s = "10" Then
            ' The second column of the matching parameter row supplies the tab and category
            ' filters, and a missing row leaves that filter empty.
            rs2.Open("select * from パラメータ where パラメータ = 'タブ名称' ;", DB2, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If rs2.EOF = False Then
                m13 = rs2.Fields(1).Value.ToString
            Else
                m13 = ""
            End If
            rs2.Close()

            rs2.Open("select * from パラメータ where パラメータ = 'カテゴリ名称' ;", DB2, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If rs2.EOF = False Then
                m12 = rs2.Fields(1).Value.ToString
            Else
                m12 = ""
            End If
            rs2.Close()


            day = Format(DateSerial(Year(Now), Month(Now) - 12, 1), "yyyyMM")

            ' Appending "99" to yyyyMM makes the bound sort after any two-digit day of that month
            ' in string comparison, so the sum runs through the end of that month.
            rs.Open("select sum(金額) from データ where タブ = '" & Replace(m13, "'", "''") & "' and カテゴリ = '" & Replace(m12, "'", "''") & "' and 日付 <= '" & day & "99' ;", DB1, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            m11 = rs.Fields(0).Value.ToString
            If m11 = "" Then
                m11 = "0"
            End If
            M_param = CInt(m11)
            rs.Close()

            ' Recorded months from 11 months back through the current month fill slots 1 to 12.
            ' Afterwards m2_int holds this month's recorded total, and the projection continues
            ' from it.
            For i As Integer = -11 To 0

                day = Format(DateSerial(Year(Now), Month(Now) + i, 1), "yyyyMM")

                rs.Open("select sum(金額) from データ where タブ = '" & Replace(m13, "'", "''") & "' and カテゴリ = '" & Replace(m12, "'", "''") & "' and 日付 <= '" & day & "99' ;", DB1, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                m11 = rs.Fields(0).Value.ToString
                If m11 = "" Then
                    m11 = "0"
                End If
                m2_int = CInt(m11)

                Wline(i + 12).StartPoint = New Point(40 + LineX * (i + 11), 210 - M_param * LineY)
                Wline(i + 12).EndPoint = New Point(40 + LineX * (i + 12), 210 - m2_int * LineY)
                Wline(i + 12).Visible = True


                M_param = m2_int

                rs.Close()

            Next

            ' This amount is added to every projected month, and a missing row counts as zero.
            rs2.Open("select * from パラメータ where パラメータ = '積立予定' ;", DB2, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If rs2.EOF = False Then
                m3_int = CInt(rs2.Fields(1).Value.ToString)
            Else
                m3_int = 0
            End If
            rs2.Close()

            ' Each projected month adds only that month's planned use (年月 = day, not cumulative)
            ' plus the monthly parameter to the running total, filling slots 13 to 36.
            For i As Integer = 1 To 24

                day = Format(DateSerial(Year(Now), Month(Now) + i, 1), "yyyyMM")

                rs.Open("select sum(利用予定) from データリスト where 種別 = '" & Replace(s, "'", "''") & "' and 年月 = '" & day & "' ;", DB2, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

                m11 = rs.Fields(0).Value.ToString
                If m11 = "" Then
                    m11 = "0"
                End If

                m2_int = m2_int + CInt(m11) + m3_int

                rs.Close()

                Wline(i + 12).StartPoint = New Point(40 + LineX * (i + 11), 210 - M_param * LineY)
                Wline(i + 12).EndPoint = New Point(40 + LineX * (i + 12), 210 - m2_int * LineY)
                Wline(i + 12).Visible = True

                M_param = m2_int

            Next
        End If


        ' The canvas stays hidden during the redraw and is shown only after all segments are
        ' placed.
        canvas.Visible = True

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Any text other than the first choice selects kind "20".
        If ComboBox1.Text = "短期" Then
            setdata("10")
        Else
            setdata("20")
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()

    End Sub
End Class
