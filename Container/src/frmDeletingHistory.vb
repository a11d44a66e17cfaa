''' <summary>
''' Shows the progress of deleting an export history.
''' </summary>
Public Class frmDeletingHistory
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label
    Friend WithEvents ProgressBar1 As New ProgressBar

    Public Sub New()
        Me.Text = "Deleting History"
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(320, 70)
        Label1.Text = "Deleting history, please wait..."
        Label1.SetBounds(10, 10, 300, 18)
        ProgressBar1.SetBounds(10, 34, 300, 20)
        Me.Controls.AddRange(New Control() {Label1, ProgressBar1})
    End Sub

End Class
