''' <summary>
''' Holds a system name, the three parts of a version number and PGName as public strings, each
''' starting as Nothing.
''' </summary>
Public Class CYRIBEXSystemCommon
    Public SystemName As String = Nothing
    Public VersionMajorNo As String = Nothing
    Public VersionMinorNo As String = Nothing
    Public VersionRevisionNo As String = Nothing
    Public PGName As String = Nothing
End Class
