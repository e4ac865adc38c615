''' <summary>
''' Asks for the administrator password.
''' </summary>
Public Class frmEnterPassword
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' Controls are built in code. OK and Cancel carry DialogResult values, so clicking either one
    ''' closes the modal dialog with that result. Enter and Escape reach them through AcceptButton
    ''' and CancelButton.
    ''' </summary>
    Public Sub New()
        ' UseSystemPasswordChar masks the typed characters.
        Me.txtPassword = New System.Windows.Forms.TextBox With {.Location = New System.Drawing.Point(12, 12), .Size = New System.Drawing.Size(260, 20), .UseSystemPasswordChar = True}
        Me.btnOK = New System.Windows.Forms.Button With {.Location = New System.Drawing.Point(116, 44), .Text = "OK", .DialogResult = DialogResult.OK}
        Me.btnCancel = New System.Windows.Forms.Button With {.Location = New System.Drawing.Point(197, 44), .Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Me.ClientSize = New System.Drawing.Size(284, 80)
        Me.Controls.AddRange({Me.txtPassword, Me.btnOK, Me.btnCancel})
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Administrator Password"
    End Sub

    ''' <summary>
    ''' Gives the raw typed text. CheckPasswordEntry reads it only after ShowDialog returns OK,
    ''' passes it through EncryptString and compares that with the stored value.
    ''' </summary>
    Public ReadOnly Property Password As String
        Get
            Return txtPassword.Text
        End Get
    End Property
End Class
