' Builds output folder paths and file names from configurable naming schemas, and drives the
' wizard controls that edit field links and export options. Each schema part is produced by its
' type (counters, page numbers, a source or export field value, fixed text or the extension), then
' trimmed, left-padded and wrapped in its prefix and suffix before the parts are joined and passed
' to FixBadPath. Both generators read shared form state such as SequentialCounter, CurrentPage,
' DocPages, intResultCount, SourceFields and ExportControl, which must hold the current item's
' values first. Field links live in FieldLinks, with FieldLinkCount as the next free slot.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports PelneVo.Utility.PerformanceTiming
Imports MigrationMaster.General_Tools
Imports MigrationMaster.SearchUtility
Imports MigrationMaster
Imports Pegasus.Common
Imports RTB = RichTextBoxExtended.VB

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

#Region "FieldLinks"
#End Region

#Region "Source Fields"
#End Region

    ''' <summary>
    ''' Supplies export field metadata and values by 1-based position through FieldInfo and
    ''' FieldValue up to FieldCount. Both name generators look up export-mapped parts here, so it
    ''' must be set before they run.
    ''' </summary>
    Private WithEvents ExportControl As ExportModel

#Region "File/Folder information/generation"

    ''' <summary>
    ''' Generates the output folder name based on the parts specified in the folder naming schema.
    ''' </summary>
    ''' <returns>The generated folder name as a string.</returns>
    Private Function GenerateFolder(Optional ByVal BaseFolder As String = "") As String
        Dim strResult As String
        Dim strOutput As String = ""
        Dim strSrchTerm As String
        Dim i As Integer
        Dim j As Integer
        ' The root is built first and each schema part is then appended in order. Parts carry no
        ' separator of their own, so any backslash between folder levels must come from a part's
        ' prefix, suffix or value.
        Try
            '- First we need to determine root folder.
            If BaseFolder.Trim.Length = 0 Then
                ' Trailing backslashes are removed here and exactly one is added back below, so
                ' 'D:\Out\\' and 'D:\Out' both become 'D:\Out\'.
                strResult = txtOutputFolder.Text.TrimEnd("\"c)
            Else
                strResult = BaseFolder.TrimEnd("\"c)
            End If
            ' The path is built with backslashes; a root given with this system's own separator
            ' ("/") would otherwise lose it to FixBadPath below.
            strResult = strResult.Replace(IO.Path.DirectorySeparatorChar, "\"c)
            LogEvent("Generate Folder using base path: " & strResult, LogLevel.Debugging)
            ' The length test skips a bare drive such as 'C:', which is two characters once its
            ' backslash is trimmed and needs no creation.
            If strResult.Length > 3 AndAlso IO.Directory.Exists(strResult) = False Then
                IO.Directory.CreateDirectory(strResult)
            End If
            'Ensure the folderpath ends with a \ for root orientation.
            If Not strResult.EndsWith("\") Then strResult = strResult & "\"

            ' FolderNames_Count, not the array length, bounds the loop. An intType outside 0 to 6
            ' matches no case and leaves the empty string set at the end of the previous pass.
            For i = 0 To FolderNames_Count - 1
                Select Case FolderNames(i).intType
                    Case 0 'This renders the sequential counter
                        If FolderNames(i).FormatString.Length > 0 Then
                            ' With no format string the plain decimal text is used, so counter 7
                            ' gives '7'.
                            strOutput = SmartFormatter(SequentialCounter.ToString(), FolderNames(i).FormatString)
                        Else
                            strOutput = SequentialCounter.ToString()
                        End If
                    Case 1 ' This renders the current page number.
                        If FolderNames(i).FormatString.Length > 0 Then
                            strOutput = SmartFormatter(CurrentPage.ToString(), FolderNames(i).FormatString)
                        Else
                            strOutput = CurrentPage.ToString()
                        End If
                    Case 2 ' Number of Pages...
                        If FolderNames(i).FormatString.Length > 0 Then
                            strOutput = SmartFormatter(DocPages, FolderNames(i).FormatString)
                        Else
                            strOutput = DocPages.ToString
                        End If
                    Case 3 ' Field mapping: the value of the named source or export field.
                        strSrchTerm = FolderNames(i).strField
                        ' A name starting with 'Source: ' is looked up in SourceFields after
                        ' dropping those eight characters, so 'Source: Account' searches for
                        ' 'Account'. Any other name is treated as an export field.
                        If strSrchTerm.StartsWith("Source: ") Then 'Import Field
                            strSrchTerm = strSrchTerm.Substring(8)
                            ' The first field with a matching name wins. If no name matches, this
                            ' part's output stays empty.
                            For j = 0 To SourceFields.Length - 1
                                If SourceFields(j).Name = strSrchTerm Then
                                    If FolderNames(i).FormatString.Trim.Length > 0 Then
                                        strOutput = SmartFormatter(SourceFields(j).Value, FolderNames(i).FormatString)
                                    Else
                                        Try
                                            ' Without a format string, a Nothing value or one
                                            ' whose ToString throws yields an empty part instead
                                            ' of failing the whole path.
                                            If SourceFields(j).Value Is Nothing = False Then
                                                strOutput = "" & SourceFields(j).Value.ToString
                                            Else
                                                strOutput = ""
                                            End If
                                        Catch ex As Exception
                                            strOutput = ""
                                        End Try
                                    End If
                                    Exit For
                                End If
                            Next
                        Else 'Export field.
                            ' The first six characters are dropped as a prefix before matching.
                            ' ExportControl fields are 1-based, hence the loop from 1 to
                            ' FieldCount.
                            strSrchTerm = strSrchTerm.Substring(6)
                            Dim field As MigrationMaster.Objects.FieldFormat
                            For j = 1 To ExportControl.FieldCount
                                field = ExportControl.FieldInfo(j)
                                If field.Name = strSrchTerm Then
                                    If FolderNames(i).FormatString.Length > 0 Then
                                        strOutput = SmartFormatter(ExportControl.FieldValue(j), FolderNames(i).FormatString)
                                    Else
                                        strOutput = ExportControl.FieldValue(j).ToString
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    Case 4 'Fixed Value
                        strOutput = FolderNames(i).strValue
                    Case 5 'File Extension
                        ' The extension is inserted exactly as stored in FileExtension.
                        strOutput = FileExtension
                    Case 6 ' Record number: the result being exported.
                        If FolderNames(i).FormatString.Length > 0 Then
                            strOutput = SmartFormatter(intResultCount, FolderNames(i).FormatString)
                        Else
                            strOutput = intResultCount.ToString
                        End If
                End Select

                'Then apply trimming to the part.
                Try
                    ' LTrim keeps the first intLTrim characters and RTrim drops that many from the
                    ' start, and LTrim wins when both are set. With 'ABCDEF', LTrim 3 gives 'ABC'
                    ' and RTrim 2 gives 'CDEF'. A count longer than the text throws, which is
                    ' logged and leaves the part untrimmed.
                    If FolderNames(i).intLTrim > 0 Then
                        strOutput = strOutput.Substring(0, FolderNames(i).intLTrim)
                    ElseIf FolderNames(i).intRtrim > 0 Then
                        strOutput = strOutput.Substring(FolderNames(i).intRtrim)
                    End If
                Catch ex As Exception
                    LogEvent("ERROR in GenerateFolder (Trim Value). " & ex.Message & ". Desc=Failed to trim value '" & strOutput & "'.", LogLevel.ErrorOnly)
                End Try
                ' Short values are left-padded to intPaddingLength, so '42' with length 5 and
                ' padding '0' becomes '00042'. Values already that long are left as they are.
                If FolderNames(i).intPaddingLength > 0 Then
                    If strOutput.Length < FolderNames(i).intPaddingLength Then strOutput = New String(FolderNames(i).strPaddingChar, FolderNames(i).intPaddingLength - strOutput.Length) & strOutput
                End If
                'next apply the Prefix and the suffix.
                strResult = strResult & FolderNames(i).strPrefix & strOutput & FolderNames(i).strSuffix
                ' Reset after every part, as in GenerateFilename, so a part whose field name is
                ' not found adds an empty string instead of repeating the previous part's value.
                strOutput = ""
            Next
            LogEvent("  -> Generated Folder name= " & strResult, LogLevel.Debugging)
            ' Cleanup by FixBadPath runs once on the fully joined path, covering characters that
            ' came from field values. CreateDirectory then makes any missing intermediate levels
            ' too.
            strResult = FixBadPath(strResult, True)
            LogEvent("       -> Fixed = " & strResult, LogLevel.Debugging)
            If IO.Directory.Exists(strResult) = False Then IO.Directory.CreateDirectory(strResult)
            'Ensure the folderpath ends with a \ for root orientation.
            If Not strResult.EndsWith("\") Then strResult = strResult & "\"
            Return strResult
        Catch ex As Exception
            LogEvent("Failed to generate output folder starting at: [" & strResult & "]. Description: " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.ErrorOnly)
            LogException("FolderCreation", "Failed to generate output folder starting at: [" & strResult & "]. Description: " & ex.Message)
            Return Nothing
        Finally
            ' Return has already captured the value, so clearing the locals here does not change
            ' what the caller receives.
            strResult = Nothing
            strOutput = Nothing
        End Try
    End Function

    ''' <summary>
    ''' This method generates the output file name for a page, document ot index.
    ''' </summary>
    ''' <returns>The generated filename created using the filename naming schema as a string.</returns>
    Private Function GenerateFilename(Optional ByVal DuplicateNumber As Integer = 0) As String
        LogEvent("Generating filename.", LogLevel.Debugging)
        ' Builds only the file name, without the folder. Parts are joined as in GenerateFolder,
        ' but most numeric parts are formatted when intFormat is non-zero rather than whenever a
        ' format string exists.
        Dim strOutput As String = ""
        Dim strResult As String = ""
        Dim strSrchTerm As String
        Dim i As Integer
        Dim j As Integer
        Try
            For i = 0 To FileNames_Count - 1
                Select Case FileNames(i).intType
                    Case 0 'This renders the sequential counter
                        LogEvent(vbTab & "Using Sequential Counter for part: " & i.ToString, LogLevel.Debugging)
                        If FileNames(i).intFormat <> 0 Then
                            ' Standard numeric format strings apply, so counter 7 with format
                            ' '000' gives '007'.
                            strOutput = SequentialCounter.ToString(FileNames(i).FormatString)
                        Else
                            strOutput = SequentialCounter.ToString()
                        End If
                    Case 1 ' This renders the current page number.
                        LogEvent(vbTab & "Using Page Number for part: " & i.ToString, LogLevel.Debugging)
                        If FileNames(i).intFormat <> 0 Then
                            strOutput = CurrentPage.ToString(FileNames(i).FormatString)
                        Else
                            strOutput = CurrentPage.ToString()
                        End If
                    Case 2 ' This renders the total number of pages for this index.
                        LogEvent(vbTab & "Using Number Of Pages for part: " & i.ToString, LogLevel.Debugging)
                        If FileNames(i).intFormat = 0 AndAlso FileNames(i).FormatString <> "" Then
                            strOutput = DocPages.ToString(FileNames(i).FormatString)
                        Else
                            strOutput = DocPages.ToString()
                        End If
                    Case 3 ' Field mapping: the value of the named source or export field.
                        strSrchTerm = FileNames(i).strField
                        LogEvent(vbTab & "Using [" & strSrchTerm & "] for part: " & i.ToString, LogLevel.Debugging)
                        If strSrchTerm.StartsWith("Source: ") Then 'Import Field
                            strSrchTerm = strSrchTerm.Substring(8)
                            For j = 0 To SourceFields.Length - 1
                                If SourceFields(j).Name = strSrchTerm Then
                                    If FileNames(i).FormatString.Trim.Length > 0 Then
                                        strOutput = SmartFormatter(SourceFields(j).Value, FileNames(i).FormatString)
                                    Else
                                        If SourceFields Is Nothing = True Then
                                            Throw New Exception("Exception occured in GenerateFileName. SourceFields=Nothing")
                                        ElseIf SourceFields.Length < j Then
                                            Throw New Exception("Exception occured in GenerateFileName. Desired field id past number of fields.")
                                        End If
                                        ' If Value.ToString throws, for example on a Nothing
                                        ' value, the text is taken from
                                        ' ImportControl.GetIndexValues(1) at the same position j.
                                        ' It is written back into SourceFields, so later parts and
                                        ' later calls read it directly.
                                        Try
                                            strOutput = "" & SourceFields(j).Value.ToString
                                        Catch ex As Exception
                                            strOutput = ImportControl.GetIndexValues(1)(j)
                                            'Fix source value
                                            SourceFields(j).Value = strOutput
                                        End Try
                                    End If
                                    Exit For
                                End If
                            Next
                        Else 'Export field.
                            ' As in GenerateFolder, the first six characters are dropped before
                            ' matching against the 1-based export fields.
                            strSrchTerm = strSrchTerm.Substring(6)
                            Dim field As MigrationMaster.Objects.FieldFormat
                            For j = 1 To ExportControl.FieldCount
                                field = ExportControl.FieldInfo(j)
                                If field.Name = strSrchTerm Then
                                    If FileNames(i).intFormat <> 0 Then
                                        strOutput = SmartFormatter("" & ExportControl.FieldValue(j), FileNames(i).FormatString)
                                    Else
                                        strOutput = "" & ExportControl.FieldValue(j)
                                    End If
                                    ' With bPad set, a numeric value and numeric padding character
                                    ' use a Format mask of that character repeated, so '42' with
                                    ' '0' and length 5 uses '00000' and gives '00042'. Otherwise
                                    ' the text is left-aligned and space-filled, so 'ab' with
                                    ' length 5 becomes 'ab   '. The general padding below then
                                    ' finds it long enough and leaves it alone.
                                    If FileNames(i).bPad Then
                                        If IsNumeric(strOutput) And IsNumeric(FileNames(i).strPaddingChar) Then
                                            strOutput = Format(Val(strOutput), New String(FileNames(i).strPaddingChar, FileNames(i).intPaddingLength))
                                        Else
                                            strOutput = String.Format("{0,-" & FileNames(i).intPaddingLength.ToString & "}", strOutput)
                                        End If
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    Case 4 'Fixed Value
                        LogEvent(vbTab & "Using Fixed Value [" & FileNames(i).strValue & "] for part: " & i.ToString, LogLevel.Debugging)
                        strOutput = FileNames(i).strValue
                    Case 5 'File Extension
                        LogEvent(vbTab & "Using File Extension [" & FileExtension & "] for part: " & i.ToString, LogLevel.Debugging)
                        strOutput = FileExtension
                    Case 6 ' Result sequential counter
                        LogEvent(vbTab & "Using Record Number for part: " & i.ToString, LogLevel.Debugging)
                        If FileNames(i).intFormat <> 0 Then
                            strOutput = Format(intResultCount, FileNames(i).FormatString)
                        Else
                            ' With Option Strict Off the integer is assigned directly and
                            ' converted to its decimal text.
                            strOutput = intResultCount
                        End If
                    ' The value comes from this call's DuplicateNumber argument, which is 0 when
                    ' omitted. A schema with this part therefore changes the name only when a
                    ' caller passes another number.
                    Case 7 ' This adds in a number to be used when a file with the same name and path already exists.
                        LogEvent(vbTab & "Using Duplicate File Counter for part: " & i.ToString, LogLevel.Debugging)
                        If FileNames(i).intFormat <> 0 Then
                            strOutput = Format(DuplicateNumber, FileNames(i).FormatString)
                        Else
                            strOutput = DuplicateNumber
                        End If
                End Select
                'finally account for trimming...
                Try
                    ' Same trim rules as GenerateFolder. A failed trim is logged and the part is
                    ' kept whole.
                    If FileNames(i).intLTrim > 0 Then
                        strOutput = strOutput.Substring(0, FileNames(i).intLTrim)
                    ElseIf FileNames(i).intRtrim > 0 Then
                        strOutput = strOutput.Substring(FileNames(i).intRtrim)
                    End If
                Catch ex As Exception
                    LogEvent("ERROR in GenerateFilename (Trim Value). " & ex.Message & "Description= Failed to trim value '" & strOutput & "'.", LogLevel.ErrorOnly)
                End Try
                If FileNames(i).intPaddingLength > 0 Then
                    If strOutput.Length < FileNames(i).intPaddingLength Then strOutput = New String(FileNames(i).strPaddingChar, FileNames(i).intPaddingLength - strOutput.Length) & strOutput
                End If
                'Add it to the file name.
                strResult = strResult & FileNames(i).strPrefix & strOutput & FileNames(i).strSuffix
                strOutput = ""
            Next i
            LogEvent("  -> Generated File name= " & strResult, LogLevel.Debugging)
            ' Cleanup by FixBadPath is applied once to the joined name, after every part has been
            ' added.
            strResult = FixBadPath(strResult, True)
            LogEvent("       -> Fixed = " & strResult, LogLevel.Debugging)
            Return strResult
        Catch ex As Exception
            ' Any error is logged with its stack trace and yields Nothing, so callers must check
            ' for Nothing before using the name.
            LogEvent("Error in GenerateFilename. Error: " & ex.Message & vbCrLf & "Stack" & vbCrLf & ex.StackTrace, LogLevel.ErrorOnly)
            Return Nothing
        Finally
            strOutput = Nothing
            strResult = Nothing
        End Try

    End Function

    'These functions are used to enable and disable the options as needed.
    Private Sub optExportEachVersionSeperate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optExportEachVersionSeperate.CheckedChanged
        ' Keeps the two export modes exclusive. Checking this one unchecks and disables per-index
        ' export, and unchecking it re-enables that option. Unchecking the other option raises its
        ' own CheckedChanged, which only sets this control's Enabled to True, so this one stays
        ' usable.
        Select Case optExportEachVersionSeperate.Checked
            Case False
                optExportEachIndexSeperatly.Enabled = True
            Case True
                optExportEachIndexSeperatly.Enabled = False
                optExportEachIndexSeperatly.Checked = False
        End Select

    End Sub

    Private Sub optExportEachIndexSeperatly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optExportEachIndexSeperatly.CheckedChanged
        ' This handler mirrors the one above with the two options' roles swapped.
        Select Case optExportEachIndexSeperatly.Checked
            Case False
                optExportEachVersionSeperate.Enabled = True
            Case True
                optExportEachVersionSeperate.Enabled = False
                optExportEachVersionSeperate.Checked = False
        End Select
    End Sub

    Private Sub lnkAddStaticField_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddStaticField.LinkClicked
        Dim UserInput As frmAddStaticValue
        Dim strInput As String = ""
        UserInput = New frmAddStaticValue
        ' Only a Cancel result aborts. Any other dialog result adds an entry.
        If UserInput.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            ' add static field to list.
            If UserInput.optBlankSpace.Checked Then
                strInput = " " 'Add a blank space.
            ElseIf UserInput.optCustomText.Checked Then
                strInput = UserInput.TextBox1.Text 'Add a custom text to the index.
            ElseIf UserInput.optDateTime.Checked Then
                strInput = "{%NOW%}"
            ElseIf UserInput.optDocID.Checked Then
                strInput = "{%DOCID%}"
            ElseIf UserInput.optImageFilename.Checked Then
                strInput = "{%FILENAME%}"
            ElseIf UserInput.optJulianDate.Checked Then
                strInput = "{%JULIANDATE%}"
            ElseIf UserInput.optOcrFilename.Checked Then
                strInput = "{%OCRFILENAME%}"
            ElseIf UserInput.optRecordNumber.Checked Then
                strInput = "{%RECORDNUMBER%}"
            ElseIf UserInput.optUserName.Checked Then
                strInput = "{%USERNAME%}"
            ElseIf UserInput.optComputerName.Checked Then
                strInput = "{%COMPUTERNAME%}"
            End If

            ' The entry text is a leading marker character, 'StaticValue:', the list count at the
            ' time of adding, a colon and the value. The count keeps entries with the same value
            ' distinct. The item is added in the checked state and then selected.
            lstExportFields.Items.Add(Chr(250) & "StaticValue:" & lstExportFields.Items.Count.ToString & ":" & strInput, True)
            lstExportFields.SelectedIndex = lstExportFields.Items.Count - 1

        End If
    End Sub

    Private Sub cmdAddFieldLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddFieldLink.Click

        ' An empty selection is what tells cmdApplyFieldLinkProperties_Click to add a new link
        ' instead of editing one. Clearing it can raise lstFieldLinks_SelectedIndexChanged, which
        ' hides the panel, so the panel is shown only afterwards.
        Me.lstFieldLinks.SelectedItems.Clear()
        Me.txtFieldLinks_FormatString.Text = ""
        Me.lstFieldLinks_DestinationFields.SelectedIndex = -1
        Me.lstFieldLinks_SourceFields.SelectedIndex = -1
        Me.pnlFieldLinkProps.Visible = True
        ' Add, remove, the link list and wizard navigation stay disabled until Apply or Cancel
        ' re-enables them, so the user must finish or discard the new link first.
        Me.cmdAddFieldLink.Enabled = False
        Me.cmdRemoveFieldLink.Enabled = False
        Me.lstFieldLinks.Enabled = False
        Me.cmdBack.Enabled = False
        Me.btnNext.Enabled = False


    End Sub

    Private Sub UpdateFieldLinkList()
        lstFieldLinks.Items.Clear()

        If FieldLinks Is Nothing Then Exit Sub
        Dim li As ListViewItem
        Dim intLink As Integer = -1
        ' Entries whose SourceFieldName is Nothing are not listed. This covers spare slots left by
        ' the growth in steps of 10 and links cleared by cmdRemoveFieldLink_Click. Each row's Tag
        ' holds its index into FieldLinks.
        For Each fl As FieldLink In FieldLinks
            intLink += 1
            If Not fl.SourceFieldName Is Nothing Then
                li = New ListViewItem()
                li.Tag = intLink
                li.Text = fl.SourceFieldName
                li.SubItems.Add(fl.DestFieldName)
                li.SubItems.Add(fl.FormatMask)

                lstFieldLinks.Items.Add(li)
            End If
        Next
    End Sub

    Private Sub cmdApplyFieldLinkProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyFieldLinkProperties.Click

        Try
            'If a new link, we add it, Otherwise we modify the existing link.
            If lstFieldLinks.SelectedItems.Count = 0 Then 'Adding new FieldLink
                ' A new array gets upper bound 10, giving 11 slots. When FieldLinkCount reaches
                ' the length, the array grows to ten past the count: with 11 links in 11 slots,
                ' ReDim Preserve to 21 gives 22 slots. Slots cleared by removal are not reused.
                If FieldLinks Is Nothing = True Then ReDim FieldLinks(10)
                If FieldLinkCount > FieldLinks.Length - 1 Then
                    ReDim Preserve FieldLinks(FieldLinkCount + 10)
                End If

                With FieldLinks(FieldLinkCount)
                    .DestFieldName = lstFieldLinks_DestinationFields.Text
                    ' IDs are 1-based list positions, so an empty destination selection gives 0.
                    .DestFieldID = lstFieldLinks_DestinationFields.SelectedIndex + 1
                    .SourceFieldName = lstFieldLinks_SourceFields.Text
                    ' The four tokens compared here, case-insensitively, get SourceFieldID -1.
                    ' Every other source, including other tokens, uses its 1-based list position.
                    Select Case .SourceFieldName.ToUpper
                        Case "{%NOW%}", "{%JULIANDATE%}", "{%USERNAME%}", "{%COMPUTERNAME%}"
                            .SourceFieldID = -1
                        Case Else
                            .SourceFieldID = lstFieldLinks_SourceFields.SelectedIndex + 1
                    End Select
                    .FormatMask = txtFieldLinks_FormatString.Text
                End With
                FieldLinkCount = FieldLinkCount + 1
            Else
                ' Editing writes back into the slot whose index the selected row carries in its
                ' Tag, leaving FieldLinkCount unchanged.
                With FieldLinks(CInt(lstFieldLinks.SelectedItems(0).Tag))
                    .DestFieldName = lstFieldLinks_DestinationFields.Text
                    .DestFieldID = lstFieldLinks_DestinationFields.SelectedIndex + 1
                    .SourceFieldName = lstFieldLinks_SourceFields.Text
                    Select Case .SourceFieldName.ToUpper
                        Case "{%NOW%}", "{%JULIANDATE%}", "{%USERNAME%}", "{%COMPUTERNAME%}"
                            .SourceFieldID = -1
                        Case Else
                            .SourceFieldID = lstFieldLinks_SourceFields.SelectedIndex + 1
                    End Select
                    .FormatMask = txtFieldLinks_FormatString.Text
                End With
            End If
            ' The list is rebuilt from the array so that row Tags match slot indices again.
            UpdateFieldLinkList()
        Catch ex As Exception
            LogEvent("ERROR applying field link. " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
            MsgBox("Failed to apply link.  Error: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


        ' These lines run after success or failure alike, so the panel always closes and the
        ' controls disabled by cmdAddFieldLink_Click come back.
        pnlFieldLinkProps.Visible = False
        Me.cmdAddFieldLink.Enabled = True
        Me.cmdRemoveFieldLink.Enabled = True
        Me.lstFieldLinks.Enabled = True
        Me.cmdBack.Enabled = True
        Me.btnNext.Enabled = True
    End Sub

    Private Sub cmdCancelFieldLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelFieldLink.Click
        ' Cancelling discards the panel's contents without touching FieldLinks and restores the
        ' controls.
        pnlFieldLinkProps.Visible = False
        Me.cmdAddFieldLink.Enabled = True
        Me.cmdRemoveFieldLink.Enabled = True
        Me.lstFieldLinks.Enabled = True
        Me.cmdBack.Enabled = True
        Me.btnNext.Enabled = True
    End Sub

    Private Sub lstFieldLinks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFieldLinks.SelectedIndexChanged
        ' Remove and the panel are switched off first, so an empty or multiple selection leaves
        ' both off. Only a single selected row opens the panel for editing.
        Me.cmdRemoveFieldLink.Enabled = False
        pnlFieldLinkProps.Visible = False

        If lstFieldLinks.SelectedItems.Count <> 1 Then Exit Sub
        Me.cmdRemoveFieldLink.Enabled = True
        Me.pnlFieldLinkProps.Visible = True

        Dim item As ListViewItem = lstFieldLinks.SelectedItems(0)
        ' Sub-item 0 is the row text, the source name, followed by destination and format mask, in
        ' the order UpdateFieldLinkList adds them.
        lstFieldLinks_SourceFields.Text = item.SubItems(0).Text
        lstFieldLinks_DestinationFields.Text = item.SubItems(1).Text
        txtFieldLinks_FormatString.Text = item.SubItems(2).Text
        UnloadObject(item)
    End Sub

    Private Sub cmdRemoveFieldLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveFieldLink.Click
        If lstFieldLinks.SelectedItems.Count <> 1 Then Exit Sub
        If MsgBox("Are you sure you wish to delete this link?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            ' The slot is reset rather than removed from the array, so FieldLinkCount and the
            ' indices held in other rows' Tags stay valid.
            FieldLinks(CInt(lstFieldLinks.SelectedItems(0).Tag)) = Nothing

            ' The row is removed directly instead of rebuilding the list. The button is disabled
            ' below whatever the answer.
            lstFieldLinks.Items.Remove(lstFieldLinks.SelectedItems(0))
        End If

        Me.cmdRemoveFieldLink.Enabled = False
    End Sub

#End Region

End Class
