Imports System.Text.RegularExpressions
Imports Westwind.Utilities
Imports Westwind.Utilities.Configuration

Imports RenleTro
Imports RenleTro.Configuration
Imports RenleTro.CabineTRACK.CabineTRACKMonitor
Imports RenleTro.CabineTRACK.CALVENEX
Imports RenleTro.RFID.ThingMagic
Imports RenleTro.RFID.ThingMagic.C1G2
Imports RenleTro.RFID.ThingMagic.Extensions
Imports RenleTro.Zebra.BarcodeEngine
Imports DevExpress.Data.Filtering
Imports RenleTro.RFID.EPCglobal

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub StopValidationRun()
        ' The form is reset only while validation is running; in any other mode this does nothing.
        If _runMode = RunModes.ValidateRunning Then
            Me.tmrUpdateScanningIcon.Enabled = False

            _mxeControl.ChangeState(MXeControl.CtrlState.IDLE)

            Me.btnValidateTagsStartStop.BackColor = SystemColors.ButtonFace
            Me.btnValidateTagsStartStop.ForeColor = SystemColors.ControlText

            Me.txtValidateItemNumber.Enabled = True
            Me.txtValidateItemNumber.EditValue = Nothing
            Me.lblValidateCurrentBad.Text = Nothing
            Me.lblValidatationAWCItemNumber.Text = ""
            Me.lblValidateCurrentGood.Text = Nothing
            Me.pnlObsInfo.BackColor = SystemColors.Control

            ' The run mode is switched to ManifestData only after the reader and controls have been reset.
            SetRunMode(RunModes.ManifestData)
        End If
    End Sub

    Protected Function ValidateValidationItemNum(Ctrl As System.Windows.Forms.Control) As Boolean
        Me.lblValidateItemDescription.Text = Nothing
        Me.lblValidatationAWCItemNumber.Text = ""

        ' This is cleared first so that any failed validation leaves no item number behind.
        _currentItemNumber = Nothing

        ' Whitespace-only text passes this check and is then trimmed to an empty string.
        If String.IsNullOrEmpty(Ctrl.Text) Then
            Return False
        Else
            Dim itemNum As String = Ctrl.Text.Trim()
            If Regex.IsMatch(itemNum, "") Then
                Dim item As ItemRecord = Nothing
                If TryGetItemRecord(itemNum, item) Then
                    ' The record's own item number is stored, so later tag comparisons use its
                    ' form rather than the typed text.
                    _currentItemNumber = item.CALVENEXItemNumber
                    Me.lblValidateItemDescription.Text = item.Description
                    Me.lblValidatationAWCItemNumber.Text = String.Format("", item.CALVENEXItemNumber)
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If
    End Function

#Region "Start Stop Button"

    ''' <summary>
    '''     Starts a validation run from zero, or stops the one that is going.
    ''' </summary>
    Private Sub OnValidateStartStopClick(sender As Object, e As EventArgs)
        If _runMode = RunModes.ValidateRunning Then
            StopValidationRun()
        Else
            _goodTagCount = 0
            _badTagCount = 0
            _seenTagIDs.Clear()
            Me.lblValidatePassCount.Text = _goodTagCount.ToString()
            Me.lblValidateFailCount.Text = _badTagCount.ToString()
            Me.txtValidateItemNumber.Enabled = False
            SetRunMode(RunModes.ValidateRunning)
        End If
    End Sub


    ''' <summary>
    '''     Toggles the colors of the start/stop button.
    ''' </summary>
    Private Sub OnRefreshStatus(c As Object, e As EventArgs)
        ' Any start colour other than DarkGreen goes to DarkGreen first, then alternates with
        ' LimeGreen on each call.
        If Me.btnValidateTagsStartStop.BackColor = Color.DarkGreen Then
            Me.btnValidateTagsStartStop.BackColor = Color.LimeGreen
            Me.btnValidateTagsStartStop.ForeColor = SystemColors.ControlText
        Else
            Me.btnValidateTagsStartStop.BackColor = Color.DarkGreen
            Me.btnValidateTagsStartStop.ForeColor = SystemColors.Control
        End If
    End Sub


#End Region

