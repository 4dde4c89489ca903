' Stand-in for classic ADO (COM) over System.Data.Odbc: ADO's errors, and the mapping between ADO
' data types, .NET types and ODBC types.

Imports System.Data.Odbc
Imports System.Runtime.InteropServices

Friend Module AdoSupport

    Friend Const ErrNoCurrentRecord As Integer = 3021
    Friend Const ErrNotFound As Integer = 3265
    Friend Const ErrReadOnly As Integer = 3251
    Friend Const ErrWrongType As Integer = 3421
    Friend Const ErrObjectClosed As Integer = 3704
    Friend Const ErrObjectOpen As Integer = 3705
    Friend Const ErrNoConnection As Integer = 3709
    Friend Const ErrArguments As Integer = 3001
    Friend Const ErrAlreadyInCollection As Integer = 3367
    Friend Const ErrNoBaseTable As Integer = -2147467259

    ''' <summary>Throws the error ADO raises, as COM interop shows it (HRESULT 0x800A0000 + number).</summary>
    Friend Function AdoError(number As Integer) As COMException
        Dim text As String
        Select Case number
            Case ErrNoCurrentRecord
                text = "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record."
            Case ErrNotFound
                text = "Item cannot be found in the collection corresponding to the requested name or ordinal."
            Case ErrReadOnly
                text = "Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype."
            Case ErrWrongType
                text = "Application uses a value of the wrong type for the current operation."
            Case ErrObjectClosed
                text = "Operation is not allowed when the object is closed."
            Case ErrObjectOpen
                text = "Operation is not allowed when the object is open."
            Case ErrNoConnection
                text = "The connection cannot be used to perform this operation. It is either closed or invalid in this context."
            Case ErrArguments
                text = "Arguments are of the wrong type, are out of acceptable range, or are in conflict with one another."
            Case ErrAlreadyInCollection
                text = "Object is already in collection. Cannot append."
            Case ErrNoBaseTable
                Return New COMException("Insufficient base table information for updating or refreshing.", number)
            Case Else
                text = "ADO error " & number
        End Select
        Return New COMException(text, &H800A0000 Or number)
    End Function

    ''' <summary>ADO type of a result column, from the ODBC type the driver reports.</summary>
    Friend Function AdoTypeOf(providerType As OdbcType) As DataTypeEnum
        Select Case providerType
            Case OdbcType.BigInt : Return DataTypeEnum.adBigInt
            Case OdbcType.Int : Return DataTypeEnum.adInteger
            Case OdbcType.SmallInt : Return DataTypeEnum.adSmallInt
            Case OdbcType.TinyInt : Return DataTypeEnum.adUnsignedTinyInt
            Case OdbcType.Bit : Return DataTypeEnum.adBoolean
            Case OdbcType.Decimal, OdbcType.Numeric : Return DataTypeEnum.adNumeric
            Case OdbcType.Double : Return DataTypeEnum.adDouble
            Case OdbcType.Real : Return DataTypeEnum.adSingle
            Case OdbcType.DateTime, OdbcType.SmallDateTime : Return DataTypeEnum.adDBTimeStamp
            Case OdbcType.Date : Return DataTypeEnum.adDBDate
            Case OdbcType.Time : Return DataTypeEnum.adDBTime
            Case OdbcType.Char : Return DataTypeEnum.adChar
            Case OdbcType.VarChar : Return DataTypeEnum.adVarChar
            Case OdbcType.Text : Return DataTypeEnum.adLongVarChar
            Case OdbcType.NChar : Return DataTypeEnum.adWChar
            Case OdbcType.NVarChar : Return DataTypeEnum.adVarWChar
            Case OdbcType.NText : Return DataTypeEnum.adLongVarWChar
            Case OdbcType.UniqueIdentifier : Return DataTypeEnum.adGUID
            Case OdbcType.Binary, OdbcType.Timestamp : Return DataTypeEnum.adBinary
            Case OdbcType.VarBinary : Return DataTypeEnum.adVarBinary
            Case OdbcType.Image : Return DataTypeEnum.adLongVarBinary
            Case Else : Return DataTypeEnum.adVarWChar
        End Select
    End Function

    ''' <summary>The .NET type a value of an ADO type is held in (ADO's VARIANT type).</summary>
    Friend Function ClrTypeOf(adoType As DataTypeEnum) As Type
        Select Case adoType
            Case DataTypeEnum.adBoolean : Return GetType(Boolean)
            Case DataTypeEnum.adTinyInt : Return GetType(SByte)
            Case DataTypeEnum.adUnsignedTinyInt : Return GetType(Byte)
            Case DataTypeEnum.adSmallInt : Return GetType(Short)
            Case DataTypeEnum.adUnsignedSmallInt : Return GetType(UShort)
            Case DataTypeEnum.adInteger : Return GetType(Integer)
            Case DataTypeEnum.adUnsignedInt : Return GetType(UInteger)
            Case DataTypeEnum.adBigInt : Return GetType(Long)
            Case DataTypeEnum.adUnsignedBigInt : Return GetType(ULong)
            Case DataTypeEnum.adSingle : Return GetType(Single)
            Case DataTypeEnum.adDouble : Return GetType(Double)
            Case DataTypeEnum.adCurrency, DataTypeEnum.adDecimal, DataTypeEnum.adNumeric : Return GetType(Decimal)
            Case DataTypeEnum.adDate, DataTypeEnum.adDBDate, DataTypeEnum.adDBTime, DataTypeEnum.adDBTimeStamp : Return GetType(DateTime)
            Case DataTypeEnum.adGUID : Return GetType(Guid)
            Case DataTypeEnum.adBinary, DataTypeEnum.adVarBinary, DataTypeEnum.adLongVarBinary : Return GetType(Byte())
            Case DataTypeEnum.adEmpty : Return GetType(Object)
            Case Else : Return GetType(String)
        End Select
    End Function

    ''' <summary>The ODBC type a parameter of an ADO type is bound as; Nothing lets the value decide.</summary>
    Friend Function OdbcTypeOf(adoType As DataTypeEnum) As OdbcType?
        Select Case adoType
            Case DataTypeEnum.adBoolean : Return OdbcType.Bit
            Case DataTypeEnum.adTinyInt, DataTypeEnum.adUnsignedTinyInt : Return OdbcType.TinyInt
            Case DataTypeEnum.adSmallInt, DataTypeEnum.adUnsignedSmallInt : Return OdbcType.SmallInt
            Case DataTypeEnum.adInteger, DataTypeEnum.adUnsignedInt : Return OdbcType.Int
            Case DataTypeEnum.adBigInt, DataTypeEnum.adUnsignedBigInt : Return OdbcType.BigInt
            Case DataTypeEnum.adSingle : Return OdbcType.Real
            Case DataTypeEnum.adDouble : Return OdbcType.Double
            Case DataTypeEnum.adCurrency, DataTypeEnum.adDecimal : Return OdbcType.Decimal
            Case DataTypeEnum.adNumeric : Return OdbcType.Numeric
            Case DataTypeEnum.adDate, DataTypeEnum.adDBTimeStamp : Return OdbcType.DateTime
            Case DataTypeEnum.adDBDate : Return OdbcType.Date
            Case DataTypeEnum.adDBTime : Return OdbcType.Time
            Case DataTypeEnum.adChar, DataTypeEnum.adVarChar, DataTypeEnum.adWChar, DataTypeEnum.adVarWChar, DataTypeEnum.adBSTR : Return OdbcType.NVarChar
            Case DataTypeEnum.adLongVarChar, DataTypeEnum.adLongVarWChar : Return OdbcType.NText
            Case DataTypeEnum.adGUID : Return OdbcType.UniqueIdentifier
            Case DataTypeEnum.adBinary, DataTypeEnum.adVarBinary, DataTypeEnum.adLongVarBinary : Return OdbcType.VarBinary
            Case Else : Return Nothing
        End Select
    End Function

    ''' <summary>ADO's DefinedSize of the fixed-length types (bytes); 0 for the others.</summary>
    Friend Function FixedSizeOf(adoType As DataTypeEnum) As Integer
        Select Case adoType
            Case DataTypeEnum.adTinyInt, DataTypeEnum.adUnsignedTinyInt : Return 1
            Case DataTypeEnum.adSmallInt, DataTypeEnum.adUnsignedSmallInt, DataTypeEnum.adBoolean : Return 2
            Case DataTypeEnum.adInteger, DataTypeEnum.adUnsignedInt, DataTypeEnum.adSingle : Return 4
            Case DataTypeEnum.adBigInt, DataTypeEnum.adUnsignedBigInt, DataTypeEnum.adDouble, DataTypeEnum.adCurrency, DataTypeEnum.adDate : Return 8
            Case DataTypeEnum.adDecimal, DataTypeEnum.adNumeric : Return 19
            Case DataTypeEnum.adDBDate, DataTypeEnum.adDBTime : Return 6
            Case DataTypeEnum.adDBTimeStamp, DataTypeEnum.adGUID : Return 16
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Converts a value to the given .NET type the way a VARIANT conversion does (VB conversion
    ''' rules, current culture). Nothing and DBNull become DBNull. Failure raises ADO's wrong-type error.
    ''' </summary>
    Friend Function Coerce(value As Object, target As Type) As Object
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
        If target Is GetType(Object) OrElse target.IsInstanceOfType(value) Then Return value
        Try
            If TypeOf value Is TimeSpan Then value = New DateTime(1899, 12, 30).Add(DirectCast(value, TimeSpan))
            If target Is GetType(TimeSpan) Then Return CDate(value).TimeOfDay
            If target Is GetType(Guid) Then Return New Guid(CStr(value))
            Select Case Type.GetTypeCode(target)
                Case TypeCode.String : Return CStr(value)
                Case TypeCode.Boolean : Return CBool(value)
                Case TypeCode.SByte : Return CSByte(value)
                Case TypeCode.Byte : Return CByte(value)
                Case TypeCode.Int16 : Return CShort(value)
                Case TypeCode.UInt16 : Return CUShort(value)
                Case TypeCode.Int32 : Return CInt(value)
                Case TypeCode.UInt32 : Return CUInt(value)
                Case TypeCode.Int64 : Return CLng(value)
                Case TypeCode.UInt64 : Return CULng(value)
                Case TypeCode.Single : Return CSng(value)
                Case TypeCode.Double : Return CDbl(value)
                Case TypeCode.Decimal : Return CDec(value)
                Case TypeCode.DateTime : Return CDate(value)
            End Select
            Return Convert.ChangeType(value, target)
        Catch ex As Exception When Not TypeOf ex Is COMException
            Throw AdoError(ErrWrongType)
        End Try
    End Function

End Module
