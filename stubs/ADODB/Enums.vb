' Stand-in for ADODB's enumerations (ActiveX Data Objects, COM): the values the Evnorel code uses, with ADO's numbers.

Public Enum CursorTypeEnum
    adOpenUnspecified = -1
    adOpenForwardOnly = 0
    adOpenKeyset = 1
    adOpenDynamic = 2
    adOpenStatic = 3
End Enum

Public Enum CursorLocationEnum
    adUseServer = 2
    adUseClient = 3
End Enum

Public Enum LockTypeEnum
    adLockUnspecified = -1
    adLockReadOnly = 1
    adLockOptimistic = 3
End Enum

Public Enum DataTypeEnum
    adEmpty = 0
    adInteger = 3
    adDouble = 5
    adDate = 7
    adVarChar = 200
End Enum

Public Enum ParameterDirectionEnum
    adParamInput = 1
End Enum

Public Enum ObjectStateEnum
    adStateClosed = 0
    adStateOpen = 1
End Enum
