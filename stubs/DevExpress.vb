' Stand-in for the DevExpress tab control, buttons, editors and wait panel: thin wrappers over WinForms controls.
Namespace DevExpress.XtraTab

    Public Delegate Sub TabPageChangedEventHandler(sender As Object, e As TabPageChangedEventArgs)

    Public Class TabPageChangedEventArgs
        Inherits EventArgs

        Public Sub New(prevPage As XtraTabPage, page As XtraTabPage)
            Me.PrevPage = prevPage
            Me.Page = page
        End Sub

        Public ReadOnly Property PrevPage As XtraTabPage
        Public ReadOnly Property Page As XtraTabPage
    End Class

    Public Class XtraTabControl
        Inherits TabControl

        Private _prevPage As XtraTabPage

        Public Event SelectedPageChanged As TabPageChangedEventHandler

        Public Sub New()
            DrawMode = TabDrawMode.OwnerDrawFixed
        End Sub

        Public Property SelectedTabPageIndex As Integer
            Get
                Return SelectedIndex
            End Get
            Set(value As Integer)
                SelectedIndex = value
            End Set
        End Property

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            Dim page = TryCast(SelectedTab, XtraTabPage)
            ' The first change reports PrevPage as Nothing, because _prevPage starts empty and is
            ' only set here. The DevExpress control reports the page that was selected before.
            Dim prev = _prevPage
            _prevPage = page
            RaiseEvent SelectedPageChanged(Me, New TabPageChangedEventArgs(prev, page))
        End Sub

        ' Paints each header with the colours set on its page.
        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            Dim page = TryCast(TabPages(e.Index), XtraTabPage)
            Dim back = SystemColors.Control
            Dim fore = SystemColors.ControlText
            If page IsNot Nothing Then
                If page.Appearance.Header.BackColor <> Color.Empty Then back = page.Appearance.Header.BackColor
                If page.Appearance.Header.ForeColor <> Color.Empty Then fore = page.Appearance.Header.ForeColor
            End If
            Using brush As New SolidBrush(back)
                e.Graphics.FillRectangle(brush, e.Bounds)
            End Using
            TextRenderer.DrawText(e.Graphics, TabPages(e.Index).Text, Font, e.Bounds, fore,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class

    Public Class XtraTabPage
        Inherits TabPage

        Public Sub New()
            Appearance = New PageAppearance(Me)
        End Sub

        Public ReadOnly Property Appearance As PageAppearance
    End Class

    Public Class PageAppearance
        Public Sub New(page As TabPage)
            Header = New AppearanceObject(page)
        End Sub

        Public ReadOnly Property Header As AppearanceObject
    End Class

    Public Class AppearanceObject
        Private _page As TabPage
        Private _backColor As Color
        Private _foreColor As Color

        Public Sub New(page As TabPage)
            _page = page
        End Sub

        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
                _page.Parent?.Invalidate()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _foreColor
            End Get
            Set(value As Color)
                _foreColor = value
                _page.Parent?.Invalidate()
            End Set
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraEditors

    Public Class SimpleButton
        Inherits Button
    End Class

    Public Class ProgressBarControl
        Inherits ProgressBar

        Public Sub New()
            Properties = New ProgressBarProperties(Me)
        End Sub

        Public Property Position As Integer
            Get
                Return Value
            End Get
            Set(value As Integer)
                Me.Value = value
            End Set
        End Property

        Public ReadOnly Property Properties As ProgressBarProperties
    End Class

    Public Class ProgressBarProperties
        Private _bar As ProgressBar

        Public Sub New(bar As ProgressBar)
            _bar = bar
        End Sub

        Public Property Maximum As Integer
            Get
                Return _bar.Maximum
            End Get
            Set(value As Integer)
                _bar.Maximum = value
            End Set
        End Property
    End Class

    Public Class TextEdit
        Inherits TextBox

        ''' <summary>
        ''' Here EditValue always reads back as the Text string, whatever object was assigned.
        ''' DevExpress keeps the assigned object itself.
        ''' </summary>
        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing, "", value.ToString())
            End Set
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraWaitForm

    ''' <summary>
    ''' This shows only the caption as plain label text, whereas the DevExpress panel also draws an
    ''' animated wait indicator and a description.
    ''' </summary>
    Public Class ProgressPanel
        Inherits Label

        Public Property Caption As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property
    End Class

End Namespace
