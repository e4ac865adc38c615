''' <summary>
''' One row of the item library: an RSI item number, its CALVENEX item number and the board size.
''' </summary>
Public Class ItemRecord
    Public Property RSIItemNumber As String
    Public Property CALVENEXItemNumber As String
    Public Property Width As String
    Public Property Length As String
    Public Property GrainDirection As String

    Public ReadOnly Property Description As String
        Get
            Return String.Format("{0} x {1}, grain {2}", Width, Length, GrainDirection)
        End Get
    End Property
End Class
