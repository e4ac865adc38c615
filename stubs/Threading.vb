' Stand-in for the thread manager: here each control's worker is stopped by disconnecting it.
Namespace RenleTro.Threading

    Public NotInheritable Class ThreadManager
        Public Shared Sub StopAllThreads(timeout As Integer, ParamArray controls() As Object)
            For i = 0 To controls.Length - 1
                If controls(i) IsNot Nothing Then controls(i).Disconnect(timeout)
            Next
        End Sub
    End Class

End Namespace
