''' <summary>
''' Dialog whose OK and Cancel buttons set the matching DialogResult before closing, so the caller
''' can read which one was pressed; any edit in TextBox1 checks optCustomText, switching the
''' selection to that option.
''' </summary>
Public Class frmAddStaticValue

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox1.TextChanged

        optCustomText.Checked = True

    End Sub
End Class
