' Stand-in for classic ADO (COM) over System.Data.Odbc: ADODB.Command with its Parameters; the
' ? placeholders in CommandText bind to the parameters by position.

Imports System.Data.Odbc
Imports System.Runtime.InteropServices

<ProgId("ADODB.Command")>
Public Class Command

    Private ReadOnly _parameters As New Parameters

    Public Property CommandText As String = ""

    ''' <summary>Kept as set; the text always runs as SQL text (the program only uses adCmdText).</summary>
    Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdUnknown

    Public Property ActiveConnection As Connection

    Public ReadOnly Property Parameters As Parameters
        Get
            Return _parameters
        End Get
    End Property

    Public Function CreateParameter(Optional Name As String = "", Optional Type As DataTypeEnum = DataTypeEnum.adEmpty, Optional Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional Size As Integer = 0, Optional Value As Object = Nothing) As Parameter
        Return New Parameter With {.Name = Name, .Type = Type, .Direction = Direction, .Size = Size, .Value = Value}
    End Function

    ''' <summary>
    ''' Runs CommandText on ActiveConnection. Rows come back in an open read-only Recordset; other
    ''' statements give a closed Recordset and RecordsAffected receives the row count.
    ''' </summary>
    Public Function Execute(Optional ByRef RecordsAffected As Object = Nothing) As Recordset
        If ActiveConnection Is Nothing Then Throw AdoError(ErrNoConnection)
        Return Recordset.FromExecute(ActiveConnection, CommandText, Me, RecordsAffected)
    End Function

End Class

Public Class Parameters
    Implements IEnumerable

    Private ReadOnly _list As New List(Of Parameter)

    Public Sub Append(Obj As Object)
        Dim p = TryCast(Obj, Parameter)
        If p Is Nothing Then Throw AdoError(ErrWrongType)
        If _list.Contains(p) Then Throw AdoError(ErrAlreadyInCollection)
        _list.Add(p)
    End Sub

    Public Sub Delete(Index As Object)
        _list.RemoveAt(IndexOf(Index))
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Object) As Parameter
        Get
            Return _list(IndexOf(Index))
        End Get
    End Property

    Friend ReadOnly Property List As List(Of Parameter)
        Get
            Return _list
        End Get
    End Property

    Private Function IndexOf(index As Object) As Integer
        If TypeOf index Is String Then
            Dim i = _list.FindIndex(Function(p) String.Equals(p.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
            If i >= 0 Then Return i
        ElseIf index IsNot Nothing AndAlso IsNumeric(index) Then
            Dim i = CInt(index)
            If i >= 0 AndAlso i < _list.Count Then Return i
        End If
        Throw AdoError(ErrNotFound)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _list.GetEnumerator()
    End Function

End Class

Public Class Parameter

    Private _value As Object
    Private _bound As OdbcParameter

    Public Property Name As String = ""
    Public Property Type As DataTypeEnum = DataTypeEnum.adEmpty
    Public Property Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput
    Public Property Size As Integer

    Public Property Value As Object
        Get
            ' Output values come back from the statement last run with this parameter.
            If _bound IsNot Nothing AndAlso _bound.Direction <> ParameterDirection.Input Then Return _bound.Value
            Return _value
        End Get
        Set(value As Object)
            If TypeOf value Is Field Then value = DirectCast(value, Field).Value
            _value = value
            _bound = Nothing
        End Set
    End Property

    ''' <summary>The ODBC parameter for this one: its ADO type gives the ODBC type, the value is converted to it.</summary>
    Friend Function ToOdbc(position As Integer) As OdbcParameter
        Dim p As New OdbcParameter With {.ParameterName = If(String.IsNullOrEmpty(Name), "p" & position, Name)}
        Dim odbcKind = OdbcTypeOf(Type)
        If odbcKind.HasValue Then
            p.OdbcType = odbcKind.Value
            Dim target As Type
            Select Case odbcKind.Value
                Case OdbcType.Time : target = GetType(TimeSpan)
                Case OdbcType.TinyInt : target = GetType(Byte)
                Case Else : target = ClrTypeOf(Type)
            End Select
            p.Value = Coerce(_value, target)
        Else
            p.Value = If(_value, DBNull.Value)
        End If
        Select Case Direction
            Case ParameterDirectionEnum.adParamOutput : p.Direction = ParameterDirection.Output
            Case ParameterDirectionEnum.adParamInputOutput : p.Direction = ParameterDirection.InputOutput
            Case ParameterDirectionEnum.adParamReturnValue : p.Direction = ParameterDirection.ReturnValue
            Case Else : p.Direction = ParameterDirection.Input
        End Select
        If p.Direction <> ParameterDirection.Input AndAlso Size > 0 Then p.Size = Size
        _bound = p
        Return p
    End Function

End Class
