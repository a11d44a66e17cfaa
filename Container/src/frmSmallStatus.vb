' A compact status window whose two buttons forward to handlers on clsStartup.MasterForm: one
' switches the small-window mode through its menu handler, and the other runs its finish handler
' only after the user confirms cancellation. On load it creates a blank bitmap for drawing.
Imports System.ComponentModel

Public Class frmSmallStatus
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public DisplayImage As Bitmap
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        clsStartup.MasterForm.mnuSmallWindow_Click(sender, e)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Only a Yes answer reaches the finish handler; No leaves the process running.
        If MsgBox("Are you sure you want to cancel this process?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            clsStartup.MasterForm.btnFinish_Click(sender, e)
        End If
    End Sub

    Private Sub frmSmallStatus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The bitmap matches the picture box size at load time and is not resized if the box
        ' changes later.
        DisplayImage = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        DisplayImage.SetResolution(96, 96)
    End Sub
End Class
