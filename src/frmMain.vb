' Main window of a tag printing and validation tool, holding the input patterns and the state
' shared by the printing and validation workflows. Two form validators switch the Start buttons,
' so each workflow can begin only once all its inputs pass. On closing, the base class raises
' FormClosing first, then scanners are released and background threads stopped.
Imports System.ComponentModel
Imports RenleTro.CabineTRACK.AWC
Imports RenleTro.ExceptionManagement
Imports RenleTro.Extensions
Imports RenleTro.Logging
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.Threading
Imports RenleTro.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Regular Expressions Required for validation "

    ''' <summary>
    ''' One of W, X, T or P and then 7 to 12 digits: "W1234567" matches, while "W123456" has too few
    ''' digits and fails.
    ''' </summary>
    Private Const TagNumberPattern As String = "^[WXTP][0-9]{7,12}$"
    ''' <summary>
    ''' The same tag form behind a two-digit prefix, as in "12W1234567"; the next pattern differs
    ''' only by taking three prefix digits.
    ''' </summary>
    Private Const TwoDigitPrefixTagPattern As String = "^[0-9]{2}[WXTP][0-9]{7,12}$"
    Private Const ThreeDigitPrefixTagPattern As String = "^[0-9]{3}[WXTP][0-9]{7,12}$"
    ''' <summary>
    ''' One to four digits, so 0 through 9999; leading zeros such as "0005" also pass.
    ''' </summary>
    Private Const QuantityPattern As String = "^([0-9]{1,4})$"
    ''' <summary>
    ''' Needs at least one hyphen before the last group and takes only uppercase letters: "AB-12"
    ''' and "AB--CD-12" match, "AB12" fails.
    ''' </summary>
    Private Const ItemNumberPattern As String = "^([0-9A-Z]+-*[0-9A-Z]*-[0-9A-Z]+)$"

#End Region

#Region " Declarations "

    Private _barcodeEngine As RenleTro.Zebra.BarcodeEngine.BarcodeEngine
    Private _activeScanner As RenleTro.Zebra.BarcodeEngine.scanner = Nothing
    Private _validationValidator As FormValidator

    Private _mxeControl As MXeControl
    Private _printValidator As FormValidator

    Private _printerControl As PrinterControl

    Private _shiftManager As ShiftManager
    Private _tagManager As TagManager

    Private _currentPrintRun As PrintRun
    Private _printingLevel As PrintingLevel = PrintingLevel.Board
    Private _itemRecords As SortedList(Of String, ItemRecord) = New SortedList(Of String, ItemRecord)
    Private _runMode As RunModes

    Private _isBusy As Boolean
    Private _actionButton As Button
    Private _currentItemNumber As String
    Private _goodTagCount As Integer
    Private _badTagCount As Integer

    Private _seenTagIDs As List(Of String)

    Private _awcReader As CALVENEX96
    Private _palletCount As Integer

    Private Const NotFound As Integer = -1
    Private Const StateIdle As Integer = 0
    Private Const StateRunning As Integer = 1
    Private Const StatePaused As Integer = 2
    Private Const StateCancelled As Integer = 3

#End Region

#Region " Message Boxes "

    Private _dialogMessage As String
    Private _dialogButtons As MessageBoxButtons
    Private _dialogIcon As MessageBoxIcon
    Private _dialogDefaultButton As MessageBoxDefaultButton
    Private _dialogOptions As MessageBoxOptions
    Private _dialogResult As DialogResult

#End Region

#Region " Controls "

    Private _components As System.ComponentModel.IContainer
    Friend WithEvents bgwRetrieveRFIDTable As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblPrintAWCItemNumber As System.Windows.Forms.Label
    Friend WithEvents lblValidatationAWCItemNumber As System.Windows.Forms.Label

#End Region

#Region " Form Validation "

    ''' <summary>
    ''' Checks the whole validator rather than the changed control, so Start stays off while any
    ''' printing field is invalid.
    ''' </summary>
    Private Sub PrintValidator_ControlValidated(sender As FormValidator, ctrl As Control, isValid As Boolean)
        btnPrintStart.Enabled = _printValidator.IsValid
    End Sub

    ''' <summary>
    ''' Applies the same whole-form rule to the validation Start/Stop button.
    ''' </summary>
    Private Sub ValidationValidator_ControlValidated(sender As FormValidator, ctrl As Control, isValid As Boolean)
        btnValidateTagsStartStop.Enabled = _validationValidator.IsValid
    End Sub

#End Region

#Region " AWC Validation: Retrieve AWC from Item Number "

#End Region

#Region " Form Events "

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)

        Call DisconnectScanners()

        ' Stops the printer and MXe controls together with the other threads, passing a value read
        ' from the shared binary resources.
        ThreadManager.StopAllThreads(Singletons.BinaryResourceReader.ReadInt32(384), _printerControl, _mxeControl)
    End Sub

#End Region

End Class
