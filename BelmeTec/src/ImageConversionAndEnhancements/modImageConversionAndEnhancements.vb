' Keeps a list of image enhancement rules in module-level state, saves it to and loads it from a
' binary file of records, and turns each rule into readable text. Each rule tests a file's size in
' KB or its first page's width and height, and can join a second test to the first. When a rule
' passes, the file is either run through ScanFix with a saved settings file or given to an
' external program, and the result then replaces the file in place. AddRule, RemoveRule and
' LoadRules keep EnhancementRules, TotalRules, CurrentRuleID and _Dirty in step, so other code
' that changes the array skips the dirty flag. Helpers also add up and delete work files and
' export OCR text in a chosen format.
Imports PixTools.PixEnhance
Imports PixTools.PixCodecs
Imports PixTools.PixAnnotate
Imports PixTools.PixImage
Imports PixTools.PixScan
Imports PixTools.PixCompress
Imports System.Runtime.InteropServices
Imports System.IO

Namespace ImageConversionAndEnhancements
Public Module modImageConversionAndEnhancements
    ''' <summary>
    ''' Set by AddRule and RemoveRule, and cleared by LoadRules and by a SaveRules run without
    ''' errors, so it shows whether the rules in memory differ from the file.
    ''' </summary>
    Private _Dirty As Boolean
    ''' <summary>
    ''' One rule, as stored in a file record and in EnhancementRules. The first test uses Focus,
    ''' Reason, Value, MaxValue and strValue, and the second test uses the fields ending in 2. AndOr
    ''' says how the two tests join, and FileName is the ScanFix settings file or the program to
    ''' run, depending on RuleType.
    ''' </summary>
    Structure EnhancementRule
        Dim RuleType As Short
        ''' <summary>
        ''' Besides the CheckReason members, the codes 5 to 8 compare width against height: greater,
        ''' less, about equal and not about equal.
        ''' </summary>
        Dim Reason As Short
        ''' <summary>
        ''' 1 joins the tests with AND and 2 joins them with OR. CreateDescription also shows 3 as
        ''' UNLESS, but CheckRule treats any value other than 1 or 2 as the first test alone.
        ''' </summary>
        Dim AndOr As Short
        Dim Reason2 As Short
        Dim SizeType1 As Integer
        Dim SizeType2 As Integer
        'added rotation
        ' and mirror/invert booleans
        Dim bMirror As Boolean
        Dim bInvert As Boolean
        Dim bIsActive As Boolean
        Dim Rotation As Integer
        Dim ResizeType As Integer
        Dim ResizeWidth As Single
        Dim ResizeHeight As Integer
        Dim NewFormat As String

        Dim Focus As Short
        Dim Focus2 As Short
        Dim Value As Double
        ''' <summary>
        ''' CreateDescription shows it only for the Tag and Format foci with MoreThan, and CheckRule
        ''' never reads it.
        ''' </summary>
        Dim strValue As String
        Dim Value2 As Double
        Dim strValue2 As String
        ''' <summary>
        ''' Upper bound for Between, exclusive like Value, so Value 100 and MaxValue 200 match the
        ''' whole values 101 to 199.
        ''' </summary>
        Dim MaxValue As Double
        Dim MaxValue2 As Double
        Dim TagId1 As Integer
        Dim TagId2 As Integer
        Dim FileName As String
    End Structure

    ''' <summary>
    ''' Writes the rules in slots 0 to TotalRules - 1 as records. Errors are skipped, and _Dirty is
    ''' cleared only when none occurred after the old file was removed.
    ''' </summary>
    Public Sub SaveRules(ByVal Path As String)
        On Error Resume Next
        Dim FileNum As Integer
        Dim C As Short
        Dim RuleRecord As Rule
        ' FileLen raises an error when the file is missing. Resume Next skips that error, and the
        ' Err.Clear below resets it so it cannot stop _Dirty from being cleared.
        If FileLen(Path) > 0 Then Kill((Path))
        Err.Clear()

        FileNum = FreeFile()
        ' The record length comes from a Rule value, so LoadRules must use the same length when it
        ' divides the file size into records.
        FileOpen(FileNum, Path, OpenMode.Binary, OpenAccess.Write, , Len(RuleRecord))
        ' Only the used slots are written, and the spare slot at index TotalRules is not.
        For C = 0 To TotalRules - 1
            FilePut(FileNum, EnhancementRules(C))
        Next C
        FileClose(FileNum)
        If Err.Number = 0 Then _Dirty = False
    End Sub

    ''' <summary>
    ''' Replaces the rule list with the records in Path, and leaves the list unchanged when the file
    ''' does not exist.
    ''' </summary>
    Public Sub LoadRules(ByVal Path As String)
        If My.Computer.FileSystem.FileExists(Path) = False Then Exit Sub
        Dim FileNum As Integer
        Dim C As Short
        Dim RuleRecord As Rule
        ' First estimate of the record count. The / gives a Double that is rounded into the Short,
        ' so a file of 3 whole records gives 3.
        TotalRules = (FileLen(Path) / Len(RuleRecord))
        ' Allocates two slots beyond the estimate so AddRule can store at index TotalRules right
        ' after loading; for 3 records the array runs from 0 to 4.
        ReDim EnhancementRules(TotalRules + 1)

        FileNum = FreeFile()
        FileOpen(FileNum, Path, OpenMode.Binary, OpenAccess.Read, , Len(RuleRecord))
        ' Reads until the end of the file instead of trusting the estimate.
        Do While Not EOF(FileNum)
            FileGet(FileNum, EnhancementRules(C))
            C += 1
        Loop
        ' The count of records actually read replaces the estimate.
        TotalRules = C
        FileClose(FileNum)
        _Dirty = False
    End Sub

    ''' <summary>
    ''' Stores the rule at index TotalRules, which must already exist, so EnhancementRules has to be
    ''' allocated, for example by LoadRules, before the first call.
    ''' </summary>
    Public Sub AddRule(ByRef NewRule As EnhancementRule)
        With EnhancementRules(TotalRules)
            EnhancementRules(TotalRules) = NewRule
        End With
        ' Grows the array by five slots once the last slot is filled, so a free slot at index
        ' TotalRules always remains. With bounds 0 to 4 and TotalRules 4, the rule goes to slot 4,
        ' the array grows to 0 to 9, and TotalRules becomes 5.
        If (TotalRules >= UBound(EnhancementRules)) Then
            ReDim Preserve EnhancementRules(TotalRules + 5)
        End If
        TotalRules += 1
        ' CurrentRuleID becomes the new count, one past the index of the added rule.
        CurrentRuleID = TotalRules
        _Dirty = True
    End Sub

    ''' <summary>
    ''' Removes a rule by shifting every later rule down one slot; rule numbers are 0-based.
    ''' </summary>
    Public Sub RemoveRule(ByVal RuleNumber As Short)
        If RuleNumber < 0 Then Exit Sub
        If TotalRules = 0 Then Exit Sub
        ' CurrentRuleID serves as the loop counter, so after the call it holds TotalRules + 1 when
        ' the loop runs, not the removed index. Copying from index TotalRules pulls in the spare
        ' slot that AddRule keeps free.
        For CurrentRuleID = (RuleNumber + 1) To TotalRules
            EnhancementRules(CurrentRuleID - 1) = EnhancementRules(CurrentRuleID)
        Next CurrentRuleID
        If UBound(EnhancementRules) < TotalRules - 5 Then
            ReDim Preserve EnhancementRules(TotalRules - 4)
        End If
        TotalRules = TotalRules - 1
        ' CurrentRule becomes the rule that followed the removed one: removing slot 1 from A, B, C
        ' leaves A, C and sets CurrentRule to C.
        CurrentRule = EnhancementRules(RuleNumber)
        _Dirty = True
    End Sub

    ''' <summary>
    ''' Builds text such as "Width &gt; 1,200.00 AND Size &lt; 500.00 then enhance with a.ini" from
    ''' a rule. Any error, such as an index past the end of the array, returns "".
    ''' </summary>
    Public Function CreateDescription(ByVal RuleNumber As Short) As String
        Dim s As String = ""
        Dim temp As String = ""
        On Error GoTo JustReloadMe
        With EnhancementRules(RuleNumber)
            ' Each label is checked on its own, so a Focus that matches none leaves the text empty
            ' before the operator.
            If .Focus = RuleFocus.FileSize Then temp = "Size "
            If .Focus = RuleFocus.Width Then temp = "Width "
            If .Focus = RuleFocus.Height Then temp = "Height "
            If .Focus = RuleFocus.Tag Then temp = "Tag "
            If .Focus = RuleFocus.DPI Then temp = "DPI "
            If .Focus = RuleFocus.Format Then temp = "Format "
            If .Focus = RuleFocus.Compression Then temp = "Compression "
            If .Focus = RuleFocus.ColorFormat Then temp = "Color Format "
            Select Case .Reason
                Case CheckReason.MoreThan
                    temp &= "> "
                    Select Case .Focus
                        ' Numeric foci show Value with thousands separators and two decimals, so
                        ' 1200 becomes "1,200.00". Compression and ColorFormat add no value text.
                        Case RuleFocus.FileSize To RuleFocus.Height, RuleFocus.DPI
                            temp &= .Value.ToString("#,##0.00")
                        Case RuleFocus.Tag, RuleFocus.Format
                            temp &= .strValue
                        Case RuleFocus.Compression
                            If Not CompressionFormats Is Nothing Then
                            End If
                        Case RuleFocus.ColorFormat
                    End Select
                ' The other reasons always format Value as a number, whatever the focus.
                Case CheckReason.LessThan
                    temp &= "< "
                    temp &= .Value.ToString("#,##0.00")
                Case CheckReason.Between
                    temp &= "(> "
                    temp &= .Value.ToString("#,##0.00")
                    temp &= " AND < "
                    temp &= .MaxValue.ToString("#,##0.00") & ")"
                Case CheckReason.NotEqual
                    temp &= "<> "
                    temp &= .Value.ToString("#,##0.00")
                Case CheckReason.Equals
                    temp &= "= "
                    temp &= .Value.ToString("#,##0.00")
                ' Codes 5 to 8 name the other dimension instead of a value, chosen by Focus2:
                ' Height when Focus2 is Width, and Width otherwise.
                Case 5
                    If .Focus2 = RuleFocus.Width Then
                        temp &= "> Height"
                    Else
                        temp &= "> Width"
                    End If
                Case 6
                    If .Focus2 = RuleFocus.Width Then
                        temp &= "< Height"
                    Else
                        temp &= "< Width"
                    End If
                Case 7
                    If .Focus2 = RuleFocus.Width Then
                        temp &= "= Height"
                    Else
                        temp &= "= Width"
                    End If
                Case 8
                    If .Focus2 = RuleFocus.Width Then
                        temp &= "<> Height"
                    Else
                        temp &= "<> Width"
                    End If
            End Select
            ' The second test is added only when AndOr is above 0. Values above 3 add no join word
            ' but still add the second test.
            If .AndOr > 0 Then
                If .AndOr = 1 Then temp &= " AND "
                If .AndOr = 2 Then temp &= " OR "
                If .AndOr = 3 Then temp &= " UNLESS "
                If .Focus2 = RuleFocus.FileSize Then temp &= "Size "
                If .Focus2 = RuleFocus.Width Then temp &= "Width "
                If .Focus2 = RuleFocus.Height Then temp &= "Height "
                If .Focus2 = RuleFocus.Tag Then temp &= "Tag "
                If .Focus2 = RuleFocus.DPI Then temp &= "DPI "
                If .Focus2 = RuleFocus.Format Then temp &= "Format "
                If .Focus2 = RuleFocus.Compression Then temp &= "Compression "
                If .Focus2 = RuleFocus.ColorFormat Then temp &= "Color Format "
                Select Case .Reason2
                    Case CheckReason.MoreThan
                        temp &= "> "
                        temp &= .Value2.ToString("#,##0.00")
                    Case CheckReason.LessThan
                        temp &= "< "
                        temp &= .Value2.ToString("#,##0.00")
                    Case CheckReason.Between
                        temp &= "(> "
                        temp &= .Value2.ToString("#,##0.00")
                        temp &= " AND < "
                        temp &= .MaxValue2.ToString("#,##0.00") & ")"
                    Case CheckReason.NotEqual
                        temp &= "<> "
                        temp &= .Value2.ToString("#,##0.00")
                    Case CheckReason.Equals
                        temp &= "= "
                        temp &= .Value2.ToString("#,##0.00")
                    Case 5
                        If .Focus2 = RuleFocus.Width Then
                            temp &= "> Height"
                        Else
                            temp &= "> Width"
                        End If
                    Case 6
                        If .Focus2 = RuleFocus.Width Then
                            temp &= "< Height"
                        Else
                            temp &= "< Width"
                        End If
                    Case 7
                        If .Focus2 = RuleFocus.Width Then
                            temp &= "= Height"
                        Else
                            temp &= "= Width"
                        End If
                    Case 8
                        If .Focus2 = RuleFocus.Width Then
                            temp &= "<> Height"
                        Else
                            temp &= "<> Width"
                        End If
                End Select
            End If
            ' A long path is cut to its last 50 characters and then to start at the first
            ' backslash in that tail, with ".." in front. For a tail "abc\def.ini" the shown part
            ' is "..\def.ini", and a tail with no backslash is shown whole.
            If Len(Trim(.FileName)) > 50 Then
                s = Right(Trim(.FileName), 50)
                s = Right(s, Len(s) - (InStr(1, s, "\") - 1))
                ' Rule types other than FileEnhancement and ApplicationRun add no action text.
                If .RuleType = RuleType.FileEnhancement Then
                    temp &= " then enhance with .." & s
                ElseIf .RuleType = RuleType.ApplicationRun Then
                    temp &= " then run .." & s
                End If
            Else
                If .RuleType = RuleType.FileEnhancement Then
                    temp &= " then enhance with " & Trim(.FileName)
                ElseIf .RuleType = RuleType.ApplicationRun Then
                    temp &= " then run " & Trim(.FileName)
                End If
            End If
        End With
        Return temp
' Reached only through the error handler, because the normal path returns above.
JustReloadMe:
        Return ""
    End Function

    ''' <summary>
    ''' Decides whether a rule applies to a file of FileSize bytes with the given first-page width
    ''' and height. RuleID is a copy of the rule, not an index.
    ''' </summary>
    Public Function CheckRule(ByVal RuleID As EnhancementRule, ByVal FileSize As Integer, ByVal ImageWidth As Integer, ByVal ImageHeight As Integer) As Boolean
        Dim ToEnhance As Boolean
        Dim Number As Double
        Dim Number2 As Double
        ' FileSize is compared in KB, so 2,048,000 bytes becomes 2000. Foci other than size, width
        ' and height leave Number at 0.
        Select Case RuleID.Focus
            Case RuleFocus.FileSize
                Number = FileSize / 1024
            Case RuleFocus.Width
                Number = ImageWidth
            Case RuleFocus.Height
                Number = ImageHeight
        End Select
        ' Number2 is computed only when a second test exists, and otherwise stays 0.
        If RuleID.AndOr > 0 Then
            Select Case RuleID.Focus2
                Case RuleFocus.FileSize
                    Number2 = FileSize / 1024
                Case RuleFocus.Width
                    Number2 = ImageWidth
                Case RuleFocus.Height
                    Number2 = ImageHeight
            End Select
        End If
        ' AND: the second test runs only when the first one passed, and its result becomes the
        ' answer.
        If RuleID.AndOr = 1 Then
            Select Case RuleID.Reason
                Case CheckReason.MoreThan
                    ' A Reason with no case here, including NotEqual and Equals, leaves ToEnhance
                    ' at its earlier value, which is False for the first test.
                    If Number > RuleID.Value Then ToEnhance = True Else ToEnhance = False
                Case CheckReason.LessThan
                    If Number < RuleID.Value Then ToEnhance = True Else ToEnhance = False
                Case CheckReason.Between
                    ' Between is exclusive at both ends.
                    If Number > RuleID.Value And Number < RuleID.MaxValue Then ToEnhance = True Else ToEnhance = False
                Case 5
                    If RuleID.Focus = RuleFocus.Width Then
                        If ImageWidth > ImageHeight Then ToEnhance = True Else ToEnhance = False
                    ElseIf RuleID.Focus = RuleFocus.Height Then
                        If ImageHeight > ImageWidth Then ToEnhance = True Else ToEnhance = False
                    End If
                Case 6
                    If RuleID.Focus = RuleFocus.Width Then
                        If ImageWidth < ImageHeight Then ToEnhance = True Else ToEnhance = False
                    ElseIf RuleID.Focus = RuleFocus.Height Then
                        If ImageHeight < ImageWidth Then ToEnhance = True Else ToEnhance = False
                    End If
                Case 7
                    ' Codes 7 and 8 compare both sides after RoundSize, so near-square pages count
                    ' as equal: 1000 and 1010 both round to 1000, which gives True for 7.
                    If RoundSize(ImageWidth) = RoundSize(ImageHeight) Then ToEnhance = True Else ToEnhance = False
                Case 8
                    If RoundSize(ImageWidth) <> RoundSize(ImageHeight) Then ToEnhance = True Else ToEnhance = False
            End Select
            ' When the first test fails, the result stays False without checking the second.
            If ToEnhance = True Then
                Select Case RuleID.Reason2
                    Case CheckReason.MoreThan
                        If Number2 > RuleID.Value2 Then ToEnhance = True Else ToEnhance = False
                    Case CheckReason.LessThan
                        If Number2 < RuleID.Value2 Then ToEnhance = True Else ToEnhance = False
                    Case CheckReason.Between
                        If Number2 > RuleID.Value2 And Number2 < RuleID.MaxValue2 Then ToEnhance = True Else ToEnhance = False
                    Case 5
                        If RuleID.Focus2 = RuleFocus.Width Then
                            If ImageWidth > ImageHeight Then ToEnhance = True Else ToEnhance = False
                        ElseIf RuleID.Focus2 = RuleFocus.Height Then
                            If ImageHeight > ImageWidth Then ToEnhance = True Else ToEnhance = False
                        End If
                    Case 6
                        If RuleID.Focus2 = RuleFocus.Width Then
                            If ImageWidth < ImageHeight Then ToEnhance = True Else ToEnhance = False
                        ElseIf RuleID.Focus2 = RuleFocus.Height Then
                            If ImageHeight < ImageWidth Then ToEnhance = True Else ToEnhance = False
                        End If
                    Case 7
                        If RoundSize(ImageWidth) = RoundSize(ImageHeight) Then ToEnhance = True Else ToEnhance = False
                    Case 8
                        If RoundSize(ImageWidth) <> RoundSize(ImageHeight) Then ToEnhance = True Else ToEnhance = False
                End Select
            End If
        ElseIf RuleID.AndOr = 2 Then
            ' OR: both tests are evaluated and the two results combined.
            Select Case RuleID.Reason
                Case CheckReason.MoreThan
                    If Number > RuleID.Value Then ToEnhance = True Else ToEnhance = False
                Case CheckReason.LessThan
                    If Number < RuleID.Value Then ToEnhance = True Else ToEnhance = False
                Case CheckReason.Between
                    If Number > RuleID.Value And Number < RuleID.MaxValue Then ToEnhance = True Else ToEnhance = False
                Case 5
                    If RuleID.Focus = RuleFocus.Width Then
                        If ImageWidth > ImageHeight Then ToEnhance = True Else ToEnhance = False
                    ElseIf RuleID.Focus = RuleFocus.Height Then
                        If ImageHeight > ImageWidth Then ToEnhance = True Else ToEnhance = False
                    End If
                Case 6
                    If RuleID.Focus = RuleFocus.Width Then
                        If ImageWidth < ImageHeight Then ToEnhance = True Else ToEnhance = False
                    ElseIf RuleID.Focus = RuleFocus.Height Then
                        If ImageHeight < ImageWidth Then ToEnhance = True Else ToEnhance = False
                    End If
                Case 7
                    If RoundSize(ImageWidth) = RoundSize(ImageHeight) Then ToEnhance = True Else ToEnhance = False
                Case 8
                    If RoundSize(ImageWidth) <> RoundSize(ImageHeight) Then ToEnhance = True Else ToEnhance = False
            End Select

            ' Keeps the first result, because the second Select overwrites ToEnhance.
            Dim bFirstTest = ToEnhance

            ' When Reason2 has no case here, ToEnhance still holds the first result, so the OR
            ' returns that result.
            Select Case RuleID.Reason2
                Case CheckReason.MoreThan
                    If Number2 > RuleID.Value2 Then ToEnhance = True Else ToEnhance = False
                Case CheckReason.LessThan
                    If Number2 < RuleID.Value2 Then ToEnhance = True Else ToEnhance = False
                Case CheckReason.Between
                    If Number2 > RuleID.Value2 And Number2 < RuleID.MaxValue2 Then ToEnhance = True Else ToEnhance = False
                Case 5
                    If RuleID.Focus2 = RuleFocus.Width Then
                        If ImageWidth > ImageHeight Then ToEnhance = True Else ToEnhance = False
                    ElseIf RuleID.Focus2 = RuleFocus.Height Then
                        If ImageHeight > ImageWidth Then ToEnhance = True Else ToEnhance = False
                    End If
                Case 6
                    If RuleID.Focus2 = RuleFocus.Width Then
                        If ImageWidth < ImageHeight Then ToEnhance = True Else ToEnhance = False
                    ElseIf RuleID.Focus2 = RuleFocus.Height Then
                        If ImageHeight < ImageWidth Then ToEnhance = True Else ToEnhance = False
                    End If
                Case 7
                    If RoundSize(ImageWidth) = RoundSize(ImageHeight) Then ToEnhance = True Else ToEnhance = False
                Case 8
                    If RoundSize(ImageWidth) <> RoundSize(ImageHeight) Then ToEnhance = True Else ToEnhance = False
            End Select
            ToEnhance = ToEnhance Or bFirstTest
        Else
            ' Any AndOr other than 1 or 2, including 0 and 3, uses the first test alone.
            Select Case RuleID.Reason
                Case CheckReason.MoreThan
                    If Number > RuleID.Value Then ToEnhance = True Else ToEnhance = False
                Case CheckReason.LessThan
                    If Number < RuleID.Value Then ToEnhance = True Else ToEnhance = False
                Case CheckReason.Between
                    If Number > RuleID.Value And Number < RuleID.MaxValue Then ToEnhance = True Else ToEnhance = False
                Case 5
                    If RuleID.Focus = RuleFocus.Width Then
                        If ImageWidth > ImageHeight Then ToEnhance = True Else ToEnhance = False
                    ElseIf RuleID.Focus = RuleFocus.Height Then
                        If ImageHeight > ImageWidth Then ToEnhance = True Else ToEnhance = False
                    End If
                Case 6
                    If RuleID.Focus = RuleFocus.Width Then
                        If ImageWidth < ImageHeight Then ToEnhance = True Else ToEnhance = False
                    ElseIf RuleID.Focus = RuleFocus.Height Then
                        If ImageHeight < ImageWidth Then ToEnhance = True Else ToEnhance = False
                    End If
                Case 7
                    If RoundSize(ImageWidth) = RoundSize(ImageHeight) Then ToEnhance = True Else ToEnhance = False
                Case 8
                    If RoundSize(ImageWidth) <> RoundSize(ImageHeight) Then ToEnhance = True Else ToEnhance = False
            End Select
        End If
        If ToEnhance = False Then
        End If

        Return ToEnhance
    End Function

    ''' <summary>
    ''' Checks the rule against inFileName and, when it applies, replaces the file in place with the
    ''' enhanced or externally processed version.
    ''' </summary>
    Private Sub EnhanceImage(ByVal inFileName As String, ByRef RuleToUse As EnhancementRule)
        Dim ResultVal As Integer
        Dim NewName As String
        Dim FullCommand As String
        Dim tempStr As String
        Dim Shell As Object
        Dim Counter As Integer
        Dim RuleIndex As Integer
        Dim TrueWidth As Single
        Dim TrueHeight As Single

        Dim ScanfixApp As New SCANFIXLib.ScanFix
        On Error GoTo Gotimaerror

        ' The rule is checked against the file's size and its first page's measures.
        Using Img As PixTools.PixImaging.PixImageStorage = PixTools.PixImaging.PixImageStorage.Open(inFileName)
            TrueWidth = Img.Images(0).Width
            TrueHeight = Img.Images(0).Height
        End Using
        ' FileLen passes the size in bytes, and CheckRule converts it to KB.
        If CheckRule(RuleToUse, FileLen(inFileName), TrueWidth, TrueHeight) = True Then ''changed from currentrule
            If RuleToUse.RuleType = RuleType.FileEnhancement Then ''changed from currentrule
                ' Defaults are restored first so settings left from an earlier rule cannot carry
                ' over into this one.
                ScanfixApp.SetToDefault()
                ScanfixApp.LoadSettings(Trim((RuleToUse.FileName))) ''changed from currentrule
                ' ScanFix writes to a fixed name in the temp folder, so calls running at the same
                ' time would share that file.
                ScanfixApp.EnhanceFile(inFileName, Path.GetTempPath() & "\tmp.tif", False)
                ' If EnhanceFile raises an error, the handler runs before this line, so the
                ' original stays in place.
                Kill(inFileName)
                FileCopy(Path.GetTempPath() & "\tmp.tif", inFileName)
                Kill(Path.GetTempPath() & "\tmp.tif")
                Counter += 1
            Else

                ' Any rule type other than FileEnhancement runs FileName as a program.
                Dim sToday As System.DateTime = Now() 'get the system date
                ' Seeds the random generator from the current time so the work file name differs
                ' between runs.
                Call Randomize(sToday.ToOADate())
                ' The program works on a copy named from a random number in the root of drive C,
                ' not on the original file.
                NewName = "c:\" & String.Format(Rnd(1) * 10000000, "00000000") & ".tif"
                FileCopy(inFileName, NewName)
                ' Waits until the copy exists, pumping window messages while it waits; the loop
                ' does not end until the copy appears.
                Do While Not My.Computer.FileSystem.FileExists(NewName)
                    System.Windows.Forms.Application.DoEvents()
                Loop

                FullCommand = Trim(RuleToUse.FileName)
                ' Quotes the program path so paths with spaces work, and passes the copy's path as
                ' the only argument.
                FullCommand = """" & FullCommand & """ " & NewName

                tempStr = "Running External App: " & FullCommand & " (id: " & RuleIndex & ")"
                Shell = CreateObject("WScript.Shell")
                ' Window style 3 shows the program maximized, and True waits for it to exit, so
                ' the copy is read back only after the program has finished.
                ResultVal = Shell.Run(FullCommand, 3, True)
                Shell = Nothing
                ' The processed copy then replaces the original and is removed.
                Kill(inFileName)
                System.Windows.Forms.Application.DoEvents()
                FileCopy(NewName, inFileName)
                System.Windows.Forms.Application.DoEvents()
                Kill(NewName)
                Counter += 1
            End If
            System.Windows.Forms.Application.DoEvents()
        End If
        ScanfixApp = Nothing
        Exit Sub
' Removes any leftover temp file and stops, so no step after the one that failed runs.
Gotimaerror:
        If My.Computer.FileSystem.FileExists(Path.GetTempPath() & "\tmp.tif") Then Kill(Path.GetTempPath() & "\tmp.tif")
        Exit Sub
    End Sub


    ''' <summary>
    ''' Adds up the sizes of the files in bytes. A file that raises an error, such as a missing one,
    ''' adds nothing, because Resume Next skips the whole addition.
    ''' </summary>
    Private Function GetTotalFileSize(ByRef FileNames() As String) As Integer
        On Error Resume Next
        Dim FileSize As Integer
        Dim C As Short

        For C = 0 To UBound(FileNames)
            FileSize += FileLen(FileNames(C))
        Next C
        Return FileSize
    End Function

    ''' <summary>
    ''' Deletes each file and carries on past failures.
    ''' </summary>
    Private Sub KillImages(ByRef FileNames() As String) ' Workfiles For Enhancement
        On Error Resume Next
        Dim C As Short

        For C = 0 To UBound(FileNames)
            Kill(FileNames(C))
            ' A failed delete breaks into an attached debugger; with no debugger attached,
            ' failures pass silently.
            If Err.Number > 0 AndAlso System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            Err.Clear()
            System.Windows.Forms.Application.DoEvents()
        Next C
    End Sub

    ''' <summary>
    ''' Runs OCR on an image and writes the text beside it, with the same base name and an extension
    ''' chosen by OcrOutputFormat.
    ''' </summary>
    Private Sub OcrFile(ByVal InFilePath As String, ByVal OcrOutputFormat As Short) 'Enhancement module
        Dim oFileExt As String
        Dim FnEnginePro As New FnEngineLib.FnEngine
        On Error GoTo Gotimaerror

        'See 'enumFileExportFormat in ocr help file
        ' .EXPORT_FORMAT_DBF = 8
        ' .EXPORT_FORMAT_ED = 1
        ' .EXPORT_FORMAT_HTML = 9
        ' .EXPORT_FORMAT_RTF = 0
        ' .EXPORT_FORMAT_WPF = 4
        ' .EXPORT_FORMAT_XLS = 5

        FnEnginePro.ImageFileName = InFilePath
        ' Keeps the path up to and including the last dot, so "scan\page.tif" becomes "scan\page."
        ' and case 7 writes "scan\page.txt". A path with no dot gives "", and the output name is
        ' then just "txt".
        oFileExt = Left(InFilePath, InFilePath.LastIndexOf(".") + 1)
        FnEnginePro.ShowErrorMessages = False
        ' Recognition must run before Export so there is text to write.
        FnEnginePro.AnalyzeRecognize()
        ' The codes here are this module's own numbering, not the engine's enum values in the note
        ' above. Codes 1 to 3 all write .csv, codes 7 to 9 all write .txt, and any other code
        ' exports nothing.
        Select Case OcrOutputFormat
            Case 0 'EXPORT_FORMAT_WPF
                oFileExt &= "bif"
                FnEnginePro.Export((oFileExt), FnEngineLib.EXPORT_FILE_FORMAT.EXPORT_FORMAT_WPF)
            Case 1 'Spreadsheet
                oFileExt &= "csv"
                FnEnginePro.Export((oFileExt), FnEngineLib.EXPORT_FILE_FORMAT.EXPORT_FORMAT_XLS)
            Case 2 'Spreadsheet
                oFileExt &= "csv"
                FnEnginePro.Export((oFileExt), FnEngineLib.EXPORT_FILE_FORMAT.EXPORT_FORMAT_QBA)
            Case 3 'Spreadsheet
                oFileExt &= "csv"
                FnEnginePro.Export((oFileExt), FnEngineLib.EXPORT_FILE_FORMAT.EXPORT_FORMAT_WK)
            Case 4 'EXPORT_FORMAT_DBF
                oFileExt &= "dbf"
                FnEnginePro.Export((oFileExt), FnEngineLib.EXPORT_FILE_FORMAT.EXPORT_FORMAT_DBF)
            Case 5 'EXPORT_FORMAT_HTML
                oFileExt &= "html"
                FnEnginePro.Export((oFileExt), FnEngineLib.EXPORT_FILE_FORMAT.EXPORT_FORMAT_HTML)
            Case 6 'EXPORT_FORMAT_RTF
                oFileExt &= "rtf"
                FnEnginePro.Export((oFileExt), FnEngineLib.EXPORT_FILE_FORMAT.EXPORT_FORMAT_RTF)
            Case 7 'EXPORT_FORMAT_TXT
                oFileExt &= "txt"
                FnEnginePro.Export((oFileExt), FnEngineLib.EXPORT_FILE_FORMAT.EXPORT_FORMAT_TXT)
            Case 8 'EXPORT_FORMAT_ED
                oFileExt &= "txt"
                FnEnginePro.Export((oFileExt), FnEngineLib.EXPORT_FILE_FORMAT.EXPORT_FORMAT_ED)
            Case 9 'EXPORT_FORMAT_TOPAZ
                oFileExt &= "txt"
                FnEnginePro.Export((oFileExt), FnEngineLib.EXPORT_FILE_FORMAT.EXPORT_FORMAT_TOPAZ)
            Case 10 'EXPORT_FORMAT_PDF
                oFileExt &= "pdf"
                FnEnginePro.ExportToPDF((oFileExt))
        End Select
        FnEnginePro.ClearImage()
        FnEnginePro.ImageFileName = ""
        FnEnginePro = Nothing
        Exit Sub
