' Runs the print screen of the main form: it checks the typed RSI item number, starts, pauses and
' cancels label print runs, and shows printer and barcode status. The typed number goes through
' TryGetItemRecord to an ItemRecord, which fills the item labels and, on Start, builds
' _currentPrintRun together with the typed quantity. The handlers share _currentPrintRun,
' _printingLevel, _tagManager and _printerControl, and OnPrintStartClick must set _currentPrintRun
' before BeginPrintRun reads it. Printer callbacks may arrive off the UI thread, so they re-post
' themselves with BeginInvoke before touching controls.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports DevExpress.XtraEditors
Imports RenleTro.Zebra.BarcodeEngine
Imports Singletons

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Global Variables"

#End Region

#Region "rsiItemNum Field"

    ' =================================================================================================
    ' Routine:      ValidateRSIItemNum
    ' 
    ' Description:  Authenticates the value of the RSI Item Number Textbox control.
    '               Attempts to pull an ItemRecord.
    '               Populates the dependant fields on success.
    ' =================================================================================================
    Protected Function ValidateRSIItemNum(Ctrl As Control) As Boolean
        ' Clear output fields.
        lblPrintAWCItemNumber.Text = Nothing
        ' Both labels are cleared before any early return, so an empty, malformed or unknown
        ' number never leaves the last item's details showing.
        lblPrintItemDescription.Text = Nothing

        ' Whitespace-only text is not empty here, so it goes on to the pattern test after
        ' trimming.
        If String.IsNullOrEmpty(Ctrl.Text) Then
            Return BinaryResourceReader.ReadInt32(572) <> 0
        End If

        Dim rsiNum As String = Ctrl.Text.Trim()
        ' The pattern comes from string resources, and text that fails it is rejected without a
        ' record lookup.
        If Not Regex.IsMatch(rsiNum, StringResourceReader.ReadString(1335)) Then
            Return BinaryResourceReader.ReadInt32(588) <> 0
        End If

        ' ir is filled through TryGetItemRecord's ByRef argument and is read only on the success
        ' branch.
        Dim ir As ItemRecord = Nothing
        If TryGetItemRecord(rsiNum, ir) Then

            ' Set Calvenex and ItemDesc Fields
            lblPrintAWCItemNumber.Text = ir.CALVENEXItemNumber
            lblPrintItemDescription.Text = ir.Description

            ' Set the item type on the tag manager.
            _tagManager.ItemTypeID = CByte(BinaryResourceReader.ReadInt32(576))

            ' Each of the four outcomes (empty, bad pattern, found, not found) returns its own
            ' stored flag, so which of them count as valid is set by resource data.
            Return BinaryResourceReader.ReadInt32(580) <> 0

        Else
            Return BinaryResourceReader.ReadInt32(584) <> 0
        End If
    End Function
#End Region

