' Sets up the main form when it loads: window title and version label, logging, the barcode
' scanner engine, the label printer, shift and tag tracking, input validators for the print and
' validation tabs, and the RFID reader. Each device's events are wired to handlers on the form.
' Scanner events may arrive off the UI thread, so the barcode handlers re-post themselves with
' BeginInvoke before touching controls. A scan flows from OnBarcodeRead into HandleBarcodeRead,
' which fills the selected tab's input boxes only in manifest-data run mode. SetRunMode also
' decides whether the RFID reader reads continuously or stays idle.
Imports System.IO.Ports
Imports System.Text.RegularExpressions
Imports Westwind.Utilities
Imports RenleTro
Imports RenleTro.Logger
Imports RenleTro.FTDI
Imports RenleTro.Extensions
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.RFID.ThingMagic
Imports RenleTro.Windows.Forms
Imports RenleTro.Zebra.BarcodeEngine
Imports RenleTro.CabineTRACK.CALVENEX
Imports Singletons

Partial Public Class frmMain
    Inherits Form

#Region " Global Variables "
#Region " Zebra Barcode Reader Variables "
#End Region
#Region " Form Validators "
#End Region
#Region " RFID Reader Variables "
#End Region
#Region " Form Validator "
#End Region
#Region " Label Printer Variables "
#End Region
#Region " Shift Manager "
#End Region
#Region " Line Currently Being Run "
#End Region
#Region " Barcode History list "
#End Region
#End Region

#Region " WinForm Events "
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Me.Text = String.Format(StringResourceReader.ReadString(872), My.Application.Info.Title, My.Application.Info.Version.ToString())
        lblVersion.Text = String.Format(StringResourceReader.ReadString(893), My.Application.Info.Version.ToString())
        ' Logging is set up before any device is created so that connection failures below can be
        ' recorded: the file logger takes every level and the event log only errors.
        Log.Initialize()
        Log.AddLogger(New FileLogger(LogLevel.All))
        Log.AddLogger(New EventLogLogger(LogLevel.Error))
        ' Status displays are refreshed once here, before any device object exists.
        UpdateControlStates()
        UpdateConnectionStatus()
        UpdateBarcodeStatus()

        ' Load Zebra Barcode Reader
        ConnectScanners()

        ' Load Label Printers
        Dim printerConfiguration As New ZebraConfig(App.Configuration.PrinterName, BinaryResourceReader.ReadInt32(408) <> 0)
        _printerControl = New PrinterControl(printerConfiguration)
        ' Handlers are attached before Connect so that events raised while connecting reach the
        ' form.
        AddHandler _printerControl.ConnectionStatusChanged, AddressOf OnConnectionStatusChanged
        AddHandler _printerControl.LabelPrinted, AddressOf OnLabelPrinted
        AddHandler _printerControl.PrintQueueEmpty, AddressOf HandlePrinterNotSupported
        AddHandler _printerControl.StatusChange, AddressOf OnPrinterStateChanged
        _printerControl.Connect()
        ProgressBarControl1.Position = BinaryResourceReader.ReadInt32(412)
        ProgressBarControl1.Properties.Maximum = BinaryResourceReader.ReadInt32(416)
        lblCurrentShift.Text = StringResourceReader.ReadString(934)

        ' Shift Manager
        _shiftManager = New ShiftManager(App.Configuration.ShiftOneStart, App.Configuration.ShiftTwoStart, App.Configuration.ShiftThreeStart)
        AddHandler _shiftManager.OnShiftChange, AddressOf OnShiftChanged

        ' Line Manager (Shift Manager Instance must be loaded)
        _tagManager = New TagManager(_shiftManager)
        UpdateShiftLabel()

        ' Form Validator for Manifest Data
        _printValidator = New FormValidator()
        AddHandler _printValidator.ControlValidated, AddressOf PrintValidator_ControlValidated
        ' The item number is checked by the ValidateRSIItemNum callback and the quantity against
        ' numeric limits read from resources; results are reported through
        ' PrintValidator_ControlValidated.
        _printValidator.RegisterControl(txtPrintRSIItemNumber, Nothing, AddressOf ValidateRSIItemNum, BinaryResourceReader.ReadInt32(420) <> 0)
        _printValidator.RegisterControl(txtPrintQty, BinaryResourceReader.ReadInt32(424), BinaryResourceReader.ReadInt32(428), BinaryResourceReader.ReadInt32(432), BinaryResourceReader.ReadInt32(436) <> 0, BinaryResourceReader.ReadInt32(440) <> 0)
        lblLastTag.Text = Nothing
        lblLastBarcode.Text = Nothing
        lblTagCount.Text = StringResourceReader.ReadString(979)
        lblLabelCount.Text = StringResourceReader.ReadString(979)
        ' Starts the session with an empty list of tag IDs already seen.
        _seenTagIDs = New List(Of String)()

        ' Load RFID Reader
        _mxeControl = New MXeControl()
        ' As with the printer, handlers, host, antennas and low-power mode are all set before
        ' Connect opens the reader link.
        AddHandler _mxeControl.ConnectionStatusChanged, AddressOf UpdateConnectionState
        AddHandler _mxeControl.ReaderInformationChange, AddressOf OnReaderInformationChanged
        AddHandler _mxeControl.StatusChange, AddressOf OnControlStatusChanged
        AddHandler _mxeControl.RFIDTagsRead, AddressOf OnTagsRead
        _mxeControl.ConnectToLastKnownHost(App.Configuration.ReaderAddress)
        _mxeControl.ReadersSetAntennas(Antennas.All)
        _mxeControl.ReadersSetLowPowerMode(App.Configuration.RFIDReaderLowPowerMode)
        _mxeControl.Connect()

        ' Form Validator for Validation Data
        _validationValidator = New FormValidator()
        AddHandler _validationValidator.ControlValidated, AddressOf ValidationValidator_ControlValidated
        _validationValidator.RegisterControl(txtValidateItemNumber, Nothing, AddressOf ValidateValidationItemNum, BinaryResourceReader.ReadInt32(448) <> 0)
        ' _runMode is assigned directly rather than through SetRunMode, so RefreshRunMode does not
        ' run here and the reader is not told to change state at startup.
        Panel2.Select()
        _runMode = RunModes.ManifestData
    End Sub
