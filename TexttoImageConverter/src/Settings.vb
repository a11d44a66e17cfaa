''' <summary>
''' A settings form whose controls hold the chosen font, back color, overlay file path and page
''' separation. Save passes the form itself to RootClass, and Cancel only calls RootClass; the
''' picker buttons and separation options change only this form's controls.
''' </summary>
Public Class Settings

    ''' <summary>
    ''' Must be set before Apply or Cancel is clicked; neither handler checks for Nothing.
    ''' </summary>
    Friend RootClass As TextToImageConverter

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        ' RootClass receives the whole form, so it reads the chosen values from these controls.
        RootClass.SaveChanges(Me)

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        RootClass.CancelSettings()

    End Sub

    Private Sub cmdChangeFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChangeFont.Click

        Using FontChoice As New FontDialog
            ' Seeding the dialog with the preview font opens it on the current choice; cancelling
            ' leaves the preview unchanged.
            FontChoice.Font = txtPreview.Font
            If FontChoice.ShowDialog() = DialogResult.OK Then txtPreview.Font = FontChoice.Font
        End Using

    End Sub

    Private Sub cmdBackColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBackColor.Click

        Using ColorChoice As New ColorDialog
            ColorChoice.Color = picBackColor.BackColor
            If ColorChoice.ShowDialog() = DialogResult.OK Then picBackColor.BackColor = ColorChoice.Color
        End Using

    End Sub

    Private Sub cmdBrowse_FormOverlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse_FormOverlay.Click

        Using FileChoice As New OpenFileDialog
            ' Seeding with the typed path opens the dialog there; a cancelled dialog keeps the
            ' text as typed.
            FileChoice.FileName = txtFormOverlay.Text
            If FileChoice.ShowDialog() = DialogResult.OK Then txtFormOverlay.Text = FileChoice.FileName
        End Using

    End Sub

    ''' <summary>
    ''' The line count and the marker string show beside the separation that uses them.
    ''' </summary>
    Private Sub optPageSeperation_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPageSeperation_FF.CheckedChanged, optPageSeperation_NumLines.CheckedChanged, optPageSeperation_BeforeString.CheckedChanged, optPageSeperation_AfterString.CheckedChanged

        ' With the form-feed option checked, both inputs are hidden.
        txtNumLines.Visible = optPageSeperation_NumLines.Checked
        txtSeperationString.Visible = optPageSeperation_BeforeString.Checked Or optPageSeperation_AfterString.Checked

    End Sub

End Class
