' Partial frmMain code for the status label, the drop-down menu, the print preview fields, the
' password-guarded options dialog and tab header highlighting. ApplyConfiguration records the
' configuration before showing frmOptions, then compares afterwards and rebuilds or reconnects
' only what changed: item records, printer, shift and tag managers, and the reader. Because
' CheckPasswordEntry runs first, a cancelled password prompt skips the whole options flow.
' OnPageColorUpdate and OnTabPageChanged share the header colours of the two tab pages, and
' OnTabPageChanged also turns Timer1 off.
Imports RenleTro
Imports RenleTro.CabineTRACK.Utilities
Imports RenleTro.Zebra.BarcodeEngine
Imports RenleTro.CabineTRACK.AWC
Imports RenleTro.RFID.ThingMagic

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub UpdateControlStates()
        ' Without a reader control the label shows the application title on grey with red text.
        ' With one, it shows the reader address and turns green only when CanAutoRun is true.
        Dim Enabled As Boolean = False

        Dim Title As String = My.Resources.APPLICATION_TITLE
        If _mxeControl IsNot Nothing Then
            Enabled = CanAutoRun
            Title = _mxeControl.ReaderAddress
        End If

        lblReaderStatus.Text = String.Format(My.Resources.MAIN_WINDOW_TITLE, Title)

        lblReaderStatus.BackColor = If(Enabled, Color.LightGreen, Color.LightGray)
        lblReaderStatus.ForeColor = If(Enabled, Color.Black, Color.Red)
    End Sub

    Private Sub ShowDropDownMenu(sender As Object, e As EventArgs)
        ' The screen point is the button's bottom-left corner, so the menu opens just under the
        ' button and extends to the left.
        cmsMenu.Show(btnMenu.PointToScreen(New System.Drawing.Point(0, btnMenu.Height)), ToolStripDropDownDirection.BelowLeft)
    End Sub

    Private Sub ClearPreview(sender As Object, e As EventArgs)
        ResetPreview()
    End Sub

    ''' <summary> Clears the item entry and what was shown for it. </summary>
    Private Sub ResetPreview()
        txtPrintRSIItemNumber.EditValue = Nothing
        txtPrintQty.EditValue = Nothing
        lblPrintItemDescription.Text = Nothing
        lblPrintAWCItemNumber.Text = Nothing
    End Sub

    Private Sub ApplyConfiguration(sender As Object, e As EventArgs)
        Dim PasswordValid As Boolean
        Dim Cancelled As Boolean = False
        ' A wrong password still opens the options form, passing false. Only cancelling the prompt
        ' skips it.
        PasswordValid = CheckPasswordEntry(App.Configuration.AdministratorPassword, Cancelled)

        If Not Cancelled Then
            Using f As frmOptions = New frmOptions(PasswordValid)
                ' These values are read before the dialog so that changes made while it is open
                ' can be detected afterwards.
                Dim ReadPower As Double = App.Configuration.ReadPower
                Dim PrinterName As String = App.Configuration.PrinterName
                Dim EpcHeader As Byte = App.Configuration.EpcHeader
                Dim EpcFilter As Byte = App.Configuration.EpcFilter
                Dim EpcPartition As Byte = App.Configuration.EpcPartition

                Dim ShiftOneStart As TimeSpan = App.Configuration.ShiftOneStart
                Dim ShiftTwoStart As TimeSpan = App.Configuration.ShiftTwoStart
                Dim ShiftThreeStart As TimeSpan = App.Configuration.ShiftThreeStart

                Dim ItemLibraryPath As String = App.Configuration.ItemLibraryPath

                f.ShowDialog()

                If App.Configuration.ItemLibraryPath <> ItemLibraryPath Then
                    LoadItemRecords()
                End If

                If App.Configuration.PrinterName <> PrinterName Then
                    _printerControl.Disconnect(0)
                    _printerControl.PrinterName = App.Configuration.PrinterName
                    _printerControl.Connect()
                End If

                ' A shift time change needs a new ShiftManager, and the TagManager is rebuilt on
                ' top of it. An EPC header, filter or partition change alone only rebuilds the
                ' TagManager on the existing shift manager.
                If App.Configuration.ShiftOneStart <> ShiftOneStart OrElse (App.Configuration.ShiftTwoStart <> ShiftTwoStart OrElse App.Configuration.ShiftThreeStart <> ShiftThreeStart) Then
                    _shiftManager = New ShiftManager(App.Configuration.ShiftOneStart, App.Configuration.ShiftTwoStart, App.Configuration.ShiftThreeStart)

                    AddHandler _shiftManager.OnShiftChange, AddressOf OnShiftChanged

                    UpdateShiftLabel()

                    _tagManager = New TagManager(_shiftManager)
                ElseIf App.Configuration.EpcHeader <> EpcHeader OrElse (App.Configuration.EpcFilter <> EpcFilter OrElse App.Configuration.EpcPartition <> EpcPartition) Then
                    _tagManager = New TagManager(_shiftManager)
                End If

                If _mxeControl.IsConnected Then
                    ' The reader is dropped if auto-run is no longer allowed or the address
                    ' changed. For example, if it is connected at address A and the configuration
                    ' now says B, it disconnects here and the next block reconnects to B.
                    If Not CanAutoRun OrElse _mxeControl.ReaderAddress <> App.Configuration.ReaderAddress Then
                        _mxeControl.Disconnect(0)
                    End If
                End If

                ' This also covers a reader that was already disconnected before the dialog
                ' opened.
                If Not _mxeControl.IsConnected Then
                    _mxeControl.ReaderAddress = App.Configuration.ReaderAddress
                    _mxeControl.Connect()
                End If

                ' Read power is applied after any reconnect, and only when the value changed.
                If ReadPower <> App.Configuration.ReadPower Then
                    _mxeControl.ReadPower = App.Configuration.ReadPower
                End If
            End Using
        End If
    End Sub

    Protected Function CheckPasswordEntry(ByVal EncryptedValidPassword As String, Optional ByRef Cancelled As Boolean = False) As Boolean
        ' Returns false unless the entry matches. Cancelled is set only when the dialog is not
        ' closed with OK, so callers must initialise it themselves.
        CheckPasswordEntry = False
        Using p As New frmEnterPassword
            If DialogResult.OK = p.ShowDialog Then
                ' The typed text is encrypted and compared with the stored encrypted value. The
                ' stored value is never decrypted.
                If EncryptString(p.Password) = EncryptedValidPassword Then
                    CheckPasswordEntry = True
                Else
                    MessageBox.Show(My.Resources.INVALID_PASSWORD_MESSAGE, My.Resources.INVALID_PASSWORD_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                Cancelled = True
            End If
        End Using
    End Function

    Private Sub OnTabPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs)
        ' Switching tabs stops Timer1 and resets the newly selected page's header to default
        ' colours. Index 0 is the print labels page, and any other index is treated as the
        ' validation scan page.
        Timer1.Enabled = False
        If XtraTabControl1.SelectedTabPageIndex = 0 Then
            tbpPrintLabels.Appearance.Header.BackColor = Color.Empty
            tbpPrintLabels.Appearance.Header.ForeColor = Color.Empty
            Return
        End If
        tbpValidationScan.Appearance.Header.BackColor = Color.Empty
        tbpValidationScan.Appearance.Header.ForeColor = Color.Empty
    End Sub

    Private Sub OnPageColorUpdate(ByVal sender As Object, ByVal e As EventArgs)
        ' Each call toggles the selected page's header between red with white text and the default
        ' colours. Repeated calls therefore make it flash.
        If XtraTabControl1.SelectedTabPageIndex = 0 Then
            If tbpPrintLabels.Appearance.Header.BackColor = Color.Red Then
                tbpPrintLabels.Appearance.Header.BackColor = Color.Empty
                tbpPrintLabels.Appearance.Header.ForeColor = Color.Empty
                Return
            End If
            tbpPrintLabels.Appearance.Header.BackColor = Color.Red
            tbpPrintLabels.Appearance.Header.ForeColor = Color.White
            Return
        End If
        If tbpValidationScan.Appearance.Header.BackColor = Color.Red Then
            tbpValidationScan.Appearance.Header.BackColor = Color.Empty
            tbpValidationScan.Appearance.Header.ForeColor = Color.Empty
            Return
        End If
        tbpValidationScan.Appearance.Header.BackColor = Color.Red
        tbpValidationScan.Appearance.Header.ForeColor = Color.White
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is always disposed, even if disposing the
        ' component container throws.
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
