Imports System.ComponentModel

''' <summary>
''' Shows every setting. Only when opened as editable can the values be changed; OK then saves them.
''' </summary>
Public Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds one text box per setting, keyed by the setting's name; btnOK_Click walks these pairs
    ''' to write each box back to the setting with that name.
    ''' </summary>
    Friend ReadOnly Fields As New Dictionary(Of String, TextBox)
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New(editable As Boolean)
        Dim y As Integer = 12
        ' Settings are laid out in name order, one label and text box per row, 28 pixels apart
        ' from y = 12. For example, three settings give rows at 12, 40 and 68, leave y at 96, put
        ' the buttons at 104 and make the client area 140 high.
        For Each p As System.Configuration.SettingsProperty In App.Configuration.Properties.Cast(Of System.Configuration.SettingsProperty).OrderBy(Function(s) s.Name)
            ' Each value is shown as an invariant-culture string from its type's converter, so
            ' btnOK_Click can parse it back with the same converter whatever the user's locale.
            Dim value As String = TypeDescriptor.GetConverter(p.PropertyType).ConvertToInvariantString(App.Configuration(p.Name))
            Dim field As New TextBox With {.Location = New Point(170, y), .Size = New Size(300, 20), .Text = value, .ReadOnly = Not editable}
            Me.Controls.Add(New Label With {.Location = New Point(12, y + 3), .AutoSize = True, .Text = p.Name})
            Me.Controls.Add(field)
            Fields.Add(p.Name, field)
            y += 28
        Next
        ' In read-only mode OK stays disabled, so nothing can be saved; Cancel works in both
        ' modes.
        Me.btnOK = New System.Windows.Forms.Button With {.Location = New Point(314, y + 8), .Text = "OK", .Enabled = editable}
        Me.btnCancel = New System.Windows.Forms.Button With {.Location = New Point(395, y + 8), .Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange({Me.btnOK, Me.btnCancel})
        Me.ClientSize = New Size(482, y + 44)
        Me.CancelButton = Me.btnCancel
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = If(editable, "Options", "Options (read-only)")
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            For Each field In Fields
                Dim p As System.Configuration.SettingsProperty = App.Configuration.Properties(field.Key)
                ' A text that the converter cannot parse throws here, which stops the loop after
                ' earlier settings have already been assigned.
                App.Configuration(field.Key) = TypeDescriptor.GetConverter(p.PropertyType).ConvertFromInvariantString(field.Value.Text)
            Next
        Catch ex As Exception
            ' Reload rereads the stored values, undoing the assignments made earlier in the loop.
            ' DialogResult is left unset, so the dialog stays open for correction.
            App.Configuration.Reload()
            MessageBox.Show(ex.Message, "Options", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End Try
        ' Saving happens only after every field has converted; setting DialogResult then closes
        ' the modal dialog.
        App.Configuration.Save()
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
