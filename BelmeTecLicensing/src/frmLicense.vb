''' <summary>
''' The licence dialog of LicensingClient.ShowLicenseDialog: this machine's ID, the evaluation
''' state, and a licence key to register with the licence server.
''' </summary>
Friend Class frmLicense
    Private myClient As LicensingClient

    Public Sub New(ByVal Client As LicensingClient)
        InitializeComponent()
        myClient = Client
        txtMachineID.Text = Client.MachineID
        ShowState()
    End Sub

    Private Sub ShowState()
        If myClient.IsRegistered Then
            lblStatus.Text = "This product is registered. Thank you."
        ElseIf myClient.IsEvalLicense Then
            lblStatus.Text = "Evaluation installed on " & myClient.InstallDate.ToLongDateString & ": " & myClient.EvalDaysLeft.ToString & " day(s) left."
        Else
            lblStatus.Text = "The evaluation period has ended. Enter a licence key to register this product."
        End If
    End Sub

    Private Sub cmdRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegister.Click
        If myClient.Register(txtLicenseKey.Text) Then
            ShowState()
        ElseIf Not myClient.AllowServerConnection Then
            lblStatus.Text = "Registration needs a connection to the licence server."
        Else
            lblStatus.Text = "The licence server did not accept this key."
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
