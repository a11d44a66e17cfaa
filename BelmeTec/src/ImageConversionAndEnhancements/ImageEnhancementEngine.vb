' Keeps a list of image rules and applies them to image files, rewriting each file in place. The
' rules live in the shared EnhancementRules array with TotalRules filled slots. A rule dialog
' creates or edits a rule: SaveRuleData copies its controls into CurrentRule, then AddRule or
' EditRule stores it, and _RulesDirty records the unsaved change. SaveRules and LoadRules write
' and read the array as binary records. CheckFileToRule tests a file against a rule's one or two
' conditions, and EnhanceImage carries out the rule's action through a temporary file.
' LoadDataFiles fills the Tags collection, which CreateDescription uses to show tag values by
' name.
Imports System.IO
Imports BelmeTec.HelpProcs.modHelpers
Imports PixTools
Imports PixTools.PixCore
Imports PixTools.PixImaging
Imports PixTools.PixScan
Imports BelmeTec.Debugging.DebugHelpers
Imports BelmeTec.HelpProcs

Namespace ImageConversionAndEnhancements
''' <summary>
''' The rule array, TotalRules, CurrentRule, Tags and the format collections are not fields of this
''' class, so every instance works on the same rule list. Creating a second instance reallocates the
''' list the first one is using.
''' </summary>
Public Class ImageEnhancementEngine
    ''' <summary>
    ''' Rules file given to the constructor. Dispose tries it first when saving unsaved changes.
    ''' </summary>
    Private _RulesFile As String
    ''' <summary>
    ''' Set to True when a dialog edit is accepted. Cleared by the constructor, by LoadRules, and by
    ''' SaveRules when no error was recorded after the old file was erased.
    ''' </summary>
    Private _RulesDirty As Boolean
    ''' <summary>
    ''' Stored by OpenDataFiles without trailing backslashes, so Dispose can append
    ''' "\enhancements.dat" when no rules file was given.
    ''' </summary>
    Private _RootFolder As String

    Public ReadOnly Property HasUnsavedChanges() As Boolean
        Get
            Return _RulesDirty
        End Get
    End Property
    ''' <summary>
    ''' The index reads the shared array directly with no check against TotalRules, so an index
    ''' beyond the array's upper bound throws rather than returning False.
    ''' </summary>
    Public Function IsRuleActive(ByVal RuleIndex) As Boolean
        Return EnhancementRules(RuleIndex).bIsActive
    End Function
    ''' <summary>
    ''' Counts filled slots only; the array always has spare slots beyond this count.
    ''' </summary>
    Public ReadOnly Property RuleCount() As Integer
        Get
            Return TotalRules
        End Get
    End Property

    ''' <summary>
    ''' Form created once per instance. Its AxScanFix3 member does the work for FileEnhancement
    ''' rules in EnhanceImage, and Dispose releases it.
    ''' </summary>
    Private _Engine As frmEngine
    ''' <summary>
    ''' ReDim (10) gives 11 slots, indexes 0 to 10, and throws away the rules of any earlier
    ''' instance. Rules are loaded only when a non-empty path names an existing file; otherwise the
    ''' list starts empty.
    ''' </summary>
    Public Sub New(Optional ByVal RulesDataFile As String = "")
        ReDim EnhancementRules(10)
        _Engine = New frmEngine
        _RulesFile = RulesDataFile

        If RulesDataFile <> "" Then
            If FileExists(RulesDataFile) Then
                LoadRules(RulesDataFile)
            End If
        End If
        ' Cleared after loading so a freshly loaded set does not count as changed.
        _RulesDirty = False


    End Sub
    ''' <summary>
    ''' The engine form is disposed before the prompt, so the prompt still appears if the form fails
    ''' to close. The save target is chosen in this order: the constructor's file, then
    ''' enhancements.dat in the root folder, and otherwise a message that nothing was saved. Passing
    ''' False skips the prompt and discards unsaved rules.
    ''' </summary>
    Public Sub Dispose(Optional ByVal AskToSave As Boolean = True)
        If Not _Engine Is Nothing Then _Engine.Dispose()
        If _RulesDirty And AskToSave Then
            If MsgBox("Do you wish to save your enhancement rules?", vbYesNo) = vbYes Then
                If _RulesFile <> "" Then
                    SaveRules(_RulesFile)
                ElseIf _RootFolder <> "" Then
                    SaveRules(_RootFolder & "\enhancements.dat")
                Else
                    MsgBox("There is no rules filename defined. Your rules have not been saved.")
                End If
            End If

        End If
    End Sub
    Public Sub CreateNewRule()
        ' With Resume Next as the handler, an error in any statement here, including one raised
        ' inside SaveRuleData or AddRule, skips only that statement and carries on. The new rule
        ' can therefore be added with only some of its fields filled.
        On Error GoTo L0
        Dim RuleForm As frmEnhancementRule
        ' A fresh rule is needed because SaveRuleData writes into CurrentRule and does not reset
        ' the second-condition fields.
        CurrentRule = New EnhancementRule
        RuleForm = New frmEnhancementRule
        RuleForm.Text = "Create New Rule"
        ' Only OK stores the rule and marks the list dirty; Cancel leaves the list unchanged.
        If RuleForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            SaveRuleData(RuleForm)
            AddRule(CurrentRule)
            _RulesDirty = True
        End If
        Exit Sub
