' Stand-in for classic ADO (COM) over System.Data.Odbc: the Fields of a Recordset and a Field,
' whose Value reads and writes the Recordset's current row.

Imports System.Reflection

''' <summary>What a Recordset knows about one of its columns.</summary>
Friend Class ColumnInfo
    Public Name As String
    Public BaseColumn As String
    Public BaseTable As String
    Public AdoType As DataTypeEnum
    Public DefinedSize As Integer
    Public IsKey As Boolean
    Public IsAutoIncrement As Boolean
    Public IsLong As Boolean
End Class

Public Class Fields
    Implements IEnumerable

    Private ReadOnly _rs As Recordset
    Private ReadOnly _list As New List(Of Field)

    Friend Sub New(rs As Recordset)
        _rs = rs
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property

    ''' <summary>By ordinal, or by name compared case-insensitively as ADO does.</summary>
    Default Public ReadOnly Property Item(Index As Object) As Field
        Get
            If TypeOf Index Is String Then
                Dim name = CStr(Index)
                For Each f In _list
                    If String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase) Then Return f
                Next
            ElseIf Index IsNot Nothing AndAlso IsNumeric(Index) Then
                Dim i = CInt(Index)
                If i >= 0 AndAlso i < _list.Count Then Return _list(i)
            End If
            Throw AdoError(ErrNotFound)
        End Get
    End Property

    ''' <summary>Adds a field to a closed Recordset that Open() without a source then holds in memory.</summary>
    Public Sub Append(Name As String, Type As DataTypeEnum, Optional DefinedSize As Integer = 0, Optional Attrib As FieldAttributeEnum = FieldAttributeEnum.adFldUnspecified, Optional FieldValue As Object = Nothing)
        If _rs.IsOpen Then Throw AdoError(ErrObjectOpen)
        For Each f In _list
            If String.Equals(f.Name, Name, StringComparison.OrdinalIgnoreCase) Then Throw AdoError(ErrAlreadyInCollection)
        Next
        Dim size = If(DefinedSize > 0, DefinedSize, FixedSizeOf(Type))
        Dim info As New ColumnInfo With {.Name = Name, .BaseColumn = Name, .BaseTable = "", .AdoType = Type, .DefinedSize = size}
        _list.Add(New Field(_rs, _list.Count, info))
        _rs.FieldAppended()
    End Sub

    ''' <summary>Replaces the fields with the columns of a newly loaded result.</summary>
    Friend Sub Reset(columns As IEnumerable(Of ColumnInfo))
        _list.Clear()
        For Each c In columns
            _list.Add(New Field(_rs, _list.Count, c))
        Next
    End Sub

    Friend Function Infos() As List(Of ColumnInfo)
        Return _list.Select(Function(f) f.Info).ToList()
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _list.GetEnumerator()
    End Function

End Class

''' <summary>
''' Value is the default member, as in ADO, and the Field converts as its Value does (CStr, CInt,
''' CDate, comparisons) when code uses the Field itself where a value is meant.
''' </summary>
<DefaultMember("Value")>
Public Class Field
    Implements IConvertible

    Private ReadOnly _rs As Recordset
    Private ReadOnly _ordinal As Integer
    Friend ReadOnly Info As ColumnInfo

    Friend Sub New(rs As Recordset, ordinal As Integer, info As ColumnInfo)
        _rs = rs
        _ordinal = ordinal
        Me.Info = info
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Info.Name
        End Get
    End Property

    Public ReadOnly Property Type As DataTypeEnum
        Get
            Return Info.AdoType
        End Get
    End Property

    Public ReadOnly Property DefinedSize As Integer
        Get
            Return Info.DefinedSize
        End Get
    End Property

    ''' <summary>The current row's value (DBNull for NULL). Assigning a Field assigns its Value.</summary>
    Public Property Value As Object
        Get
            Return _rs.GetFieldValue(_ordinal)
        End Get
        Set(value As Object)
            If TypeOf value Is Field Then value = DirectCast(value, Field).Value
            _rs.SetFieldValue(_ordinal, value)
        End Set
    End Property

    Private Function Convertible() As IConvertible
        Dim v = Value
        If TypeOf v Is IConvertible Then Return DirectCast(v, IConvertible)
        Throw AdoError(ErrWrongType)
    End Function

    Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
        Return Convert.GetTypeCode(Value)
    End Function
    Public Function ToBoolean(provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
        Return Convertible().ToBoolean(provider)
    End Function
    Public Function ToChar(provider As IFormatProvider) As Char Implements IConvertible.ToChar
        Return Convertible().ToChar(provider)
    End Function
    Public Function ToSByte(provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
        Return Convertible().ToSByte(provider)
    End Function
    Public Function ToByte(provider As IFormatProvider) As Byte Implements IConvertible.ToByte
        Return Convertible().ToByte(provider)
    End Function
    Public Function ToInt16(provider As IFormatProvider) As Short Implements IConvertible.ToInt16
        Return Convertible().ToInt16(provider)
    End Function
    Public Function ToUInt16(provider As IFormatProvider) As UShort Implements IConvertible.ToUInt16
        Return Convertible().ToUInt16(provider)
    End Function
    Public Function ToInt32(provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
        Return Convertible().ToInt32(provider)
    End Function
    Public Function ToUInt32(provider As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
        Return Convertible().ToUInt32(provider)
    End Function
    Public Function ToInt64(provider As IFormatProvider) As Long Implements IConvertible.ToInt64
        Return Convertible().ToInt64(provider)
    End Function
    Public Function ToUInt64(provider As IFormatProvider) As ULong Implements IConvertible.ToUInt64
        Return Convertible().ToUInt64(provider)
    End Function
    Public Function ToSingle(provider As IFormatProvider) As Single Implements IConvertible.ToSingle
        Return Convertible().ToSingle(provider)
    End Function
    Public Function ToDouble(provider As IFormatProvider) As Double Implements IConvertible.ToDouble
        Return Convertible().ToDouble(provider)
    End Function
    Public Function ToDecimal(provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
        Return Convertible().ToDecimal(provider)
    End Function
    Public Function ToDateTime(provider As IFormatProvider) As Date Implements IConvertible.ToDateTime
        Return Convertible().ToDateTime(provider)
    End Function
    Public Overloads Function ToString(provider As IFormatProvider) As String Implements IConvertible.ToString
        Return Convertible().ToString(provider)
    End Function
    Public Function ToType(conversionType As Type, provider As IFormatProvider) As Object Implements IConvertible.ToType
        Return Convertible().ToType(conversionType, provider)
    End Function

End Class
