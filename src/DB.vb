''' <summary>
''' The connection to data.mdb, opened in Form1_Load. Form6 names the ledger DB1 and the plan DB2;
''' in this version both are in data.mdb, so they are the same connection.
''' </summary>
Module DBModule
    Public DB As New ADODB.Connection
    Public DB1 As ADODB.Connection = DB
    Public DB2 As ADODB.Connection = DB

    ''' <summary>
    ''' Runs sql on DB with each ? bound, in order, to a value as text, as autodownload binds its
    ''' fields. A query's rows come back as a Recordset.
    ''' </summary>
    Function dbexec(ByVal sql As String, ByVal ParamArray values() As Object) As ADODB.Recordset
        Dim cmd As New ADODB.Command
        Dim fld As String
        cmd.ActiveConnection = DB
        cmd.CommandText = sql
        For f As Integer = 0 To values.Length - 1
            fld = Convert.ToString(values(f))
            cmd.Parameters.Append(cmd.CreateParameter("p" & CStr(f), ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(fld.Length, 1), fld))
        Next
        Return cmd.Execute()
    End Function
End Module
