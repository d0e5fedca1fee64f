''' <summary>
''' Declares a Byte-backed DatabaseType enum and a shared Integer gDBType.
''' </summary>
Module mdlCommon
    Public Enum DatabaseType As Byte
        SQLServer = 0
        Oracle9i = 1
    End Enum
    Public gDBType As Integer
End Module
