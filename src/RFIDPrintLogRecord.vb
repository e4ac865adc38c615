''' <summary>Field positions in the printer's 12-field answer to a printed RFID label.</summary>
Public Enum AskIDM
    EPCData = 0
    WriteVerification = 1
    PWrVerification = 2
    LWrVerification = 3
    FPrVerification = 4
    QPrinted = 5
End Enum

''' <summary>Field positions in the printer's 8-field answer.</summary>
Public Enum AskIDMSimple
    EPCData = 0
    WriteVerification = 1
    PWrVerification = 2
End Enum

''' <summary>
''' What the printer answered for one label. A verification field holds "Y" when that check passed.
''' </summary>
Public Class RFIDPrintLogRecord

    Public Sub New()
    End Sub

    Public Sub New(epc As String, writeVerification As String, pwrVerification As String)
        Me.EPC = epc
        Me.WriteVerification = writeVerification
        Me.PWrVerification = pwrVerification
    End Sub

    Public Sub New(epc As String, writeVerification As String, pwrVerification As String, lwrVerification As String, fprVerification As String, qPrinted As String)
        Me.New(epc, writeVerification, pwrVerification)
        Me.LWrVerification = lwrVerification
        Me.FPrVerification = fprVerification
        Me.QPrinted = qPrinted
    End Sub

    Public ReadOnly Property EPC As String
    Public ReadOnly Property WriteVerification As String
    Public ReadOnly Property PWrVerification As String
    Public ReadOnly Property LWrVerification As String
    Public ReadOnly Property FPrVerification As String
    Public ReadOnly Property QPrinted As String

    ''' <summary>
    ''' Empty only when the record holds verification fields and every one of them passed.
    ''' </summary>
    Public ReadOnly Property RFIDStatus As String
        Get
            Dim checks = {WriteVerification, PWrVerification, LWrVerification, FPrVerification}.Where(Function(v) v IsNot Nothing)
            If Not checks.Any() Then Return "No RFID verification received"
            If checks.All(Function(v) v = "Y") Then Return ""
            Return "RFID verification failed"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("EPC {0}, verification {1}/{2}/{3}/{4}, printed {5}, status {6}", EPC, WriteVerification, PWrVerification, LWrVerification, FPrVerification, QPrinted, RFIDStatus)
    End Function
End Class
