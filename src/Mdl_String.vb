''' <summary>
''' Returns True when the string is Nothing, empty, or only whitespace after Trim; if the check
''' throws, the default True is returned.
''' </summary>
Module Mdl_String

    Friend Function IsNullOrEmpty_Trim(ByVal StrVal_Data As String) As Boolean
        Dim RetValBln As Boolean = True
        Try
            If String.IsNullOrEmpty(StrVal_Data) = False Then
                If String.IsNullOrEmpty(StrVal_Data.Trim) = False Then
                    RetValBln = False
                End If
            End If
        Catch ex As Exception

        End Try
        Return RetValBln
    End Function

End Module
