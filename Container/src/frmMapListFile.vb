''' <summary>
''' A dialog that collects a list-file path. Browse fills the filename box from a single-selection
''' file picker, and OK or Cancel set the result that the caller reads after the form closes.
''' </summary>
Public Class frmMapListFile

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' DialogResult is set before Close so that the caller of ShowDialog can tell OK from
        ' Cancel.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Using ofd As New OpenFileDialog
            With ofd
                .Title = "Select list file to use"
                .Filter = "Common Files|*.txt;*.csv;*.lst|All Files|*.*"
                .ShowReadOnly = False
                .AutoUpgradeEnabled = True
                .Multiselect = False
                ' The filename box is overwritten only when the picker returns OK, so cancelling
                ' the picker keeps any path already typed.
                If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    Me.txtFilename.Text = .FileName
                End If
            End With
        End Using
    End Sub

End Class
