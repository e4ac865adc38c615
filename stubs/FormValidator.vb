' Stand-in for the form validation library: checks registered controls each time their text changes.
Imports System.Text.RegularExpressions

Namespace RenleTro.Windows.Forms

    Public Delegate Sub ControlValidatedDelegate(sender As FormValidator, ctrl As System.Windows.Forms.Control, isValid As Boolean)

    Public Class FormValidator
        Private _rules As New Dictionary(Of System.Windows.Forms.Control, Func(Of Boolean))
        Private _results As New Dictionary(Of System.Windows.Forms.Control, Boolean)

        Public Event ControlValidated As ControlValidatedDelegate

        Public ReadOnly Property IsValid As Boolean
            Get
                Return _results.Values.All(Function(r) r)
            End Get
        End Property

        Public Sub RegisterControl(ctrl As System.Windows.Forms.Control, pattern As String, check As Func(Of System.Windows.Forms.Control, Boolean), isValid As Boolean)
            Register(ctrl, isValid, Function() (String.IsNullOrEmpty(pattern) OrElse Regex.IsMatch(ctrl.Text, pattern)) AndAlso check(ctrl))
        End Sub

        Public Sub RegisterControl(ctrl As System.Windows.Forms.Control, minimum As Integer, maximum As Integer, decimals As Integer, isValid As Boolean, required As Boolean)
            Register(ctrl, isValid,
                Function()
                    Dim text = ctrl.Text.Trim()
                    If text = "" Then Return Not required
                    Dim v As Decimal
                    Return Decimal.TryParse(text, v) AndAlso minimum <= v AndAlso v <= maximum AndAlso Decimal.Round(v, decimals) = v
                End Function)
        End Sub

        Private Sub Register(ctrl As System.Windows.Forms.Control, isValid As Boolean, rule As Func(Of Boolean))
            _rules(ctrl) = rule
            _results(ctrl) = isValid
            AddHandler ctrl.TextChanged, AddressOf OnTextChanged
        End Sub

        Private Sub OnTextChanged(sender As Object, e As EventArgs)
            Dim ctrl = DirectCast(sender, System.Windows.Forms.Control)
            Dim result = _rules(ctrl)()
            _results(ctrl) = result
            RaiseEvent ControlValidated(Me, ctrl, result)
        End Sub
    End Class

End Namespace
