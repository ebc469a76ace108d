''' <summary>
''' Passes debug text, prefixed with the library tag, to a caller-set delegate, but only while
''' Active is True and a delegate is assigned.
''' </summary>
Public Class Debugging
    Public Shared Active As Boolean = False
    Public Shared DebugCallbackSub As DebugCallbackDelegate


    Public Delegate Sub DebugCallbackDelegate(ByRef txt As String)

    Friend Shared Sub DebugSendMessage(ByVal txt As String)
        If Active = True And DebugCallbackSub IsNot Nothing Then
            Call DebugCallbackSub("fenreNor-Debugging: " & txt)
        End If
    End Sub

End Class