Gotimaerror:
        ' Error 287 passes without breaking into the debugger, and any other error stops there.
        ' The image is then cleared and execution continues with the statement after the one that
        ' failed.
        If Err.Number <> 287 Then System.Diagnostics.Debugger.Break()
        FnEnginePro.ClearImage()
        Resume Next
    End Sub

    Private Sub RotateImage(ByVal inFileName As String, ByVal Rotation As Short, Optional ByVal FilmReduction As Short = 0)
    End Sub

    ''' <summary>
    ''' The step is 5% of InSize rounded to a whole number, so 1,000 uses 50. It is at least 1,
    ''' so sizes of 10 or less are compared as they are.
    ''' </summary>
    Public Function RoundSize(ByVal InSize As Integer) As Integer
        Return RoundSize(InSize, Math.Max(1, CInt(InSize * 0.05)))
    End Function

    ''' <summary>
    ''' Truncates InSize toward zero to a multiple of Place, so RoundSize(1010, 50) gives 1000.
    ''' Place must not be 0; the one-argument overload makes sure it is at least 1.
    ''' </summary>
    Public Function RoundSize(ByVal InSize As Integer, ByVal Place As Integer) As Integer
        Dim di As Integer
        di = Fix(InSize / (Place))
        di = di * Place


        If Math.Abs(InSize - di) / 2 > (Place / 2) Then
            Return di + Place
        Else
            Return di
        End If

    End Function

    ''' <summary>
    ''' Slots 0 to TotalRules - 1 hold rules, and AddRule keeps at least one more slot allocated,
    ''' which RemoveRule reads when shifting.
    ''' </summary>
    Public EnhancementRules() As EnhancementRule
    ''' <summary>
    ''' Set by RemoveRule to the rule that moves into the removed slot.
    ''' </summary>
    Public CurrentRule As EnhancementRule
    Structure TagData
        Dim TagName As String
        Dim TagID As Integer
        Dim TagList As String
    End Structure
    Public Tags As Collection

    Public ColorFormats As Collection

    ''' <summary>
    ''' CreateDescription checks it for Nothing when describing a compression test.
    ''' </summary>
    Public CompressionFormats As Collection

    ''' <summary>
    ''' Count of rules in use, and also the index where AddRule stores the next rule.
    ''' </summary>
    Public TotalRules As Short
    Public RulePath As String
    ''' <summary>
    ''' Set by AddRule to the new count, and left past the end of the list by the loop in
    ''' RemoveRule.
    ''' </summary>
    Public CurrentRuleID As Short
End Module
End Namespace
