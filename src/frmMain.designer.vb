Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ilIcons As System.Windows.Forms.ImageList
    Friend WithEvents tbpValidationScan As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ppLoading As DevExpress.XtraWaitForm.ProgressPanel
    Friend WithEvents lblValidateItemDescription As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtValidateItemNumber As System.Windows.Forms.TextBox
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
    Friend WithEvents txtPrintRSIItemNumber As System.Windows.Forms.TextBox
    Friend WithEvents btnPrintStart As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtPrintQty As System.Windows.Forms.TextBox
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
End Class
