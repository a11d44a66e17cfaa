' General helpers: releasing COM and .NET objects, turning seconds into readable text, making
' names fit for the file system, splitting delimited text, repairing compact dates, copying a file
' into folders it creates, reading sizes such as "10KB", and reading version data and registry
' keys. CopyFile builds on ParseDelimitedString and ToNumber builds on GetValue; the module keeps
' no shared state. Option Strict Off lets the late-bound o.dispose() calls compile, along with
' assigning the Object returned by ParseDelimitedString to a String array.
Option Strict Off
Option Explicit On

Public Module modCommon
    Public Enum VersionReturnValue
        eOK = 1
        eNoVersion = 2
    End Enum

    Public Structure FILEINFO
        Dim CompanyName As String
        Dim FileDescription As String
        Dim FileVersion As String
        Dim InternalName As String
        Dim LegalCopyright As String
        Dim OriginalFileName As String
        Dim ProductName As String
        Dim ProductVersion As String
    End Structure

    Private Declare Function GetFileVersionInfo Lib "Version.dll"  Alias "GetFileVersionInfoA" (ByVal lptstrFilename As String, ByVal dwhandle As Long, ByVal dwlen As Long, ByVal lpData As Object) As Long
    Private Declare Function GetFileVersionInfoSize Lib "Version.dll"  Alias "GetFileVersionInfoSizeA" (ByVal lptstrFilename As String, ByVal lpdwHandle As Long) As Long

    Private Declare Function VerQueryValue Lib "Version.dll"  Alias "VerQueryValueA" (ByVal pBlock As Object, ByVal lpSubBlock As String, ByVal lplpBuffer As Object, ByVal puLen As Long) As Long
    Private Declare Sub MoveMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal dest As Object, ByVal Source As Long, ByVal Length As Long)
    Private Declare Function lstrcpy Lib "kernel32" Alias "lstrcpyA" (ByVal lpString1 As String, ByVal lpString2 As Long) As Long

    ''' <summary>
    ''' Releases an object and then clears the caller's variable, which is why o is ByRef. A COM
    ''' wrapper is released down to zero references. Any other object has each array element
    ''' released in turn and is then disposed through a late-bound call. Failures are caught and
    ''' written to debug output.
    ''' </summary>
    Public Sub UnloadObject(ByRef o As Object)
        Dim I As Long

        If o Is Nothing Then Exit Sub

        Try

            If System.Runtime.InteropServices.Marshal.IsComObject(o) = True Then
                GC.WaitForPendingFinalizers()
                ' ReleaseComObject returns the remaining reference count, so the loop repeats
                ' until the wrapper holds none.
                Do
                Loop While System.Runtime.InteropServices.Marshal.ReleaseComObject(o) > 0
            Else
                'recurisvely release objects if the object is an array, collection
                'or derived from one of these types of objects
                Try

                    If IsArray(o) Then        'is this an array structure?

                        ' Only the first dimension is walked. Each element is passed as an
                        ' expression, not a variable, so clearing it inside the recursive call
                        ' leaves the array slot as it was.
                        For I = CType(o, Array).GetLowerBound(0) To CType(o, Array).GetUpperBound(0)        'step through each entry of the array and release
                            UnloadObject(CType(o, Array)(I))
                        Next
                    End If

                Catch ex As Exception
                    System.Diagnostics.Debug.WriteLine("Failed to UnloadObject of type: " + o.GetType().ToString() + " {" + o.GetType().BaseType().ToString() + "}. Description=" + ex.Message)
                End Try

                Try

                    'in vb.Net some types do not inherit from a base class or interface
                    Select Case o.GetType().ToString()
                        ' Matched by exact type name; objects of these types are not disposed.
                        Case "System.String", "System.Array", "System.Windows.Forms.TreeNode"        'these types DO NOT have a common interface or base class so check if the object is of type
                            'for these types, do not attempt to
                            'use the dispose.
                        Case Else

                            'check if the object inherits from a base class or implements an interface
                            Select Case o.GetType().BaseType().ToString()
                                ' This matches only a direct subclass of Form. Deeper form
                                ' subclasses reach Case Else, which makes the same call.
                                Case "System.Windows.Forms.Form"
                                    o.dispose()        'this is a form object so call the close method

                                ' A boxed structure reports ValueType as its base and is skipped.
                                ' For a type with no dispose member, the late-bound call in Case
                                ' Else raises a runtime error that the Catch below logs.
                                Case "System.ValueType"
                                    'do nothing

                                Case "System.Array"
                                    'do nothing

                                Case Else
                                    'most classes and objects will have a dispose routine so
                                    'call the object dispose and will automatically release all
                                    'variables
                                    o.dispose()        'check to see if there is a dispose method available for the object
                            End Select
                    End Select

                Catch ex As Exception
                    System.Diagnostics.Debug.WriteLine("Failed to UnloadObject of type: " + o.GetType().ToString() + " {" + o.GetType().BaseType().ToString() + "}. Description=" + ex.Message)
                End Try
            End If

            'set the object to nothing to release the reference to the object
            o = Nothing
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine("Failed to UnloadObject of type: " + o.GetType().ToString() + " {" + o.GetType().BaseType().ToString() + "}. Description=" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a count of seconds into text in days, hours, minutes and seconds. Zero units are
    ''' dropped, but seconds always appear, and the sign of the input is ignored. Each unit is the
    ''' whole part of what remains after the larger units.
    ''' </summary>
    Public Function ComputeTime(NumSeconds As Single) As String
        Dim NumMinutes As Single
        Dim NumHours As Single
        Dim NumDays As Integer
        Dim NewSeconds As Single

        On Error GoTo ExitProc

        NumSeconds = Math.Abs(NumSeconds)

        If NumSeconds >= 60 Then
            NumMinutes = NumSeconds / 60
        Else
            NumMinutes = 0
        End If

        If NumMinutes >= 60 Then
            NumHours = NumMinutes / 60
        Else
            NumHours = 0
        End If

        If NumHours >= 24 Then
            NumDays = Int(NumHours / 24)
        Else
            NumDays = 0
        End If

        ' Example with 90061 seconds: minutes 1501.02, hours 25.02, days 1. Hours become Int(25.02
        ' − 24) = 1 and minutes Int(1501.02 − 1500) = 1. Seconds are 90061 − (60 + 3600 + 86400) =
        ' 1, giving "1 day 1 hour 1 minute 1 seconds."
        NumHours = Int(NumHours - Int(NumDays * 24))
        NumMinutes = Int(NumMinutes - Int((NumDays * 24 + NumHours) * 60))
        NewSeconds = NumSeconds - (Int(NumMinutes * 60) + Int(NumHours * 3600) + NumDays * 86400.0F)

        ComputeTime = ""

        If NumDays > 1 Then
            ComputeTime = ComputeTime & Format(NumDays, "#,##0") & " days "
        ElseIf NumDays = 1 Then
            ComputeTime = ComputeTime & Format(NumDays, "#,##0") & " day "
        End If

        If NumHours > 1 Then
            ComputeTime = ComputeTime & NumHours & " hours "
        ElseIf NumHours = 1 Then
            ComputeTime = ComputeTime & NumHours & " hour "
        End If

        If NumMinutes > 1 Then
            ComputeTime = ComputeTime & NumMinutes & " minutes "
        ElseIf NumMinutes = 1 Then
            ComputeTime = ComputeTime & NumMinutes & " minute "
        End If

        ' Seconds are rounded by "#0" and always use the plural. Under a minute only this part
        ' appears, so 45 gives "45 seconds."
        If Len(ComputeTime) > 2 Then
            ComputeTime = ComputeTime & Format(NewSeconds, "#0") & " seconds."
        Else
            ComputeTime = ComputeTime & Format(NewSeconds, "#0") & " seconds."
        End If

        Exit Function

ExitProc:

        ' Any runtime error above ends here with a fallback message built from the absolute
        ' seconds.
        ComputeTime = "Unable to compute " & Format(NumSeconds, "#,##0") & " seconds."
    End Function

    ''' <summary>
    ''' Makes a string usable as a file name: each character in DosSplitChars becomes an underscore,
    ''' and so does a leading dot. "a:b/c.txt" gives "a_b_c.txt" and ".cfg" gives "_cfg". A runtime
    ''' error writes debug output and returns Nothing.
    ''' </summary>
    Public Function ParseDosString(ByVal InString As String) As String
        On Error GoTo ExitProc

        Dim DosSplitChars() As Char = {"\"c, "@"c, "/"c, "*"c, "?"c, "|"c, ":"c, "<"c, ">"c}
        Dim BadChar As Char
        Dim BadCharLoc As Long

        For Each BadChar In DosSplitChars
            BadCharLoc = InStr(1, InString, BadChar)
            ' Mid$ replaces the character in place, and the search restarts at position 1 until no
            ' occurrence is left.
            While BadCharLoc > 0
                Mid$(InString, BadCharLoc, 1) = "_"
                BadCharLoc = InStr(1, InString, BadChar)
            End While
        Next

        If Left(InString, 1) = "." Then InString = "_" & Right(InString, Len(InString) - 1)

        ParseDosString = InString

        Exit Function

ExitProc:
        Debug.Print(CStr(Err.Number), Err.Description)
    End Function

    ''' <summary>
    ''' Splits InString at each occurrence of Delimiter, which may be several characters, and
    ''' returns a String array typed as Object. Empty fields before or between delimiters are kept,
    ''' but a trailing delimiter adds no empty last field, so "a,,b," gives "a", "", "b". After
    ''' MaxFields fields the rest of the string, delimiters included, becomes one final element, so
    ''' up to MaxFields + 1 elements come back. Empty input gives one element holding Nothing.
    ''' </summary>
    Public Function ParseDelimitedString(ByVal InString As String, ByVal Delimiter As String, Optional ByVal MaxFields As Integer = 1024) As Object
        On Error GoTo ExitProc

        Dim I As Integer
        Dim CurPos As Integer
        Dim NumFields As Integer
        Dim NextPos As Integer
        Dim Values() As String

        ' Starts with 65 slots (0 to 64) and grows by 32 whenever the count reaches the upper
        ' bound. This keeps the next slot written, including the final remainder, inside the
        ' array.
        ReDim Values(64)

        CurPos = 1
        NextPos = InStr(InString, Delimiter)

        While NextPos > 0 And MaxFields > NumFields
            Values(NumFields) = Mid(InString, CurPos, NextPos - CurPos)
            NumFields = NumFields + 1

            If NumFields = UBound(Values) Then
                ReDim Preserve Values(NumFields + 32)
            End If

            CurPos = NextPos + Len(Delimiter)
            NextPos = InStr(CurPos, InString, Delimiter)
        End While

        If CurPos <= Len(InString) Then
            Values(NumFields) = Right(InString, Len(InString) - CurPos + 1)
            NumFields = NumFields + 1
        End If

        If NumFields > 0 Then
            ReDim Preserve Values(NumFields - 1)
        Else
            ReDim Preserve Values(0)
        End If

        ParseDelimitedString = Values
        ' The return value already holds the array reference, so re-dimensioning the local gives
        ' the local a new array and leaves the returned one untouched.
        ReDim Values(0)

        Exit Function

ExitProc:
        Debug.Print(CStr(Err.Number), Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Tries to make a compact date that IsDate accepts by inserting "/" after the first one or two
    ''' characters. If exactly one split is a date, that split is returned. If both or neither are,
    ''' or the input has fewer than 3 characters, the input comes back unchanged. IsDate follows the
    ''' current culture. A runtime error returns Nothing.
    ''' </summary>
    Public Function TryToFixDate(ByVal InData As String) As String
        Dim tmp As String
        On Error GoTo ExitProc2

        tmp = ""

        'first, see if we have a data in YYYY/MM/DD format
        If Len(InData) >= 3 Then
            If (IsDate(Left(InData, 1) & "/" & Right(InData, Len(InData) - 1)) = True) And (IsDate(Left(InData, 2) & "/" & Right(InData, Len(InData) - 2)) = True) Then
                'ambiguous date was passed
            ElseIf IsDate(Left(InData, 2) & "/" & Right(InData, Len(InData) - 2)) = True Then
                tmp = Left(InData, 2) & "/" & Right(InData, Len(InData) - 2)
            ElseIf IsDate(Left(InData, 1) & "/" & Right(InData, Len(InData) - 1)) = True Then
                tmp = Left(InData, 1) & "/" & Right(InData, Len(InData) - 1)
            End If
        End If

ExitProc:

        If tmp <> "" Then
            TryToFixDate = tmp
        Else
            TryToFixDate = InData
        End If

        Exit Function

ExitProc2:
        Debug.Print(CStr(Err.Number), Err.Description)
    End Function

    ''' <summary>
    ''' Creates every missing parent folder of DestFile, then copies the file. Any failure,
    ''' including an existing DestFile, is written to debug output and raised to the caller.
    ''' </summary>
    Public Sub CopyFile(ByVal Sourcefile As String, ByVal DestFile As String)
        On Error GoTo ExitProc
        Dim I As Integer
        Dim FullDirectory As String
        Dim Folders() As String
        Dim FirstFolder As Integer = 1

        Folders = ParseDelimitedString(DestFile, "\")
        FullDirectory = Folders(0)
        ' A network path splits into "", "", server, share and so on. "\\srv\share\a\f.txt" starts
        ' from "\\srv\share" and creates only "\\srv\share\a".
        If Left(DestFile, 2) = "\\" Then
            FullDirectory = "\\" & Folders(2) & "\" & Folders(3)
            FirstFolder = 4
        End If

        ' The loop starts after the drive part (element 0, or \\server\share for a network path)
        ' and stops before the last element, the file name. "C:\a\b\f.txt" creates "C:\a" and
        ' then "C:\a\b".
        For I = FirstFolder To UBound(Folders) - 1
            FullDirectory = FullDirectory & "\" & Folders(I)

            If Not System.IO.Directory.Exists(FullDirectory) Then
                System.IO.Directory.CreateDirectory(FullDirectory)
            End If
        Next

        My.Computer.FileSystem.CopyFile(Sourcefile, DestFile)

        Exit Sub
ExitProc:
        Debug.Print(CStr(Err.Number), Err.Description)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    <DebuggerStepThrough()>
    Public Function ToNumber(ByVal InNumber As String) As Double
        Dim StringPosition As Integer
        Dim KMGB As String
        Dim NumValue As Double

        On Error Resume Next

        If IsNumeric(InNumber) Then
            ToNumber = CDbl(InNumber)
            Exit Function
        End If

        StringPosition = 1
        ' Stops one past the longest prefix IsNumeric accepts. For "10KB", "10" passes and "10K"
        ' fails, so StringPosition is 3 and the unit is "K", giving 10 × 1024 = 10240.
        Do While IsNumeric(Left(InNumber, StringPosition))
            StringPosition = StringPosition + 1
        Loop

        If Err.Number <> 0 Then
            ToNumber = 0
            Err.Clear()
            Exit Function
        End If

        NumValue = GetValue(InNumber)
        KMGB = UCase(Mid(InNumber, StringPosition, 1))

        Select Case KMGB
            Case "B"
                NumValue = NumValue * 1
            Case "K"
                NumValue = NumValue * 1024
            Case "M"
                NumValue = NumValue * 1024 * 1024
            Case "G"
                NumValue = NumValue * 1024 * 1024 * 1024
        End Select

        ToNumber = NumValue
        Exit Function
    End Function

    ''' <summary>
    ''' Keeps only digits and dots, up to a K that follows them, so "1,234.5 MB" gives 1234.5 and
    ''' "1.5K" gives 1.5. Val stops at a second dot, and empty input gives 0.
    ''' </summary>
    <DebuggerStepThrough()>
    Public Function GetValue(ByVal InString As String) As Double
        Dim i As Integer
        Dim a As Integer
        Dim tmpString As String

        On Error Resume Next

        tmpString = ""

        For i = 1 To Len(InString)
            a = Asc(Mid(InString, i, 1))

            ' Codes 48–57 are the digits 0–9 and 46 is the dot.
            If (a >= 48 And a <= 57) Or (a = 46) Then
                tmpString = tmpString & Chr(a)
            ElseIf ((a = 107) Or (a = 75)) And tmpString <> "" Then
                Exit For
            End If
        Next

        GetValue = Val(tmpString)
    End Function

    <DebuggerStepThrough()>
    Public Function GetFileVersionInformation(ByRef pstrFileName As String, ByRef tFileInfo As FILEINFO) As VersionReturnValue
        Dim oFileVersion As System.Diagnostics.FileVersionInfo

        ' GetVersionInfo throws for a missing file, and nothing here catches it. The exception
        ' reaches the caller, so eOK is the only value ever returned.
        oFileVersion = System.Diagnostics.FileVersionInfo.GetVersionInfo(pstrFileName)
        tFileInfo.CompanyName = oFileVersion.CompanyName
        tFileInfo.FileDescription = oFileVersion.FileDescription
        tFileInfo.FileVersion = oFileVersion.FileVersion
        tFileInfo.InternalName = oFileVersion.InternalName
        tFileInfo.LegalCopyright = oFileVersion.LegalCopyright
        tFileInfo.OriginalFileName = oFileVersion.OriginalFilename
        tFileInfo.ProductName = oFileVersion.ProductName
        tFileInfo.ProductVersion = oFileVersion.ProductVersion
        GetFileVersionInformation = VersionReturnValue.eOK
    End Function

    <DebuggerStepThrough()>
    Public Function DoesRegKeyExist_LocalMachine(ByVal RegKey As String) As Boolean
        Dim CurrKey As Microsoft.Win32.RegistryKey

        ' Opens the key read-only only to test that it exists: a missing key gives Nothing and
        ' False, and an opened key is closed at once.
        CurrKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RegKey, False)

        If CurrKey Is Nothing Then Return False

        CurrKey.Close()
        Return True
    End Function

    <DebuggerStepThrough()>
    Public Function DoesRegKeyExist_CurrentUser(ByVal RegKey As String) As Boolean
        Dim CurrKey As Microsoft.Win32.RegistryKey

        CurrKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegKey, False)

        If CurrKey Is Nothing Then Return False

        CurrKey.Close()
        Return True
    End Function

    Public Function Date2Julian(ByVal vDate As Date) As Long
        ' Returns the year followed by the three-digit day of the year, so 1 February 2024, day
        ' 32, gives 2024032. "01/01" reads the same in month/day and day/month cultures, so the
        ' parse of the year's first day does not depend on that order.
        Date2Julian = CLng(Format(Year(vDate), "0000") & Format(DateDiff("d", CDate("01/01/" & Format(Year(vDate), "0000")), vDate) + 1, "000"))
    End Function

    ''' <summary>
    ''' Applies FormatString to InValue in one of three modes. A prefix "Instr(" cuts the value at a
    ''' delimiter, "REGEX:" in any case extracts text with a pattern, and anything else is a format
    ''' for DataType. A blank or missing format returns the value unchanged, as does any exception
    ''' outside the regex branch.
    ''' </summary>
    Public Function SmartFormatter(ByVal InValue As String, ByVal FormatString As String, Optional ByVal DataType As SmartFormatter_DataType = SmartFormatter_DataType.String) As String
        Dim tmpReturnValue As String = ""

        If FormatString Is Nothing OrElse FormatString.Trim().Length = 0 Then
            Return InValue
        End If

        Try
            Select Case True
                Case FormatString.Length > 6 AndAlso FormatString.Substring(0, 6) = "Instr("
                    ''This is an Instr command
                    Dim tmpData As String = FormatString.Substring(6)
                    Dim tmpDataArray() As String
                    tmpData = tmpData.TrimEnd(")"c)

                    tmpDataArray = Split(tmpData, ",", 3, CompareMethod.Binary)

                    Select Case tmpDataArray(0)
                        Case "1"
                            Select Case tmpDataArray(1).ToUpper()
                                Case "L"
                                    tmpReturnValue = InValue.Substring(0, InValue.IndexOf(tmpDataArray(2)))
                                Case "R"
                                    tmpReturnValue = InValue.Substring(InValue.IndexOf(tmpDataArray(2))).Substring(tmpDataArray(2).Length)
                            End Select

                        Case "-1"
                            Select Case tmpDataArray(1).ToUpper()
                                Case "L"
                                    tmpReturnValue = InValue.Substring(0, InValue.LastIndexOf(tmpDataArray(2)))
                                Case "R"
                                    tmpReturnValue = InValue.Substring(InValue.LastIndexOf(tmpDataArray(2))).Substring(tmpDataArray(2).Length)
                            End Select
                    End Select


                Case FormatString.Length > 6 AndAlso FormatString.Substring(0, 6).ToUpper() = "REGEX:"
                    Dim lRegEx As String = FormatString.Remove(0, 6)
                    Try
                        ' The wanted text must be in a group named Value. Several captures of it
                        ' are joined, so "(?<Value>\d)+" on "a123" gives "123". Without such a
                        ' group the result is empty. A bad pattern or no match also gives an empty
                        ' string, not InValue.
                        Dim lMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(InValue, lRegEx)
                        If lMatch.Success Then
                            If lMatch.Groups.Count > 0 Then
                                Dim lGroup As System.Text.RegularExpressions.Group = lMatch.Groups("Value")
                                If lGroup.Captures.Count > 1 Then
                                    Dim lValueBuilder As New System.Text.StringBuilder(lGroup.Captures.Count)
                                    Dim lCaptureIndex As Int16
                                    For lCaptureIndex = 0 To CType(lGroup.Captures.Count - 1, Int16)
                                        lValueBuilder.Append(lGroup.Captures(lCaptureIndex).Value)
                                    Next
                                    tmpReturnValue = lValueBuilder.ToString()
                                Else
                                    tmpReturnValue = lGroup.ToString()
                                End If
                            Else
                                tmpReturnValue = lMatch.ToString()
                            End If
                        Else
                            tmpReturnValue = ""
                        End If
                    Catch ex As Exception
                        tmpReturnValue = ""
                    End Try

                Case Else
                    ' Numeric and Date parse under the current culture. Text that does not parse
                    ' throws, and the outer Catch returns InValue.
                    Select Case DataType
                        Case SmartFormatter_DataType.String
                            tmpReturnValue = Format(InValue, FormatString)

                        Case SmartFormatter_DataType.Numeric 'wanted to use IsNumeric here, but "1iss" evaluates as a number...
                            tmpReturnValue = Double.Parse(InValue).ToString(FormatString)

                        Case SmartFormatter_DataType.Date
                            tmpReturnValue = DateTime.Parse(InValue).ToString(FormatString)

                    End Select

            End Select
        Catch ex As Exception
            tmpReturnValue = InValue
        End Try

        Return tmpReturnValue

    End Function

    Public Enum SmartFormatter_DataType
        [String]
        Numeric
        [Date]
        Text = [String]
        DateTime = [Date]
    End Enum

    ''' <summary>
    ''' Nothing, DBNull and a zero-length value all give NullReturnValue; anything else is returned
    ''' itself. inValue is ByRef but is not assigned here.
    ''' </summary>
    Public Function ReplaceEmptyValues(ByRef inValue As Object, Optional ByVal NullReturnValue As Object = "") As Object
        If inValue Is Nothing OrElse IsDBNull(inValue) Then Return NullReturnValue

        If Len(inValue) > 0 Then
            Return inValue
        Else
            Return NullReturnValue
        End If
    End Function
End Module
