' ADODB stand-in (see ADODB.vbproj): the enums the callers name, with ADO's own values.

Public Enum DataTypeEnum
    adEmpty = 0
    adSmallInt = 2
    adInteger = 3
    adSingle = 4
    adDouble = 5
    adCurrency = 6
    adDate = 7
    adBoolean = 11
    adVariant = 12
    adTinyInt = 16
    adBigInt = 20
    adFileTime = 64
    adBinary = 128
    adChar = 129
    adWChar = 130
    adDBDate = 133
    adDBTime = 134
    adDBTimeStamp = 135
    adVarNumeric = 139
    adVarChar = 200
    adLongVarChar = 201
    adVarWChar = 202
    adLongVarWChar = 203
    adLongVarBinary = 205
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

''' <summary>
''' Only three modes here; ADO also has adModeWrite = 2 and the share-deny modes.
''' </summary>
Public Enum ConnectModeEnum
    adModeUnknown = 0
    adModeRead = 1
    adModeReadWrite = 3
End Enum

Public Enum SchemaEnum
    adSchemaTables = 20
End Enum

Public Enum ObjectStateEnum
    adStateClosed = 0
    adStateOpen = 1
End Enum
