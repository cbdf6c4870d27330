''' <summary>
''' Result codes that clsFunctionGroup and cls_FunctionGroup compare with DatasetIsEmpty's answer
''' (-1 error, 1 empty, 0 rows).
''' </summary>
Module Common
    Public Enum eFunctionResultCode
        Error_Occured = -1
    End Enum

    Public Enum eTrueFalseResultCode
        Failure = 0
        Success = 1
    End Enum
End Module