#Region "MXe Functions"

    Private ReadOnly Property CanAutoRun As Boolean
        Get
            ' With no MXeControl yet, auto run is off instead of failing.
            If _mxeControl Is Nothing Then
                Return False
            Else
                Return _mxeControl.IsConnected
            End If
        End Get
    End Property

    Private Sub UpdateConnectionState(connected As Boolean)

        Try
            If Me.InvokeRequired Then
                ' BeginInvoke posts the same method back to the UI thread and returns without
                ' waiting.
                Me.BeginInvoke(New MXeControl.ConnectionStatusChangedDelegate(AddressOf UpdateConnectionState), New Object() {connected})
            Else
                UpdateControlStates()
                UpdateItemInfoDependability()
            End If
        Catch ex As Exception
            Log.WriteMessage(LogLevel.Error, "", ex.Message)
        End Try

    End Sub

    ''' <summary>
    '''     The validation page works from the reader, so it is usable only while the reader is connected.
    ''' </summary>
    Private Sub UpdateItemInfoDependability()
        Me.tbpValidationScan.Enabled = CanAutoRun
    End Sub

    ''' <summary>
    '''     Event that is fired/executed whenever the MXeControl changes states
    '''     between Idle/Waiting/ReadContinuous
    ''' </summary>
    ''' <param name="sender">The MXeControl</param>
    ''' <param name="newState">The new state that we went to i.e., Idle, ReadContinuous, etc</param>
    Private Sub OnControlStatusChanged(sender As MXeControl, newState As MXeControl.CtrlState)

        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New MXeControl.StatusChangeDelegate(AddressOf OnControlStatusChanged), New Object() {sender, newState})
            End If
        Catch ex As Exception
            Log.WriteMessage(LogLevel.Error, "", ex.Message)
        End Try

    End Sub

    ''' <summary>
    '''     Event that is fired/executed whenever the MXeControl makes a
    '''     change in the ReaderInformation (aka "GetReaderInformation"). This
    '''     would be called after the SerialPort.connect() command.
    ''' </summary>
    ''' <param name="sender">The MXeControl.</param>
    ''' <param name="rdrInfo">Reader Information detected by this reader.</param>
    Private Sub OnReaderInformationChanged(sender As MXeControl,
                                           rdrInfo As ReaderInformation)
        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New MXeControl.ReaderInformationChangeDelegate(AddressOf OnReaderInformationChanged), New Object() {sender, rdrInfo})
            End If
        Catch ex As Exception
            Log.WriteMessage(LogLevel.Error, "", ex.Message)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Thread safe way of updating the tagsRead component.
    ''' </summary>
    ''' <param name="sender">The MXeControl.</param>
    ''' <param name="tags">The tags that were just read.</param>
    Private Sub OnTagsRead(sender As MXeControl,
                           tags As List(Of RFIDTag))
        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New MXeControl.RFIDTagsReadDelegate(AddressOf OnTagsRead), New Object() {sender, tags})
            Else
                ' Reads only change the counts in ValidateRunning; other modes ignore them.
                Select Case _runMode
                    Case RunModes.ManifestData

                    Case RunModes.ValidateRunning
                        UpdateTagCounts(tags)
                End Select
            End If
        Catch ex As Exception
            Log.WriteMessage(LogLevel.Error, "", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' This is call with the next shift takes over. 
    ''' </summary>
    ''' <param name="cs">New Shift.</param>
    Private Sub OnShiftChanged(cs As ShiftManager)
        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New ShiftManager.OnShiftChangeDelegate(AddressOf OnShiftChanged), New Object() {cs})
            Else
                UpdateShiftLabel()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    '''     Display the current shift for the current shift start date/time
    ''' </summary>
    Private Sub UpdateShiftLabel()
        Me.lblCurrentShift.Text = String.Format("", _shiftManager.CurrentShiftNumber.ToString(), _shiftManager.CurrentShiftStart)
    End Sub


#Region "Good/Bad"


    Private Sub UpdateTagCounts(tags As List(Of RFIDTag))

        Dim statusColor As Color = SystemColors.Control

        Dim newTagCount As Integer = 0
        Dim totalBad As Integer = 0
        Dim totalGood As Integer = 0

        Me.lblValidateCurrentBad.Text = Nothing
        Me.lblValidateCurrentGood.Text = Nothing

        For Each tag As RFIDTag In tags
            ' newTagCount is reset for every tag, so it is 1 only the first time a TagID is seen.
            ' The running totals grow once per unique tag, while totalBad and the good count count
            ' every read in this batch. For example, three reads of one new off-item tag give
            ' totalBad 3 but add only 1 to _badTagCount.
            newTagCount = 0
            ' _seenTagIDs is kept across calls and is not cleared here, so a tag seen in an
            ' earlier batch adds nothing to the running totals.
            If Not _seenTagIDs.Contains(tag.TagID) Then
                ' unique
                _seenTagIDs.Add(tag.TagID)
                newTagCount = 1
            End If

            ' A tag whose EPC data is not CALVENEX96 counts as bad, the same as one with a different
            ' item code.
            Dim calvenex As CALVENEX96 = TryCast(tag.EPCData, CALVENEX96)
            If calvenex Is Nothing Then
                ' bad
                totalBad = totalBad + 1
                _badTagCount += newTagCount
            ElseIf calvenex.ItemCode = _currentItemNumber Then
                totalGood = totalGood + 1
                _goodTagCount += newTagCount
            Else
                totalBad += 1
                _badTagCount += newTagCount
            End If
        Next

        ' Colour and secondary texts change only when the batch holds more than 11 tags. With
        ' fewer, the status returns to SystemColors.Control and both secondary fields stay cleared
        ' from above.
        If tags.Count > 11 Then
            ' Red needs more than 11 bad reads in this batch. Otherwise a large batch shows
            ' LimeGreen.
            If totalBad > 11 Then
                statusColor = Color.Red
                Me.lblValidateCurrentBad.Text = String.Format("", totalBad)
            Else
                statusColor = Color.LimeGreen
            End If

            Me.lblValidateCurrentGood.Text = String.Format("", totalGood)
        End If

        Me.lblValidatePassCount.Text = _goodTagCount.ToString()
        Me.lblValidateFailCount.Text = _badTagCount.ToString()
        Me.pnlObsInfo.BackColor = statusColor

    End Sub


#End Region


End Class
