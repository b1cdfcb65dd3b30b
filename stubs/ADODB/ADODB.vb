' Stand-in for ADO (ADODB) and the Jet engine: the few members that 管理簿 calls, done over an
' SQLite file through Mono.Data.Sqlite. It is not the real library.
Imports Mono.Data.Sqlite

Public Enum CursorTypeEnum
    adOpenForwardOnly = 0
End Enum

Public Enum LockTypeEnum
    adLockOptimistic = 3
End Enum

Public Enum DataTypeEnum
    adVarWChar = 202
End Enum

Public Enum ParameterDirectionEnum
    adParamInput = 1
End Enum

Public Class Connection
    Friend Sqlite As SqliteConnection

    ''' <summary>
    ''' Opens the file named by Data Source in a Jet connection string. Native SQLite does not see
    ''' MONO_IOMAP, so "\" is mapped to "/" here. The password part is not used.
    ''' </summary>
    Public Sub Open(ByVal connectionString As String)
        Dim source As String = ""
        For Each part As String In connectionString.Split(";"c)
            Dim pair() As String = part.Split(New Char() {"="c}, 2)
            If pair.Length = 2 AndAlso pair(0).Trim().ToLowerInvariant() = "data source" Then source = pair(1).Trim()
        Next
        Sqlite = New SqliteConnection("Data Source=" & source.Replace("\", "/"))
        Sqlite.Open()
    End Sub

    Public Sub Execute(ByVal sql As String)
        Using command As New SqliteCommand(sql, Sqlite)
            command.ExecuteNonQuery()
        End Using
    End Sub
End Class

Public Class Field
    Public Value As Object
End Class

''' <summary>
''' Reads the whole result when it is opened, so the connection can be written to while the
''' recordset is still being walked. SQL NULL reads as DBNull.Value.
''' </summary>
Public Class Recordset
    Private rows As New List(Of Object())
    Private position As Integer

    Public Sub Open(ByVal source As String, ByVal activeConnection As Connection, ByVal cursorType As CursorTypeEnum, ByVal lockType As LockTypeEnum)
        Using command As New SqliteCommand(source, activeConnection.Sqlite)
            Read(command)
        End Using
    End Sub

    Friend Sub Read(ByVal command As SqliteCommand)
        Close()
        Using reader As SqliteDataReader = command.ExecuteReader()
            While reader.Read()
                Dim values(reader.FieldCount - 1) As Object
                reader.GetValues(values)
                rows.Add(values)
            End While
        End Using
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            Return position >= rows.Count
        End Get
    End Property

    Public ReadOnly Property Fields(ByVal index As Integer) As Field
        Get
            Return New Field With {.Value = rows(position)(index)}
        End Get
    End Property

    Public Sub MoveNext()
        position += 1
    End Sub

    Public Sub Close()
        rows.Clear()
        position = 0
    End Sub
End Class

Public Class Parameter
    Public Value As Object
End Class

Public Class Parameters
    Friend Items As New List(Of Parameter)

    Public Sub Append(ByVal item As Parameter)
        Items.Add(item)
    End Sub
End Class

''' <summary>
''' Runs CommandText with each "?" bound, in order, to the appended parameters. A query's rows come
''' back as a Recordset.
''' </summary>
Public Class Command
    Public ActiveConnection As Connection
    Public CommandText As String
    Public ReadOnly Parameters As New Parameters

    Public Function CreateParameter(ByVal name As String, ByVal type As DataTypeEnum, ByVal direction As ParameterDirectionEnum, ByVal size As Integer, ByVal value As Object) As Parameter
        Return New Parameter With {.Value = value}
    End Function

    Public Function Execute() As Recordset
        Dim result As New Recordset
        Using command As New SqliteCommand(CommandText, ActiveConnection.Sqlite)
            For Each item As Parameter In Parameters.Items
                command.Parameters.Add(New SqliteParameter With {.Value = item.Value})
            Next
            result.Read(command)
        End Using
        Return result
    End Function
End Class
