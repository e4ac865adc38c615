' Stand-in for the barcode scanner SDK: one scanner that reads the lines typed on standard input,
' as a keyboard-wedge scanner would.
Namespace RenleTro.Zebra.BarcodeEngine

    Public Class BarcodeScanData
        Public Sub New(data As String)
            BarcodeDataAsString = data
        End Sub

        Public ReadOnly Property BarcodeDataAsString As String
    End Class

    Public Class scanner
        Public ReadOnly Property ModelNumber As String = "Standard input"
        Public ReadOnly Property SerialNumber As String = "stdin"
        Public ReadOnly Property ScannerID As Integer = 1
    End Class

    Public Class BarcodeEngine
        Implements IDisposable

        Private _disposed As Boolean

        Public Delegate Sub BarcodeReadDelegate(sender As scanner, data As BarcodeScanData)
        Public Delegate Sub ScannerConnectionChangeDelegate(sender As scanner, isConnected As Boolean)

        Public Event BarcodeRead As BarcodeReadDelegate
        Public Event ScannerConnectionChange As ScannerConnectionChangeDelegate

        Public ReadOnly Property Scanners As New List(Of scanner)

        Public ReadOnly Property ScannerCount As Integer
            Get
                Return Scanners.Count
            End Get
        End Property

        Public ReadOnly Property DeviceCount As Integer
            Get
                Return Scanners.Count
            End Get
        End Property

        Public Sub Open()
            Dim s As New scanner()
            Scanners.Add(s)
            Dim worker As New System.Threading.Thread(Sub() ReadInput(s))
            worker.IsBackground = True
            worker.Start()
        End Sub

        Private Sub ReadInput(s As scanner)
            While BarcodeReadEvent Is Nothing AndAlso Not _disposed
                System.Threading.Thread.Sleep(50)
            End While
            If _disposed Then Return
            RaiseEvent ScannerConnectionChange(s, True)
            Do
                Dim line = Console.In.ReadLine()
                If line Is Nothing Then
                    RaiseEvent ScannerConnectionChange(s, False)
                    Exit Do
                End If
                If _disposed Then Exit Do
                RaiseEvent BarcodeRead(s, New BarcodeScanData(line))
            Loop
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _disposed = True
        End Sub
    End Class

End Namespace