#End Region

#Region " Zebra Barcode Reader "
    ''' <summary>
    ''' Opens the engine and subscribes to its events. If any scanners are attached, the loop leaves
    ''' the last one enumerated as _activeScanner; with none, _activeScanner is left unchanged.
    ''' Exceptions are logged and shown rather than rethrown, so the form still finishes loading.
    ''' </summary>
    Private Sub ConnectScanners()
        Try
            'Step 1: Create Zebra Engine
            _barcodeEngine = New BarcodeEngine()
            _barcodeEngine.Open()

            'RegisterEvents
            AddHandler _barcodeEngine.ScannerConnectionChange, AddressOf OnScannerConnectionChanged
            AddHandler _barcodeEngine.BarcodeRead, AddressOf OnBarcodeRead

            'Step 2: Load Last Paired Scanner
            If _barcodeEngine.ScannerCount > 0 Then
                For Each connectedScanner As scanner In _barcodeEngine.Scanners
                    _activeScanner = connectedScanner
                Next
                UpdateBarcodeStatus()
            End If
        Catch ex As Exception
            Log.WriteMessage(LogLevel.Error, StringResourceReader.ReadString(982), TypeName(Me), StringResourceReader.ReadString(1035), ex.Message)
            Log.DisplayException()
        End Try
    End Sub

    Private Sub DisconnectScanners()
        Try
            ' Handlers are removed before Dispose so the disposed engine cannot call back into the
            ' form.
            RemoveHandler _barcodeEngine.ScannerConnectionChange, AddressOf OnScannerConnectionChanged
            RemoveHandler _barcodeEngine.BarcodeRead, AddressOf OnBarcodeRead
            _barcodeEngine.Dispose()
        Catch ex As Exception
            Log.WriteMessage(LogLevel.Error, StringResourceReader.ReadString(982), TypeName(Me), StringResourceReader.ReadString(1058), ex.Message)
            Log.DisplayException()
        End Try
    End Sub

    Private Sub OnBarcodeRead(sender As scanner, data As BarcodeScanData)
        ' When raised off the UI thread, this queues itself on the UI thread with the same
        ' arguments and returns without waiting. On the UI thread, the decoded text is trimmed of
        ' surrounding whitespace before it is handled.
        If Me.InvokeRequired Then
            Dim delHandler As New BarcodeEngine.BarcodeReadDelegate(AddressOf OnBarcodeRead)
            Dim args() As Object = New Object() {sender, data}
            MyBase.BeginInvoke(delHandler, args)
        Else
            HandleBarcodeRead(data.BarcodeDataAsString.Trim())
        End If
    End Sub

    Private Sub OnScannerConnectionChanged(sender As scanner, isConnected As Boolean)
        ' Uses the same marshaling pattern. On the UI thread it only writes a trace entry with the
        ' scanner's model, serial number, ID and connection state.
        If Me.InvokeRequired Then
            Dim delHandler As New BarcodeEngine.ScannerConnectionChangeDelegate(AddressOf OnScannerConnectionChanged)
            Dim args() As Object = New Object() {sender, isConnected}
            MyBase.BeginInvoke(delHandler, args)
        Else
            'Setting Connection Status
            Log.WriteMessage(LogLevel.Trace, StringResourceReader.ReadString(1081), sender.ModelNumber, sender.SerialNumber, sender.ScannerID, IIf(isConnected, "Connected", "Not Connected"))
        End If
    End Sub

    ''' <summary>
    ''' The two prefix patterns are tested in order and at most one cut is made, removing a fixed
    ''' count of leading characters. The caller's variable is changed through ByRef, and the
    ''' function then reports whether the shortened barcode matches a third pattern.
    ''' </summary>
    Private Function TrimBarcodePrefix(ByRef barcode As String) As Object
        If Regex.IsMatch(barcode, StringResourceReader.ReadString(1186)) Then
            barcode = barcode.Substring(BinaryResourceReader.ReadInt32(548))
        ElseIf Regex.IsMatch(barcode, StringResourceReader.ReadString(1241)) Then
            barcode = barcode.Substring(BinaryResourceReader.ReadInt32(552))
        End If

        Return Regex.IsMatch(barcode, StringResourceReader.ReadString(1296))
    End Function

    Protected Sub HandleBarcodeRead(Barcode As String)
        ' Scans are ignored in every mode except manifest data.
        If _runMode = RunModes.ManifestData Then
            If Regex.IsMatch(Barcode, StringResourceReader.ReadString(1335)) Then
                Select Case XtraTabControl1.SelectedIndex
                    Case 0
                        txtPrintRSIItemNumber.EditValue = Barcode
                    Case BinaryResourceReader.ReadInt32(556)
                        txtValidateItemNumber.EditValue = Barcode
                End Select
            End If
            ' This test is independent of the one above, so a barcode matching both patterns fills
            ' both the item number and the quantity on tab 0.
            If Regex.IsMatch(Barcode, StringResourceReader.ReadString(1404)) Then
                If XtraTabControl1.SelectedIndex = 0 Then
                    txtPrintQty.EditValue = Barcode
                End If
            End If
        End If
    End Sub
#End Region

#Region " Line Currently Being Run "
    ''' <summary>
    ''' Storing the mode and refreshing together keeps the reader and the scanning indicators in
    ''' step with _runMode.
    ''' </summary>
    Private Sub SetRunMode(mode As RunModes)
        _runMode = mode
        RefreshRunMode()
    End Sub

    Private Sub RefreshRunMode()
        ' Only a validation run reads tags, flashes the start/stop button and shows the scanning sign.
        Dim validating As Boolean = (_runMode = RunModes.ValidateRunning)
        ' Every mode other than ValidateRunning yields IDLE. For example, ManifestData puts the
        ' reader idle, stops the icon timer and hides the scanning sign.
        _mxeControl.ChangeState(If(validating, MXeControl.CtrlState.READCONTINUOUS, MXeControl.CtrlState.IDLE))
        tmrUpdateScanningIcon.Enabled = validating
        lblScanning.Visible = validating
    End Sub
#End Region
End Class
