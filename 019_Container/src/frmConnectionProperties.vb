''' <summary>
''' Asks for the connection string of the export-history database.
''' </summary>
Public Class frmConnectionProperties
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label
    Friend WithEvents txtConnectionString As New TextBox
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Me.Text = "History Database Connection"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New Size(460, 100)
        Label1.Text = "Connection string:"
        Label1.SetBounds(10, 12, 440, 18)
        txtConnectionString.SetBounds(10, 32, 440, 20)
        cmdOK.Text = "OK"
        cmdOK.DialogResult = DialogResult.OK
        cmdOK.SetBounds(294, 64, 75, 25)
        cmdCancel.Text = "Cancel"
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.SetBounds(375, 64, 75, 25)
        Me.Controls.AddRange(New Control() {Label1, txtConnectionString, cmdOK, cmdCancel})
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    Public Function GetConnectionString() As String
        Return txtConnectionString.Text.Trim
    End Function

End Class
