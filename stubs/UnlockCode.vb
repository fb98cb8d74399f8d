' Stand-in for the unlock-code library, which is not to be had here. It refuses every code:
' both checks answer non-zero and leave keyStr as it is.
Public Module UnlockCode
    Public Function check_unlock_str(ByVal code As String) As Integer
        Return 1
    End Function

    Public Function check_password_str(ByVal code As String, ByVal day As DateTime, ByRef keyStr As String, ByVal user As String, ByVal product As String) As Integer
        Return 1
    End Function
End Module
