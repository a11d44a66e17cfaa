''' <summary>
''' A dialog that collects a numeric range condition. Three option buttons choose greater-than,
''' less-than or between, and only between shows the second value box txtMax with Label2. OK and
''' Cancel each set DialogResult before closing, so a caller using ShowDialog can tell which button
''' closed it.
''' </summary>
Public Class frmRangeSearch

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Unchecking an option also raises CheckedChanged, so each handler acts only for the newly
    ''' checked button.
    ''' </summary>
    Private Sub optGreaterThan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optGreaterThan.CheckedChanged
        If optGreaterThan.Checked Then
            Me.Label2.Visible = False
            Me.txtMax.Visible = False
        End If
    End Sub

    Private Sub optLessThan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLessThan.CheckedChanged
        If optLessThan.Checked Then
            Me.Label2.Visible = False
            Me.txtMax.Visible = False
        End If
    End Sub

    Private Sub optBetween_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBetween.CheckedChanged
        If optBetween.Checked Then
            Me.Label2.Visible = True
            Me.txtMax.Visible = True
        End If
    End Sub

    Private Sub frmRangeSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
