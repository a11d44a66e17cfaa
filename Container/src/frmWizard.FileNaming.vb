' Builds the output folder path for each exported document, loads the chosen export plugin, keeps
' the image enhancement rule list, and edits the list of file name parts behind the wizard's
' pages. CreateOutputFolder reads the FolderNames array, while the name part handlers share
' FileNames, FileNames_Count, intCurrentFilePart and nsCurrentFilePart. Edits set bFilePartDirty,
' and SaveFileNamePart writes them back and calls UpdateNamingList. The Load handler fills the
' definition list, picks the first frame and loads enhancement rules, and Closing disconnects both
' plugins. Option Strict Off allows the late-bound sender.checked calls in the option handlers.
Option Strict Off
Option Explicit On

Imports System.IO
Imports ComponentAce.Compression.ZipForge
Imports MigrationMaster
Imports DorroVel.Common
Imports DorroVel.Common.Pdq
Imports DorroVel.Common.DorroVelException


Imports BelmeTec
Imports MigrationMaster.Objects
Imports BelmeTec.Services


Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    '''     Creates the output folder.
    ''' </summary>
    ''' <param name="PageNum">The page num.</param>
    Private Function CreateOutputFolder(ByRef DocIndex As ADODB.Fields, ByVal DocID As Int64, PageNum As Int64) As String
        Dim intFolder As Integer
        Dim astrTemp() As String
        Dim intIndex As Integer
        Dim strTempField As String
        Dim strTemp As String
        Dim strMediaFolder As String
        Dim strFolderTemp As String
        Dim strPadString As String
        Dim bCreateMediaFolders As Boolean

        Dim j As Integer

        Dim ffMatchedField As FieldFormat

        Dim ffFieldInfo As FieldFormat

        ' When optCreateMediaFolders is checked every path starts with "Disc " and MediaFolderID
        ' padded to three digits, e.g. 7 gives "Disc 007\"; when it is unchecked no disc folder is
        ' added.
        bCreateMediaFolders = optCreateMediaFolders.Checked

        If bCreateMediaFolders = False Then
            strMediaFolder = ""
        Else
            ' The "000" pattern sets a minimum width and does not cut digits, so 1234 gives "Disc
            ' 1234\".
            strMediaFolder = "Disc " + Format(MediaFolderID, "000") + "\"
        End If


        ' The return value is cleared here and only set after the loop, once the whole relative
        ' path is assembled.
        CreateOutputFolder = ""
        ' Each FolderNames entry from 0 to FolderNames_Count - 1 adds its prefix, value and suffix
        ' to strTemp. The root OutputDirectory is checked and made on every pass, so it exists
        ' before any subfolder is created below.
        For intFolder = 0 To FolderNames_Count - 1
            strFolderTemp = ""
            strPadString = ""
            If Not Dir(OutputDirectory, FileAttribute.Directory) = "" Then
            Else
                MkDir(OutputDirectory)
            End If

            ' Padding applies only when both the character and the length are positive.
            ' strPaddingChar is compared as a number and passed to Chr, so it holds a character
            ' code: code 48 with length 4 builds the pattern "0000", and Format(7, "0000") gives
            ' "0007".
            If FolderNames(intFolder).strPaddingChar > 0 And FolderNames(intFolder).intPaddingLength > 0 Then
                'pad function
                strPadString = StrDup(CInt(FolderNames(intFolder).intPaddingLength), Chr(CInt(FolderNames(intFolder).strPaddingChar)))
            End If
            ' The type picks the value source: 0 is CurrentFrame, 1 is a field value, 2 and 3 are
            ' both DocID, 5 is fixed text and 6 is intResultCount. Any other type leaves
            ' strFolderTemp empty, so only the prefix and suffix are added. These codes differ
            ' from the file name part codes used in UpdateNamingList.
            Select Case FolderNames(intFolder).intType
                Case 0
                    If strPadString <> "" Then
                        strFolderTemp = Format(CurrentFrame, strPadString)
                    Else
                        strFolderTemp = CStr(CurrentFrame)
                    End If
                Case 1
                    strTempField = FolderNames(intFolder).strField
                    ' A "Dest: " value (six characters) names an export plugin field, looked up
                    ' among FieldInfo 1 to FieldCount. The first name match supplies the value,
                    ' and with no match the value stays empty.
                    If strTempField.StartsWith("Dest: ") = True Then
                        strTempField = strTempField.Substring(6)
                        For j = 1 To ExportControl.FieldCount

                            ffFieldInfo = ExportControl.FieldInfo(j)
                            If ffFieldInfo.Name = strTempField Then
                                ffMatchedField = ExportControl.FieldInfo(j)
                                strFolderTemp = ffMatchedField.Value
                                Exit For
                            End If
                        Next
                    Else
                        ' Any other field entry has its first eight characters dropped, and the
                        ' rest is used as the column name in the ADODB DocIndex fields.
                        strTempField = strTempField.Substring(8)
                        strFolderTemp = DocIndex(strTempField).Value
                    End If
                    ' Field values go through FileHelpers.ParseDosString before padding, unlike
                    ' the numeric types.
                    strFolderTemp = FileHelpers.ParseDosString(strFolderTemp)
                    If (strPadString <> "") Then
                        strFolderTemp = Format(strFolderTemp, strPadString)
                    Else
                        strFolderTemp = strFolderTemp
                    End If
                Case 2
                    If strPadString <> "" Then
                        ' Types 2 and 3 build the same text from DocID.
                        strFolderTemp = Format(DocID, strPadString)
                    Else
                        strFolderTemp = CStr(DocID)
                    End If
                Case 3
                    If strPadString <> "" Then
                        strFolderTemp = Format(DocID, strPadString)
                    Else
                        strFolderTemp = CStr(DocID)
                    End If
                Case 5
                    ' Fixed text is trimmed before ParseDosString is applied, and it is never
                    ' padded.
                    strFolderTemp = FileHelpers.ParseDosString(Trim(FolderNames(intFolder).strValue))
                Case 6
                    If strPadString <> "" Then
                        strFolderTemp = Format(intResultCount, strPadString)
                    Else
                        strFolderTemp = CStr(intResultCount)
                    End If
            End Select
            'Now assemble this piece
            strTemp = strTemp + Trim(FolderNames(intFolder).strPrefix) + strFolderTemp + Trim(FolderNames(intFolder).strSuffix)
        Next

        ' The media folder goes in front of the assembled parts, and a trailing "\" is added. For
        ' example, "Disc 007\" plus "A_12" becomes "Disc 007\A_12\".
        strTemp = strMediaFolder + strTemp
        If Strings.Right(strTemp, 1) <> "\" Then strTemp = strTemp + "\"

        ' The final path is rebuilt from the root one segment at a time, so each parent folder is
        ' checked and made before its child.
        CreateOutputFolder = OutputDirectory + "\"
        'make sure all folders exist
        astrTemp = FileHelpers.ParseDelimitedString(strTemp, "\", 1024)
        For intIndex = 0 To UBound(astrTemp)
            ' Only the first segment follows the root's trailing "\". After that the path ends in
            ' a name, so a separator is inserted.
            If Strings.Right(CreateOutputFolder, 1) = "\" Then
                CreateOutputFolder = CreateOutputFolder + astrTemp(intIndex)
            Else
                CreateOutputFolder = CreateOutputFolder + "\" + astrTemp(intIndex)
            End If
            If Not Dir(CreateOutputFolder, FileAttribute.Directory) = "" Then
            Else
                MkDir(CreateOutputFolder)
            End If
        Next
    End Function


    ''' <summary>
    ''' Each change of the selected export model tears down the current plugin and loads the newly
    ''' named one.
    ''' </summary>
    Private Sub lstExportModel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstExportModel.SelectedIndexChanged
        LoadExportSystem()
    End Sub
    Private Sub LoadExportSystem()
        Dim plugin As PluginServices.AvailablePlugin
        Dim intIndex As Integer
        Dim nsFormats() As FieldFormat

        ' The previous plugin is disconnected and released, and its settings controls are cleared,
        ' so the next plugin draws onto an empty panel.
        If Not ExportControl Is Nothing Then
            ExportControl.Disconnect()
            ExportControl = Nothing
        End If

        frmIndexExportSettings.Controls.Clear()

        Try

            ' Plugins are matched by FriendlyName against the list text, and the first match wins.
            For Each plugin In Exports
                If plugin.FriendlyName = lstExportModel.Text Then
                    ExportControl = CType(PluginServices.CreateInstance(plugin), MigrationMaster.ExportModel)
                    Exit For
                End If
            Next

            ' With no match, both branches leave ExportControl as Nothing and exit. Only an
            ' interactive run shows a message.
            If ExportControl Is Nothing Then
                If Not clsStartup.RanFromCommandLine Then
                    MsgBox("Error loading export plugin. Description: Plugin name not found.")
                    Exit Sub
                Else
                    Exit Sub
                End If
            End If

            ' The order matters: the host is attached first, then the settings panel is shown and
            ' the plugin draws its UI into it, and only then are source fields passed in from
            ' ImportControl.
            ExportControl.AddHost(_HostInterface)
            frmIndexExportSettings.Show()
            'build source fields
            ExportControl.ShowInterface(frmIndexExportSettings)
            ' The array is sized to the import field count, with indexes 0 to count - 1. The
            ' plugin receives one FieldFormat per import field, in import order.
            ReDim nsFormats(ImportControl.GetFieldCount() - 1)
            For intIndex = 0 To ImportControl.GetFieldCount() - 1
                nsFormats(intIndex) = ImportControl.GetFieldProperties(CShort(intIndex))

            Next
            ExportControl.SetSourceFields(nsFormats)
            nsFormats = Nothing
            frmIndexExportSettings.Focus()


        Catch e As Exception
            ' Any failure while loading is logged with its stack trace, shown only in interactive
            ' runs, and leaves ExportControl as Nothing with the settings panel hidden.
            clsStartup.LogEvent("ERROR connecting to export plugin: " + e.Message + vbCrLf + e.StackTrace, clsStartup.LogLevel.Standard)

            If Not clsStartup.RanFromCommandLine Then
                MsgBox(e.Message)
            End If
            frmIndexExportSettings.Visible = False
            ExportControl = Nothing


        End Try
    End Sub

    ''' <summary>
    ''' Each rule change rebuilds the list from the engine and is written straight to
    ''' enhancements.data, so no separate save step exists.
    ''' </summary>
    Private Sub lnkAddRule_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddRule.LinkClicked
        _EnhancementEngine.CreateNewRule()
        RefreshRuleList()
        SaveEnhancementRules()
    End Sub

    Private Sub lnkModifyRule_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkModifyRule.LinkClicked
        ' Exactly one rule must be selected. Its Tag holds the rule index set by RefreshRuleList.
        If lstEnhancementRules.SelectedItems.Count = 1 Then
            _EnhancementEngine.EditRule(CType(lstEnhancementRules.SelectedItems(0).Tag, Integer))
            RefreshRuleList()
            SaveEnhancementRules()
        Else
            MsgBox("You must select one rule to edit.")
        End If
    End Sub

    Private Sub lnkDeleteRule_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDeleteRule.LinkClicked
        If lstEnhancementRules.SelectedItems.Count = 1 Then
            ' Removing a rule shifts the indexes of later rules, so the list must be rebuilt
            ' before any other Tag is used.
            _EnhancementEngine.RemoveRule(CType(lstEnhancementRules.SelectedItems(0).Tag, Short))
            RefreshRuleList()
            SaveEnhancementRules()
        Else
            MsgBox("You must select one rule to delete.")
        End If
    End Sub


    ''' <summary>
    ''' The list is rebuilt from scratch, and each item's second column and Tag hold its position 0
    ''' to RuleCount - 1 in the engine.
    ''' </summary>
    Private Sub RefreshRuleList()
        Dim intRule As Integer
        Dim lviRule As ListViewItem
        lstEnhancementRules.Items.Clear()
        For intRule = 0 To _EnhancementEngine.RuleCount - 1
            lviRule = New ListViewItem(_EnhancementEngine.CreateDescription(CShort(intRule)))
            lviRule.SubItems.Add(intRule.ToString)
            lviRule.Tag = intRule
            lstEnhancementRules.Items.Add(lviRule)
        Next

    End Sub
    Private Sub SaveEnhancementRules()

        ' Any trailing backslash is trimmed from the application folder before
        ' "\enhancements.data" is added, so the path never has a doubled separator.
        _EnhancementEngine.SaveRules(My.Application.Info.DirectoryPath.TrimEnd(New Char() {"\"}) + "\enhancements.data")

    End Sub

    Private Sub LoadEnhancementRules()

        ' If the rules file is missing, only the list view is cleared. The engine keeps whatever
        ' rules it already holds.
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath.TrimEnd(New Char() {"\"}) + "\enhancements.data") = True Then
            _EnhancementEngine.LoadRules(My.Application.Info.DirectoryPath.TrimEnd(New Char() {"\"}) + "\enhancements.data")
            RefreshRuleList()
        Else
            lstEnhancementRules.Items.Clear()
        End If

    End Sub


    ''' <summary>
    ''' Each trim option acts only when it becomes checked. It shows its own panel and hides the
    ''' others.
    ''' </summary>
    Private Sub optDontTrimField_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDontTrimField.CheckedChanged
        If CBool(eventSender.checked) Then
            pnlFieldTrim.Visible = False
            pnlFieldTrimming_Middle.Visible = False
            pnlIndexTrimCharacter.Visible = False
        End If
    End Sub


    Private Sub optMiddleTrimField_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optMiddleTrimField.CheckedChanged
        If CBool(eventSender.checked) Then
            pnlFieldTrim.Visible = False
            pnlFieldTrimming_Middle.Visible = True
            pnlIndexTrimCharacter.Visible = False
        End If
    End Sub

    Private Sub optRightTrimField_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optRightTrimField.CheckedChanged
        If CBool(eventSender.checked) Then
            ' Left and right trimming share pnlFieldTrim, which is moved to line up with whichever
            ' option was chosen.
            pnlFieldTrim.Top = optRightTrimField.Top
            pnlFieldTrim.Visible = True
            pnlFieldTrimming_Middle.Visible = False
            pnlIndexTrimCharacter.Visible = False
        End If
    End Sub

    Private Sub optLeftTrimField_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optLeftTrimField.CheckedChanged
        If CBool(eventSender.checked) Then
            pnlFieldTrim.Top = optLeftTrimField.Top
            pnlFieldTrim.Visible = True
            pnlFieldTrimming_Middle.Visible = False
            pnlIndexTrimCharacter.Visible = False
        End If
    End Sub

    Private Sub optDontFormatField_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDontFormatField.CheckedChanged
        If optDontFormatField.Checked = True Then
            pnlFieldFormatting.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' One handler serves the number, date and text options. Any of them being checked shows the
    ''' same formatting panel.
    ''' </summary>
    Private Sub optFormatField_Number_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFormatField_Number.CheckedChanged, optFormatField_Date.CheckedChanged, optFormatField_Text.CheckedChanged
        If eventSender.Checked = True Then
            pnlFieldFormatting.Visible = True
        End If
    End Sub

    Private Sub frmWizard_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        clsStartup.LogEvent("Interface window closed. Reason = " & e.CloseReason.ToString, clsStartup.LogLevel.Debugging)

    End Sub

    Private Sub frmWizard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The window title carries the process ID, and the small status window copies that title.
        Me.Text = "BelmeTec - Migration Master Premium - Process ID #" & clsStartup.ProcessID.ToString

        frmSmallWindow = New frmSmallStatus
        frmSmallWindow.Text = Me.Text


        ' Folder and file naming data is cleared before any definition is listed.
        ClearFolderNameData()
        ClearFileNameData()

        Dim strPath As String
        Dim definitionFiles() As String
        Dim strFilename As String
        Dim strDefinitionName As String

        strPath = My.Application.Info.DirectoryPath.TrimEnd(New Char() {"\"}) + "\definitions\"



        'Find all .main files in this directory
        If System.IO.Directory.Exists(strPath) Then

            definitionFiles = System.IO.Directory.GetFiles(strPath, "*.main")
            If definitionFiles.Length > 0 Then
                For Each file As String In definitionFiles
                    ' Path.GetFileName treats "/" as a separator, and the text from the last "."
                    ' onward is dropped, so "Invoices.main" is listed as "Invoices". StopGuiLock
                    ' runs once for each file found.
                    strFilename = IO.Path.GetFileName(file.Replace("\", "/"))
                    strDefinitionName = strFilename.Substring(0, strFilename.LastIndexOf("."))
                    lstExportDefinitions.Items.Add(strDefinitionName)
                    lstSaveDefinitionName.Items.Add(strDefinitionName)
                    StopGuiLock()
                Next
            End If
        End If
        ' The tab-prefixed entry is added last and selected by default, so a new definition is the
        ' starting choice.
        lstExportDefinitions.Items.Add(vbTab & "- New Definition -")
        lstExportDefinitions.SelectedItem = vbTab & "- New Definition -"

        ' With only the "- New Definition -" entry present, the wizard starts on frame 1 instead
        ' of frame 0.
        If lstExportDefinitions.Items.Count <= 1 Then
            CurrentFrame = 1
        Else
            CurrentFrame = 0
        End If

        ShowFrame()

        btnFinish.Enabled = False
        cmdBack.Enabled = False

        ' The enhancement engine must exist and have its data files loaded before
        ' LoadEnhancementRules fills it.
        _EnhancementEngine = New BelmeTec.ImageConversionAndEnhancements.ImageEnhancementEngine("")
        _EnhancementEngine.LoadDataFiles(My.Application.Info.DirectoryPath)

        LoadEnhancementRules()

        ' Every installed printer is listed. A name starting with "TIFF IMAGE PRINTER", in any
        ' letter case, is selected, and a later match replaces an earlier one.
        For Each strPrinter As String In InstalledPrinters()
            txtTiffPrinter.Items.Add(strPrinter)
            If strPrinter.ToUpper.StartsWith("TIFF IMAGE PRINTER") Then
                txtTiffPrinter.Text = strPrinter
            End If
        Next


        ' ToolStripMenuItem2 is enabled only when a LastRun file for this process ID exists in the
        ' application folder.
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath.TrimEnd(New Char() {"\"}) + "\LastRun-" & clsStartup.ProcessID.ToString & ".txt") Then
            ToolStripMenuItem2.Enabled = True
        Else
            ToolStripMenuItem2.Enabled = False
        End If

    End Sub
    Private Sub frmWizard_Closing(ByVal sender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' While processing, an interactive user can refuse, which cancels the close. A
        ' command-line run instead logs, sets ShouldExit, calls Application.Exit and returns
        ' before the plugins are disconnected.
        If bIsProcessing = True Then
            If clsStartup.RanFromCommandLine = False Then
                If MsgBox("This program is currently busy. Do you wish to cancel and exit?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    eventArgs.Cancel = True
                    Exit Sub
                End If
            Else
                clsStartup.LogEvent("Forcing close of application.", clsStartup.LogLevel.ErrorOnly)
                bIsProcessing = False
                clsStartup.ShouldExit = True
                System.Windows.Forms.Application.Exit()
                Exit Sub
            End If

        Else
            clsStartup.ShouldExit = True
        End If

        bIsProcessing = False

        ' Both plugins are disconnected and released on an idle close or after the user agrees to
        ' cancel.
        If Not ExportControl Is Nothing Then
            ExportControl.Disconnect()
            ExportControl = Nothing
        End If

        If Not ImportControl Is Nothing Then
            ImportControl.Disconnet()
            ImportControl = Nothing
        End If


    End Sub

    ''' <summary>
    ''' Each edit to a name part's controls sets bFilePartDirty, and the toggles also show or enable
    ''' the control that holds their value.
    ''' </summary>
    Private Sub optImageNamePart_Format_Pad_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optImageNamePart_Format_Pad.CheckedChanged
        boxImageNamePartPad.Visible = optImageNamePart_Format_Pad.Checked
        bFilePartDirty = True
    End Sub

    Private Sub optImageNamePartRTrim_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optImageNamePartRTrim.CheckedChanged
        txtImageNamePartRTrim.Enabled = sender.checked
        bFilePartDirty = True
    End Sub

    Private Sub optImageNamePartLTrim_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optImageNamePartLTrim.CheckedChanged
        txtImageNamePartLTrim.Enabled = sender.checked
        bFilePartDirty = True
    End Sub

    Private Sub optImageNamePart_Field_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optImageNamePart_Field.CheckedChanged
        lstImageNamePart_Field.Visible = sender.checked
        bFilePartDirty = True

    End Sub

    Private Sub optImageNamePart_Fixed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optImageNamePart_Fixed.CheckedChanged
        txtImageNamePart_FixedValue.Visible = sender.checked
        bFilePartDirty = True
    End Sub

    Private Sub txtImageNamePart_FixedValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageNamePart_FixedValue.TextChanged
        bFilePartDirty = True
    End Sub

    Private Sub lstImageNamePart_Field_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstImageNamePart_Field.SelectedIndexChanged
        bFilePartDirty = True
    End Sub

    Private Sub txtImageNamePartPadWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageNamePartPadWidth.ValueChanged
        bFilePartDirty = True
    End Sub

    Private Sub txtImageNamePartPadChar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageNamePartPadChar.TextChanged

        bFilePartDirty = True
    End Sub

    Private Sub txtImageNamePartRTrim_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageNamePartRTrim.ValueChanged
        bFilePartDirty = True
    End Sub

    Private Sub txtImageNamePartLTrim_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageNamePartLTrim.ValueChanged
        bFilePartDirty = True
    End Sub

    Private Sub lnkAddImageNamePart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddImageNamePart.LinkClicked
        Dim strTemp As String
        Dim intItemCounter As Integer

        ' A file name may have at most 64 parts, counted by FileNames_Count.
        If FileNames_Count >= 64 Then
            MsgBox("Sorry, but you cannot have more then " & 64 & " parts to a filename.")
            Exit Sub
        End If
        intItemCounter = 0
        ' The part is reset to its default, with all members zero or empty, before the type and
        ' value are set.
        nsCurrentFilePart = Nothing
        strTemp = "New Item"

        ' The first free display name is chosen: "New Item", then "New Item 1", "New Item 2" and
        ' so on.
        Do While lstImageNameParts.Items.IndexOf(strTemp) > -1

            intItemCounter = intItemCounter + 1
            strTemp = "New Item " & intItemCounter
        Loop

        ' Selecting the new item raises SelectedIndexChanged, which sets intCurrentFilePart to its
        ' index, so a later SaveFileNamePart writes into this slot.
        lstImageNameParts.Items.Add(strTemp)
        lstImageNameParts.SelectedItem = strTemp

        ' New parts start as type 5, which UpdateNamingList labels "Format Extension". The display
        ' name is stored in strValue and is stored at FileNames_Count before the count grows.
        nsCurrentFilePart.intType = 5
        nsCurrentFilePart.strValue = strTemp
        FileNames(FileNames_Count) = nsCurrentFilePart
        FileNames_Count = FileNames_Count + 1
        ShowFileNamePartProperties(nsCurrentFilePart)
        ' Showing the properties checks options whose handlers mark the part dirty, so the flag is
        ' cleared afterwards.
        bFilePartDirty = False
    End Sub



    Private Sub lstImageNameParts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstImageNameParts.SelectedIndexChanged
        bFilePartDirty = False
        ' A SelectedIndex of -1 means nothing is selected, which hides the properties box instead
        ' of reading FileNames.
        intCurrentFilePart = CShort(lstImageNameParts.SelectedIndex)
        If intCurrentFilePart > -1 Then
            boxImageNamePartProperties.Visible = True
            nsCurrentFilePart = FileNames(intCurrentFilePart)
            ShowFileNamePartProperties(nsCurrentFilePart)
        Else
            boxImageNamePartProperties.Visible = False
        End If

    End Sub

    Private Sub lnkUpdateNamePart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkUpdateNamePart.LinkClicked
        SaveFileNamePart()

    End Sub
    ''' <summary>
    ''' The list is relabelled from FileNames by type. Clearing the list drops its selection, so
    ''' intCurrentFilePart is reset to -1 at the end.
    ''' </summary>
    Private Sub UpdateNamingList()
        'Sub-procedure to update the naming list so that it reflects its current contents
        Dim intIndex As Short
        Dim strTemp As String

        lstImageNameParts.Items.Clear()
        strTemp = ""
        For intIndex = 0 To FileNames_Count - 1
            Select Case FileNames(intIndex).intType
                Case 0 'Sequential
                    strTemp = "Sequential Number"
                Case 1 'Page Number
                    strTemp = "Page Number"
                Case 2 'Page Count
                    strTemp = "Page Count"
                Case 3 'Field
                    strTemp = "Field: " & FileNames(intIndex).strField
                Case 4 'Static value
                    strTemp = "Static: [" & FileNames(intIndex).strValue & "]"
                Case 5 'Format Extension
                    strTemp = "Format Extension"
                Case 6 'Record Number
                    strTemp = "Record Number"

                Case 7 'Duplicate File Counter
                    strTemp = "Duplicate File Counter"
            End Select
            lstImageNameParts.Items.Add(strTemp)

        Next
        intCurrentFilePart = -1
    End Sub
    ''' <summary>
    ''' The checked option is chosen by type. Padding is shown only for a non-zero length, and each
    ''' trim option is checked only when its count is positive.
    ''' </summary>
    Private Sub ShowFileNamePartProperties(nsFilePart As NamingSchema)

        Me.boxImageNamePartProperties.Visible = True

        Select Case nsFilePart.intType
            Case 0 'Sequential
                optImageNamePart_Sequential.Checked = True
            Case 1 'Page Number
                optImageNamePart_PageNumber.Checked = True
            Case 2 'Page Count
                optImageNamePart_PageCount.Checked = True
            Case 3 'Field 
                optImageNamePart_Field.Checked = True
                lstImageNamePart_Field.Text = nsFilePart.strField
            Case 4 'Static File Name
                optImageNamePart_Fixed.Checked = True
                txtImageNamePart_FixedValue.Text = nsFilePart.strValue
            Case 5 'Format Extension
                optImageNamePart_FormatExtension.Checked = True

            Case 6 'Record Number
                optImageNamePart_RecNumber.Checked = True
            Case 7 'Duplicate File Counter
                optImageNamePart_DuplicateCount.Checked = True
        End Select
        Dim intIndex As Short

        If nsFilePart.intPaddingLength = 0 Then
            optImageNamePart_Format_Pad.Checked = False
            boxImageNamePartPad.Visible = False
        Else
            boxImageNamePartPad.Visible = True
            optImageNamePart_Format_Pad.Checked = True
            txtImageNamePartPadWidth.Text = nsFilePart.intPaddingLength.ToString
            txtImageNamePartPadChar.Text = nsFilePart.strPaddingChar

        End If


        If nsFilePart.intLTrim > 0 Then
            optImageNamePartLTrim.Checked = True
            txtImageNamePartLTrim.Text = nsFilePart.intLTrim.ToString
        Else
            optImageNamePartLTrim.Checked = False

        End If

        If nsFilePart.intRtrim > 0 Then
            optImageNamePartRTrim.Checked = True
            txtImageNamePartRTrim.Text = nsFilePart.intRtrim.ToString
        Else
            optImageNamePartRTrim.Checked = False

        End If

        txtFormatString_FilenamePart.Text = nsFilePart.FormatString

    End Sub
    ''' <summary>
    ''' A fresh NamingSchema is built from the controls, so members unused by the chosen type stay
    ''' empty. If no type option is checked, the type stays 0 (Sequential).
    ''' </summary>
    Private Sub SaveFileNamePart()
        'Sub-procedure that transfers the values on the current page into the current file name part.
        'Go by option buttons
        Dim nsTemp As NamingSchema = Nothing

        If optImageNamePart_Sequential.Checked = True Then
            nsTemp.intType = 0
        ElseIf optImageNamePart_PageNumber.Checked = True Then
            nsTemp.intType = 1
        ElseIf optImageNamePart_PageCount.Checked = True Then
            nsTemp.intType = 2
        ElseIf optImageNamePart_Field.Checked = True Then
            nsTemp.intType = 3
            nsTemp.strField = lstImageNamePart_Field.Text
        ElseIf optImageNamePart_Fixed.Checked = True Then
            nsTemp.intType = 4
            nsTemp.strValue = txtImageNamePart_FixedValue.Text
        ElseIf optImageNamePart_FormatExtension.Checked = True Then
            nsTemp.intType = 5
        ElseIf optImageNamePart_RecNumber.Checked = True Then
            nsTemp.intType = 6
        ElseIf optImageNamePart_DuplicateCount.Checked = True Then
            nsTemp.intType = 7
        End If

        If optImageNamePart_Format_Pad.Checked = False Then
            nsTemp.bPad = False
        Else
            nsTemp.bPad = True
            nsTemp.strPaddingChar = txtImageNamePartPadChar.Text
            ' Widths and trim counts are converted with CShort, so values beyond the Short range
            ' raise an overflow.
            nsTemp.intPaddingLength = CShort(GetValue(txtImageNamePartPadWidth.Text))
        End If


        nsTemp.FormatString = txtFormatString_FilenamePart.Text


        'Trim options
        If optImageNamePartLTrim.Checked = True Then nsTemp.intLTrim = CShort(GetValue(txtImageNamePartLTrim.Text)) Else nsTemp.intLTrim = 0
        If optImageNamePartRTrim.Checked = True Then nsTemp.intRtrim = CShort(GetValue(txtImageNamePartRTrim.Text)) Else nsTemp.intRtrim = 0

        ' The part replaces the slot at intCurrentFilePart, then the box is hidden, the dirty flag
        ' is cleared and the list is relabelled.
        FileNames(intCurrentFilePart) = nsTemp

        Me.boxImageNamePartProperties.Visible = False
        bFilePartDirty = False
        UpdateNamingList()
    End Sub

End Class
