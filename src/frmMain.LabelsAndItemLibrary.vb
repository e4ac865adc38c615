' This form code does two jobs: it reacts to the printer's reply after each RFID label write, and
' it loads a CSV item library into `_itemRecords`, keyed by the first column. `ProcessRfidScan`
' parses a reply into a log record. On success it raises `_currentPrintRun.PrintedQty` and, while
' the run allows it, calls `SendLabelToPrinter`, which sends the current tag from `_tagManager` to
' `_printerControl`. `_printingLevel` is shared state: success keeps or sets `Quantity`, and
' failure drops it back to `SingleTagEPCFromClipboard`. `OnLoadWorkDoWork` runs `LoadItemRecords`
' on a background worker, and `TryGetItemRecord` then reads the filled dictionary.
Imports RenleTro
Imports RenleTro.CabineTRACK.CALVENEX
Imports RenleTro.Logger
Imports RenleTro.RFID.EPCglobal
Imports System.IO
Imports CabineTRACK_Label_Printer.ConfigurationSettings
Imports Microsoft.VisualBasic.FileIO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' Board Components

    Private Sub ProcessRfidScan(isValid As Boolean, scanData As String)
        ' A false flag, or an empty or `Nothing` reply, goes to the outer `Else` at the end. That
        ' branch resets the level, restores the cursor and re-enables both tag checkboxes.
        If isValid And String.IsNullOrEmpty(scanData) = False Then
            Dim response() As String = scanData.Split(New String() {" ", ""}, StringSplitOptions.None)
            Dim rfidDetails As RFIDPrintLogRecord = Nothing
            ' The number of split fields selects the record shape. Twelve fields give a six-value
            ' record indexed through `AskIDM`. Eight fields give a three-value record indexed
            ' through `AskIDMSimple`. Any other count is logged as an error and a default record
            ' is used.
            If response.Length = 12 Then
                rfidDetails = New RFIDPrintLogRecord(response(AskIDM.EPCData), response(AskIDM.WriteVerification), response(AskIDM.PWrVerification), response(AskIDM.LWrVerification), response(AskIDM.FPrVerification), response(AskIDM.QPrinted))
            ElseIf response.Length = 8 Then
                rfidDetails = New RFIDPrintLogRecord(response(AskIDMSimple.EPCData), response(AskIDMSimple.WriteVerification), response(AskIDMSimple.PWrVerification))
            Else
                Log.WriteMessage(LogLevel.ERROR, "Unknown response received from printer: {0}", New Object() {scanData})
                rfidDetails = New RFIDPrintLogRecord()
            End If
            Log.WriteMessage(LogLevel.INFO, "", New Object() {rfidDetails.ToString()})

            ' Only a record whose `RFIDStatus` is empty counts as a successful imprint. Every
            ' branch above assigns `rfidDetails`, so the status is always read.
            If rfidDetails IsNot Nothing And rfidDetails.RFIDStatus = "" Then
                _currentPrintRun.PrintedQty += 1
                ' The printed count doubles as the progress bar position, so after the third good
                ' reply the bar shows 3.
                ProgressBarControl1.Value = _currentPrintRun.PrintedQty
                txtPrintRSIItemNumber.Cursor = Cursors.AppStarting

                ' In once-per-quantity mode no next label is sent automatically. The run pauses on
                ' the `Quantity` level until the user scans another tag.
                If _currentPrintRun.OncePerQuantity Then
                    _printingLevel = PrintingLevel.Quantity
                    txtPrintRSIItemNumber.Cursor = Cursors.AppStarting
                    chkFaceTag.Enabled = True
                    chkLabelTag.Enabled = True

                    ShowMessageBox("Please scan the next unique tag.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
                Else
                    sbStatus.Text = String.Format("Successfully imprinted {0} of {1} labels.", _currentPrintRun.PrintedQty, _currentPrintRun.PrintQuantity)

                    ' Each good reply sends the next label, so a run moves forward one printer
                    ' reply at a time. It goes on only while the level is still Quantity and labels remain.
                    If _printingLevel = PrintingLevel.Quantity AndAlso _currentPrintRun.PrintedQty < _currentPrintRun.PrintQuantity Then SendLabelToPrinter()
                End If

            Else
                ' A failed validation ends automatic sending, because the continuation check in
                ' the success branch requires the `Quantity` level.
                _printingLevel = PrintingLevel.SingleTagEPCFromClipboard
                txtPrintRSIItemNumber.Cursor = Cursors.Default

                ShowMessageBox("RFID Validation error. Clipboard element not imprinted.", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
            End If
        Else
            _printingLevel = PrintingLevel.SingleTagEPCFromClipboard
            txtPrintRSIItemNumber.Cursor = Cursors.Default
            chkFaceTag.Enabled = True
            chkLabelTag.Enabled = True
            ShowMessageBox("", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
        End If

    End Sub

    Private Sub SendLabelToPrinter()
        Dim epcRaw As String = _tagManager.CurrentTag.ToString()
        epcRaw = Replace(epcRaw, "", "")
        epcRaw = Replace(epcRaw, "", "")
        ' Only this converted display form is sent to the printer; the raw value is just logged.
        Dim epcDisp As String = ConvertHexToDisplayTag(epcRaw)

        Log.WriteMessage(LogLevel.INFO, String.Format("New EPC determined: {0}", epcRaw), New Object() {})
        Log.WriteMessage(LogLevel.INFO, String.Format("New SGTIN determined: {0}", epcDisp), New Object() {})
        _printerControl.RunCustomCommand(epcDisp)
    End Sub

    Private Sub LoadItemRecords()
        ' Clearing first makes a reload replace the old contents. If the file is missing, the
        ' dictionary stays empty.
        _itemRecords.Clear()
        Dim filePath As String = App.Configuration.ItemLibraryPath
        Dim fields As String()
        Dim delimiter As String = ","
        If File.Exists(filePath) Then
            Using parser As New TextFieldParser(filePath)
                With parser
                    .SetDelimiters(delimiter)
                End With
                ' Quoted fields may contain commas without being split.
                parser.HasFieldsEnclosedInQuotes = True
                While Not parser.EndOfData
                    Try
                        fields = parser.ReadFields()
                        Dim item As ItemRecord = New ItemRecord()
                        ' Rows with fewer than five fields are skipped without a log entry, and
                        ' any columns after the fifth are ignored.
                        If fields.Length >= 5 Then
                            item.RSIItemNumber = fields(0)
                            item.CALVENEXItemNumber = fields(1)
                            item.Width = fields(2)
                            item.Length = fields(3)
                            item.GrainDirection = fields(4)
                            ' A row is kept only when `TrimBarcodePrefix` returns `True` for its
                            ' second column. Otherwise the joined fields are logged as an error.
                            If TrimBarcodePrefix(item.CALVENEXItemNumber) Then
                                ' When item numbers repeat, the first row wins and later rows are
                                ' dropped silently.
                                If Not _itemRecords.ContainsKey(item.RSIItemNumber) Then
                                    _itemRecords.Add(item.RSIItemNumber, item)
                                End If
                            Else
                                Log.WriteMessage(LogLevel.ERROR, "", New Object() {String.Join("", fields)})
                            End If
                        End If
                    Catch ex As Exception
                        ' A malformed line is logged with its line number and text, and parsing
                        ' continues with the next line.
                        Log.WriteMessage(LogLevel.ERROR, "", New Object() {parser.LineNumber, parser.ErrorLine})
                    End Try
                End While
            End Using
            Log.WriteMessage(LogLevel.INFO, "", New Object() {_itemRecords.Count})
            If _itemRecords.Count = 0 Then
                MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
        Else
            MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' `record` is always assigned, and is `Nothing` when the key is absent. The return value is
    ''' `True` only when a non-`Nothing` record was found.
    ''' </summary>
    Private Function TryGetItemRecord(itemNumber As String, ByRef record As ItemRecord) As Boolean
        If _itemRecords.ContainsKey(itemNumber) Then
            record = _itemRecords(itemNumber)
        Else
            record = Nothing
        End If
        Return record IsNot Nothing
    End Function

    ''' <summary>
    ''' Long-running process that loads the item library.
    ''' </summary>
    ''' <param name="sender">
    ''' The sender of this function will be a BackgroundWorker.
    ''' </param>
    Private Sub OnLoadWorkDoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        ' `Result` stays 0 unless `LoadItemRecords` returns normally, after which it becomes 100.
        ' Per-line parse errors are caught inside the load and do not block this.
        e.Result = 0

        Dim swWatch As Stopwatch = New Stopwatch()
        swWatch.Start()
        LoadItemRecords()
        swWatch.Stop()
        Log.WriteMessage(LogLevel.INFO, "", New Object() {_itemRecords.Count, swWatch.Elapsed.ToString()})
        e.Result = 100
    End Sub

    Private Sub OnLoadWorkProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)

    End Sub
End Class
