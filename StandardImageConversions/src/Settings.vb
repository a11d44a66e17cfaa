''' <summary>
''' Settings window that hands its Cancel and Save clicks to rootClass, which must be assigned
''' before either button is clicked; Save passes the form itself. It also hides or shows the
''' compression controls to match the don't-convert option.
''' </summary>
Public Class Settings
    Public rootClass As StandardImageConversions
    Public InLoad As Boolean = False
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        rootClass.CancelSettings()
    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        rootClass.SaveChanges(Me)
    End Sub

    Private Sub Settings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Checking the don't-convert option hides GroupBox1, txtCompression and Label2, and unchecking
    ''' it shows them again.
    ''' </summary>
    Private Sub optDontConvertColorOrCompression_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDontConvertColorOrCompression.CheckedChanged
        If optDontConvertColorOrCompression.Checked = True Then
            GroupBox1.Visible = False
            txtCompression.Visible = False
            Label2.Visible = False
        Else
            GroupBox1.Visible = True
            Label2.Visible = True
            txtCompression.Visible = True
        End If
    End Sub
End Class
