Imports RenleTro.CabineTRACK
Imports RenleTro.CabineTRACK.CALVENEX
Imports RenleTro.RFID.EPCglobal
Imports Xunit

''' <summary>The rules the jobs rest on: the library load, printer replies, tag counts, the message panel.</summary>
Public Class RuleTests

    <Fact>
    Public Sub LibrarySkipsShortAndMalformedRowsAndKeepsTheFirstOfADuplicate()
        ' The rows are a valid R-1, a second R-1, a two-field R-3, an R-4 whose quoted field has
        ' text after its closing quote, and a valid R-5.
        Dim library = String.Join(vbLf, "R-1,W1234567,1,2,L", "R-1,W7654321,3,4,W", "R-3,W1", """R-4""x,W2345678,1,2,L", "R-5,W3456789,5,6,L")
        Using h As New Harness(library)
            Dim records As SortedList(Of String, ItemRecord) = h.Field("_itemRecords")
            ' Only R-1 and R-5 survive, in key order, because the SortedList is keyed by RSI item
            ' number.
            Assert.Equal({"R-1", "R-5"}, records.Keys)
            ' The first R-1 row is kept and the later duplicate is dropped.
            Assert.Equal("W1234567", records("R-1").CALVENEXItemNumber)
            Dim found As ItemRecord = New ItemRecord()
            ' The skipped short row cannot be found; found only fills the argument slot.
            Assert.False(h.Call("TryGetItemRecord", "R-3", found))
        End Using
    End Sub

    <Fact>
    Public Sub PrinterRepliesCountOnlyVerifiedWrites()
        Using h As New Harness()
            Dim run As New PrintRun("W1234567", "R-1", "", 5)
            h.SetField("_currentPrintRun", run)
            h.Form.ProgressBarControl1.Properties.Maximum = 5
            ' By the rule asserted below, a reply passes only if it exists, is longer than three
            ' characters and has no "N". That makes the first two replies pass, so PrintedQty ends
            ' at 2.
            For Each reply In {"E Y Y Y Y 1 0 0 0 0 0 0", "E Y Y 0 0 0 0 0", "E Y Y N Y 1 0 0 0 0 0 0", "E Y", Nothing}
                h.SetField("_printingLevel", PrintingLevel.Board)
                ' The level is reset and the panel hidden before each reply, so each reply is
                ' judged alone.
                h.Call("HideMessageBox")
                ' The first argument says whether any reply came back at all. Nothing stands for a
                ' missing reply.
                h.Call("ProcessRfidScan", reply IsNot Nothing, reply)
                Dim good As Boolean = run.PrintedQty = h.Form.ProgressBarControl1.Position AndAlso Not h.Form.pnlPrintStatusNotification.Visible
                Assert.Equal(reply IsNot Nothing AndAlso reply.Length > 3 AndAlso Not reply.Contains("N"), good)
                ' A failing reply moves the level to SingleTagEPCFromClipboard, while a passing
                ' one leaves it at Board.
                Assert.Equal(If(good, PrintingLevel.Board, PrintingLevel.SingleTagEPCFromClipboard), h.Field("_printingLevel"))
            Next
            Assert.Equal(2, run.PrintedQty)
        End Using
    End Sub

    <Fact>
    Public Sub TagCountsAreUniqueAndTheBatchColourFollowsItsSize()
        Using h As New Harness()
            h.SetField("_currentItemNumber", "W1234567")
            Dim good = New RFIDTag(New CALVENEX96(60, 1, 0, 0, "W1234567", 1).ToString())
            ' Twelve distinct 24-character tags, none of them encoded for W1234567.
            Dim bad = Enumerable.Range(1, 12).Select(Function(i) New RFIDTag("E2" & i.ToString("D22"))).ToList()
            ' The good tag read twice counts once, so the counts are 1 pass and 1 fail.
            h.Call("UpdateTagCounts", New List(Of RFIDTag) From {good, good, bad(0)})
            Assert.Equal({"1", "1"}, {h.Form.lblValidatePassCount.Text, h.Form.lblValidateFailCount.Text})
            ' A batch of three tags leaves the panel in its default colour.
            Assert.Equal(SystemColors.Control, h.Form.pnlObsInfo.BackColor)
            h.Call("UpdateTagCounts", bad)
            ' The counts carry over between calls and stay unique, so bad(0) is not counted twice
            ' and the earlier pass remains.
            Assert.Equal({"1", "12"}, {h.Form.lblValidatePassCount.Text, h.Form.lblValidateFailCount.Text})
            ' With twelve tags in the batch the panel is coloured, red here, where no tag in the
            ' batch passes.
            Assert.Equal(Color.Red, h.Form.pnlObsInfo.BackColor)
            h.Call("UpdateTagCounts", bad.Skip(1).Append(good).ToList())
            ' A twelve-tag batch that includes the good tag turns the panel lime green.
            Assert.Equal(Color.LimeGreen, h.Form.pnlObsInfo.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub MessagePanelShowsTheButtonsAskedForOnTheRight()
        Using h As New Harness()
            Dim buttons = {h.Form.btnPrintStatusOK, h.Form.btnPrintStatusCancel, h.Form.btnPrintStatusResume}
            ' AbortRetryIgnore fills all three buttons, in order.
            h.Call("ShowMessageBox", "m", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, CType(0, MessageBoxOptions))
            Assert.Equal({"Abort", "Retry", "Ignore"}, buttons.Select(Function(b) b.Text))
            ' Without options the message text is aligned left.
            Assert.Equal(ContentAlignment.MiddleLeft, h.Form.lblPrintStatus.TextAlign)
            h.Call("HideMessageBox")
            h.Call("ShowMessageBox", "m", MessageBoxButtons.OKCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button3, MessageBoxOptions.RtlReading)
            ' A two-button set uses the last two buttons and hides the first. Button3 as the
            ' default is accepted even though only two buttons are shown.
            Assert.Equal({False, True, True}, buttons.Select(Function(b) b.Visible))
            Assert.Equal({"OK", "Cancel"}, buttons.Skip(1).Select(Function(b) b.DialogResult.ToString()))
            ' RtlReading aligns the message text to the right.
            Assert.Equal(ContentAlignment.MiddleRight, h.Form.lblPrintStatus.TextAlign)
            ' An unknown button set falls back to a single Cancel, and an unknown default index
            ' falls back to 0.
            Assert.Equal(DialogResult.Cancel, CType(h.Call("GetButtonList", CType(99, MessageBoxButtons)), List(Of DialogResult)).Single())
            Assert.Equal(0, h.Call("GetDefaultButtonIndex", 99))
        End Using
    End Sub

    <Fact>
    Public Sub MessageAnswersActByPrintingLevel()
        Using h As New Harness()
            ' This button never joins the form; the handler reads only its DialogResult.
            Dim answer As New DevExpress.XtraEditors.SimpleButton()
            h.Form.txtPrintRSIItemNumber.Text = "R-1"
            h.SetField("_currentPrintRun", New PrintRun("W1234567", "R-1", "", 1))
            h.Form.ProgressBarControl1.Properties.Maximum = 1
            CType(h.Field("_tagManager"), TagManager).ItemNumber = "W1234567"
            ' Each printing level is answered once with Ignore and once with Retry.
            For Each level In {PrintingLevel.Board, PrintingLevel.Quantity, PrintingLevel.Unverified, PrintingLevel.Verified}
                For Each result In {DialogResult.Ignore, DialogResult.Retry}
                    h.Call("ShowMessageBox", "", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))
                    h.SetField("_printingLevel", level)
                    answer.DialogResult = result
                    h.Call("GridButton_Click", answer, EventArgs.Empty)
                    ' Only at Board does the panel stay visible after an answer; at every other
                    ' level the answer hides it.
                    Assert.Equal(level = PrintingLevel.Board, h.Form.pnlPrintStatusNotification.Visible)
                Next
            Next
            Assert.Equal("", h.Form.txtPrintRSIItemNumber.Text)
            ' Some of these answers print again, and two labels end up in the spool.
            h.WaitFor(Function() h.SpoolLines().Length = 2)
            ' Once the answers have cleared the item number, the validation start button is
            ' disabled.
            Assert.False(h.Form.btnValidateTagsStartStop.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TagManagerHandsOutDistinctTagsOfItsItem()
        Dim tags As New TagManager(New ShiftManager(TimeSpan.FromHours(6), TimeSpan.FromHours(14), TimeSpan.FromHours(22))) With {.ItemNumber = "T45678901"}
        ' Each read of CurrentTag yields a new tag, so three reads give three distinct EPCs.
        Dim epcs = Enumerable.Range(1, 3).Select(Function(i) tags.CurrentTag.ToString()).ToList()
        Assert.Equal(3, epcs.Distinct().Count())
        Assert.All(epcs, Sub(epc) Assert.Equal("T45678901", CALVENEX96.TryDecode(epc).ItemCode))
    End Sub

    <Fact>
    Public Sub RFIDStatusIsEmptyOnlyWhenEveryVerificationPassed()
        ' A record with both verification fields "Y" has an empty status, while a record with an
        ' "N" or a default record has a non-empty one.
        Assert.Equal("", New RFIDPrintLogRecord("E", "Y", "Y").RFIDStatus)
        Assert.NotEqual("", New RFIDPrintLogRecord("E", "Y", "Y", "Y", "N", "1").RFIDStatus)
        Assert.NotEqual("", New RFIDPrintLogRecord().RFIDStatus)
    End Sub
End Class
