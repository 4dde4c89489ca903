' Stand-in for classic ADO (COM) over System.Data.Odbc: the ADO enumerations the program uses,
' with ADO's own numeric values.

Public Enum CommandTypeEnum
    adCmdUnspecified = -1
    adCmdText = 1
    adCmdTable = 2
    adCmdStoredProc = 4
    adCmdUnknown = 8
End Enum

Public Enum DataTypeEnum
    adEmpty = 0
    adSmallInt = 2
    adInteger = 3
    adSingle = 4
    adDouble = 5
    adCurrency = 6
    adDate = 7
    adBSTR = 8
    adBoolean = 11
    adDecimal = 14
    adTinyInt = 16
    adUnsignedTinyInt = 17
    adUnsignedSmallInt = 18
    adUnsignedInt = 19
    adBigInt = 20
    adUnsignedBigInt = 21
    adGUID = 72
    adBinary = 128
    adChar = 129
    adWChar = 130
    adNumeric = 131
    adDBDate = 133
    adDBTime = 134
    adDBTimeStamp = 135
    adVarChar = 200
    adLongVarChar = 201
    adVarWChar = 202
    adLongVarWChar = 203
    adVarBinary = 204
    adLongVarBinary = 205
End Enum

Public Enum ParameterDirectionEnum
    adParamUnknown = 0
    adParamInput = 1
    adParamOutput = 2
    adParamInputOutput = 3
    adParamReturnValue = 4
End Enum

Public Enum CursorLocationEnum
    adUseNone = 1
    adUseServer = 2
    adUseClient = 3
    adUseClientBatch = 3
End Enum

Public Enum CursorTypeEnum
    adOpenUnspecified = -1
    adOpenForwardOnly = 0
    adOpenKeyset = 1
    adOpenDynamic = 2
    adOpenStatic = 3
End Enum

Public Enum LockTypeEnum
    adLockUnspecified = -1
    adLockReadOnly = 1
    adLockPessimistic = 2
    adLockOptimistic = 3
    adLockBatchOptimistic = 4
End Enum

Public Enum FieldAttributeEnum
    adFldUnspecified = -1
    adFldMayDefer = &H2
    adFldUpdatable = &H4
    adFldUnknownUpdatable = &H8
    adFldFixed = &H10
    adFldIsNullable = &H20
    adFldMayBeNull = &H40
    adFldLong = &H80
    adFldRowID = &H100
    adFldKeyColumn = &H8000
End Enum

Public Enum AffectEnum
    adAffectCurrent = 1
    adAffectGroup = 2
    adAffectAll = 3
    adAffectAllChapters = 4
End Enum
