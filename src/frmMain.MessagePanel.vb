Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports NorthernApex

Partial Public Class frmMain
    Inherits Form

#Region "Variables"

#Region "Running Modes"

#End Region

#Region "Message Box Parameters"

#End Region

#End Region

#Region "User Interface"

#Region "Main Form Setup"

    ''' <summary>
    ''' Restores the form once the background work has finished
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub OnLoadWorkCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        ' The form is restored first so it comes back whether the task finished, failed or was
        ' cancelled.
        Me.Enabled = True
        ppLoading.Visible = False

        If Not e.Cancelled Then
            If e.Error IsNot Nothing Then
                ' A failed task is only logged. The user sees no prompt, and the form is still
                ' re-enabled above.
                Log.WriteMessage(LogLevel.Error, "The background printing task failed: {0}", e.Error)
                Return
            End If

            ' CInt(Nothing) is 0 in Visual Basic. A worker that sets no result is therefore also
            ' reported as unfinished.
            If CInt(e.Result) = 0 Then
                MessageBox.Show("The label printing task did not finish.", "Label Printer", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning, _
                                MessageBoxDefaultButton.Button1, _
                                CType(0, MessageBoxOptions))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Part of a wrapper function for a message box. Stores the settings and shows the message panel.
    ''' </summary>
    ''' <param name="message">The message to show to the user</param>
    ''' <param name="messageButtons">The buttons to show</param>
    ''' <param name="messageIcon">The icon to place in the message pop-up</param>
    ''' <param name="messageDefault">The button focused by default</param>
    ''' <param name="messageOptions">The options for how the message will show</param>
    Private Sub ShowMessageBox(message As String, _
                               messageButtons As MessageBoxButtons, _
                               messageIcon As MessageBoxIcon, _
                               messageDefault As MessageBoxDefaultButton, _
                               messageOptions As MessageBoxOptions)
        ' The settings are stored in fields because LoadPanel reads them later, not these
        ' parameters.
        _dialogMessage = message
        _dialogButtons = messageButtons
        _dialogIcon = messageIcon
        _dialogDefaultButton = messageDefault
        _dialogOptions = messageOptions

        SetControlReadLevel(Me)
        ' BringToFront puts the panel on top of the other controls before it is made visible.
        pnlPrintStatusNotification.BringToFront()
        pnlPrintStatusNotification.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the message panel
    ''' </summary>
    Private Sub HideMessageBox()
        pnlPrintStatusNotification.Visible = False
    End Sub

    ''' <summary>
    ''' Puts the message where it can be read: the window restored and the print page, which holds
    ''' the message panel, selected.
    ''' </summary>
    Private Sub SetControlReadLevel(ctrl As Control)
        Dim f As Form = ctrl.FindForm()
        If f.WindowState = FormWindowState.Minimized Then f.WindowState = FormWindowState.Normal
        XtraTabControl1.SelectedTab = tbpPrintLabels
    End Sub

    ''' <summary>
    ''' Fills the message panel with the stored message settings
    ''' </summary>
    Protected Sub LoadPanel()

        ' Each icon maps to an index in the panel's image list. None and unknown icons share the
        ' Information image.
        lblIcon.ImageIndex = SetImageIcon(_dialogIcon)
        lblPrintStatus.Text = _dialogMessage
        lblPrintStatus.TextAlign = GetContentAlignment(_dialogOptions)

        SetButtonGridOptions(_dialogButtons, _dialogDefaultButton)

    End Sub

    ''' <summary>
    ''' Handles a click on one of the message panel's buttons.
    ''' </summary>
    ''' <param name="sender">The button clicked.</param>
    ''' <param name="e">irrelevant, only required for the button's on_event method</param>
    Private Sub GridButton_Click(sender As Object, _
                                 e As EventArgs)
        Dim result As DialogResult = CType(sender, SimpleButton).DialogResult

        ' The handler branches on the current printing level, not on the message that was shown.
        ' In SingleTagEPCFromClipboard mode, any button closes the panel and leaves print mode.
        Select Case _printingLevel
            Case PrintingLevel.SingleTagEPCFromClipboard
                HideMessageBox()
                SetPrintMode(False)
            Case PrintingLevel.Quantity
                ' The operator acknowledges the request to scan the next tag; the run stays as it is.
                HideMessageBox()
            Case PrintingLevel.unverified
                If result = Windows.Forms.DialogResult.Retry Then
                    ' Try it again, maybe the user fixed the issue
                    SetPrintMode(True)
                    HideMessageBox()
                    Return
                End If
                If result = Windows.Forms.DialogResult.Ignore Then
                    ' The level is lowered before the label is sent. A later click on the panel
                    ' then takes the SingleTagEPCFromClipboard branch.
                    _printingLevel = PrintingLevel.SingleTagEPCFromClipboard
                    ' Print and Verify are disabled so no new run starts while the overridden
                    ' label is being sent.
                    btnPrintStart.Enabled = False
                    btnValidateTagsStartStop.Enabled = False
                    SendLabelToPrinter()
                    HideMessageBox()
                    Return
                End If
            Case PrintingLevel.verified
                If result = Windows.Forms.DialogResult.Retry Then
                    ' Try it again, maybe the user fixed the issue
                    SetPrintMode(True)
                    HideMessageBox()
                    Return
                End If
                If result = Windows.Forms.DialogResult.Ignore Then
                    _printingLevel = PrintingLevel.SingleTagEPCFromClipboard
                    btnPrintStart.Enabled = False
                    btnValidateTagsStartStop.Enabled = False
                    SendLabelToPrinter()
                    HideMessageBox()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Make the changes to the grid. The buttons are aligned to the right hand side
    ''' of the grid, based on how many are needed for the selected options.
    ''' </summary>
    ''' <param name="messageButtons">The buttons passed determine options selection</param>
    ''' <param name="messageDefault">Which button is favoured</param>
    Private Sub SetButtonGridOptions(messageButtons As MessageBoxButtons, _
                                     messageDefault As MessageBoxDefaultButton)

        ' Hide all Grid Buttons, they will be enabled when this method is run again
        Dim gridButtons() As SimpleButton = {btnPrintStatusOK, btnPrintStatusCancel, btnPrintStatusResume}
        ' Every grid button is hidden first. Without this, a button from an earlier message with
        ' more buttons would stay visible.
        For Each btn In gridButtons
            btn.Visible = False
        Next

        Dim buttonResults = GetButtonList(_dialogButtons)
        Dim defaultbutton = GetDefaultButtonIndex(CInt(_dialogDefaultButton))
        ' The buttons fill the rightmost slots of the three. For example, OKCancel gives two
        ' buttons, so the offset is 3 - 2 = 1: btnPrintStatusCancel and btnPrintStatusResume are used
        ' and btnPrintStatusOK stays hidden. GetButtonList never returns more than three entries, so
        ' the index stays in range.
        Dim buttonOffset = gridButtons.Length - buttonResults.Count

        ' Move the button arrangement to the right hand side
        For btnNum = 0 To buttonResults.Count - 1

            Dim tButton = gridButtons(buttonOffset + btnNum)

            tButton.Text = GetButtonText(buttonResults(btnNum))
            ' The DialogResult stored here is what GridButton_Click reads back, so a button's
            ' caption and its result always come from the same list entry.
            tButton.DialogResult = buttonResults(btnNum)
            tButton.Visible = True

            ' defaultbutton is a position in the button list, not in the grid. If it is past the
            ' end of the list, no button gets focus. For example, Button3 with OKCancel selects
            ' nothing.
            If btnNum = defaultbutton Then
                tButton.Select()
            End If

        Next

    End Sub

    ''' <summary>
    ''' Sets the MessageBox Icon for the image to be set in the message panel
    ''' </summary>
    ''' <param name="messageIcon">The Icon selection of the Message Box</param>
    ''' <returns>An image index that aligns with the messagebox's option</returns>
    Private Shared Function SetImageIcon(messageIcon As MessageBoxIcon) As Integer
        Select Case messageIcon
            Case MessageBoxIcon.Information
                Return 684
            Case MessageBoxIcon.Error
                Return 763
            Case MessageBoxIcon.Exclamation
                Return 755
            Case MessageBoxIcon.None
                Return 684
            Case MessageBoxIcon.Question
                Return 717
            Case Else
                Return 684
        End Select
    End Function

    ''' <summary>
    ''' Return the button list with the text-based naming based on the available options
    ''' </summary>
    ''' <param name="messageButtons">The buttons passed to the message box</param>
    ''' <returns>A list of the buttons' names in order left => right</returns>
    Private Shared Function GetButtonList(messageButtons As MessageBoxButtons) As List(Of DialogResult)

        Dim lstButtonList As New List(Of DialogResult)
        Select Case messageButtons
            Case MessageBoxButtons.AbortRetryIgnore
                lstButtonList.Add(DialogResult.Abort)
                lstButtonList.Add(DialogResult.Retry)
                lstButtonList.Add(DialogResult.Ignore)
            Case MessageBoxButtons.OK
                lstButtonList.Add(DialogResult.OK)
            Case MessageBoxButtons.OKCancel
                lstButtonList.Add(DialogResult.OK)
                lstButtonList.Add(DialogResult.Cancel)
            Case MessageBoxButtons.RetryCancel
                lstButtonList.Add(DialogResult.Retry)
                lstButtonList.Add(DialogResult.Cancel)
            Case MessageBoxButtons.YesNo
                lstButtonList.Add(DialogResult.Yes)
                lstButtonList.Add(DialogResult.No)
            Case MessageBoxButtons.YesNoCancel
                lstButtonList.Add(DialogResult.Yes)
                lstButtonList.Add(DialogResult.No)
                lstButtonList.Add(DialogResult.Cancel)
            Case Else
                ' An unrecognised button set falls back to a single Cancel button, so the panel
                ' never shows without a button.
                lstButtonList.Add(DialogResult.Cancel)
        End Select

        Return lstButtonList

    End Function

    ''' <summary>
    ''' Translates the MessageBoxDefaultButton into the type for parsing later
    ''' </summary>
    ''' <param name="messageDefault">The Default Button set on the MessageBox</param>
    ''' <returns>An integer index of where the default button would be sitting in the list.</returns>
    Private Shared Function GetDefaultButtonIndex(messageDefault As Integer) As Integer

        Select Case messageDefault
            Case MessageBoxDefaultButton.Button1
                Return 0
            Case MessageBoxDefaultButton.Button2
                Return 1
            Case MessageBoxDefaultButton.Button3
                Return 2
            Case Else
                ' An unrecognised default falls back to the first button.
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Translate the dialog result into the button text
    ''' </summary>
    ''' <param name="dlgResult">Button Dialog Result</param>
    ''' <returns>A string of the text required to be set as a button's text</returns>
    Private Shared Function GetButtonText(dlgResult As DialogResult) As String

        Select Case dlgResult
            Case DialogResult.Abort
                Return "Abort"
            Case DialogResult.Cancel
                Return "Cancel"
            Case DialogResult.Ignore
                Return "Ignore"
            Case DialogResult.No
                Return "No"
            Case DialogResult.None
                Return "None"
            Case DialogResult.OK
                Return "OK"
            Case DialogResult.Retry
                Return "Retry"
            Case DialogResult.Yes
                Return "Yes"
            Case Else
                Return "None"
        End Select

    End Function

    Private Shared Function GetContentAlignment(messageOptions As MessageBoxOptions) As ContentAlignment

        ' RtlReading is tested as a bit because MessageBoxOptions is a flags value and may carry
        ' other options too.
        If (messageOptions And MessageBoxOptions.RtlReading) <> 0 Then
            Return ContentAlignment.MiddleRight
        Else
            Return ContentAlignment.MiddleLeft
        End If

    End Function

#End Region
#Region "Interface Actions"

    ''' <summary>
    ''' Actions needed once the form is shown
    ''' </summary>
    Private Sub frmMain_Shown(sender As Object, e As EventArgs)
        ' The item library loads in the background; the form stays disabled until it is done. Under
        ' Mono a form disabled before it is first shown takes no clicks once enabled again.
        Me.Enabled = False
        ppLoading.Visible = True
        bgwRetrieveRFIDTable.RunWorkerAsync()

        ' Nothing loads automatically unless CanAutoRun is true. Run modes other than these two
        ' also load nothing.
        If CanAutoRun Then
            Select Case _runMode
                Case RunModes.SingleCrate
                    LoadSingleCrateMode()
                Case RunModes.MultiCrate
                    StopValidationRun()
            End Select
        End If
    End Sub

    Private Sub LoadSingleCrateMode()

        ' The mode is checked again here. Calling this outside single-crate mode then leaves the
        ' counters, history and outputs untouched.
        If _runMode = RunModes.SingleCrate Then
            _goodTagCount = 0
            _badTagCount = 0

            ' _seenTagIDs must already be created before this runs, because Clear is called on
            ' it directly.
            _seenTagIDs.Clear()

            ' The labels are refreshed from the counters that were just reset, so the screen shows
            ' 0 for both.
            lblValidatePassCount.Text = _goodTagCount.ToString()
            lblValidateFailCount.Text = _badTagCount.ToString()

            SetRunMode(RunModes.SingleCrate)

            btnValidateTagsStartStop.Enabled = True
            txtValidateItemNumber.ReadOnly = False

            _mxeControl.SetOutputs(0)
        End If

    End Sub

#End Region

#End Region

End Class
