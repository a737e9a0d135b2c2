''' <summary>
''' Holds two shared, writable file retry settings, plus a routine with an empty body.
''' </summary>
Module Mdl_SystemFileCommon
    Public IntPub_FileReadWriteRetryCount As Integer = 5
    Public IntPub_FileReadWriteRetryTime As Integer = 10

    Public Sub setCodePagesEncodingProvider()
    End Sub
End Module
