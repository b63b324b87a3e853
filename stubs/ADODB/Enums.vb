' Stand-in for the ADODB enumerations (Microsoft ActiveX Data Objects) that the program names.
' The values are those the code also passes as plain numbers (cursor 0/1, lock 1/3, location 2).
Public Enum CursorTypeEnum
    adOpenForwardOnly = 0
    adOpenKeyset = 1
    adOpenDynamic = 2
    adOpenStatic = 3
End Enum

Public Enum LockTypeEnum
    adLockReadOnly = 1
    adLockPessimistic = 2
    adLockOptimistic = 3
End Enum

Public Enum CursorLocationEnum
    adUseServer = 2
End Enum

Public Enum ObjectStateEnum
    adStateClosed = 0
    adStateOpen = 1
End Enum

Public Enum EditModeEnum
    adEditNone = 0
    adEditInProgress = 1
    adEditAdd = 2
End Enum
