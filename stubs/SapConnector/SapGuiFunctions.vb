' Stand-in for the SAP GUI function control (CreateObject("SAP.Functions")), used late-bound as the
' callers use it; no COM. Mono's CreateObject finds SapGuiFunctions by its ProgId in this dll beside
' the program. Every logon and call goes to the stand-in SAP system (SapSystem.vb). Not SAP code.
'
' As in the control, rows and columns count from 1, Exports are the function's import parameters,
' Imports its export parameters, Call returns False and sets Exception (the ABAP exception key, or
' SYSTEM_FAILURE / COMMUNICATION_FAILURE) instead of throwing, and a connection is one session:
' BAPI_FIXEDASSET_CHANGE and BAPI_TRANSACTION_COMMIT / _ROLLBACK called through function objects that
' share a Connection work in one unit of work.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace SapStandIn

    <ProgId("SAP.Functions")>
    Public Class SapGuiFunctions
        Public Property Connection As SapGuiConnection = New SapGuiConnection

        ''' <summary>A function object, or Nothing when not logged on or the function does not exist.</summary>
        Public Function Add(functionName As String) As SapGuiFunction
            If Connection Is Nothing OrElse Not Connection.IsLoggedOn Then Return Nothing
            Dim def = SapSystem.FindFunction(functionName)
            If def Is Nothing Then Return Nothing
            Return New SapGuiFunction(Me, New SapCall(def))
        End Function
    End Class

    Public Class SapGuiConnection
        Public Property User As String = ""
        Public Property Password As String = ""
        Public Property Client As String = ""
        Public Property SystemNumber As String = ""
        Public Property ApplicationServer As String = ""
        Public Property Language As String = ""
        Public Property Destination As String = ""
        Public Property GatewayHost As String = ""
        Public Property GatewayService As String = ""
        Public Property GroupName As String = ""
        Public Property GroupSelection As String = ""
        Public Property HostName As String = ""
        Public Property MessageServer As String = ""
        Public Property SAPRouter As String = ""
        Public Property [System] As String = ""
        Public Property SystemID As String = ""

        Friend IsLoggedOn As Boolean
        Friend Session As New SapSession

        Friend Function StandIn() As SapSystem
            Return SapSystem.Resolve(ApplicationServer)
        End Function

        ''' <summary>Silent: logs on with User, Password and Client. Not silent: with what SAP's logon
        ''' dialog would be given, the stand-in system's first &lt;User&gt; entry.</summary>
        Public Function Logon(window As Object, silent As Boolean) As Boolean
            IsLoggedOn = False
            Session = New SapSession
            Try
                Dim sys = StandIn()
                If Not silent Then
                    Dim entry = sys.DialogLogonEntry()
                    User = entry(0)
                    Password = entry(1)
                    Client = entry(2)
                    If Language = "" Then Language = entry(3)
                End If
                sys.CheckLogon(User, Password, Client)
                IsLoggedOn = True
            Catch ex As SapLogonError
            Catch ex As SapCommunicationError
            End Try
            Return IsLoggedOn
        End Function

        ''' <summary>Ends the session; changes not committed are dropped.</summary>
        Public Sub Logoff()
            IsLoggedOn = False
            Session = New SapSession
        End Sub
    End Class

    Public Class SapGuiFunction
        Private ReadOnly owner As SapGuiFunctions
        Private ReadOnly data As SapCall
        Private lastException As String = ""

        Friend Sub New(owner As SapGuiFunctions, data As SapCall)
            Me.owner = owner
            Me.data = data
        End Sub

        Private Function Parameter(name As String, direction As SapDirection) As Integer
            Dim i As Integer = data.ParamIndex(name)
            If data.Param(i).Direction <> direction Then Throw New SapParameterError("Parameter " & name & " of " & data.Def.Name & " is not a " & direction.ToString() & " parameter")
            Return i
        End Function

        ''' <summary>A parameter the caller sends (an import parameter of the function).</summary>
        Public ReadOnly Property Exports(name As String) As SapGuiParameter
            Get
                Return New SapGuiParameter(data, Parameter(name, SapDirection.Import))
            End Get
        End Property

        ''' <summary>A parameter the function returns (an export parameter of the function).</summary>
        Public ReadOnly Property [Imports](name As String) As SapGuiParameter
            Get
                Return New SapGuiParameter(data, Parameter(name, SapDirection.Export))
            End Get
        End Property

        Public ReadOnly Property Tables(name As String) As SapGuiTable
            Get
                Return New SapGuiTable(DirectCast(data.Values(Parameter(name, SapDirection.Tables)), SapTable))
            End Get
        End Property

        ''' <summary>"" or the exception of the last Call.</summary>
        Public ReadOnly Property Exception As String
            Get
                Return lastException
            End Get
        End Property

        ''' <summary>Checks the connection's logon (read fresh) and runs the function in its session.</summary>
        Public Function [Call]() As Boolean
            lastException = ""
            Dim conn = owner.Connection
            Try
                If conn Is Nothing OrElse Not conn.IsLoggedOn Then Throw New SapLogonError("Not logged on")
                Dim sys = conn.StandIn()
                sys.CheckLogon(conn.User, conn.Password, conn.Client)
                sys.Execute(data, conn.Session)
                Return True
            Catch ex As SapAbapError
                lastException = ex.Key
            Catch ex As SapLogonError
                lastException = "SYSTEM_FAILURE"
            Catch ex As SapCommunicationError
                lastException = "COMMUNICATION_FAILURE"
            End Try
            Return False
        End Function
    End Class

    Friend Module GuiValues
        ''' <summary>Stored form to what the control hands out: dates as dd.MM.yyyy, an initial date as
        ''' "00:00:00" (an empty date under a German SAP GUI).</summary>
        Public Function Out(field As SapField, value As String) As String
            If field.Kind <> SapKind.Dat Then Return value
            If value = field.Initial() Then Return "00:00:00"
            Return value.Substring(6, 2) & "." & value.Substring(4, 2) & "." & value.Substring(0, 4)
        End Function

        ''' <summary>A field by name, or by number counted from 1.</summary>
        Public Function FieldIndex(record As SapRecord, field As Object) As Integer
            If TypeOf field Is String Then Return record.FieldIndex(CStr(field))
            Dim i As Integer = CInt(field) - 1
            If i < 0 OrElse i >= record.Fields.Length Then Throw New ArgumentOutOfRangeException("field", "Column " & CStr(field) & " does not exist")
            Return i
        End Function
    End Module

    ''' <summary>An import or export parameter: Value for a single field, Value(field) or (field) for
    ''' a field of a structure.</summary>
    Public Class SapGuiParameter
        Private ReadOnly data As SapCall
        Private ReadOnly index As Integer

        Friend Sub New(data As SapCall, index As Integer)
            Me.data = data
            Me.index = index
        End Sub

        Private ReadOnly Property Record As SapRecord
            Get
                Dim r = TryCast(data.Values(index), SapRecord)
                If r Is Nothing Then Throw New SapParameterError("Parameter " & data.Param(index).Name & " is not a structure")
                Return r
            End Get
        End Property

        Public Property Value(Optional field As Object = Nothing) As Object
            Get
                If field Is Nothing Then
                    Dim p = data.Param(index)
                    If p.Field Is Nothing Then Throw New SapParameterError("Parameter " & p.Name & " is a structure; name a field")
                    Return Out(p.Field, CStr(data.Values(index)))
                End If
                Dim i As Integer = FieldIndex(Record, field)
                Return Out(Record.Fields(i), Record.GetAt(i))
            End Get
            Set(v As Object)
                If field Is Nothing Then
                    data.SetText(data.Param(index).Name, v)
                Else
                    Record.SetAt(FieldIndex(Record, field), v)
                End If
            End Set
        End Property

        Default Public Property Item(field As Object) As Object
            Get
                Return Value(field)
            End Get
            Set(v As Object)
                Value(field) = v
            End Set
        End Property
    End Class

    Public Class SapGuiTable
        Private ReadOnly table As SapTable

        Friend Sub New(table As SapTable)
            Me.table = table
        End Sub

        Public ReadOnly Property Rows As SapGuiRows
            Get
                Return New SapGuiRows(table)
            End Get
        End Property

        Public ReadOnly Property RowCount As Integer
            Get
                Return table.Rows.Count
            End Get
        End Property

        Public ReadOnly Property ColumnCount As Integer
            Get
                Return table.Fields.Length
            End Get
        End Property

        Public ReadOnly Property Columns As SapGuiColumns
            Get
                Return New SapGuiColumns(table.Fields)
            End Get
        End Property
    End Class

    Public Class SapGuiRows
        Implements IEnumerable
        Private ReadOnly table As SapTable

        Friend Sub New(table As SapTable)
            Me.table = table
        End Sub

        ''' <summary>Appends an empty row.</summary>
        Public Function Add() As SapGuiRow
            Return New SapGuiRow(table.AddRow())
        End Function

        ''' <summary>Row number index, counted from 1.</summary>
        Default Public ReadOnly Property Item(index As Integer) As SapGuiRow
            Get
                If index < 1 OrElse index > table.Rows.Count Then Throw New ArgumentOutOfRangeException("index", "Row " & index & " does not exist (" & table.Rows.Count & " rows)")
                Return New SapGuiRow(table.Rows(index - 1))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return table.Rows.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return table.Rows.Select(Function(r) New SapGuiRow(r)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class SapGuiRow
        Private ReadOnly record As SapRecord

        Friend Sub New(record As SapRecord)
            Me.record = record
        End Sub

        ''' <summary>A column by name, or by number counted from 1.</summary>
        Public Property Value(column As Object) As Object
            Get
                Dim i As Integer = FieldIndex(record, column)
                Return Out(record.Fields(i), record.GetAt(i))
            End Get
            Set(v As Object)
                record.SetAt(FieldIndex(record, column), v)
            End Set
        End Property
    End Class

    Public Class SapGuiColumns
        Implements IEnumerable
        Private ReadOnly fields As SapField()

        Friend Sub New(fields As SapField())
            Me.fields = fields
        End Sub

        ''' <summary>Column number index, counted from 1.</summary>
        Default Public ReadOnly Property Item(index As Integer) As SapGuiColumn
            Get
                Return New SapGuiColumn(fields(index - 1))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return fields.Select(Function(f) New SapGuiColumn(f)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class SapGuiColumn
        Private ReadOnly field As SapField

        Friend Sub New(field As SapField)
            Me.field = field
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return field.Name
            End Get
        End Property

        ''' <summary>Length in characters.</summary>
        Public ReadOnly Property IntLength As Integer
            Get
                Return field.Length
            End Get
        End Property
    End Class

End Namespace
