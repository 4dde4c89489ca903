' Stand-in SAP system (part 2 of 2): the containers a function call works on - fields, structures,
' tables, parameters and the call itself - and the session that collects changes until they are
' committed. SAP NCo (SapNco.vb) and the SAP GUI function control (SapGuiFunctions.vb) both wrap
' these; SapSystem.vb holds the system itself. Not SAP code: written from what the callers use.
Option Strict Off
Option Explicit On

Imports System.Globalization

Namespace SapStandIn

    ''' <summary>ABAP types used here: CHAR (trailing blanks do not count), NUMC (zero-filled digits),
    ''' DATS (yyyyMMdd, initial 00000000).</summary>
    Public Enum SapKind
        Chr
        Num
        Dat
    End Enum

    ''' <summary>One field of a structure, table row or scalar parameter.</summary>
    Public NotInheritable Class SapField
        Public ReadOnly Name As String
        Public ReadOnly Length As Integer
        Public ReadOnly Kind As SapKind

        Public Sub New(name As String, length As Integer, Optional kind As SapKind = SapKind.Chr)
            Me.Name = name
            Me.Length = length
            Me.Kind = kind
        End Sub

        Public Function Initial() As String
            Select Case Kind
                Case SapKind.Num : Return New String("0"c, Length)
                Case SapKind.Dat : Return "00000000"
                Case Else : Return ""
            End Select
        End Function

        ''' <summary>Converts a value from a caller or the data file to the stored form.</summary>
        Public Function ToInternal(value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Initial()
            Select Case Kind
                Case SapKind.Dat
                    If TypeOf value Is Date Then Return CDate(value).ToString("yyyyMMdd", CultureInfo.InvariantCulture)
                    Dim s As String = CStr(value).Trim()
                    If s.Trim("0"c, "-"c, "."c, "/"c, ":"c, " "c) = "" Then Return Initial()
                    Dim d As Date
                    If Date.TryParseExact(s, {"yyyyMMdd", "yyyy-MM-dd", "dd.MM.yyyy"}, CultureInfo.InvariantCulture, DateTimeStyles.None, d) OrElse
                       Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then
                        Return d.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
                    End If
                    Throw New FormatException("Value '" & s & "' cannot be converted to date field " & Name)
                Case SapKind.Num
                    Dim s As String = CStr(value).Trim()
                    If s = "" Then Return Initial()
                    If s.Any(Function(ch) Not Char.IsDigit(ch)) OrElse s.TrimStart("0"c).Length > Length Then
                        Throw New FormatException("Value '" & s & "' cannot be converted to numeric text field " & Name & " (" & Length & ")")
                    End If
                    Return Right(s, Math.Min(s.Length, Length)).PadLeft(Length, "0"c)
                Case Else
                    Dim s As String = CStr(value)
                    If s.Length > Length Then s = s.Substring(0, Length)
                    Return s.TrimEnd()
            End Select
        End Function

        ''' <summary>Stored form to the data file: dates as yyyy-MM-dd, an initial date as "".</summary>
        Public Function ToFile(internalValue As String) As String
            If Kind <> SapKind.Dat Then Return internalValue
            If internalValue = Initial() Then Return ""
            Return internalValue.Substring(0, 4) & "-" & internalValue.Substring(4, 2) & "-" & internalValue.Substring(6, 2)
        End Function
    End Class

    ''' <summary>A structure or one table row: a value per field, kept in the stored form.</summary>
    Public NotInheritable Class SapRecord
        Public ReadOnly Fields As SapField()
        Private ReadOnly values As String()

        Public Sub New(fields As SapField())
            Me.Fields = fields
            values = fields.Select(Function(f) f.Initial()).ToArray()
        End Sub

        Public Function IndexOf(name As String) As Integer
            For i As Integer = 0 To Fields.Length - 1
                If String.Equals(Fields(i).Name, If(name, "").Trim(), StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        Public Function FieldIndex(name As String) As Integer
            Dim i As Integer = IndexOf(name)
            If i < 0 Then Throw New SapParameterError("Field " & name & " is not part of this structure")
            Return i
        End Function

        Public Function GetAt(index As Integer) As String
            Return values(index)
        End Function

        Public Sub SetAt(index As Integer, value As Object)
            values(index) = Fields(index).ToInternal(value)
        End Sub

        Public Function [Get](name As String) As String
            Return values(FieldIndex(name))
        End Function

        Public Sub [Set](name As String, value As Object)
            SetAt(FieldIndex(name), value)
        End Sub

        Public Sub CopyFrom(other As SapRecord)
            Array.Copy(other.values, values, values.Length)
        End Sub

        Public Function Clone() As SapRecord
            Dim r As New SapRecord(Fields)
            r.CopyFrom(Me)
            Return r
        End Function
    End Class

    ''' <summary>A table parameter: its row fields and rows.</summary>
    Public NotInheritable Class SapTable
        Public ReadOnly Fields As SapField()
        Public ReadOnly Rows As New List(Of SapRecord)

        Public Sub New(fields As SapField())
            Me.Fields = fields
        End Sub

        Public Function AddRow() As SapRecord
            Dim r As New SapRecord(Fields)
            Rows.Add(r)
            Return r
        End Function

        Public Sub CopyFrom(other As SapTable)
            Rows.Clear()
            Rows.AddRange(other.Rows.Select(Function(r) r.Clone()))
        End Sub

        Public Function Clone() As SapTable
            Dim t As New SapTable(Fields)
            t.CopyFrom(Me)
            Return t
        End Function
    End Class

    ''' <summary>Import: the caller sends it. Export: the function returns it. Tables: both ways.</summary>
    Public Enum SapDirection
        Import
        Export
        Tables
    End Enum

    ''' <summary>One parameter of a function: a scalar field, or a structure / table of fields.</summary>
    Public NotInheritable Class SapParameter
        Public ReadOnly Name As String
        Public ReadOnly Direction As SapDirection
        Public ReadOnly Field As SapField       ' scalars
        Public ReadOnly Fields As SapField()    ' structures and tables

        Public Sub New(direction As SapDirection, field As SapField)
            Me.Name = field.Name
            Me.Direction = direction
            Me.Field = field
        End Sub

        Public Sub New(direction As SapDirection, name As String, fields As SapField())
            Me.Name = name
            Me.Direction = direction
            Me.Fields = fields
        End Sub

        Public ReadOnly Property IsTable As Boolean
            Get
                Return Direction = SapDirection.Tables
            End Get
        End Property

        Public ReadOnly Property IsStructure As Boolean
            Get
                Return Not IsTable AndAlso Fields IsNot Nothing
            End Get
        End Property

        Public Function NewValue() As Object
            If IsTable Then Return New SapTable(Fields)
            If IsStructure Then Return New SapRecord(Fields)
            Return Field.Initial()
        End Function
    End Class

    Public Delegate Sub SapHandler(system As SapSystem, c As SapCall, session As SapSession)

    Public NotInheritable Class SapFunctionDef
        Public ReadOnly Name As String
        Public ReadOnly Parameters As SapParameter()
        Public ReadOnly Handler As SapHandler

        Public Sub New(name As String, handler As SapHandler, ParamArray parameters As SapParameter())
            Me.Name = name
            Me.Handler = handler
            Me.Parameters = parameters
        End Sub
    End Class

    ''' <summary>The values of one function call: a string per scalar, a SapRecord per structure, a
    ''' SapTable per table, and whether each parameter takes part in the call.</summary>
    Public NotInheritable Class SapCall
        Public ReadOnly Def As SapFunctionDef
        Public ReadOnly Values As Object()
        Public ReadOnly Active As Boolean()

        Public Sub New(def As SapFunctionDef)
            Me.Def = def
            Values = def.Parameters.Select(Function(p) p.NewValue()).ToArray()
            Active = def.Parameters.Select(Function(p) True).ToArray()
        End Sub

        Public Function IndexOf(name As String) As Integer
            For i As Integer = 0 To Def.Parameters.Length - 1
                If String.Equals(Def.Parameters(i).Name, If(name, "").Trim(), StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        Public Function ParamIndex(name As String) As Integer
            Dim i As Integer = IndexOf(name)
            If i < 0 Then Throw New SapParameterError("Parameter " & name & " is not part of function " & Def.Name)
            Return i
        End Function

        Public Function Param(index As Integer) As SapParameter
            Return Def.Parameters(index)
        End Function

        Public Function Text(name As String) As String
            Dim i As Integer = ParamIndex(name)
            If Def.Parameters(i).Field Is Nothing Then Throw New SapParameterError("Parameter " & name & " is not a single field")
            Return CStr(Values(i))
        End Function

        Public Sub SetText(name As String, value As Object)
            Dim i As Integer = ParamIndex(name)
            If Def.Parameters(i).Field Is Nothing Then Throw New SapParameterError("Parameter " & name & " is not a single field")
            Values(i) = Def.Parameters(i).Field.ToInternal(value)
        End Sub

        Public Function Struct(name As String) As SapRecord
            Dim r = TryCast(Values(ParamIndex(name)), SapRecord)
            If r Is Nothing Then Throw New SapParameterError("Parameter " & name & " is not a structure")
            Return r
        End Function

        Public Function Table(name As String) As SapTable
            Dim t = TryCast(Values(ParamIndex(name)), SapTable)
            If t Is Nothing Then Throw New SapParameterError("Parameter " & name & " is not a table")
            Return t
        End Function

        Public Function Clone() As SapCall
            Dim c As New SapCall(Def)
            For i As Integer = 0 To Values.Length - 1
                c.Values(i) = CopyOf(Values(i))
                c.Active(i) = Active(i)
            Next
            Return c
        End Function

        Friend Shared Function CopyOf(value As Object) As Object
            If TypeOf value Is SapRecord Then Return DirectCast(value, SapRecord).Clone()
            If TypeOf value Is SapTable Then Return DirectCast(value, SapTable).Clone()
            Return value
        End Function
    End Class

    ''' <summary>One asset change waiting for COMMIT WORK.</summary>
    Public NotInheritable Class SapAssetChange
        Public CompanyCode, Asset, Subnumber As String
        Public ReadOnly Values As New List(Of KeyValuePair(Of SapField, String))
    End Class

    ''' <summary>A logical unit of work: changes made by BAPIs stay here until a commit writes them to
    ''' the data file; a rollback or the end of the session drops them.</summary>
    Public NotInheritable Class SapSession
        Public ReadOnly Pending As New List(Of SapAssetChange)
    End Class

    ''' <summary>Wrong user, password or client.</summary>
    Public Class SapLogonError
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>The system cannot be reached: its data file is missing or unreadable.</summary>
    Public Class SapCommunicationError
        Inherits Exception
        Public Sub New(message As String, Optional inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    ''' <summary>An exception raised by the function module (its key, e.g. TABLE_NOT_AVAILABLE).</summary>
    Public Class SapAbapError
        Inherits Exception
        Public ReadOnly Key As String
        Public Sub New(key As String, message As String)
            MyBase.New(key & ": " & message)
            Me.Key = key
        End Sub
    End Class

    ''' <summary>A parameter or field name the function does not have.</summary>
    Public Class SapParameterError
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
