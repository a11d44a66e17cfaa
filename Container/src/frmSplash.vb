' A splash window that shows the application's version and a link that opens a web page in the
' default browser. Whether clicking dismisses it is controlled by ClickToClose, which every click
' handler on the form, picture and labels checks before closing.
Imports System.ComponentModel

Friend Class frmSplash
    ''' <summary>
    ''' Defaults to False so clicks are ignored; set it True to let the user close the splash by
    ''' clicking any of these surfaces.
    ''' </summary>
    Public ClickToClose As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub frmSplash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        If ClickToClose = True Then Me.Close()
    End Sub

    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim currentVersion As System.Version = (My.Application.Info.Version)
        lblVersion.Text = "Version " & currentVersion.Major.ToString & "." & currentVersion.Minor.ToString & "." & currentVersion.Build.ToString
        currentVersion = Nothing
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        If ClickToClose = True Then Me.Close()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLicenseStatus.Click
        If ClickToClose = True Then Me.Close()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVersion.Click
        If ClickToClose = True Then Me.Close()
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label1.Click
        If ClickToClose = True Then Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' Any exception from starting the browser is caught here, so a failed launch leaves
            ' the splash open with no error shown.
            System.Diagnostics.Process.Start("http://www.northwind-software.example")
        Catch ex As Exception

        End Try
    End Sub
End Class
