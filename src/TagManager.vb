''' <summary>
''' Hands out the EPC for each label: the EPC settings, the item type and number, and a serial
''' made of the current shift and a running count.
''' </summary>
Public Class TagManager

    Private ReadOnly _shiftManager As ShiftManager
    Private _count As Integer

    Public Sub New(shiftManager As ShiftManager)
        _shiftManager = shiftManager
    End Sub

    Public Property ItemTypeID As Byte
    ''' <summary>The CALVENEX item number of the labels being printed.</summary>
    Public Property ItemNumber As String

    ''' <summary>Each read gives the next serial, so no two labels share an EPC.</summary>
    Public ReadOnly Property CurrentTag As CALVENEX96
        Get
            _count += 1
            Dim serial As Integer = (_shiftManager.CurrentShiftNumber << 27) Or _count
            Return New CALVENEX96(App.Configuration.EpcHeader, App.Configuration.EpcFilter, App.Configuration.EpcPartition, ItemTypeID, ItemNumber, serial)
        End Get
    End Property
End Class
