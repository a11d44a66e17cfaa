' Saves the wizard's current settings as a named definition made of three files that share one
' base path in a "definitions" folder beside the application. The import and export plug-ins write
' the ".source" and ".dest" files themselves, and this form writes the ".main" file. The save
' handler checks the name first. If a definition with the same name exists and the user agrees to
' overwrite it, its old files are deleted. Each plug-in then saves, and only after both succeed is
' the main file opened. The main file is plain text with one "Key:value" entry per line, built
' from form controls and from form-level collections such as naming parts, folder parts, field
' formats, field links and conversion options.
Imports System.Data.Odbc
Imports System.io
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Imports System.Globalization.CultureInfo


Imports MigrationMaster

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole save in a fixed order: validate the name, resolve the path, clear an
    ''' overwritten definition, save the plug-in settings, write the main file, then update the name
    ''' lists. Any failure before the main file is opened exits with a message and writes no ".main"
    ''' file.
    ''' </summary>
    Private Sub btnSaveDefinition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveDefinition.Click
        Dim tmpFilename As String
        Dim hFile As Integer
        Dim strTempString As String
        Dim intI As Integer
        Dim intJ As Integer
        Dim lviItem As ListViewItem
        Dim lviSortItem As ListViewItem
        Dim strEnhancementRuleKey As String
        Dim converterNode As TreeNode
        Dim conversionNode As TreeNode
        Dim strParts() As String
        Dim strID As String
        Dim tmpFieldFormat As IndexFieldFormat
        Dim intK As Integer
        Dim blnInvalid As Boolean

        ' An empty name stops the save before any folder or file is touched.
        If lstSaveDefinitionName.Text = "" Then
            MsgBox("You must specify a name to save the settings as.")
            Exit Sub
        End If

        blnInvalid = False
        ' The name becomes the base of three file names, so the characters Windows forbids in file
        ' names are rejected here. Each test only sets the flag, so a single message covers any
        ' mix of bad characters.
        If lstSaveDefinitionName.Text.Contains("\") = True Then blnInvalid = True
        If lstSaveDefinitionName.Text.Contains("/") = True Then blnInvalid = True
        If lstSaveDefinitionName.Text.Contains(":") = True Then blnInvalid = True
        If lstSaveDefinitionName.Text.Contains("*") = True Then blnInvalid = True
        If lstSaveDefinitionName.Text.Contains("?") = True Then blnInvalid = True
        If lstSaveDefinitionName.Text.Contains("""") = True Then blnInvalid = True
        If lstSaveDefinitionName.Text.Contains("<") = True Then blnInvalid = True
        If lstSaveDefinitionName.Text.Contains(">") = True Then blnInvalid = True
        If lstSaveDefinitionName.Text.Contains("|") = True Then blnInvalid = True

        If blnInvalid = True Then
            MsgBox("The definition name cannot contain any of the following characters: \ / * ? : | < > """)
            ' The focus and selection let the user type over the rejected name straight away.
            lstSaveDefinitionName.Focus()
            lstSaveDefinitionName.SelectAll()
            Exit Sub
        End If

        ' TrimEnd keeps a directory path that already ends in a backslash from producing a doubled
        ' separator before "definitions". The folder is created on first use.
        tmpFilename = (My.Application.Info.DirectoryPath.TrimEnd("\") & "\definitions")
        If Directory.Exists(tmpFilename) = False Then Directory.CreateDirectory(tmpFilename)
        ' From here tmpFilename is the base path with no extension; ".source", ".main" and ".dest"
        ' are appended wherever a file is needed.
        tmpFilename = tmpFilename & "\" & lstSaveDefinitionName.Text

        ' The match ignores case, as Windows file names do, so saving "Daily" over an existing
        ' "daily" targets the same files. Answering No exits with nothing written, while Yes
        ' deletes the old files before any new ones are written.
        For Each strTempString In lstExportDefinitions.Items
            If strTempString.ToLower = lstSaveDefinitionName.Text.ToLower Then
                If MsgBox("A definition with the name of [" & strTempString & "] already exists. Do you wish to overwrite?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                'We need to delete the files for this definition
                If My.Computer.FileSystem.FileExists(tmpFilename & ".source") = True Then My.Computer.FileSystem.DeleteFile(tmpFilename & ".source")
                If My.Computer.FileSystem.FileExists(tmpFilename & ".main") = True Then My.Computer.FileSystem.DeleteFile(tmpFilename & ".main")
                If My.Computer.FileSystem.FileExists(tmpFilename & ".dest") = True Then My.Computer.FileSystem.DeleteFile(tmpFilename & ".dest")
                Exit For 'We found what we are looking for we can stop searching.
            End If
        Next
        clsStartup.LogEvent("Saving settings for defintion: " & tmpFilename, clsStartup.LogLevel.Debugging)

        'First we need to save the definitions for the plug-ins
        If ImportControl.SaveSettings(tmpFilename & ".source") = False Then
            ' LastError is read from the plug-in so the message carries the plug-in's own reason
            ' for failing.
            MsgBox("Failed to save source settings. Description: " & ImportControl.LastError)
            Exit Sub
        End If
        If ExportControl.SaveSettings(tmpFilename & ".dest") = False Then
            MsgBox("Failed to save destination settings. Description: " & ExportControl.LastError)
            Exit Sub
        End If

        ' FreeFile returns an unused file number, and OpenMode.Output creates or truncates the
        ' file. Print adds no line break of its own, which is why every entry ends with vbNewLine.
        hFile = FreeFile()
        FileOpen(hFile, tmpFilename & ".main", OpenMode.Output)
        ' The header line is written first, ahead of every setting.
        Print(hFile, "Migration Master Premium Settings File. Version 1.0" & vbNewLine)

        Print(hFile, "SourceModel:" & lstSourceSystem.Text & vbNewLine)
        Print(hFile, "ExportModel:" & lstExportModel.Text & vbNewLine)

        ' A Boolean joined to a string with & becomes "True" or "False", the same text the entries
        ' that call ToString produce.
        Print(hFile, "ConvertNonImageFiles:" & optConvertNonImageFiles.Checked & vbNewLine)
        Print(hFile, "NonImagePrinter:" & txtTiffPrinter.Text & vbNewLine)
        Print(hFile, "PeerNetINIFilename:" & txtPeerNetINIFilename.Text & vbNewLine)
        Print(hFile, "NonImagePrint_Width:" & txtTiffPrinter_PageWidth.Value.ToString & vbNewLine)
        Print(hFile, "NonImagePrint_Height:" & txtTiffPrinter_PageHeight.Value.ToString & vbNewLine)
        Print(hFile, "NonImageAllowColor:" & optNonImagePrinting_AllowColor.Checked.ToString & vbNewLine)
        Print(hFile, "ConvertAllNonImages:" & optExportImageFormatOfFiles.Checked & vbNewLine)
        Print(hFile, "SkipCustomConverterOnImages:" & optSkipConverterOnImageFiles.Checked & vbNewLine)

        Print(hFile, "CreateMediaFolders:" & optCreateMediaFolders.Checked & vbNewLine)
        Print(hFile, "CreateOCR:" & optCreateOCR.Checked.ToString & vbNewLine)
        Print(hFile, "OCRLanguage:" & txtOcr_Language.Text & vbNewLine)
        Print(hFile, "OCRSourceFormat:" & txtOcr_SourceFormat.Text & vbNewLine)
        Print(hFile, "OCRExportFormat:" & txtOcr_OutputFormat.Text & vbNewLine)
        Print(hFile, "OCRExtension:" & txtOcrExtension.Text & vbNewLine)
        Print(hFile, "OnlyReleaseOCR:" & optOnlyReleaseOcrVersion.Checked.ToString & vbNewLine)
        Print(hFile, "OCR-KeepImages:" & optOcr_KeepImages.Checked & vbNewLine)

        Print(hFile, "ExportEachIndexSeperately:" & optExportEachIndexSeperatly.Checked & vbNewLine)
        Print(hFile, "ExportEachVersionSeperately:" & optExportEachVersionSeperate.Checked & vbNewLine)
        Print(hFile, "MediaFolderSize:" & txtMediaFolderSize.Value.ToString & vbNewLine)
        ' These four entries put a space between the colon and the value, unlike the others. IIf
        ' gives the same "True"/"False" text as a direct conversion.
        Print(hFile, "HandleUnknownFileTypesAsText: " & IIf(optHandleUnknownTypesAsText.Checked, "True", "False") & vbNewLine)
        Print(hFile, "ContinueOnErrors: " & IIf(optContinueOnErrors.Checked, "True", "False") & vbNewLine)
        Print(hFile, "SkipSinglePageDocuments: " & IIf(optSkipSinglePageDocuments.Checked, "True", "False") & vbNewLine)
        Print(hFile, "SkipDuplicatedUniqueIDs: " & IIf(optCheckForDuplicateDocIds.Checked, "True", "False") & vbNewLine)


        ' The handling mode is stored as a code: 0 for removing invalid characters and 1 for
        ' replacing them. The replacement character is written only in replace mode.
        Print(hFile, "InvalidFilenameHandling:")
        If optRemoveInvalidChars.Checked = True Then
            Print(hFile, "0" & vbNewLine)
        ElseIf optReplaceInvalidChars.Checked = True Then
            Print(hFile, "1" & vbNewLine)
            Print(hFile, "InvalidFilenameChar:" & txtInvalidFilenameChar.Text & vbNewLine)
        End If
        Print(hFile, "OutputFolder:" & txtOutputFolder.Text & vbNewLine)

        ' The count comes before the parts. Each part then takes twelve lines of the form
        ' "NamingPart:index|property|value", for example "NamingPart:0|Prefix|INV-" for a first
        ' part whose prefix is "INV-". A count of zero writes only the count line.
        Print(hFile, "NamingPartCount:" & FileNames_Count.ToString & vbNewLine)
        For intI = 0 To FileNames_Count - 1
            Print(hFile, "NamingPart:" & intI.ToString & "|Pad|" & FileNames(intI).bPad.ToString & vbNewLine)
            Print(hFile, "NamingPart:" & intI.ToString & "|FormatString|" & FileNames(intI).FormatString & vbNewLine)
            Print(hFile, "NamingPart:" & intI.ToString & "|FieldID|" & FileNames(intI).strField & vbNewLine)
            Print(hFile, "NamingPart:" & intI.ToString & "|Format|" & FileNames(intI).intFormat.ToString & vbNewLine)
            Print(hFile, "NamingPart:" & intI.ToString & "|LeftTrim|" & FileNames(intI).intLTrim.ToString & vbNewLine)
            Print(hFile, "NamingPart:" & intI.ToString & "|PadLength|" & FileNames(intI).intPaddingLength.ToString & vbNewLine)
            Print(hFile, "NamingPart:" & intI.ToString & "|RightTrim|" & FileNames(intI).intRtrim.ToString & vbNewLine)
            Print(hFile, "NamingPart:" & intI.ToString & "|Type|" & FileNames(intI).intType.ToString & vbNewLine)
            Print(hFile, "NamingPart:" & intI.ToString & "|PadChar|" & FileNames(intI).strPaddingChar & vbNewLine)
            Print(hFile, "NamingPart:" & intI.ToString & "|Prefix|" & FileNames(intI).strPrefix & vbNewLine)
            Print(hFile, "NamingPart:" & intI.ToString & "|Suffix|" & FileNames(intI).strSuffix & vbNewLine)
            Print(hFile, "NamingPart:" & intI.ToString & "|Value|" & FileNames(intI).strValue & vbNewLine)
        Next
        ' Folder parts use the same twelve-property layout as the naming parts, with "FolderPart"
        ' as the key.
        Print(hFile, "FolderPartCount:" & FolderNames_Count.ToString & vbNewLine)
        For intJ = 0 To FolderNames_Count - 1
            Print(hFile, "FolderPart:" & intJ.ToString & "|Pad|" & FolderNames(intJ).bPad.ToString & vbNewLine)
            Print(hFile, "FolderPart:" & intJ.ToString & "|FormatString|" & FolderNames(intJ).FormatString & vbNewLine)
            Print(hFile, "FolderPart:" & intJ.ToString & "|FieldID|" & FolderNames(intJ).strField & vbNewLine)
            Print(hFile, "FolderPart:" & intJ.ToString & "|Format|" & FolderNames(intJ).intFormat.ToString & vbNewLine)
            Print(hFile, "FolderPart:" & intJ.ToString & "|LeftTrim|" & FolderNames(intJ).intLTrim.ToString & vbNewLine)
            Print(hFile, "FolderPart:" & intJ.ToString & "|PadLength|" & FolderNames(intJ).intPaddingLength.ToString & vbNewLine)
            Print(hFile, "FolderPart:" & intJ.ToString & "|RightTrim|" & FolderNames(intJ).intRtrim.ToString & vbNewLine)
            Print(hFile, "FolderPart:" & intJ.ToString & "|Type|" & FolderNames(intJ).intType.ToString & vbNewLine)
            Print(hFile, "FolderPart:" & intJ.ToString & "|PadChar|" & FolderNames(intJ).strPaddingChar & vbNewLine)
            Print(hFile, "FolderPart:" & intJ.ToString & "|Prefix|" & FolderNames(intJ).strPrefix & vbNewLine)
            Print(hFile, "FolderPart:" & intJ.ToString & "|Suffix|" & FolderNames(intJ).strSuffix & vbNewLine)
            Print(hFile, "FolderPart:" & intJ.ToString & "|Value|" & FolderNames(intJ).strValue & vbNewLine)
        Next

        ' Only checked rules are counted and written. Each line holds the rule's Tag and then its
        ' display text, separated by a colon.
        Print(hFile, "EnhancementRules:" & lstEnhancementRules.CheckedItems.Count.ToString & vbNewLine)
        For Each lviItem In lstEnhancementRules.CheckedItems
            Print(hFile, "EnhancementRule:" & lviItem.Tag & ":" & lviItem.Text & vbNewLine)
        Next

        ' When the import plug-in supports sorting on several fields, every row of the sort list
        ' is saved with its field name and the direction from its second column. Otherwise at most
        ' one SORTFIELD line is written, and only if the single-sort option is checked.
        If ImportControl.SupportsMultiFieldSorting = True Then
            For Each lviSortItem In lstSortFields.Items
                Print(hFile, "SORTFIELD:" & lviSortItem.Text & "|" & lviSortItem.SubItems(1).Text & vbNewLine)
            Next
        Else
            If optApplySingleSort.Checked = True Then
                Print(hFile, "SORTFIELD:" & txtSortFieldName.Text & "|" & IIf(optSortAscending.Checked, "ascending", "descending") & vbNewLine)
            End If
        End If

        ' Options are written only for a checked conversion under a checked converter. The
        ' converter node's Tag is split on colons, and its second part indexes Converters. An
        ' instance is created just to read its Name and is then unloaded.
        If ConversionOptions Is Nothing = False Then
            'Save the conversion options
            For Each converterNode In tvConverters.Nodes
                If converterNode.Checked = True Then
                    For Each conversionNode In converterNode.Nodes
                        If conversionNode.Checked = True Then
                            strParts = converterNode.Tag.ToString.Split(":")
                            tmpConverterDll = PluginServices.CreateInstance(Converters(CInt(strParts(1))))
                            'Split again so we can get just the version number ...
                            strParts = Nothing
                            strParts = conversionNode.Tag.ToString.Split(":")
                            ' The key is the upper-cased converter name followed by the third and
                            ' fourth colon-separated parts of the conversion Tag. For a converter
                            ' named "Pdf" and a Tag "a:b:tif:300", the key is "PDF:TIF:300".
                            strID = tmpConverterDll.Name.ToUpper & ":" & strParts(2).ToUpper & ":" & strParts(3).ToUpper
                            UnloadObject(tmpConverterDll)
                            UnloadObject(strParts)
                            ' A stored option value is appended after the key. A conversion with
                            ' no stored option is still written as the bare key.
                            If ConversionOptions.Contains(strID) Then
                                Print(hFile, "ConverterOption:" & strID & ":" & ConversionOptions(strID) & vbNewLine)
                            Else
                                Print(hFile, "ConverterOption:" & strID & vbNewLine)
                            End If

                        End If
                    Next
                End If
            Next
        End If

        ' Only checked export fields are saved, with their count written first.
        Print(hFile, "ExportFieldCount:" & lstExportFields.CheckedItems.Count.ToString & vbNewLine)
        For Each strTempString In lstExportFields.CheckedItems
            Print(hFile, "ExportField:" & strTempString & vbNewLine)
        Next

        ' Every entry in colFieldFormatting gets five lines keyed by the field name: format code,
        ' format string, trimming mode, trim start and trim length.
        For Each tmpFieldFormat In colFieldFormatting
            Print(hFile, "ExportFieldFormat:" & tmpFieldFormat.FieldName & "|Format|" & tmpFieldFormat.intFormat.ToString & vbNewLine)
            Print(hFile, "ExportFieldFormat:" & tmpFieldFormat.FieldName & "|FormatString|" & tmpFieldFormat.FormatString.ToString & vbNewLine)
            Print(hFile, "ExportFieldFormat:" & tmpFieldFormat.FieldName & "|Trimming|" & tmpFieldFormat.intTrimField.ToString & vbNewLine)
            Print(hFile, "ExportFieldFormat:" & tmpFieldFormat.FieldName & "|TrimStart|" & tmpFieldFormat.intTrimStart.ToString & vbNewLine)
            Print(hFile, "ExportFieldFormat:" & tmpFieldFormat.FieldName & "|TrimLength|" & tmpFieldFormat.intTrimLength.ToString & vbNewLine)
        Next

        ' The count written is FieldLinkCount, but a link missing its source or destination name
        ' writes no lines. The indexes in the file can therefore have gaps; for example, with a
        ' count of 3 and link 1 blank, only links 0 and 2 appear.
        Print(hFile, "FieldLinkCount:" & FieldLinkCount.ToString & vbNewLine)
        For intK = 0 To FieldLinkCount - 1
            If FieldLinks(intK).DestFieldName Is Nothing = False AndAlso FieldLinks(intK).DestFieldName.Length > 0 AndAlso FieldLinks(intK).SourceFieldName Is Nothing = False AndAlso FieldLinks(intK).SourceFieldName.Length > 0 Then
                Print(hFile, "FieldLink:" & intK & "|DestFieldID|" & FieldLinks(intK).DestFieldID.ToString & vbNewLine)
                Print(hFile, "FieldLink:" & intK & "|DestFieldName|" & FieldLinks(intK).DestFieldName & vbNewLine)
                Print(hFile, "FieldLink:" & intK & "|SourceFieldID|" & FieldLinks(intK).SourceFieldID.ToString & vbNewLine)
                Print(hFile, "FieldLink:" & intK & "|SourceFieldName|" & FieldLinks(intK).SourceFieldName & vbNewLine)
                Print(hFile, "FieldLink:" & intK & "|Format|" & FieldLinks(intK).FormatMask.ToString & vbNewLine)
            End If
        Next

        ' The re-export mode is saved as All, Modified or None. Only Modified adds "Rexport_On"
        ' lines, and only for the pages, versions or indexes options that are checked.
        Print(hFile, "StoreHistory:" & optStoreHistory.Checked.ToString & vbNewLine)
        If optReexport_Any.Checked = True Then
            Print(hFile, "History_Reexport:All" & vbNewLine)
        ElseIf optReexport_Modified.Checked = True Then
            Print(hFile, "History_Reexport:Modified" & vbNewLine)
            If optReexport_Pages.Checked = True Then Print(hFile, "Rexport_On:Pages:True" & vbNewLine)
            If optReexport_Versions.Checked = True Then Print(hFile, "Rexport_On:Versions:True" & vbNewLine)
            If optReexport_Indexes.Checked = True Then Print(hFile, "Rexport_On:Indexes:True" & vbNewLine)
        ElseIf optReexport_None.Checked = True Then
            Print(hFile, "History_Reexport:None" & vbNewLine)
        End If

        ' The file is closed before the lists are updated, so it is complete by the time the name
        ' appears as a saved definition.
        FileClose(hFile)
        ' A new name joins frame 0's list, above the "New Definition" entry that stays last.
        If lstExportDefinitions.FindStringExact(lstSaveDefinitionName.Text) < 0 Then
            ' FindStringExact ignores case, so a name that differs from an existing entry only in
            ' case is not added a second time. The name also goes into this combo's own list so it
            ' can be picked again.
            lstExportDefinitions.Items.Insert(lstExportDefinitions.Items.Count - 1, lstSaveDefinitionName.Text)
            lstSaveDefinitionName.Items.Add(lstSaveDefinitionName.Text)
        End If

        ' The confirmation is shown only after the plug-in files and the main file have all been
        ' written.
        MsgBox("Settings have been saved.")
    End Sub

End Class
