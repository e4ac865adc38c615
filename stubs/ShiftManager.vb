' Stand-in for the shift manager: tracks which of three daily shifts is current and signals shift changes.
Namespace RenleTro.CabineTRACK

    Public Class ShiftManager
        Private _starts() As TimeSpan
        Private _lastStart As DateTime
        Private _timer As System.Threading.Timer

        Public Delegate Sub OnShiftChangeDelegate(sender As ShiftManager)

        Public Event OnShiftChange As OnShiftChangeDelegate

        Public Sub New(shiftOneStart As TimeSpan, shiftTwoStart As TimeSpan, shiftThreeStart As TimeSpan)
            _starts = {shiftOneStart, shiftTwoStart, shiftThreeStart}
            _lastStart = CurrentShiftStart
            _timer = New System.Threading.Timer(AddressOf Tick, Nothing, 1000, 1000)
        End Sub

        Public ReadOnly Property CurrentShiftNumber As Integer
            Get
                Return Current().Item1
            End Get
        End Property

        Public ReadOnly Property CurrentShiftStart As DateTime
            Get
                Return Current().Item2
            End Get
        End Property

        ' The latest shift start (today or yesterday) that is not after now, with its number.
        Private Function Current() As Tuple(Of Integer, DateTime)
            Dim now = DateTime.Now
            Dim best As Tuple(Of Integer, DateTime) = Nothing
            For Each day In {now.Date, now.Date.AddDays(-1)}
                For i = 0 To 2
                    Dim start = day + _starts(i)
                    If start <= now AndAlso (best Is Nothing OrElse start > best.Item2) Then best = Tuple.Create(i + 1, start)
                Next
            Next
            Return best
        End Function

        Private Sub Tick(state As Object)
            Dim start = CurrentShiftStart
            If start <> _lastStart Then
                _lastStart = start
                RaiseEvent OnShiftChange(Me)
            End If
        End Sub
    End Class

End Namespace
