Imports System.Globalization
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The evaluation licence as the host checks it at start-up (clsStartup.Main) and shows it from
''' Help > Licensing. Each test has a product of its own, so its install record starts empty: the
''' tests run inside the evaluation period, as a first run does.
''' </summary>
Public Class LicensingTests
    Implements IDisposable

    Private ReadOnly Product As String = "TEST_" & Guid.NewGuid.ToString("N")
    Private ReadOnly RecordKey As String = "Software\BelmeTec\Licensing\" & Product

    <Fact>
    Public Sub FirstRunRecordsTheInstallAndTheNextRunIsInTheEvaluation()
        Using FirstRun = Start()
            Assert.True(FirstRun.IsFirstInstall)
            FirstRun.AddFeature("LongExport", 0, DateTime.MinValue)
            Assert.False(FirstRun.IsRegistered)
            Assert.True(FirstRun.IsEvalLicense)
        End Using
        Using NextRun = Start()
            Assert.False(NextRun.IsFirstInstall)
            Assert.True(NextRun.IsEvalLicense)
            Assert.False(NextRun.IsRegistered)
        End Using
        Assert.StartsWith("0|", CStr(Registry.CurrentUser.OpenSubKey(RecordKey).GetValue("Feature:LongExport")))
    End Sub

    <Fact>
    Public Sub EvaluationEndsOnceTheInstallIsOlderThanItsDays()
        Using FirstRun = Start()
        End Using
        InstalledDaysAgo(29)
        Assert.True(Start().IsEvalLicense)
        InstalledDaysAgo(31)
        Using Expired = Start()
            ' clsStartup then shows the licence dialog and ends with "The evaluation time period has expired".
            Assert.False(Expired.IsFirstInstall)
            Assert.False(Expired.IsEvalLicense)
            Assert.False(Expired.IsRegistered)
        End Using
        ' An install dated after today does not lengthen the evaluation.
        InstalledDaysAgo(-5)
        Assert.False(Start().IsEvalLicense)
    End Sub

    <Fact>
    Public Sub LicenceDialogShowsTheMachineAndTheServerRefusesTheKey()
        Using FirstRun = Start()
        End Using
        InstalledDaysAgo(31)
        Using Client = Start()
            Dim Machine As String = Nothing, Before As String = Nothing, After As String = Nothing
            Dim Clock As New Timer With {.Interval = 50}
            AddHandler Clock.Tick, Sub()
                                       Dim Dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Name = "frmLicense" AndAlso F.Visible)
                                       If Dialog Is Nothing Then Return
                                       Clock.Stop()
                                       Machine = Dialog.Controls("txtMachineID").Text
                                       Before = Dialog.Controls("lblStatus").Text
                                       Dialog.Controls("txtLicenseKey").Text = "ABCDE-12345-FGHIJ-67890"
                                       CType(Dialog.Controls("cmdRegister"), Button).PerformClick()
                                       After = Dialog.Controls("lblStatus").Text
                                       CType(Dialog.Controls("cmdClose"), Button).PerformClick()
                                   End Sub
            Clock.Start()
            Client.ShowLicenseDialog()
            Assert.Matches("^\d{5}-\d{5}-\d{5}-\d{5}$", Machine)
            Assert.Equal("The evaluation period has ended. Enter a licence key to register this product.", Before)
            Assert.Equal("The licence server did not accept this key.", After)
            Assert.False(Client.IsRegistered)
        End Using
        Assert.Null(Registry.CurrentUser.OpenSubKey(RecordKey).GetValue("Key"))
    End Sub

    ''' <summary>The client as clsStartup.Main makes it.</summary>
    Private Function Start() As BelmeTecLicensing.LicensingClient
        Dim Client As New BelmeTecLicensing.LicensingClient(Product, 30, False)
        Client.AllowServerConnection = True
        Return Client
    End Function

    ''' <summary>Dates the install record, in the client's own storage, the given days back.</summary>
    Private Sub InstalledDaysAgo(ByVal Days As Integer)
        Using Record = Registry.CurrentUser.OpenSubKey(RecordKey, True)
            Record.SetValue("Installed", Date.UtcNow.AddDays(-Days).ToString("o", CultureInfo.InvariantCulture))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree(RecordKey, False)
    End Sub
End Class
