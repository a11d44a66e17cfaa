''' <summary>
''' Builds a license key from machine, product, registration, evaluation-expiry and per-feature
''' settings held in fields. Callers set the properties, call MachineID, and register features with
''' AddFeatureLicense (ClearFeatures resets the list). GetLicenseKey then calls Cypher, which joins
''' the fields into delimited text, passes it through StrXOR with a fixed key and then StrToHex, and
''' groups the result with dashes. The feature arrays are parallel, and FeatureCount marks how many
''' leading slots are in use.
''' </summary>
Public Class LicenseGenerator
    Dim InDebug As Boolean = False
    Dim EvalNeverExpires As Boolean
    Dim myProductID As Long
    Dim myInstallDate As Date
    Dim myMachineID As Long
    Dim bIsRegistered As Boolean = False
    ''' <summary>
    ''' Each array is declared with upper bound 64, so it has 65 slots (0 to 64); a 66th
    ''' AddFeatureLicense call without ClearFeatures throws an index error.
    ''' </summary>
    Dim Features(64) As String
    Dim FeatureLicense(64) As Long
    Dim FeatureExpire(64) As Date
    Dim FeatureTimes(64) As Long

    Dim FeatureCount As Integer = 0
    Dim ExpireDate As Date
    Private Function Cypher() As String
        On Error GoTo proc_exit
        DebugHelpers.StartEvent("Cypher")

        Dim sBuf As String
        sBuf = Format$(myMachineID)
        ' Fields are joined with ':' and each feature's parts with '|'; a feature name containing
        ' either character would blur the field boundaries.
        sBuf = sBuf & ":" & myProductID.ToString
        ' The evaluation flag is always the opposite of the registered flag, yet both are written.
        sBuf = sBuf & ":" & CStr(Not bIsRegistered)     'Eval
        sBuf = sBuf & ":" & CStr(bIsRegistered)   'Registered
        sBuf = sBuf & ":" & Format$(ExpireDate, "MM-dd-yyyy")
        sBuf = sBuf & ":" & EvalNeverExpires.ToString
        sBuf = sBuf & ":" & FeatureCount.ToString
        Dim Counter As Integer
        ' Only slots below FeatureCount are emitted, so stale values in higher slots never reach
        ' the key.
        For Counter = 0 To FeatureCount - 1
            sBuf = sBuf & ":" & Features(Counter)
            sBuf = sBuf & "|" & FeatureLicense(Counter).ToString
            sBuf = sBuf & "|" & Format$(FeatureExpire(Counter), "MM-dd-yyyy")
            sBuf = sBuf & "|" & FeatureTimes(Counter).ToString
        Next

        Dim x As String = BelmeTec.Common.StrXOR(sBuf, "sFd91lKu432b2A")
        Dim y As String = BelmeTec.Common.StrToHex(x)
        DebugHelpers.ExitEvent()

        Return y
proc_exit:
        If InDebug Then
            If MsgBox("An error has occurred, do you wish to debug?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Stop
            End If
        End If
        DebugHelpers.ShowError(Err.Number, Err.Source, Err.Description)

        ' Resume Next continues at the statement after the one that raised the error.
        Resume Next
    End Function
    Public Sub ClearFeatures()
        FeatureCount = 0
        Dim Counter As Short
        For Counter = 0 To 63
            Features(Counter) = ""
            FeatureLicense(Counter) = 0
            FeatureTimes(Counter) = -1
            FeatureExpire(FeatureCount) = "01-01-1001"
        Next
    End Sub
    Public Sub AddFeatureLicense(ByVal FeatureName As String, Optional ByVal LicenseType As Integer = 0, Optional ByVal ExpireDate As Object = Nothing, Optional ByVal MaxCount As Integer = -1)
        Features(FeatureCount) = FeatureName
        FeatureLicense(FeatureCount) = LicenseType
        FeatureTimes(FeatureCount) = MaxCount
        ' IsDate accepts a Date or a date-like string; Nothing or non-date input stores the fixed
        ' 01-01-1001 value instead.
        If IsDate(ExpireDate) Then
            FeatureExpire(FeatureCount) = CDate(ExpireDate)
        Else
            FeatureExpire(FeatureCount) = "01-01-1001"
        End If
        FeatureCount = FeatureCount + 1
    End Sub

    Public Property NeverEndingEval() As Boolean
        Get
            Return EvalNeverExpires
        End Get
        Set(ByVal Value As Boolean)
            EvalNeverExpires = Value
        End Set
    End Property
    Public Property EvalExpireDate() As Date
        Get
            Return ExpireDate
        End Get
        Set(ByVal Value As Date)
            ExpireDate = Value
        End Set
    End Property
    Public Sub MachineID(ByVal Value As Long)
        myMachineID = Value
    End Sub
    Public Sub MachineID(ByVal Value As String)
        ' Dashes are stripped so text from GetMachineID parses back to the same number; other
        ' non-digits make Long.Parse throw.
        myMachineID = Long.Parse(Value.Replace("-", ""))
    End Sub
    Public ReadOnly Property GetMachineID() As String
        Get
            ' Pads to 20 digits in 5-digit groups, so 123 gives "00000-00000-00000-00123".
            Return Format$(myMachineID, "00000-00000-00000-00000")
        End Get
    End Property
    Public Property IsRegistered() As Boolean
        Get
            Return bIsRegistered
        End Get
        Set(ByVal Value As Boolean)
            bIsRegistered = Value
        End Set
    End Property
    Public Property ProductID() As Long
        Get
            Return myProductID
        End Get
        Set(ByVal Value As Long)
            myProductID = Value
        End Set
    End Property
    Public Property DebugMode() As Boolean
        Get
            Return InDebug
        End Get
        Set(ByVal Value As Boolean)
            InDebug = Value
        End Set
    End Property
    Public ReadOnly Property GetLicenseKey() As String
        Get
            Dim sSerial As String = Nothing
            Dim sBuf As String
            sBuf = Cypher()
            Dim Len1 As Integer = 0
            Dim i As Integer
            ' Len1 counts characters since the last dash, so a dash follows every fifth character;
            ' "ABCDEFGHIJ" becomes "ABCDE-FGHIJ-", and an empty string yields Nothing.
            For i = 0 To sBuf.Length - 1
                sSerial = sSerial & sBuf.Chars(i)
                If Len1 = 4 Then
                    sSerial = sSerial & "-"
                    Len1 = 0
                Else
                    Len1 = Len1 + 1
                End If
            Next

            Return sSerial

        End Get
    End Property

End Class