L0:
        Resume Next
    End Sub
    ''' <summary>
    ''' Copies every dialog setting into CurrentRule. EditRule uses the same copy to write back, so
    ''' both paths store rules the same way.
    ''' </summary>
    Private Sub SaveRuleData(ByRef tmpFrm As frmEnhancementRule)
        ' The reset gives each field for another rule type a defined value, so a rule edited from
        ' one type to another keeps no stale rotation, resize or flags. FileName is cleared here
        ' and refilled only by the enhance and run-app branches.
        CurrentRule.bIsActive = True
        CurrentRule.FileName = ""
        CurrentRule.Rotation = 0 ' no rotation
        CurrentRule.ResizeHeight = -1 ' no resize
        CurrentRule.ResizeType = -1 ' no resize
        CurrentRule.ResizeWidth = -1 ' no resize
        CurrentRule.AndOr = 0 ' no extra conditions
        CurrentRule.bInvert = False
        CurrentRule.bMirror = False

        ' The item text is lowercased so "Image Width" shown by EditRule matches "image width".
        ' Text that matches no case leaves Focus as it was, which is the earlier value for an
        ' edited rule.
        Select Case tmpFrm.optItem1.Text.ToLower
            Case "file size"
                CurrentRule.Focus = RuleFocus.FileSize
            Case "image width"
                CurrentRule.Focus = RuleFocus.Width
            Case "image height"
                CurrentRule.Focus = RuleFocus.Height
            Case "dpi"
                CurrentRule.Focus = RuleFocus.DPI
            Case "tag"
                CurrentRule.Focus = RuleFocus.Tag
            Case "format"
                CurrentRule.Focus = RuleFocus.Format
            Case "compression"
                CurrentRule.Focus = RuleFocus.Compression
            Case "color format"
                CurrentRule.Focus = RuleFocus.ColorFormat
            Case "image format"
                CurrentRule.Focus = RuleFocus.ImageFormat
        End Select
        ' The typed text is kept twice. strValue keeps it verbatim for text comparisons, and Value
        ' holds Val of it: "300dpi" gives 300 and "abc" gives 0. CheckFileToRule and
        ' CreateDescription treat 0 as the sign to use the text.
        CurrentRule.strValue = tmpFrm.txtMinValue1.Text
        CurrentRule.Value = Val(tmpFrm.txtMinValue1.Text)
        ' Only the Between check reads MaxValue; Val gives 0 for an empty box.
        CurrentRule.MaxValue = Val(tmpFrm.txtMaxValue1.Text)
        ' The tag number is read as a number; non-numeric text gives 0.
        CurrentRule.TagId1 = Val(tmpFrm.txtTagNumber.Text)
        ' If no unit option is checked, SizeType1 keeps its earlier value.
        If tmpFrm.optSize1_MM.Checked Then
            CurrentRule.SizeType1 = SizeType.Millimeters
        ElseIf tmpFrm.optSize1_Inches.Checked Then
            CurrentRule.SizeType1 = SizeType.Inches
        ElseIf tmpFrm.optSize1_Pixels.Checked Then
            CurrentRule.SizeType1 = SizeType.Pixels
        End If
        ' The action options are tested in this order, and the first checked one sets RuleType. If
        ' none is checked, RuleType keeps its earlier value.
        If tmpFrm.optConvert.Checked Then
            CurrentRule.RuleType = RuleType.FormatChange
            CurrentRule.bInvert = tmpFrm.optInvert.Checked
            CurrentRule.bMirror = tmpFrm.optMirrorImage.Checked
            ' NewFormat is packed as "format|colors|compression", for example "A|B|C". EditRule
            ' and EnhanceImage split on "|" and read parts 0, 1 and 2, so all three pieces must be
            ' present.
            CurrentRule.NewFormat = tmpFrm.txtConvert_ImageFormat.Text & "|"
            CurrentRule.NewFormat = CurrentRule.NewFormat & tmpFrm.txtConvert_Colors.Text & "|"
            CurrentRule.NewFormat = CurrentRule.NewFormat & tmpFrm.txtConvert_Compression.Text

        ElseIf tmpFrm.optEnhance.Checked Then
            CurrentRule.RuleType = RuleType.FileEnhancement
            ' For this type, FileName is the settings file that EnhanceImage loads before
            ' enhancing.
            CurrentRule.FileName = tmpFrm.txtScanfixFile.Text
        ElseIf tmpFrm.optRunApp.Checked Then
            CurrentRule.RuleType = RuleType.ApplicationRun
            ' Program and arguments are joined with a tab. EditRule and EnhanceImage split on that
            ' tab, and CreateDescription reads the part after it.
            CurrentRule.FileName = tmpFrm.txtExternalApp.Text & vbTab & tmpFrm.txtArguments.Text
        ElseIf tmpFrm.optRotate.Checked Then
            CurrentRule.RuleType = RuleType.ImageTransform
            ' If no rotation option is checked, Rotation stays 0 from the reset, which means no
            ' rotation.
            If tmpFrm.optRotateNone.Checked Then
                CurrentRule.Rotation = 0
            ElseIf tmpFrm.optRotate180.Checked Then
                CurrentRule.Rotation = 180
            ElseIf tmpFrm.optRotate270.Checked Then
                CurrentRule.Rotation = 270
            ElseIf tmpFrm.optRotate90.Checked Then
                CurrentRule.Rotation = 90
            End If
            ' ResizeType codes: 0 none, 1 fixed size, 2 percent. The reset value -1 stays when no
            ' resize option is checked and for other rule types.
            If tmpFrm.optResizeNone.Checked Then
                CurrentRule.ResizeType = 0
            ElseIf tmpFrm.optResizeFixed.Checked Then
                CurrentRule.ResizeType = 1
                ' Fixed size keeps height and width separately; EnhanceImage turns each into a
                ' whole-number reduction factor.
                CurrentRule.ResizeHeight = CInt(tmpFrm.txtResizeHeight.Value)
                CurrentRule.ResizeWidth = CSng(tmpFrm.txtResizeWidth.Value)
            ElseIf tmpFrm.optResizePercent.Checked Then
                CurrentRule.ResizeType = 2
                ' A percent is stored in both fields. EnhanceImage scales by ResizeWidth, while
                ' EditRule shows ResizeHeight back in the percent box.
                CurrentRule.ResizeHeight = CInt(tmpFrm.txtResizePercent.Value)
                CurrentRule.ResizeWidth = CSng(tmpFrm.txtResizePercent.Value)
            End If
            CurrentRule.bInvert = tmpFrm.optInvert.Checked
            CurrentRule.bMirror = tmpFrm.optMirrorImage.Checked

        End If

        ' Maps the operator text to CheckReason. Text that matches nothing leaves Reason
        ' unchanged.
        Select Case tmpFrm.lstCheckType1.Text.ToLower
            Case "between"
                CurrentRule.Reason = CheckReason.Between
            Case "more than"
                CurrentRule.Reason = CheckReason.MoreThan
            Case "less than"
                CurrentRule.Reason = CheckReason.LessThan
            Case "not equal to"
                CurrentRule.Reason = CheckReason.NotEqual
            Case "equal to"
                CurrentRule.Reason = CheckReason.Equals
        End Select

        ' then set up step 2
        Select Case tmpFrm.optStepTwo.Text.ToLower
            ' An empty step-two choice stops here. The second-condition fields keep whatever
            ' CurrentRule already held, which is harmless because AndOr 0 makes every reader
            ' ignore them.
            Case ""
                CurrentRule.AndOr = 0 ' no other conditions checked
                Exit Sub
            ' CheckFileToRule and CreateDescription read these numeric codes directly: 1 is and, 2
            ' is or, 3 is unless. Unmatched text leaves AndOr at 0, but the second condition is
            ' still read below.
            Case "and"
                CurrentRule.AndOr = 1 ' and
            Case "or"
                CurrentRule.AndOr = 2 ' or
            Case "unless"
                CurrentRule.AndOr = 3 ' unless

        End Select
        ' The second condition is read exactly like the first, with its own set of controls.
        Select Case tmpFrm.optItem2.Text.ToLower
            Case "file size"
                CurrentRule.Focus2 = RuleFocus.FileSize
            Case "image width"
                CurrentRule.Focus2 = RuleFocus.Width
            Case "image height"
                CurrentRule.Focus2 = RuleFocus.Height
            Case "dpi"
                CurrentRule.Focus2 = RuleFocus.DPI
            Case "tag"
                CurrentRule.Focus2 = RuleFocus.Tag
            Case "format"
                CurrentRule.Focus2 = RuleFocus.Format
            Case "compression"
                CurrentRule.Focus2 = RuleFocus.Compression
            Case "color format"
                CurrentRule.Focus2 = RuleFocus.ColorFormat
            Case "image format"
                CurrentRule.Focus2 = RuleFocus.ImageFormat
        End Select
        CurrentRule.strValue2 = tmpFrm.txtMinValue2.Text
        CurrentRule.Value2 = Val(tmpFrm.txtMinValue2.Text)
        CurrentRule.MaxValue2 = Val(tmpFrm.txtMaxValue2.Text)
        ' Val of text such as "12abc" gives 12, and CInt then stores it as an integer.
        CurrentRule.TagId2 = CInt(Val(tmpFrm.txtTagNumber2.Text))
        Select Case tmpFrm.lstCheckType2.Text.ToLower
            Case "between"
                CurrentRule.Reason2 = CheckReason.Between
            Case "more than"
                CurrentRule.Reason2 = CheckReason.MoreThan
            Case "less than"
                CurrentRule.Reason2 = CheckReason.LessThan
            Case "not equal to"
                CurrentRule.Reason2 = CheckReason.NotEqual
            Case "equal to"
                CurrentRule.Reason2 = CheckReason.Equals
        End Select
        ' If no unit option is checked, SizeType2 keeps its earlier value.
        If tmpFrm.optSize2_MM.Checked Then
            CurrentRule.SizeType2 = SizeType.Millimeters
        ElseIf tmpFrm.optSize2_Inches.Checked Then
            CurrentRule.SizeType2 = SizeType.Inches
        ElseIf tmpFrm.optSize2_Pixels.Checked Then
            CurrentRule.SizeType2 = SizeType.Pixels
        End If
    End Sub
#Region " Color, filter and compression format handling "
    ''' <summary>
    ''' Lets LoadCollections build the tables once per instance. It is set only after the build
    ''' succeeds, so a failed build is tried again on the next lookup.
    ''' </summary>
    Private bCollectionsLoaded As Boolean
    ''' <summary>
    ''' Maps a file type's packaging Name to the file type value used when saving.
    ''' </summary>
    Private m_TableFileType As New Generic.Dictionary(Of String, PixFileType)
    ''' <summary>
    ''' Keyed as "Name:colorText" because the same color text can mean a different color value for
    ''' each file type.
    ''' </summary>
    Private m_TableColor As New Generic.Dictionary(Of String, ColorFormat)
    ''' <summary>
    ''' Keyed by compression text. A compression already present by text or by value is skipped, so
    ''' each compression value appears only under the first text met for it.
    ''' </summary>
    Private m_TableCompressions As New Generic.Dictionary(Of String, PixCompression)

    ''' <summary>
    ''' Walks the writer's supported file types, then the colors for each type, then the
    ''' compressions for each type and color pair, building all three tables in one pass.
    ''' </summary>
    Private Sub LoadCollections()
        If bCollectionsLoaded Then Exit Sub

        ' Clearing first means a rebuild after an earlier partial failure does not throw on keys
        ' that are already present.
        m_TableFileType.Clear()
        m_TableCompressions.Clear()
        m_TableColor.Clear()
        Try

            For Each kvpTypes As KeyValuePair(Of PixFileType, PixScan.Packaging) In WriteFileDriver.SupportedFileTypes
                ' Add throws if two file types report the same Name; the Catch below turns that
                ' into the load failure.
                m_TableFileType.Add(kvpTypes.Value.Name, kvpTypes.Key)
                For Each kvpColors As KeyValuePair(Of ColorFormat, String) In WriteFileDriver.SupportedColorFormats(kvpTypes.Key)
                    If Not m_TableColor.ContainsKey(kvpTypes.Value.Name & ":" & kvpColors.Value) Then m_TableColor.Add(kvpTypes.Value.Name & ":" & kvpColors.Value, kvpColors.Key)
                    For Each kvpComp As KeyValuePair(Of PixCompression, String) In WriteFileDriver.SupportedCompressions(kvpTypes.Key, kvpColors.Key)
                        If Not m_TableCompressions.ContainsKey(kvpComp.Value) AndAlso Not m_TableCompressions.ContainsValue(kvpComp.Key) Then
                            m_TableCompressions.Add(kvpComp.Value, kvpComp.Key)
                        End If
                    Next
                Next
            Next

        Catch ex As Exception
            ' Every failure, including a duplicate name, is wrapped with this message, and
            ' bCollectionsLoaded stays False.
            Throw New Exception("Failed to load image format collections. Description=" & ex.Message)
        End Try

        bCollectionsLoaded = True
    End Sub
    ''' <summary>
    ''' Matches by substring, and the first key in enumeration order that contains the text wins.
    ''' For example "TIF" matches any name containing "TIF". The match is case-sensitive. With no
    ''' match the function ends without a Return and gives the type's default value.
    ''' </summary>
    Private Function LookupFiletype(ByVal FileType As String) As PixFileType
        LoadCollections()
        For Each key As String In m_TableFileType.Keys
            If key.Contains(FileType) Then
                Return m_TableFileType(key)
            End If
        Next
    End Function
    ''' <summary>
    ''' Unlike LookupFiletype, this needs an exact match: FileType must equal the packaging Name, or
    ''' the dictionary throws KeyNotFoundException.
    ''' </summary>
    Private Function LookupColorFormat(ByVal FileType As String, ByVal Colorname As String) As ColorFormat
        LoadCollections()
        Return m_TableColor(FileType & ":" & Colorname)
    End Function
    ''' <summary>
    ''' An exact text match is required; unknown text throws KeyNotFoundException, which
    ''' EnhanceImage turns into a False result.
    ''' </summary>
    Private Function LookupCompression(ByVal CompressionName As String) As PixCompression
        LoadCollections()
        Return m_TableCompressions(CompressionName)
    End Function

