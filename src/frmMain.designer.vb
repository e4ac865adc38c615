Partial Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.tbpPrintLabels = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlPrintStatusNotification = New Panel()
        Me.lblIcon = New Label()
        Me.ilIcons = New ImageList(Me._components)
        Me.lblPrintStatus = New Label()
        Me.btnPrintStatusOK = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrintStatusCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrintStatusResume = New DevExpress.XtraEditors.SimpleButton()
        Me.Panel2 = New Panel()
        Me.Label1 = New Label()
        Me.txtPrintRSIItemNumber = New DevExpress.XtraEditors.TextEdit()
        Me.Label2 = New Label()
        Me.txtPrintQty = New DevExpress.XtraEditors.TextEdit()
        Me.lblPrintItemDescription = New Label()
        Me.lblPrintAWCItemNumber = New Label()
        Me.btnPrintStart = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrintClear = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlPrintStatus = New Panel()
        Me.lblPrintingLabels = New Label()
        Me.ProgressBarControl1 = New DevExpress.XtraEditors.ProgressBarControl()
        Me.sbStatus = New Label()
        Me.lblLabelCount = New Label()
        Me.lblTagCount = New Label()
        Me.lblLastTag = New Label()
        Me.lblLastBarcode = New Label()
        Me.chkFaceTag = New CheckBox()
        Me.chkLabelTag = New CheckBox()
        Me.btnPrintPause = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrintCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.tbpValidationScan = New DevExpress.XtraTab.XtraTabPage()
        Me.Label4 = New Label()
        Me.txtValidateItemNumber = New DevExpress.XtraEditors.TextEdit()
        Me.lblValidateItemDescription = New Label()
        Me.lblValidatationAWCItemNumber = New Label()
        Me.btnValidateTagsStartStop = New Button()
        Me.lblScanning = New Label()
        Me.pnlObsInfo = New Panel()
        Me.Label7 = New Label()
        Me.lblValidatePassCount = New Label()
        Me.lblValidateFailCount = New Label()
        Me.lblCurPalletCount = New Label()
        Me.lblValidateCurrentGood = New Label()
        Me.lblValidateCurrentBad = New Label()
        Me.TableLayoutPanel1 = New TableLayoutPanel()
        Me.lblVersion = New Label()
        Me.lblCurrentShift = New Label()
        Me.lblBarcodeStatus = New Label()
        Me.lblReaderStatus = New Label()
        Me.lblPrinterStatus = New Label()
        Me.btnMenu = New Button()
        Me.ppLoading = New DevExpress.XtraWaitForm.ProgressPanel()
        Me.cmsMenu = New ContextMenuStrip(Me._components)
        Me.mnuOptions = New ToolStripMenuItem()
        Me.mnuSep1 = New ToolStripSeparator()
        Me.mnuExit = New ToolStripMenuItem()
        Me.tmrUpdateScanningIcon = New System.Windows.Forms.Timer(Me._components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me._components)
        Me.bgwRetrieveRFIDTable = New System.ComponentModel.BackgroundWorker()
        Me.XtraTabControl1.SuspendLayout()
        Me.tbpPrintLabels.SuspendLayout()
        Me.pnlPrintStatusNotification.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlPrintStatus.SuspendLayout()
        Me.tbpValidationScan.SuspendLayout()
        Me.pnlObsInfo.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.cmsMenu.SuspendLayout()
        Me.SuspendLayout()
        'XtraTabControl1
        Me.XtraTabControl1.Dock = DockStyle.Fill
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.Size = New Size(800, 528)
        Me.XtraTabControl1.TabIndex = 0
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tbpPrintLabels, Me.tbpValidationScan})
        AddHandler Me.XtraTabControl1.SelectedPageChanged, AddressOf Me.OnTabPageChanged
        'tbpPrintLabels
        Me.tbpPrintLabels.Controls.AddRange(New Control() {Me.pnlPrintStatusNotification, Me.Panel2, Me.pnlPrintStatus})
        Me.tbpPrintLabels.Name = "tbpPrintLabels"
        Me.tbpPrintLabels.Text = "Print Labels"
        'pnlPrintStatusNotification
        Me.pnlPrintStatusNotification.BackColor = Color.LightYellow
        Me.pnlPrintStatusNotification.BorderStyle = BorderStyle.FixedSingle
        Me.pnlPrintStatusNotification.Controls.AddRange(New Control() {Me.lblIcon, Me.lblPrintStatus, Me.btnPrintStatusOK, Me.btnPrintStatusCancel, Me.btnPrintStatusResume})
        Me.pnlPrintStatusNotification.Location = New Point(100, 130)
        Me.pnlPrintStatusNotification.Name = "pnlPrintStatusNotification"
        Me.pnlPrintStatusNotification.Size = New Size(580, 170)
        Me.pnlPrintStatusNotification.TabIndex = 0
        Me.pnlPrintStatusNotification.Visible = False
        AddHandler Me.pnlPrintStatusNotification.VisibleChanged, Sub(s, e) If Me.pnlPrintStatusNotification.Visible Then Me.LoadPanel()
        'lblIcon
        Me.lblIcon.Location = New Point(10, 10)
        Me.lblIcon.Name = "lblIcon"
        Me.lblIcon.Size = New Size(48, 48)
        'lblPrintStatus
        Me.lblPrintStatus.Location = New Point(70, 10)
        Me.lblPrintStatus.Name = "lblPrintStatus"
        Me.lblPrintStatus.Size = New Size(490, 90)
        'btnPrintStatusOK
        Me.btnPrintStatusOK.Location = New Point(250, 120)
        Me.btnPrintStatusOK.Name = "btnPrintStatusOK"
        Me.btnPrintStatusOK.Size = New Size(100, 34)
        Me.btnPrintStatusOK.TabIndex = 2
        Me.btnPrintStatusOK.Text = "OK"
        AddHandler Me.btnPrintStatusOK.Click, AddressOf Me.GridButton_Click
        'btnPrintStatusCancel
        Me.btnPrintStatusCancel.Location = New Point(355, 120)
        Me.btnPrintStatusCancel.Name = "btnPrintStatusCancel"
        Me.btnPrintStatusCancel.Size = New Size(100, 34)
        Me.btnPrintStatusCancel.TabIndex = 3
        Me.btnPrintStatusCancel.Text = "Cancel"
        AddHandler Me.btnPrintStatusCancel.Click, AddressOf Me.GridButton_Click
        'btnPrintStatusResume
        Me.btnPrintStatusResume.Location = New Point(460, 120)
        Me.btnPrintStatusResume.Name = "btnPrintStatusResume"
        Me.btnPrintStatusResume.Size = New Size(100, 34)
        Me.btnPrintStatusResume.TabIndex = 4
        Me.btnPrintStatusResume.Text = "Retry"
        AddHandler Me.btnPrintStatusResume.Click, AddressOf Me.GridButton_Click
        'Panel2
        Me.Panel2.BorderStyle = BorderStyle.FixedSingle
        Me.Panel2.Controls.AddRange(New Control() {Me.Label1, Me.txtPrintRSIItemNumber, Me.Label2, Me.txtPrintQty, Me.lblPrintItemDescription, Me.lblPrintAWCItemNumber, Me.btnPrintStart, Me.btnPrintClear})
        Me.Panel2.Location = New Point(8, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New Size(380, 230)
        Me.Panel2.TabIndex = 1
        'Label1
        Me.Label1.Location = New Point(10, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New Size(120, 20)
        Me.Label1.Text = "RSI Item Number"
        'txtPrintRSIItemNumber
        Me.txtPrintRSIItemNumber.Location = New Point(140, 10)
        Me.txtPrintRSIItemNumber.Name = "txtPrintRSIItemNumber"
        Me.txtPrintRSIItemNumber.Size = New Size(220, 20)
        Me.txtPrintRSIItemNumber.TabIndex = 1
        'Label2
        Me.Label2.Location = New Point(10, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New Size(120, 20)
        Me.Label2.Text = "Quantity"
        'txtPrintQty
        Me.txtPrintQty.Location = New Point(140, 42)
        Me.txtPrintQty.Name = "txtPrintQty"
        Me.txtPrintQty.Size = New Size(80, 20)
        Me.txtPrintQty.TabIndex = 3
        'lblPrintItemDescription
        Me.lblPrintItemDescription.AutoSize = False
        Me.lblPrintItemDescription.Location = New Point(10, 78)
        Me.lblPrintItemDescription.Name = "lblPrintItemDescription"
        Me.lblPrintItemDescription.Size = New Size(360, 40)
        'lblPrintAWCItemNumber
        Me.lblPrintAWCItemNumber.Location = New Point(10, 122)
        Me.lblPrintAWCItemNumber.Name = "lblPrintAWCItemNumber"
        Me.lblPrintAWCItemNumber.Size = New Size(360, 20)
        'btnPrintStart
        Me.btnPrintStart.Location = New Point(140, 180)
        Me.btnPrintStart.Name = "btnPrintStart"
        Me.btnPrintStart.Enabled = False
        Me.btnPrintStart.Size = New Size(100, 34)
        Me.btnPrintStart.TabIndex = 6
        Me.btnPrintStart.Text = "Print"
        AddHandler Me.btnPrintStart.Click, AddressOf Me.OnPrintStartClick
        'btnPrintClear
        Me.btnPrintClear.Location = New Point(250, 180)
        Me.btnPrintClear.Name = "btnPrintClear"
        Me.btnPrintClear.Size = New Size(100, 34)
        Me.btnPrintClear.TabIndex = 7
        Me.btnPrintClear.Text = "Clear"
        AddHandler Me.btnPrintClear.Click, AddressOf Me.ClearPreview
        'pnlPrintStatus
        Me.pnlPrintStatus.BorderStyle = BorderStyle.FixedSingle
        Me.pnlPrintStatus.Controls.AddRange(New Control() {Me.lblPrintingLabels, Me.ProgressBarControl1, Me.sbStatus, Me.lblLabelCount, Me.lblTagCount, Me.lblLastTag, Me.lblLastBarcode, Me.chkFaceTag, Me.chkLabelTag, Me.btnPrintPause, Me.btnPrintCancel})
        Me.pnlPrintStatus.Location = New Point(400, 8)
        Me.pnlPrintStatus.Name = "pnlPrintStatus"
        Me.pnlPrintStatus.Size = New Size(384, 230)
        Me.pnlPrintStatus.TabIndex = 2
        'lblPrintingLabels
        Me.lblPrintingLabels.Location = New Point(10, 10)
        Me.lblPrintingLabels.Name = "lblPrintingLabels"
        Me.lblPrintingLabels.Size = New Size(360, 20)
        'ProgressBarControl1
        Me.ProgressBarControl1.Location = New Point(10, 34)
        Me.ProgressBarControl1.Name = "ProgressBarControl1"
        Me.ProgressBarControl1.Size = New Size(360, 24)
        Me.ProgressBarControl1.TabIndex = 1
        'sbStatus
        Me.sbStatus.Location = New Point(10, 64)
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Size = New Size(360, 20)
        'lblLabelCount
        Me.lblLabelCount.Location = New Point(10, 88)
        Me.lblLabelCount.Name = "lblLabelCount"
        Me.lblLabelCount.Size = New Size(170, 20)
        'lblTagCount
        Me.lblTagCount.Location = New Point(190, 88)
        Me.lblTagCount.Name = "lblTagCount"
        Me.lblTagCount.Size = New Size(170, 20)
        'lblLastTag
        Me.lblLastTag.Location = New Point(10, 112)
        Me.lblLastTag.Name = "lblLastTag"
        Me.lblLastTag.Size = New Size(360, 20)
        'lblLastBarcode
        Me.lblLastBarcode.Location = New Point(10, 136)
        Me.lblLastBarcode.Name = "lblLastBarcode"
        Me.lblLastBarcode.Size = New Size(360, 20)
        'chkFaceTag
        Me.chkFaceTag.Location = New Point(10, 160)
        Me.chkFaceTag.Name = "chkFaceTag"
        Me.chkFaceTag.Size = New Size(100, 24)
        Me.chkFaceTag.TabIndex = 7
        Me.chkFaceTag.Text = "Face tag"
        'chkLabelTag
        Me.chkLabelTag.Location = New Point(120, 160)
        Me.chkLabelTag.Name = "chkLabelTag"
        Me.chkLabelTag.Size = New Size(100, 24)
        Me.chkLabelTag.TabIndex = 8
        Me.chkLabelTag.Text = "Label tag"
        'btnPrintPause
        Me.btnPrintPause.Location = New Point(10, 188)
        Me.btnPrintPause.Name = "btnPrintPause"
        Me.btnPrintPause.Size = New Size(100, 34)
        Me.btnPrintPause.TabIndex = 9
        Me.btnPrintPause.Text = "Pause"
        AddHandler Me.btnPrintPause.Click, AddressOf Me.OnTogglePrintingLevel
        'btnPrintCancel
        Me.btnPrintCancel.Location = New Point(120, 188)
        Me.btnPrintCancel.Name = "btnPrintCancel"
        Me.btnPrintCancel.Size = New Size(100, 34)
        Me.btnPrintCancel.TabIndex = 10
        Me.btnPrintCancel.Text = "Cancel"
        AddHandler Me.btnPrintCancel.Click, AddressOf Me.OnPrintCancelClick
        'tbpValidationScan
        Me.tbpValidationScan.Controls.AddRange(New Control() {Me.Label4, Me.txtValidateItemNumber, Me.lblValidateItemDescription, Me.lblValidatationAWCItemNumber, Me.btnValidateTagsStartStop, Me.lblScanning, Me.pnlObsInfo})
        Me.tbpValidationScan.Name = "tbpValidationScan"
        Me.tbpValidationScan.Text = "Validate Tags"
        'Label4
        Me.Label4.Location = New Point(10, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New Size(120, 20)
        Me.Label4.Text = "Item Number"
        'txtValidateItemNumber
        Me.txtValidateItemNumber.Location = New Point(140, 10)
        Me.txtValidateItemNumber.Name = "txtValidateItemNumber"
        Me.txtValidateItemNumber.Size = New Size(220, 20)
        Me.txtValidateItemNumber.TabIndex = 1
        'lblValidateItemDescription
        Me.lblValidateItemDescription.AutoSize = False
        Me.lblValidateItemDescription.Location = New Point(10, 44)
        Me.lblValidateItemDescription.Name = "lblValidateItemDescription"
        Me.lblValidateItemDescription.Size = New Size(500, 20)
        'lblValidatationAWCItemNumber
        Me.lblValidatationAWCItemNumber.Location = New Point(10, 68)
        Me.lblValidatationAWCItemNumber.Name = "lblValidatationAWCItemNumber"
        Me.lblValidatationAWCItemNumber.Size = New Size(500, 20)
        'btnValidateTagsStartStop
        Me.btnValidateTagsStartStop.Location = New Point(10, 96)
        Me.btnValidateTagsStartStop.Name = "btnValidateTagsStartStop"
        Me.btnValidateTagsStartStop.Enabled = False
        Me.btnValidateTagsStartStop.Size = New Size(160, 40)
        Me.btnValidateTagsStartStop.TabIndex = 4
        Me.btnValidateTagsStartStop.Text = "Start / Stop"
        AddHandler Me.btnValidateTagsStartStop.Click, AddressOf Me.OnValidateStartStopClick
        'lblScanning
        Me.lblScanning.AutoSize = True
        Me.lblScanning.Location = New Point(180, 108)
        Me.lblScanning.Name = "lblScanning"
        Me.lblScanning.Text = "Scanning..."
        Me.lblScanning.Visible = False
        'pnlObsInfo
        Me.pnlObsInfo.BorderStyle = BorderStyle.FixedSingle
        Me.pnlObsInfo.Controls.AddRange(New Control() {Me.Label7, Me.lblValidatePassCount, Me.lblValidateFailCount, Me.lblCurPalletCount, Me.lblValidateCurrentGood, Me.lblValidateCurrentBad})
        Me.pnlObsInfo.Location = New Point(10, 146)
        Me.pnlObsInfo.Name = "pnlObsInfo"
        Me.pnlObsInfo.Size = New Size(770, 200)
        Me.pnlObsInfo.TabIndex = 6
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.Location = New Point(10, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Good tags / Bad tags"
        'lblValidatePassCount
        Me.lblValidatePassCount.Font = New Font("Microsoft Sans Serif", 28.0!, FontStyle.Bold)
        Me.lblValidatePassCount.Location = New Point(10, 34)
        Me.lblValidatePassCount.Name = "lblValidatePassCount"
        Me.lblValidatePassCount.Size = New Size(180, 60)
        Me.lblValidatePassCount.Text = "0"
        Me.lblValidatePassCount.TextAlign = ContentAlignment.MiddleCenter
        'lblValidateFailCount
        Me.lblValidateFailCount.Font = New Font("Microsoft Sans Serif", 28.0!, FontStyle.Bold)
        Me.lblValidateFailCount.Location = New Point(200, 34)
        Me.lblValidateFailCount.Name = "lblValidateFailCount"
        Me.lblValidateFailCount.Size = New Size(180, 60)
        Me.lblValidateFailCount.Text = "0"
        Me.lblValidateFailCount.TextAlign = ContentAlignment.MiddleCenter
        'lblCurPalletCount
        Me.lblCurPalletCount.AutoSize = True
        Me.lblCurPalletCount.Location = New Point(400, 10)
        Me.lblCurPalletCount.Name = "lblCurPalletCount"
        Me.lblCurPalletCount.Text = "Current batch"
        'lblValidateCurrentGood
        Me.lblValidateCurrentGood.Location = New Point(400, 34)
        Me.lblValidateCurrentGood.Name = "lblValidateCurrentGood"
        Me.lblValidateCurrentGood.Size = New Size(170, 60)
        'lblValidateCurrentBad
        Me.lblValidateCurrentBad.Location = New Point(580, 34)
        Me.lblValidateCurrentBad.Name = "lblValidateCurrentBad"
        Me.lblValidateCurrentBad.Size = New Size(170, 60)
        'TableLayoutPanel1
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 14.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 18.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblVersion, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCurrentShift, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblBarcodeStatus, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblReaderStatus, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPrinterStatus, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnMenu, 5, 0)
        Me.TableLayoutPanel1.Dock = DockStyle.Bottom
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New Size(800, 32)
        Me.TableLayoutPanel1.TabIndex = 1
        'lblVersion
        Me.lblVersion.Dock = DockStyle.Fill
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.TextAlign = ContentAlignment.MiddleCenter
        'lblCurrentShift
        Me.lblCurrentShift.Dock = DockStyle.Fill
        Me.lblCurrentShift.Name = "lblCurrentShift"
        Me.lblCurrentShift.TextAlign = ContentAlignment.MiddleCenter
        'lblBarcodeStatus
        Me.lblBarcodeStatus.Dock = DockStyle.Fill
        Me.lblBarcodeStatus.Name = "lblBarcodeStatus"
        Me.lblBarcodeStatus.TextAlign = ContentAlignment.MiddleCenter
        'lblReaderStatus
        Me.lblReaderStatus.Dock = DockStyle.Fill
        Me.lblReaderStatus.Name = "lblReaderStatus"
        Me.lblReaderStatus.TextAlign = ContentAlignment.MiddleCenter
        'lblPrinterStatus
        Me.lblPrinterStatus.Dock = DockStyle.Fill
        Me.lblPrinterStatus.Name = "lblPrinterStatus"
        Me.lblPrinterStatus.TextAlign = ContentAlignment.MiddleCenter
        'btnMenu
        Me.btnMenu.Dock = DockStyle.Fill
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.TabIndex = 5
        Me.btnMenu.Text = "Menu"
        AddHandler Me.btnMenu.Click, AddressOf Me.ShowDropDownMenu
        'ppLoading
        Me.ppLoading.BackColor = Color.White
        Me.ppLoading.BorderStyle = BorderStyle.FixedSingle
        Me.ppLoading.Caption = "Loading item library..."
        Me.ppLoading.Location = New Point(250, 230)
        Me.ppLoading.Name = "ppLoading"
        Me.ppLoading.Size = New Size(300, 60)
        Me.ppLoading.TextAlign = ContentAlignment.MiddleCenter
        Me.ppLoading.Visible = False
        'cmsMenu
        Me.cmsMenu.Items.AddRange(New ToolStripItem() {Me.mnuOptions, Me.mnuSep1, Me.mnuExit})
        Me.cmsMenu.Name = "cmsMenu"
        'mnuOptions
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Text = "Options..."
        AddHandler Me.mnuOptions.Click, AddressOf Me.ApplyConfiguration
        'mnuSep1
        Me.mnuSep1.Name = "mnuSep1"
        'mnuExit
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "Exit"
        AddHandler Me.mnuExit.Click, Sub(s, e) Me.Close()
        'tmrUpdateScanningIcon
        Me.tmrUpdateScanningIcon.Interval = 500
        AddHandler Me.tmrUpdateScanningIcon.Tick, AddressOf Me.OnRefreshStatus
        'Timer1
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        AddHandler Me.Timer1.Tick, AddressOf Me.OnPageColorUpdate
        'bgwRetrieveRFIDTable
        Me.bgwRetrieveRFIDTable.WorkerReportsProgress = True
        AddHandler Me.bgwRetrieveRFIDTable.DoWork, AddressOf Me.OnLoadWorkDoWork
        AddHandler Me.bgwRetrieveRFIDTable.ProgressChanged, AddressOf Me.OnLoadWorkProgressChanged
        AddHandler Me.bgwRetrieveRFIDTable.RunWorkerCompleted, AddressOf Me.OnLoadWorkCompleted
        'frmMain
        Me.ClientSize = New Size(800, 560)
        Me.Controls.AddRange(New Control() {Me.XtraTabControl1, Me.TableLayoutPanel1, Me.ppLoading})
        Me.Name = "frmMain"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "CabineTRACK Label Printer"
        AddHandler Me.Shown, AddressOf Me.frmMain_Shown
        Me.ppLoading.BringToFront()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.tbpPrintLabels.ResumeLayout(False)
        Me.pnlPrintStatusNotification.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.pnlPrintStatus.ResumeLayout(False)
        Me.tbpValidationScan.ResumeLayout(False)
        Me.tbpValidationScan.PerformLayout()
        Me.pnlObsInfo.ResumeLayout(False)
        Me.pnlObsInfo.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.cmsMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ilIcons As System.Windows.Forms.ImageList
    Friend WithEvents tbpValidationScan As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ppLoading As DevExpress.XtraWaitForm.ProgressPanel
    Friend WithEvents lblValidateItemDescription As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtValidateItemNumber As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnValidateTagsStartStop As System.Windows.Forms.Button
    Friend WithEvents pnlObsInfo As System.Windows.Forms.Panel
    Friend WithEvents lblValidateFailCount As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblValidatePassCount As System.Windows.Forms.Label
    Friend WithEvents lblCurPalletCount As System.Windows.Forms.Label
    Friend WithEvents tbpPrintLabels As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblPrintItemDescription As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPrintRSIItemNumber As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnPrintStart As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtPrintQty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlPrintStatus As System.Windows.Forms.Panel
    Friend WithEvents btnPrintCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPrintPause As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblPrintingLabels As System.Windows.Forms.Label
    Friend WithEvents ProgressBarControl1 As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents pnlPrintStatusNotification As System.Windows.Forms.Panel
    Friend WithEvents btnPrintStatusOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPrintStatusCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPrintStatusResume As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblIcon As System.Windows.Forms.Label
    Friend WithEvents lblPrintStatus As System.Windows.Forms.Label
    Friend WithEvents XtraTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents lblValidateCurrentGood As System.Windows.Forms.Label
    Friend WithEvents lblValidateCurrentBad As System.Windows.Forms.Label
    Friend WithEvents lblScanning As System.Windows.Forms.Label

    Friend WithEvents lblVersion As Label
    Friend WithEvents lblCurrentShift As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents lblBarcodeStatus As Label
    Friend WithEvents lblReaderStatus As Label
    Friend WithEvents lblPrinterStatus As Label
    Friend WithEvents btnMenu As Button
    Friend WithEvents tmrUpdateScanningIcon As Timer

    Friend WithEvents cmsMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents lblLastTag As Label
    Friend WithEvents lblLastBarcode As Label
    Friend WithEvents lblTagCount As Label
    Friend WithEvents lblLabelCount As Label
    Friend WithEvents sbStatus As Label
    Friend WithEvents chkFaceTag As CheckBox
    Friend WithEvents chkLabelTag As CheckBox
    Friend WithEvents btnPrintClear As DevExpress.XtraEditors.SimpleButton
End Class
