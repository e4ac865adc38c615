' Stand-in for the label printer: PrinterName names a spool file that receives the labels;
' the printer is connected while that file exists.
Imports System.IO

Namespace RenleTro.Zebra.Printing

    Public Class ZebraConfig
        Public Sub New(printerName As String, verifyRfid As Boolean)
            Me.PrinterName = printerName
        End Sub

        Public ReadOnly Property PrinterName As String
    End Class

    Public Class PrinterControl
        Private _lock As New Object()
        Private _printed As Integer

        Public Enum CtrlState
            IDLE
            PRINTING
        End Enum

        Public Delegate Sub ConnectionStatusChangedDelegate(printer As PrinterControl, connectionStatus As Boolean)
        Public Delegate Sub LabelPrintedDelegate(printer As PrinterControl, success As Boolean, msg As String)
        Public Delegate Sub PrintQueueEmptyDelegate(printer As PrinterControl)
        Public Delegate Sub StatusChangeDelegate(printer As PrinterControl, newState As CtrlState)

        Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
        Public Event LabelPrinted As LabelPrintedDelegate
        Public Event PrintQueueEmpty As PrintQueueEmptyDelegate
        Public Event StatusChange As StatusChangeDelegate

        Public Sub New(config As ZebraConfig)
            PrinterName = config.PrinterName
        End Sub

        Public Property PrinterName As String
        Public ReadOnly Property IsConnected As Boolean

        Public Sub Connect()
            _IsConnected = File.Exists(PrinterName)
            RaiseEvent ConnectionStatusChanged(Me, IsConnected)
        End Sub

        Public Sub Disconnect(timeout As Integer)
            _IsConnected = False
            RaiseEvent ConnectionStatusChanged(Me, False)
        End Sub

        Public Sub RunCustomCommand(label As String)
            Task.Run(Sub() Print(label))
        End Sub

        Private Sub Print(label As String)
            SyncLock _lock
                RaiseEvent StatusChange(Me, CtrlState.PRINTING)
                Try
                    Dim ok = False
                    Dim msg As String
                    If Not File.Exists(PrinterName) Then
                        msg = $"Spool file {PrinterName} not found."
                    Else
                        Try
                            File.AppendAllText(PrinterName, label & Environment.NewLine)
                            _printed += 1
                            ' Reply fields: EPC, write/power/lock/verify OK, count printed, six unkept counters.
                            Dim epc = New String(label.Where(Function(c) Uri.IsHexDigit(c)).ToArray()).ToUpper()
                            msg = String.Join(" ", {epc, "Y", "Y", "Y", "Y", _printed.ToString(), "0", "0", "0", "0", "0", "0"})
                            ok = True
                        Catch ex As Exception
                            msg = ex.Message
                        End Try
                    End If
                    RaiseEvent LabelPrinted(Me, ok, msg)
                Finally
                    RaiseEvent StatusChange(Me, CtrlState.IDLE)
                End Try
            End SyncLock
        End Sub
    End Class

End Namespace
