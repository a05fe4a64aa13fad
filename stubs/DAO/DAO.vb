' Stand-in for DAO and the Jet engine: the DAO members that STOinstall calls, doing their work on
' a SQLite file through Mono.Data.Sqlite.

Public Enum RecordsetTypeEnum
    dbOpenDynaset = 2
End Enum

Public Class DBEngine
    Public Function OpenDatabase(ByVal Name As String, Optional ByVal Options As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal Connect As Object = Nothing) As Database
        ' SQLite would create a missing file; Jet refuses it.
        If Name = "" OrElse Not IO.File.Exists(Name) Then Throw New IO.FileNotFoundException("Could not find file '" & Name & "'.", Name)
        Return New Database(Name)
    End Function
End Class

Public Class Database
    Private Connection As SqliteConnection
    Private Commands As New List(Of SqliteCommand)

    Friend Sub New(ByVal Name As String)
        Connection = New SqliteConnection("Data Source=" & Name)
        Connection.Open()
    End Sub

    Friend Function Command(ByVal Sql As String, ParamArray Values() As Object) As SqliteCommand
        Dim Cmd As New SqliteCommand(Sql, Connection)
        Commands.Add(Cmd)
        For i = 0 To Values.Length - 1
            Cmd.Parameters.AddWithValue("@p" & i, Values(i))
        Next
        Return Cmd
    End Function

    ''' <summary>
    ''' A name that begins with SELECT is a query; any other name is a table.
    ''' </summary>
    Public Function OpenRecordset(ByVal Name As String, Optional ByVal Type As RecordsetTypeEnum = RecordsetTypeEnum.dbOpenDynaset) As Recordset
        Return New Recordset(Me, Name)
    End Function

    Public Sub Execute(ByVal Query As String)
        ' Jet takes "SET Table.Column = ..." in an UPDATE; SQLite wants the bare column there.
        Dim M As Match = Regex.Match(Query, "^(\s*UPDATE\s+(\w+)\s+SET\s)(.*?)(\sWHERE\s.*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If M.Success Then Query = M.Groups(1).Value & M.Groups(3).Value.Replace(M.Groups(2).Value & ".", "") & M.Groups(4).Value
        Command(Query).ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' The query is saved at once, as a view, when its SQL is set; a name already taken throws.
    ''' </summary>
    Public Function CreateQueryDef(ByVal Name As String) As QueryDef
        If CLng(Command("SELECT count(*) FROM sqlite_master WHERE name = @p0 COLLATE NOCASE", Name).ExecuteScalar()) > 0 Then
            Throw New InvalidOperationException("Object '" & Name & "' already exists.")
        End If
        Return New QueryDef(Me, Name)
    End Function

    ''' <summary>
    ''' Releases the file, as Jet does: SQLite keeps it open while a command is not disposed.
    ''' </summary>
    Public Sub Close()
        Commands.ForEach(Sub(Cmd) Cmd.Dispose())
        Connection.Close()
    End Sub
End Class

Public Class QueryDef
    Private DB As Database
    Private Name As String

    Friend Sub New(ByVal DB As Database, ByVal Name As String)
        Me.DB = DB
        Me.Name = Name
    End Sub

    Public WriteOnly Property SQL() As String
        Set(ByVal value As String)
            DB.Command("CREATE VIEW [" & Name & "] AS " & value).ExecuteNonQuery()
        End Set
    End Property
End Class

''' <summary>
''' Holds the records in memory, a table's in key order, with the current record's place.
''' </summary>
Public Class Recordset
    Private DB As Database
    Private Table As String
    Private Keys As New List(Of Long)
    Private Rows As New List(Of Dictionary(Of String, Object))
    Private Current As Integer
    Private Buffer As Dictionary(Of String, Object)
    Private Adding As Boolean
    Public NoMatch As Boolean

    Friend Sub New(ByVal DB As Database, ByVal Source As String)
        Me.DB = DB
        If Source.TrimStart().StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then
            Load(DB.Command(Source))
        Else
            Table = Source
            Load(DB.Command("SELECT rowid, * FROM [" & Table & "] ORDER BY rowid"))
        End If
    End Sub

    ''' <summary>
    ''' Appends the records a command reads; a table's first column is the row's key.
    ''' </summary>
    Private Sub Load(ByVal Cmd As SqliteCommand)
        Dim First As Integer = If(Table Is Nothing, 0, 1)
        Using R As SqliteDataReader = Cmd.ExecuteReader()
            While R.Read()
                Dim Row As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                For i = First To R.FieldCount - 1
                    Row(R.GetName(i)) = R.GetValue(i)
                Next
                If First = 1 Then Keys.Add(R.GetInt64(0))
                Rows.Add(Row)
            End While
        End Using
    End Sub

    Public ReadOnly Property EOF() As Boolean
        Get
            Return Current >= Rows.Count
        End Get
    End Property

    Private Sub CheckCurrent()
        If Current < 0 OrElse Current >= Rows.Count Then Throw New InvalidOperationException("No current record.")
    End Sub

    Public ReadOnly Property Fields(ByVal Name As String) As Field
        Get
            If Buffer Is Nothing Then CheckCurrent()
            Return New Field(If(Buffer, Rows(Current)), Name)
        End Get
    End Property

    Public Sub FindFirst(ByVal Criteria As String)
        Dim Found As New HashSet(Of Long)
        Using R As SqliteDataReader = DB.Command("SELECT rowid FROM [" & Table & "] WHERE " & Criteria).ExecuteReader()
            While R.Read()
                Found.Add(R.GetInt64(0))
            End While
        End Using
        Current = Keys.FindIndex(Function(Key) Found.Contains(Key))
        NoMatch = Current < 0
    End Sub

    Public Sub MoveNext()
        CheckCurrent()
        Current += 1
    End Sub

    Public Sub MoveLast()
        Current = Rows.Count - 1
        CheckCurrent()
    End Sub

    Public Sub AddNew()
        Buffer = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Adding = True
    End Sub

    Public Sub Edit()
        CheckCurrent()
        Buffer = New Dictionary(Of String, Object)(Rows(Current), StringComparer.OrdinalIgnoreCase)
        Adding = False
    End Sub

    ''' <summary>
    ''' Writes the added or edited record. A new record goes last, and the current record stays.
    ''' </summary>
    Public Sub Update()
        If Buffer Is Nothing Then Throw New InvalidOperationException("Update without AddNew or Edit.")
        Dim Names As New List(Of String)(Buffer.Keys)
        Dim Places As New List(Of String)
        For i = 0 To Names.Count - 1
            Places.Add(If(Adding, "@p" & i, "[" & Names(i) & "] = @p" & i))
            Names(i) = "[" & Names(i) & "]"
        Next
        Dim Values As New List(Of Object)(Buffer.Values)
        If Adding Then
            DB.Command("INSERT INTO [" & Table & "] (" & String.Join(", ", Names) & ") VALUES (" & String.Join(", ", Places) & ")", Values.ToArray()).ExecuteNonQuery()
            Load(DB.Command("SELECT rowid, * FROM [" & Table & "] WHERE rowid = last_insert_rowid()"))
        Else
            Values.Add(Keys(Current))
            DB.Command("UPDATE [" & Table & "] SET " & String.Join(", ", Places) & " WHERE rowid = @p" & Names.Count, Values.ToArray()).ExecuteNonQuery()
            Rows(Current) = Buffer
        End If
        Buffer = Nothing
    End Sub

    Public Sub Close()
        Keys.Clear()
        Rows.Clear()
        Buffer = Nothing
    End Sub
End Class

Public Class Field
    Private Record As Dictionary(Of String, Object)
    Private Name As String

    Friend Sub New(ByVal Record As Dictionary(Of String, Object), ByVal Name As String)
        Me.Record = Record
        Me.Name = Name
    End Sub

    Public Property Value() As Object
        Get
            If Not Record.ContainsKey(Name) Then Throw New ArgumentException("Item not found in this collection: " & Name)
            Return Record(Name)
        End Get
        Set(ByVal value As Object)
            Record(Name) = value
        End Set
    End Property
End Class