#End Region
    ''' <summary>
    ''' Fills a fresh dialog from the stored rule, shows it, and writes the result back to the same
    ''' slot only on OK. TotalRules does not change.
    ''' </summary>
    Public Sub EditRule(ByVal RuleIndex As Integer)
        ' load the rule into the editor
        Dim RuleForm As frmEnhancementRule
        Dim tmp As String()
        Dim tmp2 As String()
        Dim ctr As Integer
        Dim lTemp As Short

        ' SaveRuleData writes into CurrentRule, so the rule being edited is loaded there first.
        ' Fields the dialog leaves unset then keep this rule's values.
        CurrentRule = EnhancementRules(RuleIndex)
        RuleForm = New frmEnhancementRule
        RuleForm.Text = "Modify Enhancment Rule"
        ' set rule type

        ' get the enhancement file
        Select Case CurrentRule.RuleType
            Case RuleType.FileEnhancement
                RuleForm.optEnhance.Checked = True
                RuleForm.txtScanfixFile.Text = CurrentRule.FileName
            Case RuleType.ApplicationRun
                RuleForm.optRunApp.Checked = True
                ' The text before the tab is the program. The arguments box is filled only when a
                ' tab is present.
                tmp = CurrentRule.FileName.Split(vbTab)
                RuleForm.txtExternalApp.Text = tmp(0)
                If tmp.Length > 1 Then
                    RuleForm.txtArguments.Text = tmp(1)
                End If
            Case RuleType.FormatChange
                RuleForm.optConvert.Checked = True
                ' A NewFormat with fewer than two "|" separators makes tmp(1) or tmp(2) throw
                ' below.
                tmp = CurrentRule.NewFormat.Split("|")
                ' The lists are filled in this order, each one after the value before it is set.
                ' Changing the order would fill the color and compression lists before the format
                ' is chosen.
                RuleForm.LoadFileTypes()
                ' The format is found by a case-insensitive comparison. If nothing matches, no
                ' item is selected.
                For ctr = 0 To RuleForm.txtConvert_ImageFormat.Items.Count - 1
                    If RuleForm.txtConvert_ImageFormat.Items(ctr).ToString.ToUpper = tmp(0).ToUpper Then
                        RuleForm.txtConvert_ImageFormat.SelectedIndex = ctr
                        Exit For
                    End If
                Next

                RuleForm.LoadColorFormats()
                RuleForm.txtConvert_Colors.Text = tmp(1)
                RuleForm.LoadCompressions()
                RuleForm.txtConvert_Compression.Text = tmp(2)
            Case RuleType.ImageTransform
                RuleForm.optRotate.Checked = True
                ' Any rotation other than 90, 180 or 270 is shown as none.
                Select Case CurrentRule.Rotation
                    Case 180
                        RuleForm.optRotate180.Checked = True
                    Case 90
                        RuleForm.optRotate90.Checked = True
                    Case 270
                        RuleForm.optRotate270.Checked = True
                    Case Else
                        RuleForm.optRotateNone.Checked = True
                End Select
                ' ResizeType -1 is not listed, so no resize option is checked.
                Select Case CurrentRule.ResizeType
                    Case 0
                        RuleForm.optResizeNone.Checked = True
                    Case 1
                        RuleForm.optResizeFixed.Checked = True
                        RuleForm.txtResizeHeight.Value = CurrentRule.ResizeHeight
                        RuleForm.txtResizeWidth.Value = CurrentRule.ResizeWidth
                    Case 2
                        RuleForm.optResizePercent.Checked = True
                        ' The percent is read from ResizeHeight, which SaveRuleData filled with
                        ' the same percent as ResizeWidth.
                        RuleForm.txtResizePercent.Value = CurrentRule.ResizeHeight
                End Select
                RuleForm.optInvert.Checked = CurrentRule.bInvert
                RuleForm.optMirrorImage.Checked = CurrentRule.bMirror
        End Select

        ' get the rule data
        Select Case CurrentRule.Focus
            ' These texts match, once lowercased, the cases in SaveRuleData, so saving unchanged
            ' gives back the same Focus.
            Case RuleFocus.FileSize
                RuleForm.optItem1.Text = "File Size"
            Case RuleFocus.Width
                RuleForm.optItem1.Text = "Image Width"
            Case RuleFocus.Height
                RuleForm.optItem1.Text = "Image Height"
            Case RuleFocus.Tag
                RuleForm.optItem1.Text = "Tag"
            Case RuleFocus.DPI
                RuleForm.optItem1.Text = "DPI"
            Case RuleFocus.Format
                RuleForm.optItem1.Text = "Format"
            Case RuleFocus.Compression
                RuleForm.optItem1.Text = "Compression"
            Case RuleFocus.ColorFormat
                RuleForm.optItem1.Text = "Color Format"
            Case RuleFocus.ImageFormat
                RuleForm.optItem1.Text = "Image Format"

        End Select
        ' strValue is shown rather than Value, so a text entry such as a format name survives the
        ' round trip. The maximum is shown as a number.
        RuleForm.txtMinValue1.Text = CurrentRule.strValue
        RuleForm.txtMaxValue1.Text = CurrentRule.MaxValue.ToString
        RuleForm.txtTagNumber.Text = CurrentRule.TagId1.ToString
        Select Case CurrentRule.SizeType1
            Case SizeType.Pixels
                RuleForm.optSize1_Pixels.Checked = True
            Case SizeType.Inches
                RuleForm.optSize1_Inches.Checked = True
            Case SizeType.Millimeters
                RuleForm.optSize1_MM.Checked = True
        End Select
        Select Case CurrentRule.Reason
            Case CheckReason.MoreThan
                RuleForm.lstCheckType1.Text = "More Than"
            Case CheckReason.LessThan
                RuleForm.lstCheckType1.Text = "Less Than"
            Case CheckReason.Between
                RuleForm.lstCheckType1.Text = "Between"
            Case CheckReason.NotEqual
                RuleForm.lstCheckType1.Text = "Not Equal To"
            Case CheckReason.Equals
                RuleForm.lstCheckType1.Text = "Equal To"
        End Select

        ' With no second condition, the jump to L0 skips filling the step-two controls, which then
        ' keep their designer defaults.
        Select Case CurrentRule.AndOr
            Case 0      ' no other conditions checked
                RuleForm.optStepTwo.Text = ""
                GoTo L0
            Case 1      ' and
                RuleForm.optStepTwo.Text = "And"
            Case 2      ' or
                RuleForm.optStepTwo.Text = "Or"
            Case 3      ' unless
                RuleForm.optStepTwo.Text = "Unless"
        End Select
        ' Same text table as the first condition, so SaveRuleData reads the choice back unchanged.
        Select Case CurrentRule.Focus2
            Case RuleFocus.FileSize
                RuleForm.optItem2.Text = "File Size"
            Case RuleFocus.Width
                RuleForm.optItem2.Text = "Image Width"
            Case RuleFocus.Height
                RuleForm.optItem2.Text = "Image Height"
            Case RuleFocus.Tag
                RuleForm.optItem2.Text = "Tag"
            Case RuleFocus.DPI
                RuleForm.optItem2.Text = "DPI"
            Case RuleFocus.Format
                RuleForm.optItem2.Text = "Format"
            Case RuleFocus.Compression
                RuleForm.optItem2.Text = "Compression"
            Case RuleFocus.ColorFormat
                RuleForm.optItem2.Text = "Color Format"
            Case RuleFocus.ImageFormat
                RuleForm.optItem2.Text = "Image Format"

        End Select
        RuleForm.txtMinValue2.Text = CurrentRule.strValue2
        RuleForm.txtMaxValue2.Text = CurrentRule.MaxValue2.ToString
        RuleForm.txtTagNumber2.Text = CurrentRule.TagId2.ToString
        Select Case CurrentRule.SizeType2
            Case SizeType.Pixels
                RuleForm.optSize2_Pixels.Checked = True
            Case SizeType.Inches
                RuleForm.optSize2_Inches.Checked = True
            Case SizeType.Millimeters
                RuleForm.optSize2_MM.Checked = True
        End Select
        Select Case CurrentRule.Reason2
            Case CheckReason.MoreThan
                RuleForm.lstCheckType2.Text = "More Than"
            Case CheckReason.LessThan
                RuleForm.lstCheckType2.Text = "Less Than"
            Case CheckReason.Between
                RuleForm.lstCheckType2.Text = "Between"
            Case CheckReason.NotEqual
                RuleForm.lstCheckType2.Text = "Not Equal To"
            Case CheckReason.Equals
                RuleForm.lstCheckType2.Text = "Equal To"
        End Select

