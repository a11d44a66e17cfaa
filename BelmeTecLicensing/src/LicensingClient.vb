Imports System.Globalization
Imports Microsoft.Win32

''' <summary>
''' The evaluation client the host checks at start-up. The first run on a machine records when the
''' product was installed, and the features added then, under the current user's registry; later
''' runs find that record. The evaluation holds for EvalDays days from the install. Registration
''' sends a licence key to the licence server, which alone decides; a key it accepted is kept and
''' confirmed with the server again on the next run.
''' </summary>
Public Class LicensingClient
    Implements IDisposable

    Private Const RecordRoot As String = "Software\BelmeTec\Licensing\"
    Private Const ServerProgId As String = "BelmeTec.LicenseServer"

    Private myProductID As String
    Private myEvalDays As Integer
    Private InDebug As Boolean
    Private myRecord As RegistryKey
    Private myInstallDate As Date
    Private bFirstInstall As Boolean
    Private bIsRegistered As Boolean
    Private bRegistrationChecked As Boolean

    ''' <summary>Set before a registration: without it no key goes to the licence server.</summary>
    Public AllowServerConnection As Boolean = False

    Public Sub New(ByVal ProductID As String, ByVal EvalDays As Integer, ByVal DebugMode As Boolean)
        myProductID = ProductID
        myEvalDays = EvalDays
        InDebug = DebugMode
        myRecord = Registry.CurrentUser.CreateSubKey(RecordRoot & ProductID)
        Dim Installed As Object = myRecord.GetValue("Installed")
        If Installed Is Nothing Then
            bFirstInstall = True
            myInstallDate = Date.UtcNow
            myRecord.SetValue("Installed", myInstallDate.ToString("o", CultureInfo.InvariantCulture))
        Else
            myInstallDate = Date.Parse(CStr(Installed), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
        End If
    End Sub

    ''' <summary>True only on the run that made the install record.</summary>
    Public ReadOnly Property IsFirstInstall() As Boolean
        Get
            Return bFirstInstall
        End Get
    End Property

    ''' <summary>Records a feature of this install as "type|expires" under its name.</summary>
    Public Sub AddFeature(ByVal FeatureName As String, ByVal LicenseType As Integer, ByVal ExpireDate As Date)
        myRecord.SetValue("Feature:" & FeatureName, LicenseType.ToString & "|" & ExpireDate.ToString("o", CultureInfo.InvariantCulture))
    End Sub

    ''' <summary>True while fewer than EvalDays days have passed since the install.</summary>
    Public ReadOnly Property IsEvalLicense() As Boolean
        Get
            Dim Elapsed As TimeSpan = Date.UtcNow - myInstallDate.ToUniversalTime
            Return Elapsed >= TimeSpan.Zero AndAlso Elapsed.TotalDays < myEvalDays
        End Get
    End Property

    Friend ReadOnly Property EvalDaysLeft() As Integer
        Get
            Return Math.Max(0, CInt(Math.Ceiling(myEvalDays - (Date.UtcNow - myInstallDate.ToUniversalTime).TotalDays)))
        End Get
    End Property

    ''' <summary>A key kept from an earlier registration counts only once the server confirms it.</summary>
    Public ReadOnly Property IsRegistered() As Boolean
        Get
            Dim Key As Object = myRecord.GetValue("Key")
            If Not bRegistrationChecked AndAlso Not Key Is Nothing AndAlso AllowServerConnection Then
                bRegistrationChecked = True
                bIsRegistered = AskServer(CStr(Key))
            End If
            Return bIsRegistered
        End Get
    End Property

    ''' <summary>This machine's ID, as the licence generator takes it ("00000-00000-00000-00000").</summary>
    Friend ReadOnly Property MachineID() As String
        Get
            Dim Hash As Byte() = Security.Cryptography.SHA1.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(Environment.MachineName.ToUpperInvariant))
            Return Format$(BitConverter.ToInt64(Hash, 0) And Long.MaxValue, "00000-00000-00000-00000")
        End Get
    End Property

    ''' <summary>
    ''' Sends the key to the licence server and keeps it when the server accepts it. Returns the
    ''' server's answer, or False when no server connection is allowed.
    ''' </summary>
    Friend Function Register(ByVal LicenseKey As String) As Boolean
        If Not AllowServerConnection OrElse LicenseKey.Trim = "" Then Return False
        bRegistrationChecked = True
        bIsRegistered = AskServer(LicenseKey.Trim)
        If bIsRegistered Then myRecord.SetValue("Key", LicenseKey.Trim)
        Return bIsRegistered
    End Function

    Private Function AskServer(ByVal LicenseKey As String) As Boolean
        Try
            Dim Server As Object = CreateObject(ServerProgId)
            Return CBool(Server.Register(myProductID, MachineID, LicenseKey))
        Catch ex As Exception
            If InDebug Then DebugHelpers.ShowExceptions(ex)
            Return False
        End Try
    End Function

    ''' <summary>Shows this machine's ID and the evaluation state, where a licence key can be registered.</summary>
    Public Sub ShowLicenseDialog()
        Using Dialog As New frmLicense(Me)
            Dialog.ShowDialog()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not myRecord Is Nothing Then myRecord.Close()
        myRecord = Nothing
    End Sub

    Friend ReadOnly Property InstallDate() As Date
        Get
            Return myInstallDate.ToLocalTime
        End Get
    End Property
End Class
