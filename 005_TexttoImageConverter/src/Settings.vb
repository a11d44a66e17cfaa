Public Class Settings

    ''' <summary>
    ''' Must be set before Apply or Cancel is clicked; neither handler checks for Nothing.
    ''' </summary>
    Friend RootClass As TextToImageConverter

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        RootClass.SaveChanges(Me)

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        RootClass.CancelSettings()

    End Sub

End Class
