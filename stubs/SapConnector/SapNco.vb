' Stand-in for SAP NCo (SAP.Middleware.Connector): only the members the callers use, handing every
' logon and call on to the stand-in SAP system (SapSystem.vb). Not SAP code.
Option Strict Off
Option Explicit On

Imports SapStandIn

Namespace SAP.Middleware.Connector

#Region "Exceptions"

    Public Class RfcBaseException
        Inherits Exception
        Public Sub New(message As String, Optional inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    ''' <summary>Unknown destination, parameter or field name, or a value that does not fit.</summary>
    Public Class RfcInvalidParameterException
        Inherits RfcBaseException
        Public Sub New(message As String, Optional inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    ''' <summary>Wrong user, password or client.</summary>
    Public Class RfcLogonException
        Inherits RfcBaseException
        Public Sub New(message As String, Optional inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    ''' <summary>The system cannot be reached (its data file is missing or unreadable).</summary>
    Public Class RfcCommunicationException
        Inherits RfcBaseException
        Public Sub New(message As String, Optional inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    ''' <summary>An exception raised by the function module, or a function module that does not exist.</summary>
    Public Class RfcAbapException
        Inherits RfcBaseException
        Public Sub New(message As String, Optional inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    Friend Module NcoErrors
        ''' <summary>Runs an action against the stand-in system, turning its errors into NCo exceptions.</summary>
        Public Function Guard(Of T)(action As Func(Of T)) As T
            Try
                Return action()
            Catch ex As SapLogonError
                Throw New RfcLogonException(ex.Message, ex)
            Catch ex As SapCommunicationError
                Throw New RfcCommunicationException(ex.Message, ex)
            Catch ex As SapAbapError
                Throw New RfcAbapException(ex.Message, ex)
            Catch ex As SapParameterError
                Throw New RfcInvalidParameterException(ex.Message, ex)
            Catch ex As FormatException
                Throw New RfcInvalidParameterException(ex.Message, ex)
            End Try
        End Function

        Public Sub Guard(action As Action)
            Guard(Function()
                      action()
                      Return True
                  End Function)
        End Sub
    End Module

#End Region

#Region "Destinations"

    ''' <summary>Logon parameters by name (USER, PASSWD, CLIENT, ASHOST, SYSNR, LANG, NAME, ...).</summary>
    Public Class RfcConfigParameters
        Friend ReadOnly Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Nothing for a name not set.</summary>
        Default Public Property Item(name As String) As String
            Get
                Dim v As String = Nothing
                Values.TryGetValue(name, v)
                Return v
            End Get
            Set(value As String)
                Values(name) = value
            End Set
        End Property
    End Class

    Public Class RfcDestinationManager
        Private Shared ReadOnly named As New Dictionary(Of String, RfcDestination)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>A destination with a copy of the parameters; with a NAME it can then be fetched by name.</summary>
        Public Shared Function GetDestination(parameters As RfcConfigParameters) As RfcDestination
            If parameters Is Nothing Then Throw New RfcInvalidParameterException("No destination parameters given")
            Dim d As New RfcDestination(New Dictionary(Of String, String)(parameters.Values, StringComparer.OrdinalIgnoreCase))
            Dim name As String = parameters("NAME")
            If Not String.IsNullOrEmpty(name) Then
                SyncLock named
                    named(name) = d
                End SyncLock
            End If
            Return d
        End Function

        Public Shared Function GetDestination(name As String) As RfcDestination
            SyncLock named
                Dim d As RfcDestination = Nothing
                If name IsNot Nothing AndAlso named.TryGetValue(name, d) Then Return d
            End SyncLock
            Throw New RfcInvalidParameterException("Destination " & name & " does not exist")
        End Function
    End Class

    Public Class RfcDestination
        Private ReadOnly parameters As Dictionary(Of String, String)

        Friend Sub New(parameters As Dictionary(Of String, String))
            Me.parameters = parameters
        End Sub

        Private Function Param(name As String) As String
            Dim v As String = Nothing
            parameters.TryGetValue(name, v)
            Return If(v, "")
        End Function

        ''' <summary>The stand-in system, after checking user, password and client (read fresh).</summary>
        Friend Function LoggedOn() As SapSystem
            Return Guard(Function()
                             Dim sys = SapSystem.Resolve(Param("ASHOST"))
                             sys.CheckLogon(Param("USER"), Param("PASSWD"), Param("CLIENT"))
                             Return sys
                         End Function)
        End Function

        Public Sub Ping()
            LoggedOn()
        End Sub

        Public ReadOnly Property Repository As RfcRepository
            Get
                Return New RfcRepository(Me)
            End Get
        End Property

        ''' <summary>The logon language as given in LANG.</summary>
        Public ReadOnly Property Language As String
            Get
                Return Param("LANG")
            End Get
        End Property

        Public Sub ConfirmTransactionID(tid As RfcTID)
            If tid IsNot Nothing Then SapSystem.ConfirmTransaction(tid.TID)
        End Sub
    End Class

    Public Class RfcRepository
        Private ReadOnly destination As RfcDestination

        Friend Sub New(destination As RfcDestination)
            Me.destination = destination
        End Sub

        ''' <summary>Fetching the metadata needs a valid logon, as in SAP.</summary>
        Public Function CreateFunction(name As String) As IRfcFunction
            destination.LoggedOn()
            Dim def = SapSystem.FindFunction(name)
            If def Is Nothing Then Throw New RfcAbapException("FU_NOT_FOUND: function module " & name & " does not exist")
            Return New RfcFunction(New SapCall(def))
        End Function
    End Class

#End Region

#Region "Functions, structures, tables"

    Public Interface IRfcFunction
        Sub SetParameterActive(name As String, active As Boolean)
        Sub SetParameterActive(index As Integer, active As Boolean)
        Sub SetValue(name As String, value As Object)
        Function GetStructure(name As String) As IRfcStructure
        Function GetTable(name As String) As IRfcTable
        Sub Invoke(destination As RfcDestination)
        Function Clone() As IRfcFunction
    End Interface

    Public Interface IRfcField
        Function GetValue() As Object
    End Interface

    Public Interface IRfcStructure
        Function GetString(name As String) As String
        Sub SetValue(name As String, value As Object)
        Default ReadOnly Property Item(name As String) As IRfcField
        Default ReadOnly Property Item(index As Integer) As IRfcField
    End Interface

    Public Interface IRfcTable
        Inherits IEnumerable(Of IRfcStructure)
        ReadOnly Property RowCount As Integer
        ReadOnly Property ElementCount As Integer
        Function GetElementMetadata(index As Integer) As RfcElementMetadata
        Default ReadOnly Property Item(index As Integer) As IRfcStructure
        ReadOnly Property CurrentRow As IRfcStructure
        Property CurrentIndex As Integer
        Sub Append()
        Sub Insert()
    End Interface

    Public Class RfcElementMetadata
        Public ReadOnly Property Name As String
        ''' <summary>Length in characters.</summary>
        Public ReadOnly Property NucLength As Integer
        ''' <summary>Length in bytes in a Unicode system (two per character).</summary>
        Public ReadOnly Property UcLength As Integer

        Friend Sub New(field As SapField)
            Name = field.Name
            NucLength = field.Length
            UcLength = field.Length * 2
        End Sub
    End Class

    Friend Module NcoValues
        ''' <summary>Stored form to what NCo hands out: dates as yyyy-MM-dd.</summary>
        Public Function Out(field As SapField, value As String) As String
            If field.Kind <> SapKind.Dat Then Return value
            Return value.Substring(0, 4) & "-" & value.Substring(4, 2) & "-" & value.Substring(6, 2)
        End Function
    End Module

    Friend Class RfcFunction
        Implements IRfcFunction

        Private ReadOnly data As SapCall
        Private ReadOnly tables As New Dictionary(Of Integer, RfcTable)

        Friend Sub New(data As SapCall)
            Me.data = data
        End Sub

        Private Function Index(name As String) As Integer
            Return Guard(Function() data.ParamIndex(name))
        End Function

        Public Sub SetParameterActive(name As String, active As Boolean) Implements IRfcFunction.SetParameterActive
            data.Active(Index(name)) = active
        End Sub

        ''' <summary>The stand-in knows only the parameters the callers use; an index beyond them
        ''' (the real BAPIs have more) is ignored.</summary>
        Public Sub SetParameterActive(index As Integer, active As Boolean) Implements IRfcFunction.SetParameterActive
            If index >= 0 AndAlso index < data.Active.Length Then data.Active(index) = active
        End Sub

        Public Sub SetValue(name As String, value As Object) Implements IRfcFunction.SetValue
            Guard(Sub() data.SetText(name, value))
        End Sub

        Public Function GetStructure(name As String) As IRfcStructure Implements IRfcFunction.GetStructure
            Return New RfcStructure(Guard(Function() data.Struct(name)))
        End Function

        Public Function GetTable(name As String) As IRfcTable Implements IRfcFunction.GetTable
            Dim i As Integer = Index(name)
            SyncLock tables
                If Not tables.ContainsKey(i) Then tables(i) = New RfcTable(Guard(Function() data.Table(name)))
                Return tables(i)
            End SyncLock
        End Function

        ''' <summary>A stateless call: checks the logon, runs the function in a session of its own.</summary>
        Public Sub Invoke(destination As RfcDestination) Implements IRfcFunction.Invoke
            Dim sys = destination.LoggedOn()
            Guard(Sub() sys.Execute(data, New SapSession))
        End Sub

        Public Function Clone() As IRfcFunction Implements IRfcFunction.Clone
            Return New RfcFunction(data.Clone())
        End Function

        Friend ReadOnly Property CallData As SapCall
            Get
                Return data
            End Get
        End Property
    End Class

    Friend Class RfcField
        Implements IRfcField
        Private ReadOnly record As SapRecord
        Private ReadOnly index As Integer

        Friend Sub New(record As SapRecord, index As Integer)
            Me.record = record
            Me.index = index
        End Sub

        Public Function GetValue() As Object Implements IRfcField.GetValue
            Return Out(record.Fields(index), record.GetAt(index))
        End Function
    End Class

    Friend Class RfcStructure
        Implements IRfcStructure
        Private ReadOnly record As SapRecord

        Friend Sub New(record As SapRecord)
            Me.record = record
        End Sub

        Public Function GetString(name As String) As String Implements IRfcStructure.GetString
            Dim i As Integer = Guard(Function() record.FieldIndex(name))
            Return Out(record.Fields(i), record.GetAt(i))
        End Function

        Public Sub SetValue(name As String, value As Object) Implements IRfcStructure.SetValue
            Guard(Sub() record.Set(name, value))
        End Sub

        Default Public ReadOnly Property Item(name As String) As IRfcField Implements IRfcStructure.Item
            Get
                Return New RfcField(record, Guard(Function() record.FieldIndex(name)))
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As IRfcField Implements IRfcStructure.Item
            Get
                If index < 0 OrElse index >= record.Fields.Length Then Throw New RfcInvalidParameterException("Field index " & index & " out of range")
                Return New RfcField(record, index)
            End Get
        End Property
    End Class

    Friend Class RfcTable
        Implements IRfcTable
        Private ReadOnly table As SapTable
        Private current As Integer = -1

        Friend Sub New(table As SapTable)
            Me.table = table
        End Sub

        Public ReadOnly Property RowCount As Integer Implements IRfcTable.RowCount
            Get
                Return table.Rows.Count
            End Get
        End Property

        Public ReadOnly Property ElementCount As Integer Implements IRfcTable.ElementCount
            Get
                Return table.Fields.Length
            End Get
        End Property

        Public Function GetElementMetadata(index As Integer) As RfcElementMetadata Implements IRfcTable.GetElementMetadata
            Return New RfcElementMetadata(table.Fields(index))
        End Function

        Default Public ReadOnly Property Item(index As Integer) As IRfcStructure Implements IRfcTable.Item
            Get
                If index < 0 OrElse index >= table.Rows.Count Then Throw New RfcInvalidParameterException("Row " & index & " out of range (" & table.Rows.Count & " rows)")
                Return New RfcStructure(table.Rows(index))
            End Get
        End Property

        Public ReadOnly Property CurrentRow As IRfcStructure Implements IRfcTable.CurrentRow
            Get
                Return Item(Math.Min(current, table.Rows.Count - 1))
            End Get
        End Property

        Public Property CurrentIndex As Integer Implements IRfcTable.CurrentIndex
            Get
                Return Math.Min(current, table.Rows.Count - 1)
            End Get
            Set(value As Integer)
                If value < 0 OrElse value >= table.Rows.Count Then Throw New RfcInvalidParameterException("Row " & value & " out of range (" & table.Rows.Count & " rows)")
                current = value
            End Set
        End Property

        ''' <summary>Adds an empty row at the end and makes it current.</summary>
        Public Sub Append() Implements IRfcTable.Append
            table.AddRow()
            current = table.Rows.Count - 1
        End Sub

        ''' <summary>Inserts an empty row before the current one (at 0 in an empty table) and makes it current.</summary>
        Public Sub Insert() Implements IRfcTable.Insert
            Dim at As Integer = Math.Max(0, CurrentIndex)
            table.Rows.Insert(at, New SapRecord(table.Fields))
            current = at
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of IRfcStructure) Implements IEnumerable(Of IRfcStructure).GetEnumerator
            Return table.Rows.Select(Function(r) CType(New RfcStructure(r), IRfcStructure)).ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

#End Region

#Region "Transactional RFC"

    Public Class RfcTID
        Public ReadOnly Property TID As String

        Friend Sub New(tid As String)
            Me.TID = tid
        End Sub
    End Class

    ''' <summary>Functions run together, once per TID, in one unit of work that is then committed.</summary>
    Public Class RfcTransaction
        Private ReadOnly calls As New List(Of SapCall)

        Public ReadOnly Property Tid As RfcTID = New RfcTID(Guid.NewGuid().ToString("N").Substring(0, 24).ToUpperInvariant())

        Public Sub AddFunction(f As IRfcFunction)
            calls.Add(DirectCast(f, RfcFunction).CallData.Clone())
        End Sub

        Public Sub Commit(destination As RfcDestination)
            Dim sys = destination.LoggedOn()
            Guard(Sub() sys.RunTransaction(Tid.TID, calls))
        End Sub
    End Class

#End Region

End Namespace
