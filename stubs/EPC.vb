' Stand-in for the EPC libraries: the 96-bit item tag encoding and the RFID tag / display helpers.
Imports System.Numerics
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports RenleTro.CabineTRACK.CALVENEX

Namespace RenleTro.CabineTRACK.CALVENEX

    ' 96 bits, most significant first: header 8 | filter 3 | partition 3 | item type 8 |
    ' letter 2 | digit count - 7: 3 | number 40 | serial 29.
    Public Class CALVENEX96
        Private Const Letters As String = "WXTP"
        Private _value As BigInteger

        Public Sub New(header As Byte, filter As Byte, partition As Byte, itemType As Byte, itemCode As String, serial As Integer)
            If itemCode Is Nothing OrElse Not Regex.IsMatch(itemCode, "^[WXTP][0-9]{7,12}$") Then Throw New ArgumentException("Invalid item code.", NameOf(itemCode))
            If filter >= 8 Then Throw New ArgumentOutOfRangeException(NameOf(filter))
            If partition >= 8 Then Throw New ArgumentOutOfRangeException(NameOf(partition))
            If serial < 0 OrElse serial >= (1 << 29) Then Throw New ArgumentOutOfRangeException(NameOf(serial))
            Me.Header = header
            Me.Filter = filter
            Me.Partition = partition
            Me.ItemType = itemType
            Me.ItemCode = itemCode
            Me.Serial = serial
            _value = header
            _value = (_value << 3) Or filter
            _value = (_value << 3) Or partition
            _value = (_value << 8) Or itemType
            _value = (_value << 2) Or Letters.IndexOf(itemCode(0))
            _value = (_value << 3) Or (itemCode.Length - 8)
            _value = (_value << 40) Or Long.Parse(itemCode.Substring(1))
            _value = (_value << 29) Or serial
        End Sub

        Public ReadOnly Property Header As Byte
        Public ReadOnly Property Filter As Byte
        Public ReadOnly Property Partition As Byte
        Public ReadOnly Property ItemType As Byte
        Public ReadOnly Property ItemCode As String
        Public ReadOnly Property Serial As Integer

        Public Overrides Function ToString() As String
            Dim hex = _value.ToString("X24")
            Return hex.Substring(hex.Length - 24)
        End Function

        Public Shared Function TryDecode(hex As String) As CALVENEX96
            If hex Is Nothing OrElse Not Regex.IsMatch(hex, "^[0-9A-Fa-f]{24}$") Then Return Nothing
            Dim v = BigInteger.Parse("0" & hex, NumberStyles.HexNumber)
            Dim count = Bits(v, 69, 3) + 7
            Dim number = Bits(v, 29, 40)
            If count > 12 OrElse number >= CLng(10 ^ count) Then Return Nothing
            Dim code = Letters(CInt(Bits(v, 72, 2))) & number.ToString().PadLeft(CInt(count), "0"c)
            Return New CALVENEX96(CByte(Bits(v, 88, 8)), CByte(Bits(v, 85, 3)), CByte(Bits(v, 82, 3)), CByte(Bits(v, 74, 8)), code, CInt(Bits(v, 0, 29)))
        End Function

        Private Shared Function Bits(v As BigInteger, shift As Integer, width As Integer) As Long
            Return CLng((v >> shift) And ((BigInteger.One << width) - 1))
        End Function
    End Class

End Namespace

Namespace RenleTro.RFID.EPCglobal

    Public Class RFIDTag
        Public Sub New(tagID As String)
            Me.TagID = tagID.Trim().ToUpper()
            EPCData = CALVENEX96.TryDecode(Me.TagID)
        End Sub

        Public ReadOnly Property TagID As String
        Public ReadOnly Property EPCData As Object
    End Class

    Public Module EPCConversion
        ' Hex digits in groups of four joined by "-".
        Public Function ConvertHexToDisplayTag(hex As String) As String
            Dim groups = Enumerable.Range(0, (hex.Length + 3) \ 4).Select(Function(i) hex.Substring(i * 4, Math.Min(4, hex.Length - i * 4)))
            Return String.Join("-", groups)
        End Function
    End Module

End Namespace
