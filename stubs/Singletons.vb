' Stand-in for the program's hidden resource readers: answers String.Empty and 0 for every offset;
' the real resource is not in the source.
Namespace Singletons

    Public Class StringResourceReader
        Public Shared Function ReadString(offset As Integer) As String
            Return String.Empty
        End Function
    End Class

    Public Class BinaryResourceReader
        Public Shared Function ReadInt32(offset As Integer) As Integer
            Return 0
        End Function
    End Class

End Namespace
