' Stand-in for the RFID reader: ReaderAddress names a text file that holds the EPCs (hex, one per line)
' of the tags in the reader's field; the reader is connected while that file exists.
Imports System.IO
Imports RenleTro.RFID.EPCglobal

Namespace RenleTro.RFID.ThingMagic

    Public Enum Antennas
        All
    End Enum

    Public Class ReaderInformation
    End Class

    Public Class MXeControl
        Private _timer As System.Threading.Timer
        Private _busy As Integer
        Private _reported As Boolean
        Private _state As CtrlState

        Public Enum CtrlState
            IDLE
            READCONTINUOUS
        End Enum

        Public Delegate Sub ConnectionStatusChangedDelegate(connected As Boolean)
        Public Delegate Sub ReaderInformationChangeDelegate(sender As MXeControl, rdrInfo As ReaderInformation)
        Public Delegate Sub StatusChangeDelegate(sender As MXeControl, newState As CtrlState)
        Public Delegate Sub RFIDTagsReadDelegate(sender As MXeControl, tags As List(Of RFIDTag))

        Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
        Public Event ReaderInformationChange As ReaderInformationChangeDelegate
        Public Event StatusChange As StatusChangeDelegate
        Public Event RFIDTagsRead As RFIDTagsReadDelegate

        Public Property ReaderAddress As String
        Public Property ReadPower As Double
        Public ReadOnly Property IsConnected As Boolean

        Public Sub ConnectToLastKnownHost(address As String)
            ReaderAddress = address
        End Sub

        ' A tag file has no antennas, power mode or outputs: these three settings have nothing to act on.
        Public Sub ReadersSetAntennas(antennas As Antennas)
        End Sub

        Public Sub ReadersSetLowPowerMode(lowPower As Boolean)
        End Sub

        Public Sub SetOutputs(outputs As Integer)
        End Sub

        Public Sub ChangeState(state As CtrlState)
            _state = state
            RaiseEvent StatusChange(Me, state)
        End Sub

        Public Sub Connect()
            _timer?.Dispose()
            _reported = False
            _timer = New System.Threading.Timer(AddressOf Tick, Nothing, 0, 500)
        End Sub

        Private Sub Tick(state As Object)
            If System.Threading.Interlocked.Exchange(_busy, 1) = 1 Then Return
            Try
                Dim connected = File.Exists(ReaderAddress)
                If connected <> IsConnected OrElse Not _reported Then
                    _reported = True
                    _IsConnected = connected
                    RaiseEvent ConnectionStatusChanged(connected)
                End If
                If connected AndAlso _state = CtrlState.READCONTINUOUS Then
                    Dim tags = File.ReadAllLines(ReaderAddress).Where(Function(l) l.Trim() <> "").Select(Function(l) New RFIDTag(l.Trim())).ToList()
                    RaiseEvent RFIDTagsRead(Me, tags)
                End If
            Catch ex As IOException
                ' A failed read just skips this tick.
            Finally
                _busy = 0
            End Try
        End Sub

        Public Sub Disconnect(timeout As Integer)
            _timer?.Dispose()
            _timer = Nothing
            _state = CtrlState.IDLE
            If IsConnected Then
                _IsConnected = False
                RaiseEvent ConnectionStatusChanged(False)
            End If
        End Sub
    End Class

End Namespace
