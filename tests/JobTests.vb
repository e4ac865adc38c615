Imports RenleTro.CabineTRACK.CALVENEX
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.Zebra.BarcodeEngine
Imports Xunit

''' <summary>One test a job, through frmMain as the program joins it.</summary>
Public Class JobTests

    <Fact>
    Public Sub ItemNumbersAreCheckedOnBothPages()
        ' An empty tag file lets the reader connect, and that is what enables the validation page
        ' waited on next.
        Using h As New Harness(tags:="")
            h.WaitFor(Function() h.Form.tbpValidationScan.Enabled)
            h.Form.txtPrintRSIItemNumber.Text = "R-2"
            ' A known item number fills the CALVENEX item number and the "W x H, grain G"
            ' description from its library row.
            Assert.Equal("X7654321", h.Form.lblPrintAWCItemNumber.Text)
            Assert.Equal("30 x 48, grain W", h.Form.lblPrintItemDescription.Text)
            h.Form.txtPrintQty.Text = "4"
            h.Form.btnPrintClear.PerformClick()
            ' Joining the two texts checks in one assert that Clear emptied both the quantity and
            ' the item label.
            Assert.Equal("", h.Form.txtPrintQty.Text & h.Form.lblPrintAWCItemNumber.Text)
            h.Form.txtPrintRSIItemNumber.Text = "R-2"
            ' An unknown number typed after a known one must blank both labels and not keep R-2's
            ' values.
            h.Form.txtPrintRSIItemNumber.Text = "R-9"
            Assert.Equal("", h.Form.lblPrintAWCItemNumber.Text)
            Assert.Equal("", h.Form.lblPrintItemDescription.Text)

            h.Form.txtValidateItemNumber.Text = "R-1"
            Assert.Equal("24 x 36, grain L", h.Form.lblValidateItemDescription.Text)
            Assert.True(h.Form.btnValidateTagsStartStop.Enabled)
            h.Form.txtValidateItemNumber.Text = "R-9"
            ' The validation start button is enabled only while the typed number is found in the
            ' library.
            Assert.False(h.Form.btnValidateTagsStartStop.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ScannedBarcodeFillsThePrintPageFields()
        Using h As New Harness()
            ' The scan text has spaces around it and a trailing carriage return, so the form must
            ' trim it down to "R-1".
            Dim scan As New BarcodeScanData(" R-1 " & vbCr)
            ' The handler runs on a pool thread, as a scanner callback would. Waiting on the task
            ' blocks the UI thread, so any update the form marshals can only show during the
            ' WaitFor that follows.
            Task.Run(Sub() h.Call("OnBarcodeRead", Nothing, scan)).Wait()
            h.WaitFor(Function() h.Form.txtPrintRSIItemNumber.Text = "R-1")
            Assert.Equal("W1234567", h.Form.lblPrintAWCItemNumber.Text)
            ' Light green on the barcode status marks a scan that was read.
            Assert.Equal(Color.LightGreen, h.Form.lblBarcodeStatus.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub PrintRunWritesItsQuantityOfDistinctLabelsAndStops()
        Using h As New Harness()
            h.Form.txtPrintQty.Text = "3"
            h.Form.txtPrintRSIItemNumber.Text = "R-9"
            ' Start with the unknown R-9 must not begin a run; only the second start, with R-1,
            ' prints.
            h.Call("OnPrintStartClick", h.Form.btnPrintStart, EventArgs.Empty)
            h.Form.txtPrintRSIItemNumber.Text = "R-1"
            h.Call("OnPrintStartClick", h.Form.btnPrintStart, EventArgs.Empty)
            h.WaitFor(Function() h.Form.ProgressBarControl1.Position = 3)
            ' The extra half second shows that no fourth label is written after the bar reaches
            ' the quantity.
            h.Pump(500)
            Dim labels = h.SpoolLines()
            Assert.Equal(3, labels.Distinct().Count())
            ' Three lines that are all distinct means each label got its own EPC and none was
            ' written twice.
            Assert.Equal(3, labels.Length)
            For Each label In labels
                ' The hyphens are stripped from each spool line before TryDecode reads it as a
                ' CALVENEX96 EPC.
                Assert.Equal("W1234567", CALVENEX96.TryDecode(label.Replace("-", "")).ItemCode)
            Next
            Assert.Equal("Successfully imprinted 3 of 3 labels.", h.Form.sbStatus.Text)
            Assert.False(h.Form.pnlPrintStatusNotification.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub FailedWriteStopsTheRunAndItsMessageReturnsToPrintMode()
        Using h As New Harness()
            h.Form.txtPrintRSIItemNumber.Text = "R-1"
            h.Form.txtPrintQty.Text = "3"
            ' With the spool file removed before the start, the first label write fails.
            IO.File.Delete(h.Spool)
            h.Call("OnPrintStartClick", h.Form.btnPrintStart, EventArgs.Empty)
            h.WaitFor(Function() h.Form.pnlPrintStatusNotification.Visible)
            Assert.Equal(0, h.Form.ProgressBarControl1.Position)
            ' In this failure state the panel offers a single button, and the Resume button
            ' carries the text "OK".
            Assert.False(h.Form.btnPrintStatusOK.Visible)
            Assert.Equal("OK", h.Form.btnPrintStatusResume.Text)
            h.Form.btnPrintStatusResume.PerformClick()
            Assert.False(h.Form.pnlPrintStatusNotification.Visible)
            ' Acknowledging the message returns the form to quantity entry instead of ending the
            ' run mid-board.
            Assert.Equal(PrintingLevel.Quantity, h.Field("_printingLevel"))
        End Using
    End Sub

    <Fact>
    Public Sub ValidationRunCountsUniqueGoodAndBadTags()
        ' Serials 1 and 2 give two distinct EPCs for the R-1 item, and the third EPC belongs to
        ' R-2's item. The fourth tag line is not built by CALVENEX96.
        Dim good1 = New CALVENEX96(60, 1, 0, 0, "W1234567", 1).ToString()
        Dim good2 = New CALVENEX96(60, 1, 0, 0, "W1234567", 2).ToString()
        Dim other = New CALVENEX96(60, 1, 0, 0, "X7654321", 1).ToString()
        ' Each line of the tag file is one tag the reader reports.
        Using h As New Harness(tags:=String.Join(vbLf, good1, good2, other, "E2801160600002"))
            h.WaitFor(Function() h.Form.lblReaderStatus.BackColor = Color.LightGreen)
            h.Form.XtraTabControl1.SelectedTab = h.Form.tbpValidationScan
            h.Form.txtValidateItemNumber.Text = "R-1"
            h.Form.btnValidateTagsStartStop.PerformClick()
            ' For R-1 the two W1234567 tags pass, while the X7654321 tag and the fourth line fail,
            ' which gives 2 and 2.
            h.WaitFor(Function() h.Form.lblValidatePassCount.Text = "2" AndAlso h.Form.lblValidateFailCount.Text = "2")
            h.WaitFor(Function() h.Form.btnValidateTagsStartStop.BackColor = Color.LimeGreen)
            Assert.True(h.Form.lblScanning.Visible)
            h.Pump(1200)
            ' After 1.2 more seconds of repeated reads the pass count is still 2, so a tag read
            ' again is not counted again.
            Assert.Equal("2", h.Form.lblValidatePassCount.Text)

            ' Stopping a scan clears the item number and hides the scanning label.
            h.Form.btnValidateTagsStartStop.PerformClick()
            Assert.Equal("", h.Form.txtValidateItemNumber.Text)
            Assert.False(h.Form.lblScanning.Visible)
            h.Form.txtValidateItemNumber.Text = "R-2"
            h.Form.btnValidateTagsStartStop.PerformClick()
            ' A new start resets the counts to 0 before any tag is read.
            Assert.Equal("0", h.Form.lblValidatePassCount.Text)
            ' For R-2 only the X7654321 tag passes, and the other three fail.
            h.WaitFor(Function() h.Form.lblValidatePassCount.Text = "1" AndAlso h.Form.lblValidateFailCount.Text = "3")
        End Using
    End Sub

    <Fact>
    Public Sub StatusLineShowsEachDevice()
        Using h As New Harness(tags:="", printer:=False)
            h.WaitFor(Function() h.Form.lblReaderStatus.BackColor = Color.LightGreen)
            Assert.Equal("Reader: " & h.FilePath("tags"), h.Form.lblReaderStatus.Text)
            ' Without a spool file the printer status turns light coral, while the reader status
            ' is light green.
            Assert.Equal(Color.LightCoral, h.Form.lblPrinterStatus.BackColor)
            Assert.True(h.Form.tbpValidationScan.Enabled)
            ' Deleting the tag file while the form runs turns the reader status gray and disables
            ' the validation page, so the reader's state is followed after start-up as well.
            IO.File.Delete(h.FilePath("tags"))
            h.WaitFor(Function() h.Form.lblReaderStatus.BackColor = Color.LightGray)
            Assert.False(h.Form.tbpValidationScan.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SelectedPageHeaderFlashesUntilThePageChanges()
        Using h As New Harness()
            h.WaitFor(Function() h.Form.tbpPrintLabels.Appearance.Header.BackColor = Color.Red)
            ' The print page header turns red and then returns to Color.Empty, which shows it
            ' flashing.
            h.WaitFor(Function() h.Form.tbpPrintLabels.Appearance.Header.BackColor = Color.Empty)
            h.Form.XtraTabControl1.SelectedTab = h.Form.tbpValidationScan
            h.Pump(600)
            Assert.False(h.Form.Timer1.Enabled)
            ' After the page changes, the flashing timer is off and the newly selected header has
            ' no colour.
            Assert.Equal(Color.Empty, h.Form.tbpValidationScan.Appearance.Header.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingStopsReaderAndPrinter()
        Using h As New Harness(tags:="")
            Dim reader As RenleTro.RFID.ThingMagic.MXeControl = h.Field("_mxeControl")
            Dim printer As RenleTro.Zebra.Printing.PrinterControl = h.Field("_printerControl")
            ' The reader connects in the background, so the test waits for it. The printer is then
            ' expected to be connected already.
            h.WaitFor(Function() reader.IsConnected)
            Assert.True(printer.IsConnected)
            h.Form.btnMenu.PerformClick()
            Assert.True(h.Form.cmsMenu.Visible)
            h.Form.mnuExit.PerformClick()
            Assert.True(h.Form.IsDisposed)
            ' By the time the Exit item returns, the form is disposed and both devices are
            ' disconnected.
            Assert.False(reader.IsConnected)
            Assert.False(printer.IsConnected)
        End Using
    End Sub

    <Theory>
    <InlineData("secret")>
    <InlineData("wrong")>
    Public Sub OptionsAreEditableOnlyAfterTheRightPassword(password As String)
        Using h As New Harness(tags:="")
            Dim library = h.FilePath("other.csv")
            ' R-7 exists only in this second library, so the print page shows whether Options
            ' switched to it.
            IO.File.WriteAllText(library, "R-7,P123456789,1,2,L")
            ' The current shift manager is kept so the test can tell afterwards whether Options
            ' built a new one.
            Dim shifts = h.Field("_shiftManager")
            Dim readOnlyShown As Boolean = False
            Dim messageShown As Boolean = False
            ' The dialogs opened by mnuOptions run their own modal message loops, and this
            ' UI-thread timer ticks inside them to answer the dialogs.
            Dim answer As New Timer With {.Interval = 50}
            AddHandler answer.Tick,
                Sub()
                    ' OpenForms is copied first because closing a form during the loop changes the
                    ' collection.
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If TypeOf f Is frmEnterPassword Then
                            CType(f, frmEnterPassword).txtPassword.Text = password
                            CType(f, frmEnterPassword).btnOK.PerformClick()
                        ElseIf TypeOf f Is frmOptions Then
                            Dim options = CType(f, frmOptions)
                            ' Whether the path box was read-only is recorded before editing it.
                            ' After a wrong password it is read-only.
                            readOnlyShown = options.Fields("ItemLibraryPath").ReadOnly
                            options.Fields("ItemLibraryPath").Text = library
                            options.Fields("ShiftOneStart").Text = "05:00:00"
                            ' OK is pressed only when it is enabled; otherwise Cancel closes the
                            ' dialog, so PerformClick below can return.
                            If options.btnOK.Enabled Then options.btnOK.PerformClick() Else options.btnCancel.PerformClick()
                        ElseIf f IsNot h.Form Then
                            ' Any other open window besides the main form is counted as the error
                            ' message and closed.
                            messageShown = True
                            f.Close()
                        End If
                    Next
                End Sub
            answer.Start()
            Try
                ' The click returns only after the modal dialogs it opened have closed.
                h.Form.mnuOptions.PerformClick()
            Finally
                ' Finally disposes the timer even if the click throws, so it stops answering
                ' windows.
                answer.Dispose()
            End Try
            h.Form.txtPrintRSIItemNumber.Text = "R-7"
            If password = "secret" Then
                Assert.False(readOnlyShown Or messageShown)
                Assert.Equal("P123456789", h.Form.lblPrintAWCItemNumber.Text)
                ' With the right password the new shift start was saved, and a new shift manager
                ' replaced the old one.
                Assert.NotSame(shifts, h.Field("_shiftManager"))
                ' App.Configuration outlives the harness, so the saved options are reset before
                ' the next test runs.
                App.Configuration.Reset()
            Else
                Assert.True(readOnlyShown And messageShown)
                Assert.Equal("", h.Form.lblPrintAWCItemNumber.Text)
                Assert.Same(shifts, h.Field("_shiftManager"))
            End If
        End Using
    End Sub
End Class
