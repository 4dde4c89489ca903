' Stand-in for classic ADO (COM) over System.Data.Odbc: ADODB.Recordset. All rows are read into a
' DataTable on Open (a client-side cursor); AddNew, field changes and Delete are written back to the
' single base table with parameterised SQL that finds the row by its primary key (by all its columns
' where the table has none), as ADO's immediate update mode does. Open() without a source after
' Fields.Append gives a recordset held in memory only.

Imports System.Data.Odbc
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

<ProgId("ADODB.Recordset")>
Public Class Recordset

    Private Enum EditState
        None
        Editing
        Adding
    End Enum

    Private ReadOnly _fields As Fields
    Private _table As DataTable
    Private ReadOnly _rows As New List(Of DataRow)
    Private ReadOnly _deleted As New HashSet(Of DataRow)
    Private _pos As Integer
    Private _isOpen As Boolean
    Private _inMemory As Boolean
    Private _activeConnection As Object
    Private _conn As Connection
    Private _sourceSql As String
    Private _sourceCommand As Command
    Private _baseTable As String
    Private _edit As EditState = EditState.None
    Private ReadOnly _assigned As New SortedSet(Of Integer)
    Private ReadOnly _quoted As New Dictionary(Of String, String)

    Public Sub New()
        _fields = New Fields(Me)
    End Sub

    Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
    Public Property CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly
    Public Property LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly

    ''' <summary>A Connection or a connection string; after Open the Connection in use.</summary>
    Public Property ActiveConnection As Object
        Get
            Return _activeConnection
        End Get
        Set(value As Object)
            If value IsNot Nothing AndAlso Not TypeOf value Is Connection AndAlso Not TypeOf value Is String Then Throw AdoError(ErrArguments)
            _activeConnection = value
            ' Set to Nothing on an open recordset: disconnected, later changes stay in memory.
            If value Is Nothing Then _conn = Nothing
        End Set
    End Property

    Public ReadOnly Property Fields As Fields
        Get
            Return _fields
        End Get
    End Property

    ''' <summary>rs("X") is rs.Fields("X"), as in ADO.</summary>
    Default Public ReadOnly Property Item(Index As Object) As Field
        Get
            Return _fields(Index)
        End Get
    End Property

    Public ReadOnly Property RecordCount As Integer
        Get
            EnsureOpen()
            Return _rows.Count - _deleted.Count
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            EnsureOpen()
            Return _pos >= _rows.Count OrElse (NoRowsLeft() AndAlso Not OnDeletedRow())
        End Get
    End Property

    Public ReadOnly Property BOF As Boolean
        Get
            EnsureOpen()
            Return _pos < 0 OrElse (NoRowsLeft() AndAlso Not OnDeletedRow())
        End Get
    End Property

    ''' <summary>
    ''' Opens a SELECT (or a Command) on a Connection or connection string, or with no source the
    ''' fields appended before as an empty recordset in memory.
    ''' </summary>
    Public Sub Open(Optional Source As Object = Nothing, Optional ActiveConnection As Object = Nothing, Optional CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified, Optional LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified, Optional Options As Integer = -1)
        If _isOpen Then Throw AdoError(ErrObjectOpen)
        If CursorType <> CursorTypeEnum.adOpenUnspecified Then Me.CursorType = CursorType
        If LockType <> LockTypeEnum.adLockUnspecified Then Me.LockType = LockType
        If ActiveConnection IsNot Nothing Then Me.ActiveConnection = ActiveConnection

        If TypeOf Source Is Command Then
            Dim cmd = DirectCast(Source, Command)
            Dim conn = If(cmd.ActiveConnection, ResolveConnection())
            LoadFromSource(conn, cmd.CommandText, cmd)
        ElseIf Source IsNot Nothing AndAlso CStr(Source) <> "" Then
            LoadFromSource(ResolveConnection(), CStr(Source), Nothing)
        Else
            OpenInMemory()
        End If
    End Sub

    Public Sub MoveFirst()
        EnsureOpen()
        CommitPending()
        Dim i = NextVisible(-1)
        If i >= _rows.Count Then Throw AdoError(ErrNoCurrentRecord)
        _pos = i
    End Sub

    Public Sub MoveNext()
        EnsureOpen()
        CommitPending()
        If EOF Then Throw AdoError(ErrNoCurrentRecord)
        _pos = NextVisible(_pos)
    End Sub

    ''' <summary>Moves NumRecords rows forward (or back); past either end it stops at EOF or BOF.</summary>
    Public Sub Move(NumRecords As Integer)
        EnsureOpen()
        CommitPending()
        If NumRecords > 0 AndAlso EOF Then Throw AdoError(ErrNoCurrentRecord)
        If NumRecords < 0 AndAlso BOF Then Throw AdoError(ErrNoCurrentRecord)
        For n = 1 To Math.Abs(NumRecords)
            If NumRecords > 0 Then
                _pos = NextVisible(_pos)
                If _pos >= _rows.Count Then Exit For
            Else
                _pos = PreviousVisible(_pos)
                If _pos < 0 Then Exit For
            End If
        Next
    End Sub

    ''' <summary>Adds a row and makes it current; it is written at Update or when the cursor moves on.</summary>
    Public Sub AddNew(Optional FieldList As Object = Nothing, Optional Values As Object = Nothing)
        EnsureOpen()
        EnsureUpdatable()
        CommitPending()
        Dim row = _table.NewRow()
        _table.Rows.Add(row)
        _rows.Add(row)
        _pos = _rows.Count - 1
        _edit = EditState.Adding
        _assigned.Clear()
        If FieldList IsNot Nothing Then SetFieldList(FieldList, Values)
    End Sub

    ''' <summary>Writes the pending new row or changes of the current row.</summary>
    Public Sub Update(Optional FieldList As Object = Nothing, Optional Values As Object = Nothing)
        EnsureOpen()
        If FieldList IsNot Nothing Then SetFieldList(FieldList, Values)
        CommitPending()
    End Sub

    ''' <summary>Drops the pending new row (the last row becomes current) or the current row's unsaved changes.</summary>
    Public Sub CancelUpdate()
        EnsureOpen()
        If _edit = EditState.Adding Then
            Dim row = CurrentRow()
            _rows.Remove(row)
            _table.Rows.Remove(row)
            _pos = _rows.Count - 1
        ElseIf _edit = EditState.Editing Then
            CurrentRow().RejectChanges()
        End If
        _edit = EditState.None
        _assigned.Clear()
    End Sub

    ''' <summary>Deletes the current row, from the base table too; it stays current until the cursor moves.</summary>
    Public Sub Delete(Optional AffectRecords As AffectEnum = AffectEnum.adAffectCurrent)
        EnsureOpen()
        If AffectRecords <> AffectEnum.adAffectCurrent Then Throw AdoError(ErrArguments)
        Dim row = CurrentRow()
        EnsureUpdatable()
        If _edit = EditState.Adding Then
            ' Never written: only forget it.
            _edit = EditState.None
            _assigned.Clear()
            _deleted.Add(row)
            Return
        End If
        If _edit = EditState.Editing Then
            row.RejectChanges()
            _edit = EditState.None
            _assigned.Clear()
        End If
        If WritesThrough() Then
            Dim args As New List(Of Object)
            Dim sql = "DELETE FROM " & Quote(BaseTable()) & " WHERE " & RowCriteria(row, args)
            RunWrite(sql, args)
        End If
        _deleted.Add(row)
    End Sub

    ''' <summary>Runs the source again and reloads the rows.</summary>
    Public Sub Requery(Optional Options As Integer = -1)
        EnsureOpen()
        CommitPending()
        If _inMemory Then Return
        If _conn Is Nothing Then Throw AdoError(ErrNoConnection)
        LoadFromSource(_conn, _sourceSql, _sourceCommand)
    End Sub

    ' ---------------------------------------------------------------- used by Connection, Command, Fields

    Friend ReadOnly Property IsOpen As Boolean
        Get
            Return _isOpen
        End Get
    End Property

    ''' <summary>The Recordset that Connection.Execute and Command.Execute return.</summary>
    Friend Shared Function FromExecute(conn As Connection, sql As String, cmd As Command, ByRef recordsAffected As Object) As Recordset
        Dim rs As New Recordset
        rs.CursorLocation = conn.CursorLocation
        rs.CursorType = If(conn.CursorLocation = CursorLocationEnum.adUseClient, CursorTypeEnum.adOpenStatic, CursorTypeEnum.adOpenForwardOnly)
        rs.LockType = LockTypeEnum.adLockReadOnly
        recordsAffected = rs.LoadFromSource(conn, sql, cmd)
        Return rs
    End Function

    ''' <summary>
    ''' Runs sql (with the Command's parameters) and, when it returns rows, reads them all and opens.
    ''' Returns the rows affected (-1 for a row-returning statement).
    ''' </summary>
    Friend Function LoadFromSource(conn As Connection, sql As String, cmd As Command) As Integer
        Dim withKeys = LockType <> LockTypeEnum.adLockReadOnly AndAlso LockType <> LockTypeEnum.adLockUnspecified
        Dim columns As New List(Of ColumnInfo)
        Dim table As New DataTable
        Dim affected As Integer = -1
        Using odbcCmd = conn.CreateOdbcCommand(sql, If(cmd Is Nothing, Nothing, cmd.Parameters.List))
            Using reader = odbcCmd.ExecuteReader(If(withKeys, CommandBehavior.KeyInfo, CommandBehavior.Default))
                If reader.FieldCount = 0 Then
                    affected = reader.RecordsAffected
                    table = Nothing
                Else
                    Dim schema = reader.GetSchemaTable()
                    For i = 0 To reader.FieldCount - 1
                        Dim s = schema.Rows(i)
                        Dim adoType = AdoTypeOf(CType(CInt(s("ProviderType")), OdbcType))
                        Dim info As New ColumnInfo With {
                            .Name = reader.GetName(i),
                            .BaseColumn = SchemaText(s, "BaseColumnName"),
                            .BaseTable = SchemaText(s, "BaseTableName"),
                            .AdoType = adoType,
                            .IsKey = SchemaFlag(s, "IsKey"),
                            .IsAutoIncrement = SchemaFlag(s, "IsAutoIncrement"),
                            .IsLong = SchemaFlag(s, "IsLong")}
                        If info.BaseColumn = "" Then info.BaseColumn = info.Name
                        info.DefinedSize = FixedSizeOf(adoType)
                        If info.DefinedSize = 0 AndAlso Not IsDBNull(s("ColumnSize")) Then info.DefinedSize = CInt(s("ColumnSize"))
                        columns.Add(info)
                        Dim clr = reader.GetFieldType(i)
                        If clr Is GetType(TimeSpan) Then clr = GetType(DateTime)
                        table.Columns.Add("c" & i, clr)
                    Next
                    Dim values(reader.FieldCount - 1) As Object
                    While reader.Read()
                        reader.GetValues(values)
                        For i = 0 To values.Length - 1
                            If TypeOf values(i) Is TimeSpan Then values(i) = Coerce(values(i), GetType(DateTime))
                        Next
                        table.Rows.Add(values)
                    End While
                End If
            End Using
        End Using

        If table Is Nothing Then Return affected
        table.AcceptChanges()
        _table = table
        _fields.Reset(columns)
        _rows.Clear()
        _rows.AddRange(table.Rows.Cast(Of DataRow)())
        _deleted.Clear()
        _pos = 0
        _edit = EditState.None
        _assigned.Clear()
        _inMemory = False
        _baseTable = Nothing
        _conn = conn
        _activeConnection = conn
        _sourceSql = sql
        _sourceCommand = cmd
        _isOpen = True
        conn.Register(Me)
        Return affected
    End Function

    Private Shared Function SchemaText(s As DataRow, column As String) As String
        If Not s.Table.Columns.Contains(column) OrElse IsDBNull(s(column)) Then Return ""
        Return CStr(s(column))
    End Function

    Private Shared Function SchemaFlag(s As DataRow, column As String) As Boolean
        If Not s.Table.Columns.Contains(column) OrElse IsDBNull(s(column)) Then Return False
        Return CBool(s(column))
    End Function

    ''' <summary>Connection.Close closes the recordsets open on it; pending changes are lost.</summary>
    Friend Sub CloseFromConnection(conn As Connection)
        If Not _isOpen OrElse _conn IsNot conn Then Return
        _isOpen = False
        _table = Nothing
        _rows.Clear()
        _deleted.Clear()
        _edit = EditState.None
        _assigned.Clear()
        _fields.Reset(New ColumnInfo() {})
    End Sub

    Friend Sub FieldAppended()
        _inMemory = True
    End Sub

    Friend Function GetFieldValue(ordinal As Integer) As Object
        Return CurrentRow()(ordinal)
    End Function

    Friend Sub SetFieldValue(ordinal As Integer, value As Object)
        Dim row = CurrentRow()
        EnsureUpdatable()
        Dim info = _fields(ordinal).Info
        Dim v = Coerce(value, _table.Columns(ordinal).DataType)
        ' A fixed-length text field of an in-memory recordset holds its value padded to DefinedSize.
        If _inMemory AndAlso TypeOf v Is String AndAlso (info.AdoType = DataTypeEnum.adChar OrElse info.AdoType = DataTypeEnum.adWChar) Then
            v = CStr(v).PadRight(info.DefinedSize)
        End If
        If _edit = EditState.None Then _edit = EditState.Editing
        row(ordinal) = v
        _assigned.Add(ordinal)
    End Sub

    ' ---------------------------------------------------------------- private

    Private Sub EnsureOpen()
        If Not _isOpen Then Throw AdoError(ErrObjectClosed)
    End Sub

    Private Sub EnsureUpdatable()
        If Not _inMemory AndAlso LockType = LockTypeEnum.adLockReadOnly Then Throw AdoError(ErrReadOnly)
    End Sub

    Private Function CurrentRow() As DataRow
        EnsureOpen()
        If _pos < 0 OrElse _pos >= _rows.Count OrElse _deleted.Contains(_rows(_pos)) Then Throw AdoError(ErrNoCurrentRecord)
        Return _rows(_pos)
    End Function

    Private Function NoRowsLeft() As Boolean
        Return _rows.Count = _deleted.Count
    End Function

    Private Function OnDeletedRow() As Boolean
        Return _pos >= 0 AndAlso _pos < _rows.Count AndAlso _deleted.Contains(_rows(_pos))
    End Function

    Private Function NextVisible(from As Integer) As Integer
        Dim i = from + 1
        While i < _rows.Count AndAlso _deleted.Contains(_rows(i))
            i += 1
        End While
        Return i
    End Function

    Private Function PreviousVisible(from As Integer) As Integer
        Dim i = Math.Min(from, _rows.Count) - 1
        While i >= 0 AndAlso _deleted.Contains(_rows(i))
            i -= 1
        End While
        Return i
    End Function

    Private Function ResolveConnection() As Connection
        If TypeOf _activeConnection Is Connection Then Return DirectCast(_activeConnection, Connection)
        If TypeOf _activeConnection Is String Then
            Dim conn As New Connection
            conn.Open(CStr(_activeConnection))
            _activeConnection = conn
            Return conn
        End If
        Throw AdoError(ErrNoConnection)
    End Function

    Private Sub OpenInMemory()
        If _fields.Count = 0 Then Throw AdoError(ErrNoConnection)
        Dim table As New DataTable
        Dim i = 0
        For Each info In _fields.Infos()
            table.Columns.Add("c" & i, ClrTypeOf(info.AdoType))
            i += 1
        Next
        _table = table
        _rows.Clear()
        _deleted.Clear()
        _pos = 0
        _edit = EditState.None
        _assigned.Clear()
        _inMemory = True
        _conn = Nothing
        _isOpen = True
    End Sub

    Private Sub SetFieldList(fieldList As Object, values As Object)
        If IsArray(fieldList) Then
            Dim names = DirectCast(fieldList, Array)
            Dim vals = DirectCast(values, Array)
            For i = 0 To names.Length - 1
                _fields(names.GetValue(i)).Value = vals.GetValue(i)
            Next
        Else
            _fields(fieldList).Value = values
        End If
    End Sub

    ''' <summary>Changes go to the database unless the recordset is in memory, disconnected or batch-locked.</summary>
    Private Function WritesThrough() As Boolean
        Return Not _inMemory AndAlso _conn IsNot Nothing AndAlso LockType <> LockTypeEnum.adLockBatchOptimistic
    End Function

    ''' <summary>Ends a pending AddNew or edit of the current row by writing it (ADO's implicit Update).</summary>
    Private Sub CommitPending()
        If _edit = EditState.None Then Return
        Dim row = _rows(_pos)
        If WritesThrough() Then
            If _edit = EditState.Adding Then InsertRow(row) Else UpdateRow(row)
        End If
        row.AcceptChanges()
        _edit = EditState.None
        _assigned.Clear()
    End Sub

    Private Sub InsertRow(row As DataRow)
        Dim infos = _fields.Infos()
        Dim names As New List(Of String)
        Dim args As New List(Of Object)
        For Each i In _assigned
            names.Add(Quote(infos(i).BaseColumn))
            args.Add(row(i))
        Next
        Dim sql = "INSERT INTO " & Quote(BaseTable()) & " (" & String.Join(", ", names) & ") VALUES (" &
                  String.Join(", ", names.Select(Function(n) "?")) & ")"
        RunWrite(sql, args)

        ' As ADO's client cursor does, fetch the value the database gave an auto-increment column.
        For i = 0 To infos.Count - 1
            If infos(i).IsAutoIncrement AndAlso Not _assigned.Contains(i) Then
                Try
                    Using cmd = _conn.CreateOdbcCommand("SELECT @@IDENTITY", Nothing)
                        Dim id = cmd.ExecuteScalar()
                        If id IsNot Nothing AndAlso Not IsDBNull(id) Then row(i) = Coerce(id, _table.Columns(i).DataType)
                    End Using
                Catch ex As OdbcException
                    ' The database offers no @@IDENTITY: the new row keeps its column empty.
                End Try
            End If
        Next
    End Sub

    Private Sub UpdateRow(row As DataRow)
        If _assigned.Count = 0 Then Return
        Dim infos = _fields.Infos()
        Dim sets As New List(Of String)
        Dim args As New List(Of Object)
        For Each i In _assigned
            sets.Add(Quote(infos(i).BaseColumn) & " = ?")
            args.Add(row(i))
        Next
        Dim sql = "UPDATE " & Quote(BaseTable()) & " SET " & String.Join(", ", sets) & " WHERE " & RowCriteria(row, args)
        RunWrite(sql, args)
    End Sub

    ''' <summary>WHERE text finding the row by its original key values (all columns when the table has no key).</summary>
    Private Function RowCriteria(row As DataRow, args As List(Of Object)) As String
        Dim infos = _fields.Infos()
        Dim table = BaseTable()
        Dim useKeys = infos.Any(Function(c) c.IsKey)
        Dim parts As New List(Of String)
        For i = 0 To infos.Count - 1
            Dim c = infos(i)
            If useKeys AndAlso Not c.IsKey Then Continue For
            If Not useKeys AndAlso (c.IsLong OrElse ClrTypeOf(c.AdoType) Is GetType(Byte())) Then Continue For
            If c.BaseTable <> "" AndAlso Not c.BaseTable.Equals(table, StringComparison.OrdinalIgnoreCase) Then Continue For
            Dim original = If(row.HasVersion(DataRowVersion.Original), row(i, DataRowVersion.Original), row(i))
            If IsDBNull(original) Then
                parts.Add(Quote(c.BaseColumn) & " IS NULL")
            Else
                parts.Add(Quote(c.BaseColumn) & " = ?")
                args.Add(original)
            End If
        Next
        If parts.Count = 0 Then Throw AdoError(ErrNoBaseTable)
        Return String.Join(" AND ", parts)
    End Function

    Private Sub RunWrite(sql As String, args As List(Of Object))
        Using cmd = _conn.CreateOdbcCommand(sql, Nothing)
            For Each a In args
                cmd.Parameters.Add(New OdbcParameter("p" & cmd.Parameters.Count, If(a, DBNull.Value)))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The one table the rows come from: from the driver's column data, else from the SELECT text.</summary>
    Private Function BaseTable() As String
        If _baseTable IsNot Nothing Then Return _baseTable
        Dim tables = _fields.Infos().Select(Function(c) c.BaseTable).Where(Function(t) t <> "").Distinct(StringComparer.OrdinalIgnoreCase).ToList()
        If tables.Count = 1 Then
            _baseTable = tables(0)
        Else
            Dim m = Regex.Match(If(_sourceSql, ""), "^\s*SELECT\s.+?\sFROM\s+([\w.$#]+|\[[^\]]+\]|`[^`]+`|""[^""]+"")(\s+(AS\s+)?\w+)?\s*(WHERE\b|ORDER\b|GROUP\b|;|$)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Throw AdoError(ErrNoBaseTable)
            _baseTable = m.Groups(1).Value.Trim("["c, "]"c, "`"c, """"c)
        End If
        Return _baseTable
    End Function

    ''' <summary>An identifier quoted the way the ODBC driver says; bare when it cannot say.</summary>
    Private Function Quote(name As String) As String
        Dim quoted As String = Nothing
        If _quoted.TryGetValue(name, quoted) Then Return quoted
        Try
            quoted = New OdbcCommandBuilder().QuoteIdentifier(name, _conn.Odbc)
        Catch ex As Exception When Not TypeOf ex Is COMException
            quoted = name
        End Try
        _quoted(name) = quoted
        Return quoted
    End Function

End Class
