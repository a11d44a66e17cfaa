''' <summary>
''' The panel the wizard lays over itself while the source runs a query: a status text, a progress
''' bar that can run on its own (auto mode), the time the query has taken, and a Cancel button.
''' </summary>
Public Class QueryStatus
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents lblStatus As New Label
    Friend WithEvents lblElapsed As New Label
    Friend WithEvents ProgressBar1 As New ProgressBar
    Friend WithEvents cmdCancel As New Button
    Friend WithEvents tmrUpdate As New Timer

    ''' <summary>
    ''' Set when the user presses Cancel; the caller reads it and clears it before a query.
    ''' </summary>
    Public UserCanceled As Boolean
    Private _Started As Date

    Public Sub New()
        lblStatus.SetBounds(20, 20, 400, 20)
        ProgressBar1.SetBounds(20, 45, 400, 20)
        lblElapsed.SetBounds(20, 70, 280, 20)
        cmdCancel.SetBounds(345, 70, 75, 23)
        cmdCancel.Text = "Cancel"
        tmrUpdate.Interval = 500
        Me.Controls.AddRange(New Control() {lblStatus, ProgressBar1, lblElapsed, cmdCancel})
    End Sub

    Public Sub SetProgressBar(ByVal Value As Integer, ByVal Maximum As Integer)
        ProgressBar1.Maximum = Maximum
        ProgressBar1.Value = Math.Min(Value, Maximum)
    End Sub

    Public Sub SetStatusText(ByVal Text As String)
        lblStatus.Text = Text
        lblStatus.Refresh()
    End Sub

    ''' <summary>
    ''' Shows the time taken since this call, refreshed twice a second.
    ''' </summary>
    Public Sub StartUpdates()
        _Started = Now
        tmrUpdate.Start()
    End Sub

    Public Sub StopUpdates()
        tmrUpdate.Stop()
    End Sub

    ''' <summary>
    ''' The bar moves on its own while the length of the wait is unknown.
    ''' </summary>
    Public Sub StartAutoMode()
        ProgressBar1.Style = ProgressBarStyle.Marquee
    End Sub

    Public Sub StopAutoMode()
        ProgressBar1.Style = ProgressBarStyle.Blocks
    End Sub

    Private Sub tmrUpdate_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrUpdate.Tick
        lblElapsed.Text = "Elapsed: " & Now.Subtract(_Started).ToString("hh\:mm\:ss")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        UserCanceled = True
        SetStatusText("Canceling...")
    End Sub

End Class
