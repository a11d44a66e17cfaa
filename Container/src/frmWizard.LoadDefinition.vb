' Restores a saved export definition into the wizard's controls and shared arrays, and returns
' whether the load succeeded. LoadExportDefinition finds the definition's three files (.main,
' .source and .dest) in a definitions folder beside the application. It clears the previous
' configuration, then reads the main file line by line as KEY:value pairs, sending each key to its
' control, array or collection. The source and export lines pass their own files to ImportControl
' and ExportControl and then connect them; a failure there closes the file and sends the wizard
' back to the matching frame. After the read, export fields and enhancement rules are reordered to
' the saved order, and the naming, folder and field link lists are redrawn, while CreateHandles
' gives every control in a tree its window handle before source settings load.
Imports MigrationMaster.modCommon

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    Public Function LoadExportDefinition(ByVal DefName As String) As Boolean
        ' The form is locked and shows a wait cursor for the whole load; each Return path below
        ' sets Enabled and Cursor back before leaving, so a new exit must do the same or the
        ' wizard stays frozen.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Dim index, field As Integer
        ' Holds the saved export field names in file order, 101 slots to start, grown by 100 when
        ' full; the reorder pass after the read uses them.
        Dim fields(100) As String
        Dim numfields As Integer = 0
        ' Holds the Tag values of the enabled enhancement rules in the order the file lists them.
        ' It stays Nothing until an ENHANCEMENTRULES or ENHANCEMENTRULE line sizes it.
        Dim enh() As Integer
        Dim enhcount As Integer = 0
        Dim currentdir As String = My.Application.Info.DirectoryPath
        ' A trailing backslash is trimmed first so it is not doubled: a directory of "App\" and
        ' one of "App" both give "App\definitions".
        Dim definition As String = currentdir.TrimEnd(CChar("\")) & "\definitions"

        'Create definitions directory if it does not exists.
        If System.IO.Directory.Exists(definition) = False Then
            ' Creating the folder here means a first run with no saved definitions still reaches
            ' the file check below and fails there with a logged message instead of a directory
            ' error.
            System.IO.Directory.CreateDirectory(definition)
        End If

        'Confirm if the selected definition exists.
        definition &= "\" & DefName
        ' A name given in another case, as the command line passes it, finds the saved files.
        definition = clsStartup.MatchPathCase(definition & ".main")
        ' Removes the five characters of ".main" so that definition becomes the bare base path and
        ' the three suffixes can be added back to it.
        definition = definition.Substring(0, definition.Length - 5)
        ' All three files must exist. They are checked in the order main, source, dest, and only
        ' the first missing one is logged.
        If My.Computer.FileSystem.FileExists(definition & ".main") = False Then
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            clsStartup.LogEvent("Exception occured loading definition:  Main settings does not exist.", clsStartup.LogLevel.ErrorOnly)
            Return False
        ElseIf My.Computer.FileSystem.FileExists(definition & ".source") = False Then
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            clsStartup.LogEvent("Exception occured loading definition:  Source settings does not exist.", clsStartup.LogLevel.ErrorOnly)
            Return False
        ElseIf My.Computer.FileSystem.FileExists(definition & ".dest") = False Then
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            clsStartup.LogEvent("Exception occured loading definition:  Destination settings does not exist.", clsStartup.LogLevel.ErrorOnly)
            Return False
        End If

        'Clear configuration
        FileNames_Count = 0
        ' The reset runs before any file reading, so nothing from a previously loaded definition
        ' survives into this one; keys missing from the file leave these controls at their cleared
        ' state.
        FolderNames_Count = 0
        ClearFileNameData()
        ClearFolderNameData()
        lstSortFields.Items.Clear()
        txtSortFieldName.Items.Clear()
        optApplySingleSort.Checked = False
        ' FieldLinks starts with 11 empty slots; a FIELDLINKCOUNT line replaces it with an array
        ' of the saved size.
        ReDim FieldLinks(10)
        FieldLinkCount = 0

        ' Enhancement rules are only unchecked, not removed; matching ENHANCEMENTRULE lines check
        ' them again below.
        For Each item As ListViewItem In lstEnhancementRules.Items
            item.Checked = False
        Next

        ' Converter options and every converter and sub-converter check box are cleared;
        ' CONVERTEROPTION lines rebuild both.
        ConversionOptions.Clear()
        If tvConverters.Nodes.Count > 0 Then
            For Each node As TreeNode In tvConverters.Nodes
                node.Checked = False
                For Each subnode As TreeNode In node.Nodes
                    subnode.Checked = False
                Next
            Next
        End If

        ' Export field items stay in the list but lose their checks; EXPORTFIELD lines check the
        ' saved ones again.
        For exportcount As Integer = 0 To lstExportFields.Items.Count - 1
            lstExportFields.SetItemChecked(exportcount, False)
        Next

        Dim temp As String = ""
        Dim freefilenum As Integer = 0
        If System.IO.File.Exists(definition & ".main") Then
            freefilenum = FreeFile()
            FileOpen(freefilenum, definition & ".main", OpenMode.Input, OpenAccess.Read)

            Try
                temp = LineInput(freefilenum)
                ' The first line must equal the expected header exactly; any other first line
                ' rejects the whole file before any setting is applied.
                If temp = "Migration Master Premium Settings File. Version 1.0" = False Then
                    'Conf is corrupt file. Doesn't match. Ignore...
                    FileClose(freefilenum)
                    MsgBox("The saved definition file is corrupt. Cannot load these settings.")
                    Me.Enabled = True
                    Me.Cursor = Cursors.Default
                    Return False
                End If

                'Loop through file.
                While EOF(freefilenum) = False
                    'Placing the input in temp so we can split it into a string array.
                    temp = LineInput(freefilenum)
                    ' The split stops at the first colon, so a value may itself hold colons, as
                    ' the ENHANCEMENTRULE, REXPORT_ON and CONVERTEROPTION values do. A key that
                    ' matches no Case is skipped.
                    Dim arTemp() As String = temp.Split(New Char() {CChar(":")}, 2)
                    Select Case arTemp(0).ToUpper
                        ' The source model line selects the source system, loads the .source file
                        ' into ImportControl and connects it. Any failure closes the main file and
                        ' returns the wizard to frame 1 so the user can fix the source settings.
                        Case "SOURCEMODEL" 'SOURCEMODEL
                            lstSourceSystem.Text = arTemp(1)
                            ' The plug-in's panel is hidden on this frame, and under Mono a list
                            ' keeps the selection its settings make only once it has a handle.
                            CreateHandles(frmSystemConnection)
                            ' A False result and a thrown exception end the same way; only the
                            ' exception is also written to the log with its stack trace.
                            Try
                                If ImportControl.LoadSettings(definition & ".source") = False Then
                                    MsgBox("Source model failed to load saved settings.")
                                    FileClose(freefilenum)
                                    CurrentFrame = 1
                                    Me.Enabled = True
                                    Me.Cursor = Cursors.Default
                                    ShowFrame()
                                    Return False
                                End If
                            Catch ex As Exception
                                clsStartup.LogEvent("Exception occurred trying to load source settings. Description=" & ex.Message & vbNewLine & ex.StackTrace, clsStartup.LogLevel.ErrorOnly)
                                MsgBox("Source model failed to load saved settings. Description=" & ex.Message)
                                FileClose(freefilenum)
                                CurrentFrame = 1
                                Me.Enabled = True
                                Me.Cursor = Cursors.Default
                                ShowFrame()
                                Return False
                            End Try

                            'Check the connection status.  If it is not connected then stop.
                            If ImportControl.Connect = False Then
                                FileClose(freefilenum)
                                MsgBox("The source model failed to connect. Please check your settings.")
                                CurrentFrame = 1
                                Me.Enabled = True
                                Me.Cursor = Cursors.Default
                                ShowFrame()
                                Return False
                            End If
                            ' This runs only after a successful connection, so
                            ' SetupSourceControlProperties always sees a connected source.
                            SetupSourceControlProperties()
                        ' Mirrors the source branch for the destination: it loads .dest into
                        ' ExportControl and connects it. Failures go back to frame 2, and on
                        ' success the destination and field linking fields are loaded.
                        Case "EXPORTMODEL"
                            lstExportModel.Text = arTemp(1)
                            Try
                                If ExportControl.LoadSettings(definition & ".dest") = False Then
                                    MsgBox("Export model failed to load its saved settings. Please check these.")
                                    FileClose(freefilenum)
                                    Me.Enabled = True
                                    Me.Cursor = Cursors.Default
                                    cmdBack.Enabled = True
                                    CurrentFrame = 2
                                    ShowFrame()
                                    Return False
                                End If
                            Catch ex As Exception
                                clsStartup.LogEvent("Exception occurred trying to load destination settings. Description=" & ex.Message & vbNewLine & ex.StackTrace, clsStartup.LogLevel.ErrorOnly)
                                MsgBox("Export model failed to load saved settings. Description=" & ex.Message)
                                FileClose(freefilenum)
                                CurrentFrame = 2
                                Me.Enabled = True
                                Me.Cursor = Cursors.Default
                                ShowFrame()
                                Return False
                            End Try

                            'Connect the export control
                            If ExportControl.Connect = False Then
                                MsgBox("The export model failed to connect. Please check these settings.")
                                FileClose(freefilenum)
                                Me.Enabled = True
                                Me.Cursor = Cursors.Default
                                CurrentFrame = 2
                                ShowFrame()
                                Return False
                            End If
                            LoadDestinationFields()

                            'Setup field linking for our fields
                            LoadFieldLinkingFields()

                        Case "CREATEMEDIAFOLDERS"
                            ' CBool accepts "True"/"False" or numeric text; any other value
                            ' throws, and the outer handler then fails the whole load.
                            optCreateMediaFolders.Checked = CBool(arTemp(1).Trim)
                        Case "EXPORTEACHINDEXSEPERATELY"
                            optExportEachIndexSeperatly.Checked = CBool(arTemp(1).Trim)
                        Case "EXPORTEACHVERSIONSEPERATELY"
                            optExportEachVersionSeperate.Checked = CBool(arTemp(1).Trim)
                        Case "HANDLEUNKNOWNFILETYPESASTEXT"
                            optHandleUnknownTypesAsText.Checked = CBool(arTemp(1).Trim)
                        Case "CREATEOCR"
                            optCreateOCR.Checked = CBool(arTemp(1).Trim)
                        Case "OCR-KEEPIMAGES"
                            optOcr_KeepImages.Checked = CBool(arTemp(1).Trim)
                            ' The two radio options are kept opposite, so exactly one of them ends
                            ' up checked whatever the saved value is.
                            optOcr_DontKeepImages.Checked = Not optOcr_KeepImages.Checked
                        Case "OCRLANGUAGE"
                            txtOcr_Language.Text = arTemp(1)
                        Case "OCRSOURCEFORMAT"
                            txtOcr_SourceFormat.Text = arTemp(1)
                        Case "OCREXPORTFORMAT"
                            txtOcr_OutputFormat.Text = arTemp(1)
                        Case "OCREXTENSION"
                            txtOcrExtension.Text = arTemp(1)
                        Case "ONLYRELEASEOCR"
                            optOnlyReleaseOcrVersion.Checked = CBool(arTemp(1).Trim)
                        Case "CONTINUEONERRORS"
                            optContinueOnErrors.Checked = CBool(arTemp(1).Trim)
                        Case "SKIPSINGLEPAGEDOCUMENTS"
                            optSkipSinglePageDocuments.Checked = CBool(arTemp(1).Trim)
                        Case "SKIPDUPLICATEDUNIQUEIDS"
                            optCheckForDuplicateDocIds.Checked = CBool(arTemp(1).Trim)
                        Case "MEDIAFOLDERSIZE"
                            ' The saved text is read as a Double and then stored in the control as
                            ' a Decimal.
                            txtMediaFolderSize.Value = CDec(CDbl(arTemp(1).Trim))
                        Case "OUTPUTFOLDER"
                            txtOutputFolder.Text = arTemp(1)
                        Case "ENHANCEMENTRULES"
                            'we have how many conversions are active. Lets dim our array.
                            ReDim enh(CInt(arTemp(1)))
                        Case "ENHANCEMENTRULE"
                            ' If no count line came first, 101 slots are made so rule lines still
                            ' have room.
                            If enh Is Nothing = True Then ReDim enh(100)
                            ' The value is split again on colons and only its second part, the
                            ' rule name, is used. The name is matched to a list item's text
                            ' without regard to case.
                            Dim enhline() As String = arTemp(1).Split(CChar(":"))
                            Dim enhfound As Boolean = False
                            For Each item As ListViewItem In lstEnhancementRules.Items
                                If item.Text.ToUpper = enhline(1).ToUpper Then
                                    'Found it. Set it to active.
                                    lstEnhancementRules.Items(item.Index).Checked = True

                                    'Lets add it
                                    enh(enhcount) = CInt(item.Tag)
                                    enhcount += 1
                                    enhfound = True
                                    Exit For
                                End If
                            Next

                            'If the enhancment applied was not found, then notify the user.
                            If enhfound = False Then
                                Dim tempError As String = "There was a conversion selected for this export, but it no longer exists."
                                tempError &= vbNewLine & "The conversion that was saved had the following name:"
                                tempError &= vbNewLine & enhline(1)
                                'Show an error.
                                MsgBox(tempError)
                                UnloadObject(tempError)
                            End If
                            UnloadObject(enhline)
                            UnloadObject(enhfound)
                        ' Every EXPORTFIELD value is recorded in fields, in file order, whether or
                        ' not it matched a list item; the reorder pass after the read depends on
                        ' that order.
                        Case "EXPORTFIELD"
                            'check to see if the field has already been added to list
                            If arTemp(1).Chars(0) = Chr(250) Then
                                lstExportFields.Items.Add(arTemp(1))
                                lstExportFields.SetItemChecked(lstExportFields.Items.Count - 1, True)
                                GoTo cn_exportfield
                            End If

                            ' An existing item is matched without regard to case and checked; the
                            ' GoTo skips the rest of the search once a match is found.
                            For field = 0 To lstExportFields.Items.Count - 1
                                If lstExportFields.Items(field).ToString.ToUpper = arTemp(1).ToUpper Then
                                    lstExportFields.SetItemChecked(field, True)
                                    GoTo cn_exportfield
                                End If
                            Next
cn_exportfield:
                            fields(numfields) = arTemp(1)
                            numfields += 1
                            ' Grows the buffer before the next write: when numfields reaches 101,
                            ' fields is redimmed to (201), so 202 slots, keeping its contents.
                            If numfields >= fields.Length Then
                                ReDim Preserve fields(numfields + 100)
                            End If
                        ' The value is "name|order", split into two parts. With multi-field
                        ' sorting each line adds a row. Otherwise a non-empty name sets the single
                        ' sort, and a later SORTFIELD line overwrites an earlier one.
                        Case "SORTFIELD"
                            'since we only have 1 here. Im going to split it into the field and the order it is sorting.
                            Dim sortData() As String = arTemp(1).Split(New Char() {CChar("|")}, 2)

                            'Apply Sort Fields
                            If ImportControl.SupportsMultiFieldSorting = True Then
                                Dim multiLVI As ListViewItem = New ListViewItem(sortData(0))
                                multiLVI.SubItems.Add(sortData(1))
                                lstSortFields.Items.Add(multiLVI)
                            ElseIf sortData(0).Length > 0 Then
                                optApplySingleSort.Checked = True
                                txtSortFieldName.Text = sortData(0)

                                ' Only "ascending", after trimming and lowering, picks ascending;
                                ' any other order text, including blank, selects descending.
                                Select Case sortData(1).ToLower.Trim
                                    Case "ascending"
                                        optSortAscending.Checked = True
                                    Case Else
                                        optSortDescending.Checked = True
                                End Select
                            End If
                        Case "EXPORTFIELDFORMAT"
                            ' The value is "field|property|value". Several lines for one field
                            ' build up a single IndexFieldFormat: the existing entry is taken out,
                            ' changed and added back under the same key.
                            Dim formatData() As String = arTemp(1).Split(New Char() {CChar("|")}, 3)

                            'Create Object to put data into.
                            Dim curFormat As New IndexFieldFormat

                            'Look up object and remove it if it is in the system.
                            If colFieldFormatting.Contains(formatData(0)) = True Then
                                'We found a match. Lets remove it so we can overwrite it.
                                curFormat = CType(colFieldFormatting(formatData(0)), IndexFieldFormat)
                                colFieldFormatting.Remove(formatData(0))
                            End If
                            curFormat.FieldName = formatData(0)

                            Select Case formatData(1).ToUpper
                                Case "FORMAT"
                                    ' Val gives 0 for text that does not start with a number, so a
                                    ' bad numeric value becomes 0 instead of failing the load.
                                    curFormat.intFormat = CInt(Val(formatData(2)))
                                Case "FORMATSTRING"
                                    curFormat.FormatString = formatData(2)
                                Case "TRIMMING"
                                    curFormat.intTrimField = CInt(Val(formatData(2)))
                                Case "TRIMSTART"
                                    curFormat.intTrimStart = CInt(Val(formatData(2)))
                                Case "TRIMLENGTH"
                                    curFormat.intTrimLength = CInt(Val(formatData(2)))
                            End Select

                            'Add stuff back to collection.
                            colFieldFormatting.Add(curFormat, curFormat.FieldName)

                        Case "NAMINGPARTCOUNT"
                            ' The count line must come before its NAMINGPART lines, because ReDim
                            ' without Preserve clears the array. A count of 3 makes FileNames(8),
                            ' slots 0 to 8.
                            FileNames_Count = CShort(Val(arTemp(1)))
                            ReDim FileNames(FileNames_Count + 5)
                        Case "INVALIDFILENAMEHANDLING"
                            ' Only 0 and 1 are handled; any other number leaves both radio options
                            ' as they were.
                            Select Case CInt(arTemp(1))
                                Case 0
                                    optRemoveInvalidChars.Checked = True
                                Case 1
                                    optReplaceInvalidChars.Checked = True
                            End Select
                        Case "INVALIDFILENAMECHAR"
                            txtInvalidFilenameChar.Text = arTemp(1)
                        Case "FOLDERPARTCOUNT"
                            ' Same order rule as NAMINGPARTCOUNT: it must come before the
                            ' FOLDERPART lines it sizes. A count of 2 gives slots 0 to 7.
                            FolderNames_Count = CShort(Val(arTemp(1)))
                            ReDim FolderNames(FolderNames_Count + 5)
                        Case "NAMINGPART"
                            ' The value is "index|property|value". It needs a bar that is not the
                            ' first character; an index past the array's end throws, and the outer
                            ' handler fails the load.
                            If arTemp(1).IndexOf("|") > 0 Then
                                Dim arTempS() As String = arTemp(1).Split(CChar("|"))
                                index = CInt(Val(arTempS(0)))
                                Select Case arTempS(1).ToUpper
                                    Case "PAD"
                                        FileNames(index).bPad = CBool(arTempS(2).Trim)
                                    Case "FORMATSTRING"
                                        FileNames(index).FormatString = arTempS(2)
                                    Case "FIELDID"
                                        FileNames(index).strField = arTempS(2)
                                    Case "FORMAT"
                                        FileNames(index).intFormat = CShort(Val(arTempS(2)))
                                    Case "PADLENGTH"
                                        FileNames(index).intPaddingLength = CShort(Val(arTempS(2)))
                                    Case "LEFTTRIM"
                                        FileNames(index).intLTrim = CShort(Val(arTempS(2)))
                                    Case "RIGHTTRIM"
                                        FileNames(index).intRtrim = CShort(Val(arTempS(2)))
                                    Case "TYPE"
                                        FileNames(index).intType = CShort(Val(arTempS(2)))
                                    Case "PADCHAR"
                                        FileNames(index).strPaddingChar = arTempS(2)
                                    Case "PREFIX"
                                        FileNames(index).strPrefix = arTempS(2)
                                    Case "SUFFIX"
                                        FileNames(index).strSuffix = arTempS(2)
                                    Case "VALUE"
                                        FileNames(index).strValue = arTempS(2)
                                End Select
                            Else
                                ' 2.36 Changes - No longer valid in file save. Support removed.
                            End If
                        Case "FOLDERPART"
                            ' Same "index|property|value" layout as naming parts.
                            If arTemp(1).IndexOf("|") > 0 Then
                                Dim arTempS() As String = arTemp(1).Split(CChar("|"))
                                ' Val reads the leading number, so "2|PAD|True" writes to
                                ' FolderNames(2).
                                index = CInt(Val(arTempS(0)))
                                Select Case arTempS(1).ToUpper
                                    Case "PAD"
                                        FolderNames(index).bPad = CBool(arTempS(2).Trim)
                                    Case "FORMATSTRING"
                                        FolderNames(index).FormatString = arTempS(2)
                                    Case "FIELDID"
                                        FolderNames(index).strField = arTempS(2)
                                    Case "FORMAT"
                                        FolderNames(index).intFormat = CShort(Val(arTempS(2)))
                                    Case "LEFTTRIM"
                                        FolderNames(index).intLTrim = CShort(Val(arTempS(2)))
                                    Case "PADLENGTH"
                                        FolderNames(index).intPaddingLength = CShort(Val(arTempS(2)))
                                    Case "RIGHTTRIM"
                                        FolderNames(index).intRtrim = CShort(Val(arTempS(2)))
                                    Case "TYPE"
                                        FolderNames(index).intType = CShort(Val(arTempS(2)))
                                    Case "PADCHAR"
                                        FolderNames(index).strPaddingChar = arTempS(2)
                                    Case "PREFIX"
                                        FolderNames(index).strPrefix = arTempS(2)
                                    Case "SUFFIX"
                                        FolderNames(index).strSuffix = arTempS(2)
                                    Case "VALUE"
                                        FolderNames(index).strValue = arTempS(2)
                                End Select
                            Else
                                ' 2.36 Changes - No longer valid in file save. Support removed.
                            End If
                        Case "FIELDLINKCOUNT"
                            ' ReDim FieldLinks(n) gives n + 1 slots and clears earlier links, so
                            ' the count line must come before the FIELDLINK lines.
                            FieldLinkCount = CInt(Val(arTemp(1)))
                            ReDim FieldLinks(CInt(Val(arTemp(1))))
                        Case "FIELDLINK"
                            ' The value is "index|property|value", split into at most three parts,
                            ' so a format mask may contain bars.
                            Dim fieldLinkArgs() As String = arTemp(1).Split(New Char() {CChar("|")}, 3)
                            Select Case fieldLinkArgs(1).ToUpper
                                Case "DESTFIELDID"
                                    FieldLinks(CInt(Val(fieldLinkArgs(0)))).DestFieldID = CInt(Val(fieldLinkArgs(2)))
                                Case "DESTFIELDNAME"
                                    FieldLinks(CInt(Val(fieldLinkArgs(0)))).DestFieldName = fieldLinkArgs(2)
                                Case "SOURCEFIELDID"
                                    FieldLinks(CInt(Val(fieldLinkArgs(0)))).SourceFieldID = CInt(Val(fieldLinkArgs(2)))
                                Case "SOURCEFIELDNAME"
                                    FieldLinks(CInt(Val(fieldLinkArgs(0)))).SourceFieldName = fieldLinkArgs(2)
                                Case "FORMAT"
                                    FieldLinks(CInt(Val(fieldLinkArgs(0)))).FormatMask = fieldLinkArgs(2)
                            End Select
                            ' The field link list is redrawn after every FIELDLINK line, not once
                            ' at the end.
                            UpdateFieldLinkList()
                        Case "STOREHISTORY"
                            'If we connected to the history, then check store history.  Else store history default (off).
                            If CBool(arTemp(1).Trim) = True AndAlso DocHistory Is Nothing Then
                                optStoreHistory.Checked = False
                                MsgBox("This definition had been setup to store a history, however the connection to the history database either has not been setup or is incorrect. Please reconnect to your history database and reload this configuration in order to correct this warning. " & vbNewLine & vbNewLine & "You may continue dispite this warning if you do not wish to store a history.", vbExclamation)
                            ElseIf CBool(arTemp(1).Trim) = True Then
                                optStoreHistory.Checked = True
                            Else
                                optStoreHistory.Checked = False
                            End If
                        Case "HISTORY_REEXPORT"
                            ' Only ALL, MODIFIED and NONE are recognised; any other value leaves
                            ' the re-export radio options as they were.
                            Select Case arTemp(1).ToUpper.Trim
                                Case "ALL"
                                    optReexport_Any.Checked = True
                                Case "MODIFIED"
                                    optReexport_Modified.Checked = True
                                Case "NONE"
                                    optReexport_None.Checked = True
                            End Select

                        Case "REXPORT_ON"
                            ' The value is a second "name:flag" pair, for example "PAGES:True",
                            ' which the first split on the line left whole.
                            Dim reexportData() As String = arTemp(1).Split(CChar(":"))
                            Select Case reexportData(0).ToUpper
                                Case "PAGES"
                                    optReexport_Pages.Checked = CBool(reexportData(1).Trim)
                                Case "VERSIONS"
                                    optReexport_Versions.Checked = CBool(reexportData(1).Trim)
                                Case "INDEXES"
                                    optReexport_Indexes.Checked = CBool(reexportData(1).Trim)
                            End Select
                        Case "CONVERTNONIMAGEFILES"
                            optConvertNonImageFiles.Checked = CBool(arTemp(1).Trim)
                        Case "NONIMAGEPRINTER"
                            txtTiffPrinter.SelectedItem = arTemp(1)
                        Case "PEERNETINIFILENAME"
                            txtPeerNetINIFilename.Text = Trim(arTemp(1))
                        Case "NONIMAGEALLOWCOLOR"
                            optNonImagePrinting_AllowColor.Checked = CBool(arTemp(1))
                        Case "NONIMAGEPRINT_WIDTH"
                            txtTiffPrinter_PageWidth.Value = CDec(CDbl(arTemp(1)))
                        Case "NONIMAGEPRINT_HEIGHT"
                            txtTiffPrinter_PageHeight.Value = CDec(CDbl(arTemp(1)))
                        Case "CONVERTALLNONIMAGES"
                            optExportImageFormatOfFiles.Checked = CBool(arTemp(1).Trim)
                        Case "SKIPCUSTOMCONVERTERONIMAGES"
                            optSkipConverterOnImageFiles.Checked = CBool(arTemp(1).Trim)
                        ' The value splits into at most four parts, converter:a:b:option, and the
                        ' first three form the key in ConversionOptions. A sub-node is checked,
                        ' with its parent, when parts 2 and 3 of its colon-split Tag equal parts a
                        ' and b; the converter is matched by node text without regard to case.
                        Case "CONVERTEROPTION"
                            Dim arOption() As String = arTemp(1).Split(New Char() {CChar(":")}, 4)
                            Dim optionKey As String = arOption(0) & ":" & arOption(1) & ":" & arOption(2)
                            ' _InConverterCheck is True only while these nodes are being checked
                            ' and goes back to False straight after.
                            _InConverterCheck = True
                            For Each converterNode As TreeNode In tvConverters.Nodes
                                If converterNode.Text.ToUpper = arOption(0).ToUpper Then
                                    For Each conversionNode As TreeNode In converterNode.Nodes
                                        Dim tagParts() As String = conversionNode.Tag.ToString.Split(":"c)
                                        If arOption(1) = tagParts(2) AndAlso arOption(2) = tagParts(3) Then
                                            conversionNode.Checked = True
                                            converterNode.Checked = True
                                        End If
                                    Next
                                End If
                            Next
                            _InConverterCheck = False
                            ' An option value is stored only when a fourth part exists, so a line
                            ' with three parts just checks the nodes.
                            If arOption.Length = 4 Then
                                ConversionOptions.Add(arOption(3), optionKey)
                            End If
                    End Select
                End While
                ' Leaves the Try once the loop ends; the Finally closes the file before execution
                ' continues at start.
                GoTo start
            Catch ex As Exception
                ' A conversion or index error on any line stops the whole load, even though
                ' settings from earlier lines have already been applied to the controls.
                clsStartup.LogEvent("Error loading export definition. Description: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, clsStartup.LogLevel.Standard)
                MsgBox("Error occurred while loading settings. Error: " & ex.Message)
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Return False
            Finally
                FileClose(freefilenum)
            End Try
        Else
            MsgBox("The main settings file for this definition could not be found. Cannot load these settings.")
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Return False
        End If

' Post-read phase: it runs only after a full successful read of the main file.
start:
        'Now for the fields.
        lstExportFields.BeginUpdate()
        ' Moves each saved field to its saved position. For each fields(index), the matching item
        ' is selected and the move handlers run, each call counted as shifting it one place. For
        ' example, a field saved at index 2 but found at position 0 gets two Down calls, and field
        ' rises to 2.
        For index = 0 To numfields - 1
            For field = 0 To lstExportFields.Items.Count - 1
                ' The move handlers are called with Nothing arguments right after this, so the
                ' item to move is passed only through this selection.
                lstExportFields.SelectedIndex = field
                If lstExportFields.Items(field) = fields(index) Then
                    If index = field Then Exit For
                    If index > field Then
                        'Move item down until we get it in there.
                        Do While index > field
                            lnkMoveExportField_Down_LinkClicked(Nothing, Nothing) 'manually fire the event so we don't have to make endless changes to this control
                            field += 1
                        Loop
                    Else
                        'Move it up so it matches
                        Do While index < field
                            lnkMoveExportField_Up_LinkClicked(Nothing, Nothing)
                            field -= 1
                        Loop
                    End If
                    Exit For
                End If
            Next
        Next
        lstExportFields.EndUpdate()

        'Enhancements. They need to be processed in order. Also when processing... i need the enhancement in the enhancement list that matches the ID i get from the sorted file. SO i need to match the tags, not the items.
        Try
            'sort enhancements.
            lstEnhancementRules.BeginUpdate()
            ' enh(field) is the tag of the rule that belongs at position field. The rule with
            ' that tag is searched for from position field on and moved to position field. A
            ' failure here only shows a message; the load still goes on and returns True.
            For field = 0 To enhcount - 1
                With lstEnhancementRules
                    ' Worked case: tags [5,7,9] and enh = [9,5]. At field 0, tag 5 is not 9, so 9
                    ' is found at position 2 and moved to 0, giving [9,5,7]. At field 1, tag 5
                    ' already matches.
                    If CInt(.Items(field).Tag) <> enh(field) Then
                        For enhpos As Integer = field + 1 To .Items.Count - 1
                            If CInt(.Items(enhpos).Tag) = enh(field) Then
                                Dim lstTempItem As ListViewItem = .Items(enhpos)
                                .Items.RemoveAt(enhpos)
                                .Items.Insert(field, lstTempItem)
                                UnloadObject(lstTempItem)
                                Exit For
                            End If
                        Next
                    End If
                End With
            Next
            lstEnhancementRules.EndUpdate()
        Catch ex As Exception
            lstEnhancementRules.EndUpdate()
            MsgBox("There was an error while trying to arrange the enhancement rules to the same order they where saved as.  Error: " & ex.Message)
        End Try

        UnloadObject(enh)
        UnloadObject(enhcount)

        ' The folder, naming and field link lists are redrawn from the arrays filled above, so
        ' this must stay after the read.
        RefreshFolderPartList()

        'Update our lists
        UpdateNamingList()

        'enumerate the list of fields we're going to update
        UpdateFieldLinkList()

        ' Reached only on full success; every failure returned False earlier with the form already
        ' unlocked.
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Return True
    End Function

    ''' <summary>
    ''' Walks the control tree depth-first. Reading each child's Handle creates its window handle if
    ''' it has none yet, and the local variable exists only to force that read.
    ''' </summary>
    Private Sub CreateHandles(ByVal Parent As Control)
        For Each Child As Control In Parent.Controls
            Dim Handle As IntPtr = Child.Handle
            CreateHandles(Child)
        Next
    End Sub

End Class