#Region "Login Functionality"

    ''' <summary>
    ''' With no printer control, a stored default is reported instead of a live IsConnected value.
    ''' </summary>
    Private ReadOnly Property PrinterConnected As Boolean
        Get
            Return If(_printerControl Is Nothing, BinaryResourceReader.ReadInt32(596) <> 0, _printerControl.IsConnected)
        End Get
    End Property

    ''' <summary>
    ''' A call from another thread re-posts this handler with the same arguments; the re-posted call
    ''' passes the InvokeRequired check on the UI thread and updates the status.
    ''' </summary>
    Private Sub OnConnectionStatusChanged(ByVal Printer As PrinterControl, ByVal connectionStatus As Boolean)
        If InvokeRequired Then
            BeginInvoke(New PrinterControl.ConnectionStatusChangedDelegate(AddressOf OnConnectionStatusChanged), {Printer, connectionStatus})
        Else
            UpdateConnectionStatus()
        End If

    End Sub
    Private Sub HandlePrinterNotSupported(ByVal Printer As PrinterControl)
        Throw New NotSupportedException()
    End Sub
    ''' <summary>
    ''' Uses the same re-posting as the connection handler, then passes the print result and message
    ''' to ProcessRfidScan on the UI thread.
    ''' </summary>
    Private Sub OnLabelPrinted(ByVal Printer As PrinterControl, ByVal success As Boolean, ByVal msg As String)
        If InvokeRequired Then
            BeginInvoke(New PrinterControl.LabelPrintedDelegate(AddressOf OnLabelPrinted), {Printer, success, msg})
        Else
            ProcessRfidScan(success, msg)
        End If
    End Sub
    Private Sub OnPrinterStateChanged(ByVal Printer As PrinterControl, ByVal newState As PrinterControl.CtrlState)

    End Sub

    Private Sub OnPrintStartClick(sender As Object, e As EventArgs)

        ' Get an ItemRecord from the RsiitemNum.
        Dim ir As ItemRecord = Nothing
        ' A number with no record in the library starts no run.
        If Not TryGetItemRecord(txtPrintRSIItemNumber.Text, ir) Then Return

        ' Name and instantiate the new Run.
        _currentPrintRun = New PrintRun(ir.CALVENEXItemNumber, ir.RSIItemNumber, ir.Description, CInt(txtPrintQty.Text))
        ' CInt needs quantity text it can convert, and BeginPrintRun reads _currentPrintRun, so
        ' the run is built first.
        BeginPrintRun()

        ' The tag manager gets the record's CALVENEX number held by the run, not the typed RSI
        ' number.
        _tagManager.ItemNumber = _currentPrintRun.ItemNumber

        '   Enable/Disable Fields
        btnPrintStart.Enabled = BinaryResourceReader.ReadInt32(628) <> 0

        ' This is the same caption the resume branch of OnTogglePrintingLevel sets, so a new run
        ' starts looking like a resumed one.
        btnPrintPause.Text = StringResourceReader.ReadString(1457)
        btnPrintPause.Enabled = BinaryResourceReader.ReadInt32(632) <> 0
        Panel2.Enabled = BinaryResourceReader.ReadInt32(636) <> 0
        btnPrintCancel.Enabled = BinaryResourceReader.ReadInt32(640) <> 0

        ProgressBarControl1.Position = BinaryResourceReader.ReadInt32(644)
        ' The bar runs from the stored start position to the quantity; with a quantity of 50, the
        ' maximum becomes 50.
        ProgressBarControl1.Properties.Maximum = _currentPrintRun.PrintQuantity


        lblPrintingLabels.Text = String.Format(StringResourceReader.ReadString(1468), _currentPrintRun.PrintQuantity)

        ' The level is set before the first label is sent.
        _printingLevel = CType(BinaryResourceReader.ReadInt32(648), PrintingLevel)

        SendLabelToPrinter()

    End Sub

    Private Sub BeginPrintRun()
        Log.WriteMessage(LogLevel.Info, "Print run begun: item {0}, RSI item {1}, {2}, quantity {3}", _currentPrintRun.ItemNumber, _currentPrintRun.RSIItemNumber, _currentPrintRun.Description, _currentPrintRun.PrintQuantity)
    End Sub

    Private Sub OnTogglePrintingLevel(sender As Object, e As EventArgs)

        ' Only two levels are handled. The first switches level and caption without sending, the
        ' second sends a label and restores the caption, and any other level does nothing.
        Select Case _printingLevel

            Case CType(BinaryResourceReader.ReadInt32(652), PrintingLevel)
                _printingLevel = CType(BinaryResourceReader.ReadInt32(664), PrintingLevel)
                btnPrintPause.Text = StringResourceReader.ReadString(1517)

            Case CType(BinaryResourceReader.ReadInt32(656), PrintingLevel)
                _printingLevel = CType(BinaryResourceReader.ReadInt32(660), PrintingLevel)
                SendLabelToPrinter()
                btnPrintPause.Text = StringResourceReader.ReadString(1457)

        End Select

    End Sub

    Private Sub OnPrintCancelClick(sender As Object, e As EventArgs)
        ' A stored flag chooses whether SetPrintMode clears the inputs.
        SetPrintMode(BinaryResourceReader.ReadInt32(668) <> 0)
    End Sub

    ''' <summary>
    ''' Resets the printing level and the cancel button, then returns focus to the item number field
    ''' for the next entry.
    ''' </summary>
    Private Sub SetPrintMode(clearFields As Boolean)
        _printingLevel = CType(BinaryResourceReader.ReadInt32(672), PrintingLevel)
        btnPrintCancel.Enabled = BinaryResourceReader.ReadInt32(676) <> 0
        If clearFields Then
            txtPrintRSIItemNumber.EditValue = Nothing
            txtPrintQty.EditValue = Nothing
        Else
            ' When the inputs are kept, the start button follows the validator's current verdict.
            btnPrintStart.Enabled = _printValidator.IsValid
        End If
        txtPrintRSIItemNumber.Focus()
    End Sub

#End Region

#Region "Deprecated Methods"

    ''' <summary> Populates the printer status fields. </summary>
    Private Sub UpdateConnectionStatus()

        ' This stored default stands when there is no printer control.
        Dim ready As Boolean = BinaryResourceReader.ReadInt32(680) <> 0

        If Not _printerControl Is Nothing Then
            ready = _printerControl.IsConnected
        End If


        ' The same two status words are used by the barcode status below.
        lblPrinterStatus.Text = String.Format(StringResourceReader.ReadString(1530), If(ready, StringResourceReader.ReadString(1572), StringResourceReader.ReadString(1555)))

        lblPrinterStatus.BackColor = If(ready, Color.LightGreen, Color.LightCoral)
        lblPrinterStatus.ForeColor = If(ready, Color.DarkGreen, Color.DarkRed)
    End Sub

    ''' <summary> Populates the barcode engine status fields. </summary>
    Private Sub UpdateBarcodeStatus()

        Dim ready As Boolean = BinaryResourceReader.ReadInt32(684) <> 0

        If Not _barcodeEngine Is Nothing Then
            ' The engine counts as ready only when its device count exceeds a stored threshold.
            ready = _barcodeEngine.DeviceCount > BinaryResourceReader.ReadInt32(688)
        End If

        lblBarcodeStatus.Text = String.Format(StringResourceReader.ReadString(1587), If(ready, StringResourceReader.ReadString(1572), StringResourceReader.ReadString(1555)))

        lblBarcodeStatus.BackColor = If(ready, Color.LightGreen, Color.LightCoral)

        lblBarcodeStatus.ForeColor = If(ready, Color.DarkGreen, Color.DarkRed)

    End Sub

#End Region

End Class
