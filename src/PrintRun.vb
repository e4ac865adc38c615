''' <summary>
''' One print run: the item whose labels are printed, how many are asked for and how many are done.
''' </summary>
Public Class PrintRun

    Public Sub New(itemNumber As String, rsiItemNumber As String, description As String, printQuantity As Integer)
        Me.ItemNumber = itemNumber
        Me.RSIItemNumber = rsiItemNumber
        Me.Description = description
        Me.PrintQuantity = printQuantity
    End Sub

    ''' <summary>The CALVENEX item number written into each label's EPC.</summary>
    Public ReadOnly Property ItemNumber As String
    Public ReadOnly Property RSIItemNumber As String
    Public ReadOnly Property Description As String
    Public ReadOnly Property PrintQuantity As Integer
    Public Property PrintedQty As Integer
    ''' <summary>True when each label waits for the operator to scan a new tag.</summary>
    Public Property OncePerQuantity As Boolean
End Class