' Both paths meet here: a rule with no second condition jumps straight to showing the dialog.
L0:
        If RuleForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            SaveRuleData(RuleForm)
            ' The edited rule replaces the old one in the same position, so the rule order does
            ' not change.
            EnhancementRules(RuleIndex) = CurrentRule
            _RulesDirty = True
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' The root folder is kept for Dispose, which saves enhancements.dat there when no rules file
    ''' was given.
    ''' </summary>
    Public Sub OpenDataFiles(ByVal RootFolder As String)
        _RootFolder = RootFolder.TrimEnd("\")
        LoadDataFiles(_RootFolder)


    End Sub
    ''' <summary>
    ''' Writes slots 0 to TotalRules minus 1 as binary records, one after another, with no header or
    ''' count. LoadRules reads records until end of file, so the file's length alone says how many
    ''' rules it holds.
    ''' </summary>
    Public Sub SaveRules(ByVal Path As String)
        Dim intFile As Integer, ctr As Short

        ' Any error below is skipped. Only an error after the old file is erased, such as a failed
        ' open or write, keeps the dirty flag.
        On Error Resume Next
        ' kill (erase) the file if it exists
        If FileLen(Path) > 0 Then
            Kill(Path)
        End If
        ' Clearing here means an error from the size check or the delete does not keep the rules
        ' marked dirty.
        Err.Clear()
        intFile = FreeFile()
        ' LockReadWrite stops other processes from opening the file while the records are written.
        FileOpen(intFile, Path, OpenMode.Binary, OpenAccess.Write, OpenShare.LockReadWrite)

        ' Spare slots past TotalRules are not written, so they are not read back as rules.
        For ctr = 0 To TotalRules - 1
            FilePut(intFile, EnhancementRules(ctr))
        Next ctr
        FileClose(intFile)

        If Err.Number = 0 Then _RulesDirty = False
    End Sub
    ''' <summary>
    ''' Replaces the whole rule list with the file's records. A record that fails to read ends the
    ''' loop, and the records read before it are kept.
    ''' </summary>
    Public Sub LoadRules(ByVal Path As String)
        Dim intFile As Integer, ctr As Short
        ctr = 0
        Dim rule As New EnhancementRule
        ' A missing file leaves the current rules, their count and the dirty flag untouched.
        If Not FileExists(Path) Then Exit Sub

        ' don't want to append; we want to erase the previous contents
        ReDim EnhancementRules(10)
        ' The count is reset along with the array; otherwise the records would be counted on top
        ' of the old total.
        TotalRules = 0
        intFile = FreeFile()
        FileOpen(intFile, Path, OpenMode.Binary, OpenAccess.Read, OpenShare.LockWrite)


        Do Until EOF(intFile)
            Try
                FileGet(intFile, rule)

                ' resize if necessary, otherwise just overwrite
                EnhancementRules(TotalRules) = rule
                TotalRules = TotalRules + 1
                ' The array grows before the next slot is needed. With 11 slots, the 11th record
                ' makes TotalRules 11, which is at least the length, so ReDim Preserve raises the
                ' upper bound to 21. Slot TotalRules therefore always exists after a load.
                If TotalRules >= EnhancementRules.Length Then
                    ReDim Preserve EnhancementRules(TotalRules + 10)
                End If
            Catch ex As Exception
                ' A failed read ends the load quietly; the file is still closed and the rules read
                ' so far are kept.
                Exit Do
            End Try
        Loop
        FileClose(intFile)
        ' The loaded set counts as saved, even when the loop stopped early.
        _RulesDirty = False


    End Sub
    ''' <summary>
    ''' Stores the rule in slot TotalRules and grows the array once that slot is the last one, so a
    ''' free slot at TotalRules always exists for the next call. Example: with upper bound 10,
    ''' adding the 11th rule stores it in slot 10, raises the bound to 15, and sets TotalRules to
    ''' 11.
    ''' </summary>
    Public Sub AddRule(ByRef NewRule As EnhancementRule)
        Dim lEditor As Integer
        ' Allocates the first 11 slots when no array exists yet.
        If EnhancementRules Is Nothing Then ReDim EnhancementRules(10)
        EnhancementRules(TotalRules) = NewRule

        ' have to preserve creates a new array, so we'll only fix it if we overflow the array
        If TotalRules >= UBound(EnhancementRules) Then
            ReDim Preserve EnhancementRules(TotalRules + 5)

        End If
        TotalRules += 1

    End Sub
    ''' <summary>
    ''' Shifts every later rule down one place, which overwrites the removed one. Example: with 3
    ''' rules, removing index 1 copies slot 2 to 1 and slot 3 to 2, leaving 2 rules. Slot TotalRules
    ''' is read during the shift, so it relies on the spare slot that AddRule and LoadRules keep.
    ''' </summary>
    Public Sub RemoveRule(ByVal RuleNumber As Short)
        Dim ctr As Integer
        If RuleNumber < 0 Then Exit Sub
        If TotalRules = 0 Then Exit Sub   ' nothing to remove
        ' copy down all rules after the one we want to eliminate'
        For ctr = RuleNumber + 1 To TotalRules
            EnhancementRules(ctr - 1) = EnhancementRules(ctr)
        Next ctr

        If UBound(EnhancementRules) < (TotalRules - 5) Then
            ReDim Preserve EnhancementRules(TotalRules - 4)
        End If
        ' After the count drops, the last old position still holds a copy and is treated as spare.
        TotalRules = TotalRules - 1


        ' load the new current rule
        CurrentRule = EnhancementRules(RuleNumber)


    End Sub
    ''' <summary>
    ''' Builds a one-line text for the rule: the first condition, then an optional joiner and second
    ''' condition, then the action. Example: FileSize, Between, 100 to 500, file enhancement gives
    ''' "Filesize(&gt; 100.00 AND &lt; 500.00) then enhance with ..." followed by the file name.
    ''' </summary>
    Public Function CreateDescription(ByVal RuleNumber As Short) As String
        Dim tmp As String
        Dim ShownPath As String = ""
        Dim Description As String = ""
        ' With Resume Next, a failing statement only drops its own piece of text, and the text
        ' built so far is still returned.
        On Error GoTo L2
        ' load the appropriate rule. Need to handle errors.

        With EnhancementRules(RuleNumber)
            ' set up our filter text
            Select Case .Focus
                Case RuleFocus.FileSize
                    Description = "Filesize"
                Case RuleFocus.Width
                    Description = "Width"
                Case RuleFocus.Height
                    Description = "Height"
                Case RuleFocus.Tag
                    Description = "Tag "
                Case RuleFocus.DPI
                    Description = "DPI"
                Case RuleFocus.Format
                    Description = "Format"
                Case RuleFocus.Compression
                    Description = "Compression"
                Case RuleFocus.ColorFormat
                    Description = "Color Format"
                Case RuleFocus.ImageFormat
                    Description = "Image Format"
            End Select
            Select Case .Reason
                Case CheckReason.MoreThan
                    Description = Description & "> "
                    ' The typed text is preferred over the number. The number is used only when
                    ' strValue is Nothing, with the format "#,##0.00", so 1234.5 shows as
                    ' "1,234.50".
                    If Not IsNothing(.strValue) Then Description = Description & .strValue Else Description = Description & .Value.ToString("#,##0.00")
                Case CheckReason.LessThan
                    Description = Description & "< "
                    If Not IsNothing(.strValue) Then Description = Description & .strValue Else Description = Description & .Value.ToString("#,##0.00")
                ' Between always shows the numbers, whatever was typed.
                Case CheckReason.Between
                    Description = Description & "(> "
                    Description = Description & .Value.ToString("#,##0.00")
                    Description = Description & " AND < " & .MaxValue.ToString("#,##0.00") & ")"
                Case CheckReason.NotEqual
                    ' For tags, the name comes from the Tags collection, found by TagId1. TagList
                    ' holds "number:text" entries, each ending in Chr(4). For example "1:Low"
                    ' Chr(4) "2:High" Chr(4) splits into three parts, so a single part means the
                    ' tag has no listed values.
                    If .Focus = RuleFocus.Tag Then
                        If Not Tags Is Nothing Then
                            For Each Dat As TagData In Tags
                                If Dat.TagID = .TagId1 Then
                                    Description = Description & Dat.TagName
                                    Description = Description & "<>"
                                    Dim tmpList As String() = Split(Dat.TagList, Chr(4))
                                    If tmpList.Length <= 1 Then
                                        If Not IsNothing(.strValue) Then Description = Description & .strValue Else Description = Description & .Value.ToString("#,##0.00")
                                    Else
                                        For Each tagline As String In tmpList
                                            ' The number before the colon is compared with Value.
                                            ' Not-equal shows the whole entry, for example
                                            ' "2:High"; the Equals case shows only the text after
                                            ' the colon.
                                            If CDbl(tagline.Substring(0, tagline.IndexOf(":"))) = .Value Then
                                                Description = Description & tagline
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    Exit For
                                End If

                            Next
                        Else
                            ' Before LoadDataFiles has run, Tags is Nothing and the tag is shown
                            ' by its number.
                            Description = Description & .TagId1.ToString
                            Description = Description & "<> "
                            If Not IsNothing(.strValue) Then Description = Description & .strValue Else Description = Description & .Value.ToString("#,##0.00")
                        End If
                    Else
                        ' A Value of 0 means the typed text was not a number, so the text is
                        ' shown. This matches the rule CheckFileToRule uses to choose a text
                        ' comparison.
                        If .Value = 0 Then
                            Description = Description & "<> "
                            Description = Description & .strValue
                        Else
                            Description = Description & "<> "
                            Description = Description & .Value.ToString("#,##0.00")
                        End If
                    End If
                Case CheckReason.Equals
                    ' Same tag lookup as the not-equal case above, but the matched entry is shown
                    ' without its number.
                    If .Focus = RuleFocus.Tag Then
                        If Not Tags Is Nothing Then
                            For Each Dat As TagData In Tags
                                If Dat.TagID = .TagId1 Then
                                    Description = Description & Dat.TagName
                                    Description = Description & "= "
                                    Dim tmpList As String() = Split(Dat.TagList, Chr(4))
                                    If tmpList.Length <= 1 Then
                                        If Not IsNothing(.strValue) Then Description = Description & .strValue Else Description = Description & .Value.ToString("#,##0.00")
                                    Else
                                        For Each tagline As String In tmpList
                                            If CDbl(tagline.Substring(0, tagline.IndexOf(":"))) = .Value Then
                                                Description = Description & tagline.Substring(tagline.IndexOf(":") + 1)
                                                Exit For
                                            End If
                                        Next

                                    End If

                                    Exit For
                                End If

                            Next
                        Else
                            Description = Description & .TagId1.ToString
                            Description = Description & "= "
                            If Not IsNothing(.strValue) Then Description = Description & .strValue Else Description = Description & .Value.ToString("#,##0.00")
                        End If

                    Else
                        If .Value = 0 Then
                            Description = Description & "= "
                            Description = Description & .strValue
                        Else
                            Description = Description & "= "
                            Description = Description & .Value.ToString("#,##0.00")
                        End If

                    End If

            End Select

            ' A unit suffix is added only for width and height, because only those measures use
            ' SizeType1.
            If .Focus = RuleFocus.Width Or .Focus = RuleFocus.Height Then
                Select Case .SizeType1
                    Case SizeType.Pixels
                        Description = Description & "px "
                    Case SizeType.Inches
                        Description = Description & "in "
                    Case SizeType.Millimeters
                        Description = Description & "mm "
                End Select
            End If
            ' now set up step 2
            If .AndOr > 0 Then
                Select Case .AndOr
                    Case 1      ' and
                        Description = Description & " AND "
                    Case 2      ' or
                        Description = Description & " OR "
                    Case 3      ' unless
                        Description = Description & " UNLESS "
                End Select
                Select Case .Focus2
                    Case RuleFocus.FileSize
                        Description = Description & "Filesize"
                    Case RuleFocus.Width
                        Description = Description & "Width"
                    Case RuleFocus.Height
                        Description = Description & "Height"
                    Case RuleFocus.Tag
                        Description = Description & "Tag "
                    Case RuleFocus.DPI
                        Description = Description & "DPI"
                    Case RuleFocus.Format
                        Description = Description & "Format"
                    Case RuleFocus.Compression
                        Description = Description & "Compression"
                    Case RuleFocus.ColorFormat
                        Description = Description & "Color Format"
                    Case RuleFocus.ImageFormat
                        Description = Description & "Image Format"
                End Select
                ' The second condition uses the same wording rules as the first, with the Value2,
                ' strValue2 and TagId2 fields.
                Select Case .Reason2
                    Case CheckReason.MoreThan
                        Description = Description & "> "
                        If Not IsNothing(.strValue2) Then Description = Description & .strValue2 Else Description = Description & .Value2.ToString("#,##0.00")
                    Case CheckReason.LessThan
                        Description = Description & "< "
                        If Not IsNothing(.strValue2) Then Description = Description & .strValue2 Else Description = Description & .Value2.ToString("#,##0.00")
                    Case CheckReason.Between
                        Description = Description & "(> "
                        Description = Description & .Value2.ToString("#,##0.00")
                        Description = Description & " AND < " & .MaxValue2.ToString("#,##0.00") & ")"
                    Case CheckReason.NotEqual
                        If .Focus2 = RuleFocus.Tag Then
                            If Not Tags Is Nothing Then
                                For Each Dat As TagData In Tags
                                    If Dat.TagID = .TagId2 Then
                                        Description = Description & Dat.TagName
                                        Description = Description & "<>"
                                        Dim tmpList As String() = Split(Dat.TagList, Chr(4))
                                        If tmpList.Length <= 1 Then
                                            If Not IsNothing(.strValue2) Then Description = Description & .strValue2 Else Description = Description & .Value2.ToString("#,##0.00")
                                        Else
                                            For Each tagline As String In tmpList
                                                If CDbl(tagline.Substring(0, tagline.IndexOf(":"))) = .Value2 Then
                                                    Description = Description & tagline
                                                    Exit For
                                                End If
                                            Next
                                        End If

                                        Exit For
                                    End If

                                Next
                            Else
                                Description = Description & .TagId2.ToString
                                Description = Description & "<> "
                                If Not IsNothing(.strValue2) Then Description = Description & .strValue2 Else Description = Description & .Value2.ToString("#,##0.00")
                            End If
                        Else
                            If .Value2 = 0 Then
                                Description = Description & "<> "
                                Description = Description & .strValue2
                            Else
                                Description = Description & "<> "
                                Description = Description & .Value2.ToString("#,##0.00")
                            End If
                        End If
                    Case CheckReason.Equals
                        If .Focus2 = RuleFocus.Tag Then
                            If Not Tags Is Nothing Then
                                For Each Dat As TagData In Tags
                                    If Dat.TagID = .TagId2 Then
                                        Description = Description & Dat.TagName
                                        Description = Description & "= "
                                        Dim tmpList As String() = Split(Dat.TagList, Chr(4))
                                        If tmpList.Length <= 1 Then
                                            If Not IsNothing(.strValue2) Then Description = Description & .strValue2 Else Description = Description & .Value2.ToString("#,##0.00")
                                        Else
                                            For Each tagline As String In tmpList
                                                If CDbl(tagline.Substring(0, tagline.IndexOf(":"))) = .Value2 Then
                                                    Description = Description & tagline.Substring(tagline.IndexOf(":") + 1)
                                                    Exit For
                                                End If
                                            Next
                                        End If

                                        Exit For
                                    End If

                                Next
                            Else
                                Description = Description & .TagId2.ToString
                                Description = Description & "= "
                                If Not IsNothing(.strValue2) Then Description = Description & .strValue2 Else Description = Description & .Value2.ToString("#,##0.00")
                            End If
                        Else
                            ' Unlike the first condition, the text is shown whenever strValue2 is
                            ' set, so a numeric entry appears exactly as typed.
                            If Not .strValue2 Is Nothing Then
                                Description = Description & "= "
                                Description = Description & .strValue2
                            Else
                                Description = Description & "= "
                                Description = Description & .Value2.ToString("#,##0.00")
                            End If
                        End If
                End Select
                ' The second unit suffix has a leading space, so it sits apart from the number.
                If .Focus2 = RuleFocus.Width Or .Focus2 = RuleFocus.Height Then
                    Select Case .SizeType2
                        Case SizeType.Pixels
                            Description = Description & " px"
                        Case SizeType.Inches
                            Description = Description & " in"
                        Case SizeType.Millimeters
                            Description = Description & " mm"
                    End Select
                End If
            End If
            ' then the action:
            If .RuleType = RuleType.FileEnhancement Then
                ' A path longer than 50 characters keeps its last 50, cut back to start at the
                ' first backslash in them, with ".." in front. Example: a tail of "xyz\a\b.set"
                ' finds the backslash at position 4 and keeps 8 characters, giving "..\a\b.set".
                ' With no backslash, InStr gives 0 and the whole tail is kept.
                If Len(Trim(.FileName)) > 50 Then
                    ShownPath = Right(Trim(.FileName), 50)
                    ShownPath = ".." & Right(ShownPath, Len(ShownPath) - (InStr(1, ShownPath, "\") - 1))
                Else
                    If .FileName = "" Then
                        ShownPath = "{No File Selected!}"
                    Else
                        ShownPath = .FileName.Trim
                    End If
                End If
                Description = Description & " then enhance with " & ShownPath
            ElseIf .RuleType = RuleType.ApplicationRun Then
                Dim AppAndArguments As String()
                ' AppAndArguments(1) exists only when FileName has a tab, which SaveRuleData
                ' always adds. Without one the error handler drops the action text.
                AppAndArguments = .FileName.Split(vbTab)
                ' The same 50-character shortening as for enhancement files, applied to the
                ' program path only.
                If Len(AppAndArguments(0)) > 50 Then
                    ShownPath = Right(Trim(AppAndArguments(0)), 50)
                    ShownPath = ".." & Right(ShownPath, Len(ShownPath) - (InStr(1, ShownPath, "\") - 1))
                Else
                    ShownPath = AppAndArguments(0)
                End If
                Description = Description & " then run [" & ShownPath & "] using arguments '" & AppAndArguments(1) & "'"
            ElseIf .RuleType = RuleType.FormatChange Then
                ' The packed "A|B|C" format is shown as "A, B, C".
                Description = Description & " then convert to " & .NewFormat.Replace("|", ", ")
            ElseIf .RuleType = RuleType.ImageTransform Then
                ' The transform text lists resize, rotation, mirror and invert in that order.
                Description = Description & " then "
                Select Case .ResizeType
                    Case 1  ' resize fixed
                        Description = Description & "Resize to " & .ResizeHeight.ToString & "x" & .ResizeWidth.ToString
                    Case 2  ' resize percent
                        Description = Description & "Resize to " & .ResizeHeight.ToString & "%"
                End Select
                ' Example: resize 50% with rotation 90 gives "then Resize to 50%, Rotate 90". With
                ' no resize, the text ends in a space, so it reads "then  Rotate 90".
                If .Rotation <> 0 Then
                    If Description.EndsWith(" ") Then
                        Description = Description & " Rotate " & .Rotation.ToString
                    Else
                        Description = Description & ", Rotate " & .Rotation.ToString
                    End If
                End If
                ' " and " is skipped only when nothing has been written after "then ". With mirror
                ' alone the text is "then Mirror"; after a rotation it is "..., Rotate 90 and
                ' Mirror".
                If .bMirror Then
                    If Description.EndsWith("then ") Then
                    Else
                        Description = Description & " and "
                    End If
                    Description = Description & "Mirror"
                End If
                If .bInvert Then
                    If Description.EndsWith("then ") = True Then
                    Else
                        Description = Description & " and "
                    End If
                    Description = Description & "Invert"
                End If
            End If
        End With
        ' This is the normal exit; the statements after it run only through the error handler
        ' below.
        Return Description
        Exit Function
L2:
        ' Resumes after the failing statement, so the rest of the description is still built.
        Resume Next
        Return ""
        Exit Function
    End Function
    ''' <summary>
    ''' Opens the file and measures each page against the rule. With no second condition, only the
    ''' first page is checked. With a second condition, both results come from the last page
    ''' processed. A missing file or any exception gives False.
    ''' </summary>
    Public Function CheckFileToRule(ByVal strFilename As String, ByVal RuleIndex As Integer) As Boolean
        ' reviews a file based on the criteria at the specified rule index.
        ' This is used to determine whether or not a file
        ' should have a specific rule applied. 
        ' returns true if the file SHOULD be enhanced by
        ' the rule, false if no enhancement is needed
        ' failure is also false
        Dim condition1 As Boolean = False
        Dim condition2 As Boolean = False
        Dim AndOr As Integer = 0
        Dim Value As Double = 0
        Dim ActualValue As String = Nothing
        Dim Bytes As Double
        Dim bmp As PixImage
        Dim Ret As Boolean
        Dim TagData As ITag

        ' check the enhancement rule to see if we
        ' need to do anything with it. Look at the AND/OR
        ' condition
        If Not My.Computer.FileSystem.FileExists(strFilename) Then Return False

        Try
            Using Img As PixImageStorage = PixImageStorage.Open(strFilename)
                For Each bmp In Img.Images
                    With EnhancementRules(RuleIndex)

                        ' get the filter value
                        Select Case .Focus
                            Case RuleFocus.FileSize
                                ' File size is measured in kilobytes: 204800 bytes gives 200.
                                Value = FileLen(strFilename) / 1024
                            Case RuleFocus.Width ' Width
                                Select Case .SizeType1
                                    Case SizeType.Pixels
                                        Value = bmp.Width
                                    Case SizeType.Inches
                                        ' Inches divide the pixel width by the horizontal
                                        ' resolution rounded to a whole number. For example 2550
                                        ' px at 300/1 gives 8.5 in, and millimeters multiply that
                                        ' by 25.4, giving 215.9.
                                        Value = bmp.Width / CInt(bmp.XResolution.Numerator / bmp.XResolution.Denominator)
                                    Case SizeType.Millimeters
                                        Value = (bmp.Width / CInt(bmp.XResolution.Numerator / bmp.XResolution.Denominator)) * 25.4
                                End Select
                            Case RuleFocus.Height ' Height
                                Select Case .SizeType1
                                    Case SizeType.Pixels
                                        Value = CDbl(bmp.Height)
                                    Case SizeType.Inches
                                        Value = bmp.Height / CInt(bmp.YResolution.Numerator / bmp.YResolution.Denominator)
                                    Case SizeType.Millimeters
                                        ' The height in millimeters truncates the resolution with
                                        ' Int, where the other first-condition conversions round
                                        ' it with CInt.
                                        Value = CDbl(bmp.Height / Int(bmp.YResolution.Numerator / bmp.YResolution.Denominator)) * 25.4
                                End Select
                            Case RuleFocus.Tag     ' tag; if tag isn't set on an image, then generate a copy of the image
                                ' streamlined this to encapsulate the tag code from the dialog so they'll work together. 
                                Try
                                    ' A numeric tag value is compared as a number; any other value
                                    ' is compared as uppercase text. A missing tag is swallowed,
                                    ' leaving Value and ActualValue unchanged.
                                    TagData = bmp.GetTag(.TagId1)
                                    If IsNumeric(TagData.Value.ToString) Then
                                        Value = CDbl(TagData.Value)
                                    Else
                                        ActualValue = TagData.Value.ToString.ToUpper
                                    End If
                                    TagData = Nothing
                                Catch ex As Exception
                                    ' could not find tag

                                End Try

                            Case RuleFocus.DPI
                                ' DPI is taken from the horizontal resolution only.
                                Value = CDbl(bmp.XResolution)
                            Case RuleFocus.ImageFormat, RuleFocus.Format
                                ' Format, compression and color are compared as the uppercase
                                ' names of their values.
                                ActualValue = (bmp.StorageInformation.FileType).ToString.ToUpper
                            Case RuleFocus.Compression
                                ActualValue = (bmp.StorageInformation.OriginalCompressionSettings.Compression).ToString.ToUpper 'compression
                            Case RuleFocus.ColorFormat
                                ActualValue = (bmp.ColorFormat.ToString.ToUpper)
                        End Select

                        ' now for the condition
                        Select Case .Reason
                            ' The comparisons put the rule's number first. LessThan is true when
                            ' the measured value is below the rule's: a rule of 200 and a file of
                            ' 150 KB gives 200 > 150, which is True. Between excludes both ends.
                            Case CheckReason.LessThan
                                condition1 = .Value > Value
                            Case CheckReason.MoreThan
                                condition1 = .Value < Value
                            Case CheckReason.Between
                                condition1 = .Value < Value And .MaxValue > Value
                            Case CheckReason.NotEqual
                                ' A measured 0 means no number was found (a text measure or a
                                ' missing tag), so the comparison uses the typed text in
                                ' uppercase. A real measured zero also takes this text path.
                                If Value = 0 Then ' compare strings
                                    condition1 = .strValue.ToUpper <> ActualValue
                                Else
                                    condition1 = .Value <> Value
                                End If
                            Case CheckReason.Equals
                                If Value = 0 Then ' compare strings
                                    condition1 = .strValue.ToUpper = ActualValue
                                Else
                                    condition1 = .Value = Value
                                End If

                        End Select

                        ' if no AND condition, then return true
                        AndOr = .AndOr

                        ' With no second condition the loop stops after the first page, and only
                        ' condition1 is returned.
                        If AndOr = 0 Then
                            condition2 = True
                            Exit For
                        End If

                        ' then get the type to check. Value starts again at 0, so a text measure is
                        ' compared as text and not against the first condition's number.
                        Value = 0
                        Select Case .Focus2
                            Case RuleFocus.FileSize
                                Value = FileLen(strFilename) / 1024
                            Case RuleFocus.Width ' Width
                                Select Case .SizeType2
                                    Case SizeType.Pixels
                                        Value = bmp.Width
                                    Case SizeType.Inches
                                        Value = bmp.Width / Int(bmp.XResolution.Numerator / bmp.XResolution.Denominator)
                                    Case SizeType.Millimeters
                                        Value = (bmp.Width / Int(bmp.XResolution.Numerator / bmp.XResolution.Denominator)) * 25.4
                                End Select
                            Case RuleFocus.Height ' Height
                                Select Case .SizeType2
                                    Case SizeType.Pixels
                                        Value = bmp.Height
                                    Case SizeType.Inches
                                        Value = bmp.Height / Int(bmp.YResolution.Numerator / bmp.YResolution.Denominator)
                                    Case SizeType.Millimeters
                                        Value = (bmp.Height / Int(bmp.YResolution.Numerator / bmp.YResolution.Denominator)) * 25.4
                                End Select
                            Case RuleFocus.Tag     ' tag; if tag isn't set on an image, then generate a copy of the image
                                Try
                                    TagData = bmp.GetTag(.TagId2)

                                    If IsNumeric(TagData.Value.ToString) Then
                                        Value = CDbl(TagData.Value)
                                    Else
                                        ActualValue = TagData.Value.ToString.ToUpper
                                    End If
                                    TagData = Nothing
                                Catch ex As Exception
                                    ' could not find tag
                                End Try

                            Case RuleFocus.DPI
                                Value = CDbl(bmp.XResolution)
                            Case RuleFocus.ImageFormat, RuleFocus.Format
                                ActualValue = (bmp.StorageInformation.FileType).ToString.ToUpper
                            Case RuleFocus.Compression
                                ActualValue = (bmp.StorageInformation.OriginalCompressionSettings.Compression).ToString.ToUpper ' compression
                            Case RuleFocus.ColorFormat
                                ActualValue = (bmp.ColorFormat.ToString.ToUpper)

                        End Select

                        ' now for the condition
                        Select Case .Reason2
                            ' The second condition puts the measured value first, but each
                            ' operator means the same as in the first condition.
                            Case CheckReason.MoreThan
                                condition2 = Value > .Value2
                            Case CheckReason.LessThan
                                condition2 = Value < .Value2
                            Case CheckReason.Between
                                condition2 = .Value2 < Value And .MaxValue2 > Value
                            Case CheckReason.NotEqual
                                If Value = 0 Then ' compare strings
                                    condition2 = .strValue2.ToUpper <> ActualValue
                                Else
                                    condition2 = .Value2 <> Value
                                End If
                            Case CheckReason.Equals
                                If Value = 0 Then ' compare strings
                                    condition2 = .strValue2.ToUpper = ActualValue
                                Else
                                    condition2 = .Value2 = Value
                                End If

                        End Select
                    End With
                Next
            End Using
        Catch ex As Exception
            Return False
        End Try

        ' Combines the results. Example for UNLESS: condition1 True and condition2 True gives
        ' False. Any other AndOr value ends the function with False.
        Select Case AndOr
            Case 0
                Return condition1
            Case 1  ' AND
                Return (condition1 And condition2)
            Case 2  ' OR
                Return (condition1 Or condition2)
            Case 3  ' UNLESS
                If condition2 = True Then
                    Return False
                Else
                    Return condition1
                End If
        End Select

    End Function
    ''' <summary>
    ''' Looks up the rule by index and passes it to the overload that does the work.
    ''' </summary>
    Public Function EnhanceImage(ByVal InFilename As String, ByVal RuleIndex As Integer) As Boolean
        Return EnhanceImage(InFilename, EnhancementRules(RuleIndex))
    End Function
    ''' <summary>
    ''' Carries out the rule's action on the file, writing to a temporary file first and then
    ''' replacing the original. The caller is expected to have already called CheckFileToRule. Any
    ''' exception gives False. Rule types with no action below still return True.
    ''' </summary>
    Public Function EnhanceImage(ByVal inFileName As String, ByRef RuleToUse As EnhancementRule) As Boolean
        Dim OutFileName As String
        Dim ctr, ret As Integer
        Dim size As Single  ' in inches
        Dim strMsg As String
        Dim szBefore, szAfter As Single
        Dim height, width As Single
        Dim bmp As PixImage
        Dim NumOfImagesDone As Integer = 0
        Try
            ' image should have already been validated to be valid and not
            ' as one that needs enhancement, so just process with no checks.
            szBefore = FileLen(inFileName)

            ' Opens the file only to read the first page's size, and closes it before the rule
            ' runs, so the handle is released before the original is deleted.
            Using g As PixImageStorage = PixImageStorage.Open(inFileName)
                width = g.Images(0).Width
                height = g.Images(0).Height
                g.CloseFile()
            End Using
            Select Case RuleToUse.RuleType
                Case RuleType.FileEnhancement 'File enhancement so run scanfix then return the newer file size
                    ' GetTempFileName creates an empty file; deleting it leaves only the name for
                    ' the output to be written to.
                    OutFileName = System.IO.Path.GetTempFileName

                    If My.Computer.FileSystem.FileExists(OutFileName) Then
                        My.Computer.FileSystem.DeleteFile(OutFileName)
                    End If
                    ' run enhancement on file
                    _Engine.AxScanFix3.SetToDefault()
                    _Engine.AxScanFix3.LoadSettings(Trim(RuleToUse.FileName))
                    _Engine.AxScanFix3.EnhanceFile(inFileName, OutFileName, False)

                    ' The original is deleted, then replaced by the enhanced copy, then the
                    ' temporary file is removed.
                    Kill(inFileName)
                    FileCopy(OutFileName, inFileName)
                    Kill(OutFileName)

                    ' complete enhancement
                    NumOfImagesDone += 1
                Case RuleType.ApplicationRun 'External program
                    ' The working copy gets a random numeric .tif name in the temp folder, with
                    ' the random generator seeded from the current time.
                    Randomize(Now.ToOADate)
                    OutFileName = Path.GetTempPath.TrimEnd("\") & "\" & String.Format(Rnd(1) * 10000000, "00000000") & ".tif"
                    If My.Computer.FileSystem.FileExists(OutFileName) Then
                        My.Computer.FileSystem.DeleteFile(OutFileName)
                    End If
                    FileCopy(inFileName, OutFileName)

                    ' Waits, pumping UI messages, until the copy is visible on disk before the
                    ' program is started.
                    While Not FileExists(OutFileName)
                        Application.DoEvents()
                    End While
                    Dim strArguments As String
                    Dim strPath As String
                    Dim strProcess As String
                    Dim oShell As Object
                    Dim ID As Integer
                    ' FileName holds the program and its arguments joined by a tab (SaveRuleData).
                    strPath = Trim(RuleToUse.FileName.Split(vbTab)(0))
                    ' Everything after the first tab is the arguments. Appending a tab before the
                    ' search means a FileName without one gives empty arguments. Example:
                    ' "C:\app.exe" plus a tab plus "-q" finds the tab at 11 and takes "-q" from
                    ' position 12.
                    strArguments = Trim(Mid(RuleToUse.FileName, InStr(RuleToUse.FileName & vbTab, vbTab) + 1))
                    ' The command line is the quoted program, the arguments, then the quoted
                    ' working copy. The program changes that copy, which then replaces the
                    ' original.
                    strProcess = """" & strPath & """ " & strArguments & " """ & OutFileName & """"
                    strMsg = "Running External App: " & strProcess & " (id: " & CStr(ID) & ")"
                    oShell = CreateObject("WScript.Shell")
                    ' WScript.Shell.Run with style 3 opens the program maximized. True waits for
                    ' it to exit and returns its exit code.
                    ID = oShell.Run(strProcess, 3, True)
                    oShell = Nothing

                    ' just in case, do updates here -- this was a problem with a late bound call
                    Kill(inFileName)
                    Application.DoEvents()
                    FileCopy(OutFileName, inFileName)
                    Application.DoEvents()
                    Kill(OutFileName)

                    NumOfImagesDone += 1

                Case RuleType.FormatChange ' Reformating
                    OutFileName = Path.GetTempFileName

                    If My.Computer.FileSystem.FileExists(OutFileName) Then
                        My.Computer.FileSystem.DeleteFile(OutFileName)
                    End If

                    Dim frmtNew As String()
                    ' Parts 0, 1 and 2 are the file type, color and compression texts packed by
                    ' SaveRuleData.
                    frmtNew = RuleToUse.NewFormat.Split("|")

                    ' actual code for file format translations
                    ' here we support any writable file format to be written to.
                    ' this code is only to be used to find a suitable codec for writing the requested file type 
                    ' and otherwise should never have to access a dialog box. We may later replace this 
                    ' code with a function that supports a short code like "GIF" or "TIFF-MMR" 
                    ' which we can then convert into all necessary
                    ' parameters as needed. 

                    Using f As PixImageStorage = PixImageStorage.Open(inFileName)
                        ' should send EOFON usually, though we could be consistent and match the export style
                        ' Page 0 starts the output file with EOFON, and every later page is
                        ' appended to it, as in the transform below.
                        For Each bmp In f.Images
                            ' Each page is written with the file type, color and compression
                            ' looked up from the rule's texts. An unknown color or compression
                            ' text throws, and EnhanceImage returns False. The lookup tables are
                            ' built on the first call only.
                            PixImageStorage.Save(bmp, LookupFiletype(frmtNew(0)), OutFileName, 0, _
                                                New PixImaging.PixCompressionSettings(LookupColorFormat(frmtNew(0), frmtNew(1)), LookupCompression(frmtNew(2))), _
                                                If(bmp.StorageInformation.PageNumber = 0, OpenFileMode.EOFON, OpenFileMode.Append) Or OpenFileMode.NoPromptSettings, If(bmp.StorageInformation.PageNumber = 0, PageInsertMode.Insert, PageInsertMode.Append))
                        Next
                        f.CloseFile()
                    End Using

                    ' The converted file replaces the original. Deleting the temporary file here
                    ' leaves nothing for the Finally block to remove.
                    My.Computer.FileSystem.DeleteFile(inFileName)
                    My.Computer.FileSystem.CopyFile(OutFileName, inFileName)
                    My.Computer.FileSystem.DeleteFile(OutFileName)

                Case RuleType.ImageTransform
                    OutFileName = Path.GetTempFileName
                    If My.Computer.FileSystem.FileExists(OutFileName) Then
                        My.Computer.FileSystem.DeleteFile(OutFileName)
                    End If
                    Using imgStore As PixImageStorage = PixImageStorage.Open(inFileName)
                        ' cool...we don't have to be so constrained anymore now. The transformer provides back the image
                        ' not in the last file type it was loaded from, but in a normalized form for storage that works
                        ' in all file types


                        For Each bmp In imgStore.Images
                            Using Xform As New PixImaging.PixImageTransformer
                                ' Each page gets its own transformer, created and disposed per
                                ' page, set from the rule's invert, rotation, mirror and resize
                                ' values.
                                Xform.Invert = RuleToUse.bInvert
                                ' Mirroring picks the counterclockwise form of each rotation. With
                                ' no rotation, mirroring becomes a vertical flip.
                                Select Case RuleToUse.Rotation
                                    Case 90
                                        If RuleToUse.bMirror Then
                                            Xform.Orientation = PixOrientation.Rotate90CCW  ' rotate90deg
                                        Else
                                            Xform.Orientation = PixOrientation.Rotate90CW   'rotate90deg
                                        End If
                                    Case 180
                                        If RuleToUse.bMirror Then
                                            Xform.Orientation = PixOrientation.Rotate180CCW
                                        Else

                                            Xform.Orientation = PixOrientation.Rotate180CW
                                        End If
                                    Case 270
                                        If RuleToUse.bMirror Then
                                            Xform.Orientation = PixOrientation.Rotate270CCW
                                        Else
                                            Xform.Orientation = PixOrientation.Rotate270CW
                                        End If
                                    Case Else
                                        If RuleToUse.bMirror Then
                                            Xform.Orientation = PixOrientation.FlipVertical
                                        Else
                                            Xform.Orientation = PixOrientation.Normal
                                        End If
                                End Select
                                Select Case RuleToUse.ResizeType
                                    Case 0 'No resize
                                    Case 1 ' resize fixed
                                        ' The fixed size becomes a whole-number reduction factor.
                                        ' For example, a page 2400 px wide with a target of 800
                                        ' gives Fix(3) = 3, so the scale is 1/3. A target larger
                                        ' than the page gives 1 and keeps that side.
                                        Dim scaleWidth As Integer = Math.Max(1, Fix(bmp.Width / RuleToUse.ResizeWidth))
                                        ' Same whole-number reduction for the height, from
                                        ' ResizeHeight.
                                        Dim scaleHeight As Integer = Math.Max(1, Fix(bmp.Height / RuleToUse.ResizeHeight))
                                        Dim WidthRatio As New PixCore.Rational(1, scaleWidth)
                                        Dim HeightRatio As New PixCore.Rational(1, scaleHeight)
                                        Dim scaling As New Scaling(WidthRatio, HeightRatio, True)
                                        Xform.Scale = scaling
                                    Case 2 ' resize percent
                                        ' The percent scales both axes equally: 50 gives the ratio
                                        ' 50/100, half size.
                                        Dim p As New PixCore.Rational(RuleToUse.ResizeWidth, 100)
                                        Dim scaling As New Scaling(p, p, True)
                                        Xform.Scale = scaling
                                End Select
                                ' The page is transformed in memory and saved under its own page
                                ' number and original file type. Page 0 starts the output file and
                                ' later pages are appended.
                                bmp.Transform(Xform)
                                Dim info As PixStorageInformation = bmp.StorageInformation
                                Dim infoout As New PixStorageInformation(OutFileName, info.PageNumber, info.FileType)
                                If bmp.StorageInformation.PageNumber = 0 Then
                                    PixImageStorage.Save(bmp, infoout, PageInsertMode.Insert, OpenFileMode.NoPromptSettings Or OpenFileMode.EOFON)
                                Else
                                    PixImageStorage.Save(bmp, infoout, PageInsertMode.Append, OpenFileMode.NoPromptSettings Or OpenFileMode.Append)
                                End If
                            End Using
                        Next
                        imgStore.CloseFile()
                    End Using
                    ' The original is replaced only when the transform produced an output file.
                    If My.Computer.FileSystem.FileExists(OutFileName) Then
                        My.Computer.FileSystem.DeleteFile(inFileName)
                        My.Computer.FileSystem.CopyFile(OutFileName, inFileName)
                        My.Computer.FileSystem.DeleteFile(OutFileName)
                        NumOfImagesDone += 1
                    End If
                Case Else
                    ' invalid rule type
            End Select

            ' True means no exception was raised; it does not show that any action ran.
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' Removes the temporary file if a failure left it behind; on success it has already
            ' been deleted.
            If FileExists(OutFileName) Then My.Computer.FileSystem.DeleteFile(OutFileName)
        End Try
    End Function

    ''' <summary>
    ''' Adds up the byte lengths of all the named files. With Resume Next, a file that cannot be
    ''' read is skipped and the total stays as it was. Example: files of 1000 and 2000 bytes plus a
    ''' missing one give 3000.
    ''' </summary>
    Private Function GetTotalFileSize(ByRef FileNames() As String) As Integer
        ' gets the total file size for all files.
        On Error Resume Next
        Dim ctr As Short
        GetTotalFileSize = 0
        ' UBound assumes the array has been created; an empty array with upper bound -1 runs no
        ' iterations.
        For ctr = 0 To UBound(FileNames)
            GetTotalFileSize = GetTotalFileSize + FileLen(FileNames(ctr))
        Next ctr

    End Function

    ''' <summary>
    ''' Deletes each named file, going on past failures. UI messages are pumped between deletes.
    ''' </summary>
    Private Sub KillImages(ByRef FileNames() As String)

        ' deletes the files
        On Error Resume Next
        Dim ctr As Short
        For ctr = 0 To UBound(FileNames)
            Kill(FileNames(ctr))
            ' Breaks into an attached debugger when a delete fails; the error is then cleared so
            ' the next file is judged on its own.
            If Err.Number > 0 AndAlso System.Diagnostics.Debugger.IsAttached Then Stop
            Err.Clear()
            Application.DoEvents()
        Next ctr
    End Sub
    ''' <summary>
    ''' Runs text recognition on the image and exports the result next to it, replacing the image's
    ''' extension with one chosen by OcrOutputFormat, codes 0 to 10. Any other code exports nothing.
    ''' </summary>
    Private Sub OcrFile(ByVal InFilePath As String, ByVal OcrOutputFormat As Short)
        ' replaces current file with OCRd file of desired format
        ' extension will be replaced with the proper extension

        Dim FinalFile As String
        Dim OcrEngine As FnEngineLib.FnEngine
        OcrEngine = New FnEngineLib.FnEngine
        On Error GoTo L0
        With OcrEngine
            .ImageFileName = InFilePath
            ' .Read is not the correct method. Apparently, it's for handling a new ediatable
            ' image. The ImageFileName sets the current file, not .Read.

            FinalFile = Left(InFilePath, FindLast(InFilePath, ".", CompareMethod.Binary))
            .ShowErrorMessages = False
            ' Recognition must run before any Export call, because every export writes its
            ' results.
            .AnalyzeRecognize()
            Select Case OcrOutputFormat
                Case 0 ' bif
                    FinalFile = FinalFile & "bif"
                    .Export(FinalFile, FnEngineLib.EXPORT_FILE_FORMAT.FF_EXPORT_BIF)
                Case 1 ' Data CSV
                    FinalFile = FinalFile & "csv"
                    .Export(FinalFile, FnEngineLib.EXPORT_FILE_FORMAT.FF_EXPORT_DATA_CSV)
                Case 2 ' CSv full
                    FinalFile = FinalFile & "csv"
                    .Export(FinalFile, FnEngineLib.EXPORT_FILE_FORMAT.FF_EXPORT_FULL_CSV)
                Case 3 ' CSV full row
                    FinalFile = FinalFile & "csv"
                    .Export(FinalFile, FnEngineLib.EXPORT_FILE_FORMAT.FF_EXPORT_FULL_ROW_CSV)
                Case 4 ' dbf
                    FinalFile = FinalFile & "dbf"
                    .Export(FinalFile, FnEngineLib.EXPORT_FILE_FORMAT.FF_EXPORT_DBF)
                Case 5 'html
                    FinalFile = FinalFile & "html"
                    .Export(FinalFile, FnEngineLib.EXPORT_FILE_FORMAT.FF_EXPORT_HTML)
                Case 6 'rtf
                    FinalFile = FinalFile & "rtf"
                    .Export(FinalFile, FnEngineLib.EXPORT_FILE_FORMAT.FF_EXPORT_RTF)
                Case 7 ' txt
                    FinalFile = FinalFile & "txt"
                    .Export(FinalFile, FnEngineLib.EXPORT_FILE_FORMAT.FF_EXPORT_TXT)
                Case 8 'txt payload only 
                    FinalFile = FinalFile & "txt"
                    .Export(FinalFile, FnEngineLib.EXPORT_FILE_FORMAT.FF_EXPORT_TEXT_PAYLOAD_ONLY)
                Case 9 'txt row
                    FinalFile = FinalFile & "txt"
                    .Export(FinalFile, FnEngineLib.EXPORT_FILE_FORMAT.FF_SEMI_COLON_SEPARATED_CSV)
                Case 10 'Export to PDF
                    FinalFile = FinalFile & "pdf"
                    .ExportToPDF(FinalFile)
            End Select
            ' Clears the loaded image and its file name so the engine is left holding nothing.
            .ClearImage()
            .ImageFileName = ""
            OcrEngine = Nothing
        End With
        Exit Sub
L0:
        ' Error 287 clears the image and resumes at the next statement. Any other error is raised
        ' again as a new exception carrying the description and Err.Erl.
        If Err.Number <> 287 Then
            Throw New Exception("OcrFile error " & Err.Description & " occurred at line: " & Err.Erl.ToString)
            If InDebug Then Stop
        Else
            OcrEngine.ClearImage()
            Resume Next
        End If
    End Sub
    Private Sub RotateImage(ByVal inFileName As String, ByVal Rotation As Short, Optional ByVal FilmReduction As Short = 0)

        If inFileName = "" Or Not FileExists(inFileName) Then Exit Sub

    End Sub
    ''' <summary>
    ''' Loads the lookup data from the root folder. Tags is always replaced, and is empty when
    ''' tags.dat is missing. The compression and color collections are replaced only when their
    ''' files exist.
    ''' </summary>
    Public Sub LoadDataFiles(ByVal RootLocation As String)

        Dim intFile As Integer
        Dim fromfile As String
        Dim temp As String
        Dim parts As String()
        Dim Taginfo As TagData = Nothing
        RootLocation = RootLocation.TrimEnd("\")
        Tags = New Collection

        ' load the tags collection
        If FileExists(RootLocation & "\tags.dat") Then
            intFile = FreeFile()
            FileOpen(intFile, RootLocation & "\tags.dat", OpenMode.Input, OpenAccess.Read)

            Do Until EOF(intFile)
                fromfile = LineInput(intFile).Trim
                If fromfile.StartsWith("*") Then
                    ' Each listed value ends with Chr(4), which CreateDescription splits on.
                    Taginfo.TagList &= fromfile.Remove(0, 1) & Chr(4)
                ElseIf fromfile <> "" Then
                    ' The tag read so far is added when the next header starts; at the first
                    ' header there is none yet.
                    If Taginfo.TagName <> "" Then Tags.Add(Taginfo, Taginfo.TagName)
                    Taginfo = New TagData
                    parts = Split(fromfile, " ")
                    Taginfo.TagName = parts(0)
                    ' The ID is the second word of the header, so a header without a space throws
                    ' here.
                    Taginfo.TagID = parts(1)
                    Taginfo.TagList = ""
                End If
            Loop
            ' The last tag has no following header, so it is added once the loop ends. Tags are
            ' keyed by name, and a repeated name throws.
            If Taginfo.TagName <> "" Then Tags.Add(Taginfo, Taginfo.TagName)
            FileClose(intFile)
            parts = Nothing
            fromfile = Nothing
            Taginfo = Nothing
            temp = Nothing
        End If


        ' collection of compression type
        If FileExists(RootLocation & "\compression.dat") Then
            CompressionFormats = New Collection
            intFile = FreeFile()
            FileOpen(intFile, RootLocation & "\compression.dat", OpenMode.Input, OpenAccess.Read)
            Do Until EOF(intFile)
                fromfile = LineInput(intFile)
                Dim tmp As String() = fromfile.Split("|")
                ' A line without "|" makes tmp(1) throw, and a repeated key throws from
                ' Collection.Add.
                CompressionFormats.Add(tmp(1), tmp(0))
            Loop
            FileClose(intFile)
        End If

        ' collection of color formats
        If FileExists(RootLocation & "\colors.dat") Then
            ' Here the text before "|" is the item and the text after it is the key, the reverse
            ' of compression.dat.
            ColorFormats = New Collection
            intFile = FreeFile()
            FileOpen(intFile, RootLocation & "\colors.dat", OpenMode.Input, OpenAccess.Read)
            Do Until EOF(intFile)
                fromfile = LineInput(intFile)
                Dim tmp As String() = fromfile.Split("|")
                ColorFormats.Add(tmp(0), tmp(1))
            Loop
            FileClose(intFile)
        End If

    End Sub
End Class
End Namespace
