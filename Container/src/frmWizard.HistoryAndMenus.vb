' Handles the wizard form's menu commands and several option controls: choosing and managing the
' history database, opening the about box, logs, help and license dialog, setting the log level,
' and deleting saved export definitions. The history handlers share the form-level DocHistory and
' ImportControl objects. A history connection must exist before Manage History does anything. The
' UndoIndexChange handler writes values back through ImportControl, and RemoveHistory refuses an
' undo unless the item's source model is the one selected. FixBadPath cleans path text using the
' invalid-character options set here, and the result-count link turns the field grid's criteria
' into a query on the current source.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.InteropServices
Imports MigrationMaster
Imports MigrationMaster.Objects
Imports PixTools
Imports ADODB
Imports MigrationMaster.Converters.MaxhistConvert

Partial Public Class frmWizard
    Inherits Form


    ''' <summary>
    ''' Lets the user pick a new history connection, stores it in the registry and reconnects, and
    ''' can fall back to the previously stored string if that fails. Cancelling the dialog leaves
    ''' the current history object untouched.
    ''' </summary>
    Private Sub SetHistoryConnectionStringToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetHistoryConnectionStringToolStripMenuItem.Click
        Dim frmConnection As New frmConnectionProperties
        If frmConnection.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            MigrationMaster.modCommon.UnloadObject(frmConnection)
            Exit Sub
        End If
        If Not DocHistory Is Nothing Then
            MigrationMaster.modCommon.UnloadObject(DocHistory)
        End If
        'Else we will now attempt to connect to the history database.
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim OldConnectionString As String = ""
        ' The previous string is read first, read-only, so it can be offered as a fallback below;
        ' a missing key leaves it empty.
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\BelmeTec\\Migration Master Premium", False)
        Try
            If Not regKey Is Nothing Then
                ' If the value is absent, GetValue returns Nothing and ToString throws; the Catch
                ' then treats that as no previous connection.
                OldConnectionString = regKey.GetValue("History Database").ToString
            End If
        Catch ex As Exception
            OldConnectionString = ""
        End Try

        Dim cnString As String = frmConnection.GetConnectionString()
        ' The new string is written before the connection is tried, so it is stored even if
        ' clsHistory fails to connect with it. CreateSubKey opens the key if it already exists.
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software", True)
        Dim rootKey As Microsoft.Win32.RegistryKey
        rootKey = regKey.CreateSubKey("BelmeTec\\Migration Master Premium", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
        rootKey.SetValue("History Database", cnString)
        Try
            DocHistory = New clsHistory(cnString)
        Catch ex As Exception
            ' The fallback is offered only when an earlier string existed; without one the failure
            ' is not reported and the checks below decide the options.
            If OldConnectionString <> "" Then
                If MsgBox("Failed to connect to history database. Would you like to reconnect to existing database?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    DocHistory = New clsHistory(OldConnectionString)
                End If
            End If
        End Try
        ' The history options follow the new connection, as at start-up.
        optStoreHistory.Enabled = DocHistory IsNot Nothing
        ' Without a connection, history storage is switched off and the name list is left as it
        ' was.
        If DocHistory Is Nothing Then
            optStoreHistory.Checked = False
            Exit Sub
        End If
        ' The name list is rebuilt from the stored history items, skipping items with no name and
        ' trimming the rest.
        txtHistoryName.Items.Clear()
        For Each h As clsHistory.HistoryDetails In DocHistory.GetHistoryItems()
            If h.Name IsNot Nothing Then txtHistoryName.Items.Add(h.Name.Trim)
        Next
    End Sub

    ''' <summary>
    ''' Runs on both check and uncheck: the re-export choices, their panel and the history name
    ''' follow the store-history option. pnlReexport is only enabled or disabled here; its
    ''' visibility is set by the Modified option's handler.
    ''' </summary>
    Private Sub optStoreHistory_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optStoreHistory.CheckedChanged
        If optStoreHistory.Checked = False Then
            optReexport_Any.Enabled = False
            optReexport_Modified.Enabled = False
            optReexport_None.Enabled = False
            pnlReexport.Enabled = False
            txtHistoryName.Enabled = False
        Else
            optReexport_Any.Enabled = True
            optReexport_Modified.Enabled = True
            optReexport_None.Enabled = True
            pnlReexport.Enabled = True
            txtHistoryName.Enabled = True
            ' An empty name gets a timestamp default: two-digit month, day and year, then 12-hour
            ' time with AM/PM. In a .NET custom format the '/' and ':' become the current
            ' culture's separators.
            If txtHistoryName.Text = "" Then
                txtHistoryName.Text = Now.ToString("MM/dd/yy hh:mm tt")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The extra re-export panel is shown only while the Modified option is selected.
    ''' </summary>
    Private Sub optReexport_Modified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optReexport_Modified.CheckedChanged
        If optReexport_Modified.Checked Then
            pnlReexport.Visible = True
        Else
            pnlReexport.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The splash form is reused as the about box: a fixed dialog border and ClickToClose let the
    ''' user dismiss it, and it is unloaded once the modal dialog returns.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim frmSplash As New frmSplash
        frmSplash.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        frmSplash.ClickToClose = True
        frmSplash.ShowDialog()
        UnloadObject(frmSplash)
    End Sub

    Private Sub ManageHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManageHistoryToolStripMenuItem.Click
        ' Without a history connection there is nothing to manage.
        If DocHistory Is Nothing Then
            MsgBox("You must first configure the use of a history database before you can use this feature.")
        Else
            'User must be previously connected, otherwise they will not be able to remove any updated field values.
            If ImportControl Is Nothing Then
                ' The user may go on without a source; frmHistory then gets an empty source name
                ' instead of ImportControl.Name.
                If MsgBox("Without first selecting a Source, you will not be able to remove any updated field values. Do you wish to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            Dim frmHistory As New frmHistory
            ' frmHistory raises RemoveHistory for each item the user deletes; the handler below
            ' does the delete against DocHistory and this form's controls.
            AddHandler frmHistory.RemoveHistory, AddressOf RemoveHistory
            If Not ImportControl Is Nothing Then
                frmHistory.LoadItems(DocHistory, ImportControl.Name)
            Else
                frmHistory.LoadItems(DocHistory, "")
            End If
            frmHistory.ShowDialog()
            UnloadObject(frmHistory)
        End If
    End Sub

    ''' <summary>
    ''' Deletes one history item, optionally undoing its index changes, while a topmost progress
    ''' form shows DocHistory's progress. The main form is disabled for the duration so no other
    ''' wizard action runs during the delete.
    ''' </summary>
    Private Sub RemoveHistory(ByVal HistoryItem As clsHistory.HistoryDetails, ByVal UndoIndexChanges As Boolean)
        Dim frmDeleting As New frmDeletingHistory
        frmDeleting.TopMost = True
        frmDeleting.ProgressBar1.Value = 0
        frmDeleting.Show()

        If UndoIndexChanges Then
            ' Undoing requires that the item's source model, compared without case, matches the
            ' one selected in lstSourceSystem, because the UndoIndexChange handler writes values
            ' through the connected ImportControl. A plain delete skips this check.
            If HistoryItem.SourceModel.ToUpper <> lstSourceSystem.Text.ToUpper Then
                MsgBox("You need to connect to the '" & HistoryItem.SourceModel & "' source before you can delete a history for this item.")
                frmDeleting.Close()
                frmDeleting.Dispose()
                Exit Sub
            End If
        End If

        Me.Enabled = False
        Cursor = Cursors.WaitCursor

        DocHistory.DeleteHistory(HistoryItem.ID, UndoIndexChanges, frmDeleting.ProgressBar1)
        ' The deleted name is dropped from the history name list; removing a ComboBox item that is
        ' not present does nothing.
        txtHistoryName.Items.Remove(HistoryItem.Name)

        'Done
        frmDeleting.Close()
        frmDeleting.Dispose()
        Me.Enabled = True
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Restores one field value on a source document. Cancel is passed back by reference to
    ''' DocHistory's event, and each failure sets it to True unless the user chooses to continue.
    ''' </summary>
    Private Sub DocHistory_UndoIndexChange(ByVal DocUniqueID As String, ByVal FieldId As Integer, ByVal FieldName As String, ByVal FieldValue As String, ByRef Cancel As Boolean) Handles DocHistory.UndoIndexChange
        Try
            ' If the document cannot be opened, the user may skip this field; answering No
            ' cancels. Either way nothing is written for it. A missing ImportControl throws here
            ' and lands in the Catch, which cancels.
            If ImportControl.ConnectToDocument(DocUniqueID) = False Then
                If MsgBox("Failed to connect to source document in order to reset index values. Do you wish to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Cancel = True
                End If
                Exit Sub
            End If

            clsStartup.LogEvent("Undoing index change for field '" & FieldName & "' ID: " & FieldId.ToString & ". Setting back to '" & FieldValue & "'", clsStartup.LogLevel.Debugging)

            ' On a failed write the user may continue, in which case the record is still closed
            ' below; answering No closes the result and cancels before the close check.
            If ImportControl.SetFieldValue(FieldName, FieldValue) = False Then
                clsStartup.LogEvent("Error in UndoIndexChange. Error: " & ImportControl.LastError, clsStartup.LogLevel.Standard)
                If MsgBox("Failed to reset index value back. Error:" & ImportControl.LastError & vbCrLf & vbCrLf & "Do you wish to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    'Remove this result and discard changes.
                    ImportControl.CloseResult()
                    Cancel = True
                    Exit Sub
                End If
            End If

            ' CloseResult ends the edit on the current document; if it fails, the undo is
            ' cancelled even after a successful write.
            If ImportControl.CloseResult = False Then
                MsgBox("Failed to close record. Error: " & ImportControl.LastError)
                Cancel = True
            End If
        Catch ex As Exception
            Cancel = True
            MsgBox("Failed to undo index change for history item. Error: " & ex.Message)
        End Try
    End Sub

    Private Sub txtOcr_OutputFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOcr_OutputFormat.SelectedIndexChanged
        ' Maps the selected OCR output format, compared in upper case, to its file extension;
        ' formats not listed leave the extension as it was. For example 'csv - unicode' gives
        ' '.CSV'.
        Select Case txtOcr_OutputFormat.Text.ToUpper
            Case "BIFF"
                txtOcrExtension.Text = ".BIF"
            Case "CSV"
                txtOcrExtension.Text = ".CSV"
            Case "CSV - DOS"
                txtOcrExtension.Text = ".CSV"
            Case "CSV - UNICODE"
                txtOcrExtension.Text = ".CSV"
            Case "DBF"
                txtOcrExtension.Text = ".DBF"
            Case "HTML"
                txtOcrExtension.Text = ".HTML"
            Case "RTF"
                txtOcrExtension.Text = ".RTF"
            Case "TEXT - DOS"
                txtOcrExtension.Text = ".TXT"
            Case "TEXT - WINDOWS"
                txtOcrExtension.Text = ".TXT"
            Case "TEXT - UNICODE"
                txtOcrExtension.Text = ".TXT"
            Case "PDF"
                txtOcrExtension.Text = ".PDF"
        End Select
    End Sub

    Private Sub optConvertNonImageFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optConvertNonImageFiles.CheckedChanged
        ' The conversion settings panel shows only while non-image conversion is on.
        pnlConvertDocsToTiff.Visible = optConvertNonImageFiles.Checked
    End Sub

    ''' <summary>
    ''' A double-click on a definition works like pressing Next.
    ''' </summary>
    Private Sub lstExportDefinitions_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstExportDefinitions.DoubleClick
        Try
            If lstExportDefinitions.SelectedItem Is Nothing Then Exit Sub
            'Else
            btnNext_Click(sender, e)
        Catch ex As Exception
            clsStartup.LogEvent("Error occurred during lstExportDefinitions_DoubleClick. Error: " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, clsStartup.LogLevel.Standard)
            MsgBox("An exception occurred while loading export definition. Error: " & ex.Message)
            ' If Next fails, the form is re-enabled, the cursor reset and the wizard returned to
            ' its first frame, so the wizard is usable again wherever Next stopped.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            CurrentFrame = 0
            Call ShowFrame()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected saved definition's files after asking, and drops it from both lists.
    ''' The "New Definition" entry starts with a tab and is no saved definition.
    ''' </summary>
    Private Sub lnkDeleteExportDefinition_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDeleteExportDefinition.LinkClicked
        If lstExportDefinitions.SelectedItem Is Nothing OrElse lstExportDefinitions.SelectedItem.ToString.StartsWith(vbTab) Then
            MsgBox("You must select a saved export definition to remove.")
            Exit Sub
        End If
        Dim DefName As String = lstExportDefinitions.SelectedItem.ToString
        If MsgBox("Are you sure you want to remove the export definition [" & DefName & "]?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ' A definition's three files share its name as base name in the definitions folder beside
        ' the executable; TrimEnd keeps a trailing backslash from doubling. Each file is deleted
        ' only if present, so a partial set is removed without error.
        Dim DefPath As String = My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\definitions\" & DefName
        For Each Extension As String In New String() {".main", ".source", ".dest"}
            If My.Computer.FileSystem.FileExists(DefPath & Extension) Then My.Computer.FileSystem.DeleteFile(DefPath & Extension)
        Next
        ' Both the load list and the save-name list show saved definitions, so the name is removed
        ' from each.
        lstExportDefinitions.Items.Remove(DefName)
        lstSaveDefinitionName.Items.Remove(DefName)
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem2.Click
        'Open LastRun log.
        Try
            ' The log is looked for as LastRun-<ProcessID>.txt in the application folder, the name
            ' start-up gives it. Process.Start hands it to the program associated with .txt.
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\LastRun-" & ProcessID.ToString & ".txt") Then
                System.Diagnostics.Process.Start(My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\LastRun-" & ProcessID.ToString & ".txt") 'Open the file in notepad.
            Else
                MsgBox("Failed to open log file. The LastRun log does not currently exist.")
            End If
        Catch ex As Exception
            MsgBox("Failed to launch LastRun log. Error: " & ex.Message)
        End Try
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem3.Click
        _LicenseControl.ShowLicenseDialog()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub optFolderNaming_RecNumber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFolderNaming_RecNumber.CheckedChanged
        ' Sets the current folder part's type to 6 and flags the part as changed through
        ' bFolderPartDirty.
        nsCurrentFolderPart.intType = 6
        bFolderPartDirty = True
    End Sub

    Private Sub optReplaceInvalidChars_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optReplaceInvalidChars.CheckedChanged
        ' The replacement character box shows only while replacement is on; focusing it and
        ' selecting its text lets the user type over the old character at once.
        If optReplaceInvalidChars.Checked Then
            txtInvalidFilenameChar.Visible = True
            txtInvalidFilenameChar.Focus()
            txtInvalidFilenameChar.SelectAll()
        Else
            txtInvalidFilenameChar.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Cleans characters that are invalid in Windows names from a path, either replacing each one
    ''' with the text in txtInvalidFilenameChar or removing it, depending on optReplaceInvalidChars.
    ''' Every test looks at the original InPath while the edits build up in OutPath. The cleaned
    ''' text is returned only when some character really was invalid; otherwise InPath comes back
    ''' unchanged and nothing is logged.
    ''' </summary>
    Private Function FixBadPath(ByVal InPath As String, ByVal IsDirectoryPath As Boolean) As String
        Dim OutPath As String = InPath
        Dim PathIsFixed As Boolean = False

        ' Backslashes separate folders, so they are kept in directory paths and treated as invalid
        ' only in file names. The forward slash below is invalid in both.
        If IsDirectoryPath = False Then
            If InPath.Contains("\") Then
                PathIsFixed = True
                If optReplaceInvalidChars.Checked Then
                    OutPath = OutPath.Replace("\", txtInvalidFilenameChar.Text)
                Else
                    OutPath = OutPath.Replace("\", "")
                End If
            End If
        End If

        If InPath.Contains("/") Then
            PathIsFixed = True
            If optReplaceInvalidChars.Checked Then
                OutPath = OutPath.Replace("/", txtInvalidFilenameChar.Text)
            Else
                OutPath = OutPath.Replace("/", "")
            End If
        End If

        ' A colon in a file name is always invalid. In a directory path it counts only past index
        ' 3, so 'C:\data' alone is not a bad path. With replacement '_', 'C:\a:b' has its last
        ' colon at 4, so it is fixed: all colons become '_' giving 'C_\a_b', then the drive colon
        ' is restored as 'C:\a_b'. With removal the same path becomes 'C\ab' and then 'C:\ab'.
        If InPath.Contains(":") Then
            'Colon is not valid in directory or filename except for the drive id
            If IsDirectoryPath = False Then
                PathIsFixed = True
            End If
            If InPath.LastIndexOf(":") > 3 Then PathIsFixed = True
            'Check if this is the ":" from the drive letter.
            Dim HasDriveLetter As Boolean = False
            ' A drive letter is recognised by a colon at index 1 of a directory path.
            If IsDirectoryPath = True AndAlso OutPath(1) = ":" Then HasDriveLetter = True

            If optReplaceInvalidChars.Checked Then
                OutPath = OutPath.Replace(":", txtInvalidFilenameChar.Text)
                If HasDriveLetter Then
                    ' Substring(2) skips the one replacement character that took the drive colon's
                    ' place.
                    OutPath = OutPath.Substring(0, 1) & ":" & OutPath.Substring(2)
                End If
            Else
                OutPath = OutPath.Replace(":", "")
                If HasDriveLetter Then
                    ' Removal left nothing where the drive colon was, so the rest starts at index
                    ' 1.
                    OutPath = OutPath.Substring(0, 1) & ":" & OutPath.Substring(1)
                End If
            End If
        End If

        If InPath.Contains("*") Then
            PathIsFixed = True
            If optReplaceInvalidChars.Checked Then
                OutPath = OutPath.Replace("*", txtInvalidFilenameChar.Text)
            Else
                OutPath = OutPath.Replace("*", "")
            End If
        End If

        If InPath.Contains("?") Then
            PathIsFixed = True
            If optReplaceInvalidChars.Checked Then
                OutPath = OutPath.Replace("?", txtInvalidFilenameChar.Text)
            Else
                OutPath = OutPath.Replace("?", "")
            End If
        End If

        If InPath.Contains("""") Then
            PathIsFixed = True
            If optReplaceInvalidChars.Checked Then
                OutPath = OutPath.Replace("""", txtInvalidFilenameChar.Text)
            Else
                OutPath = OutPath.Replace("""", "")
            End If
        End If

        If InPath.Contains("<") Then
            PathIsFixed = True
            If optReplaceInvalidChars.Checked Then
                OutPath = OutPath.Replace("<", txtInvalidFilenameChar.Text)
            Else
                OutPath = OutPath.Replace("<", "")
            End If
        End If

        If InPath.Contains(">") Then
            PathIsFixed = True
            If optReplaceInvalidChars.Checked Then
                OutPath = OutPath.Replace(">", txtInvalidFilenameChar.Text)
            Else
                OutPath = OutPath.Replace(">", "")
            End If
        End If

        If InPath.Contains("|") Then
            PathIsFixed = True
            If optReplaceInvalidChars.Checked Then
                OutPath = OutPath.Replace("|", txtInvalidFilenameChar.Text)
            Else
                OutPath = OutPath.Replace("|", "")
            End If
        End If
        'END: Replace invalid file characters.

        If PathIsFixed Then
            ' Only changed paths are logged, with their old and new text.
            clsStartup.LogEvent("BadPath found. Replaced [" & InPath & "] with [" & OutPath & "]", clsStartup.LogLevel.Standard)
            Return OutPath
        Else
            Return InPath
        End If
    End Function

    ''' <summary>
    ''' Builds query criteria from the field grid, runs them on the current source and reports how
    ''' many results match. The form is disabled and frmResults shown while the query runs.
    ''' frmResults is unloaded in Finally and the form is re-enabled afterwards, even after an
    ''' error.
    ''' </summary>
    Private Sub cmdGetResultCount_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdGetResultCount.LinkClicked
        Me.Enabled = False
        Cursor = Cursors.WaitCursor
        clsStartup.LogEvent("Starting preview of search results.", clsStartup.LogLevel.Standard)
        Dim frmResults As New frmSearchResults
        frmResults.Show()
        Try
            clsStartup.LogEvent("Creating search criteria for source control.", clsStartup.LogLevel.Standard)
            ' VB arrays take an upper bound, so this holds one slot more than GetFieldCount; it is
            ' trimmed to the rows used after the loop.
            Dim ldata(ImportControl.GetFieldCount) As MigrationMaster.Objects.QueryData
            Dim iCount As Integer = 0
            Dim sVal As String, ListOptions As String, sList() As String
            ' Each grid row is a field: column 0 holds the name and column 1 the criterion. Rows
            ' with no criterion are skipped, and FieldID is the row index, not the position in
            ' ldata.
            For i As Integer = 0 To DataGridView1.RowCount - 1
                sVal = CStr(DataGridView1.Rows(i).Cells(1).Value)
                If Not String.IsNullOrEmpty(sVal) Then
                    With ldata(iCount)
                        .FieldID = i
                        .FieldName = CStr(DataGridView1.Rows(i).Cells(0).Value)

                        ' List criteria hold values split by Chr(166): 'List:A' & Chr(166) & 'B'
                        ' gives ListType with QueryData {A, B}. A doubled 'List:List:' prefix is
                        ' cut once before the usual five characters are removed.
                        If sVal.StartsWith("List:") Then
                            If sVal.ToUpper.StartsWith("LIST:LIST:") Then
                                sVal = sVal.Substring(5)
                            End If
                            ListOptions = sVal.Remove(0, 5)
                            sList = ListOptions.Split(Chr(166))

                            Debug.WriteLine(" List value length = " & sList.Length.ToString)
                            For Each s As String In sList
                                Debug.WriteLine("      " & s)
                            Next

                            ReDim .QueryData(sList.Length - 1)
                            .Type = QueryType.ListType
                            For j As Integer = 0 To sList.Length - 1
                                .QueryData(j) = sList(j)
                            Next
                        ElseIf sVal.StartsWith("Range:") Then
                            ' 'Range: >100' gives GreatherThanType with '100', and 'Range: <5'
                            ' gives LessThanType with '5'. 'Range:5' & Chr(166) & '9' gives
                            ' RangeType with {5, 9}.
                            sVal = sVal.Substring(6).TrimStart
                            If sVal.StartsWith(">") Then
                                .Type = QueryType.GreatherThanType
                                ReDim .QueryData(0)
                                .QueryData(0) = sVal.TrimStart(">"c).Trim
                            ElseIf sVal.StartsWith("<") Then
                                .Type = QueryType.LessThanType
                                ReDim .QueryData(0)
                                .QueryData(0) = sVal.TrimStart("<"c).Trim
                            Else
                                .Type = QueryType.RangeType
                                ReDim .QueryData(1)
                                .QueryData(0) = sVal.Substring(0, sVal.IndexOf(Chr(166)))
                                .QueryData(1) = sVal.Substring(sVal.IndexOf(Chr(166)) + 1)
                            End If
                        Else
                            ' Any other text is a single value matched as StandardType.
                            ReDim .QueryData(0)
                            .QueryData(0) = sVal
                            .Type = QueryType.StandardType
                        End If
                    End With
                    iCount += 1
                End If
            Next

            ' Drops the unused tail; with no criteria iCount is 0, and ReDim to -1 leaves an empty
            ' array.
            ReDim Preserve ldata(iCount - 1)

            clsStartup.LogEvent("Passing search criteria to source model.", clsStartup.LogLevel.Standard)
            ' A False from Query is reported as no results. The count is shown with group
            ' separators, so 12345 appears as 12,345.
            If ImportControl.Query(ldata) Then
                Dim ResultCount As Long = ImportControl.GetResultCount()
                MsgBox("There where " & ResultCount.ToString("#,##0") & " results returned.")
            Else
                clsStartup.LogEvent("There where no results found.", clsStartup.LogLevel.Standard)
                MsgBox("There where no results found.")
            End If
        Catch ex As Exception
            clsStartup.LogEvent("ERROR showing search preview. " & ex.Message & vbCrLf & ex.StackTrace, clsStartup.LogLevel.Standard)
            MsgBox("Failed to show search results. Error : " & ex.Message & " occurred at:" & vbCrLf & ex.StackTrace)
        Finally
            UnloadObject(frmResults)
        End Try
        Me.Enabled = True
        Cursor = Cursors.Default
    End Sub

    Private Sub optTrimLeftOfCharacter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTrimLeftOfCharacter.CheckedChanged
        ' sender.checked is late bound. Only the option becoming checked acts: it shows the
        ' trim-character panel and hides the fixed and middle trim panels. Nothing happens on
        ' uncheck.
        If sender.checked Then
            pnlFieldTrim.Visible = False
            pnlFieldTrimming_Middle.Visible = False
            pnlIndexTrimCharacter.Visible = True
        End If
    End Sub

    Private Sub optTrimRightOfCharacter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTrimRightOfCharacter.CheckedChanged
        ' Same panel layout as trimming left of a character.
        If sender.checked Then
            pnlFieldTrim.Visible = False
            pnlFieldTrimming_Middle.Visible = False
            pnlIndexTrimCharacter.Visible = True
        End If
    End Sub

    Private Sub ToolStripMenuItem5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem5.Click
        clsStartup.LaunchLog()
    End Sub

    Private Sub ToolStripMenuItem6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem6.Click
        ' The help file is looked for in the application folder and opened with the program
        ' associated with .chm files; a missing file is reported instead of starting a process.
        Dim HelpFile As String = My.Application.Info.DirectoryPath.Trim("\"c) & "\" & "Migration Master Premium.chm"
        'Open help file.
        If My.Computer.FileSystem.FileExists(HelpFile) Then
            Try
                System.Diagnostics.Process.Start(HelpFile)
            Catch ex As Exception
                MsgBox("Failed to launch help file [" & HelpFile & "]. Description: " & ex.Message)
            End Try
        Else
            MsgBox("Failed to launch help file [" & HelpFile & "]. Description: File not found.")
        End If
    End Sub

    Private Sub StandardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StandardToolStripMenuItem.Click
        ' The three log level items act as a group: each one clears the other two checks and sets
        ' the matching level in clsStartup.
        StandardToolStripMenuItem.Checked = True
        ErrorsToolStripMenuItem.Checked = False
        DebuggingToolStripMenuItem.Checked = False
        clsStartup.SetLogLevel(clsStartup.LogLevel.Standard)
    End Sub

    Private Sub ErrorsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ErrorsToolStripMenuItem.Click
        StandardToolStripMenuItem.Checked = False
        ErrorsToolStripMenuItem.Checked = True
        DebuggingToolStripMenuItem.Checked = False
        clsStartup.SetLogLevel(clsStartup.LogLevel.ErrorOnly)
    End Sub

    Private Sub DebuggingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DebuggingToolStripMenuItem.Click
        StandardToolStripMenuItem.Checked = False
        ErrorsToolStripMenuItem.Checked = False
        DebuggingToolStripMenuItem.Checked = True
        clsStartup.SetLogLevel(clsStartup.LogLevel.Debugging)
    End Sub

    ''' <summary>
    ''' Keeps converters and their conversions consistent. Tags have the form 'Converter:...' or
    ''' 'Conversion:...', and the part before the first colon picks the case.
    ''' </summary>
    Private Sub tvConverters_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles tvConverters.AfterCheck
        Dim sSplit() As String
        sSplit = e.Node.Tag.ToString().Split(":"c)
        If sSplit(0) = "Converter" Then
            ' Setting Checked inside AfterCheck raises AfterCheck again, so _InConverterCheck
            ' makes those nested events return at once. Without it, checking a conversion would
            ' check its parent, and the parent's handler would then clear the conversion just
            ' checked.
            If Me._InConverterCheck = True Then Exit Sub
            Me._InConverterCheck = True
            'A main converter has been selected, make sure the child items are set to false.
            For Each Node As TreeNode In e.Node.Nodes
                ' Checking or unchecking a converter clears all its conversions.
                Node.Checked = False
            Next
            Me._InConverterCheck = False
        ElseIf sSplit(0) = "Conversion" Then
            If Me._InConverterCheck = True Then Exit Sub
            Me._InConverterCheck = True
            If e.Node.Checked = True Then
                'Mark the parent node checked as well.
                e.Node.Parent.Checked = True
                tvConverters.SelectedNode = e.Node
                cmdConverterProperties_Click(e.Node, Nothing)
            Else
                'Now check if all siblings are unchecked and if so, uncheck the parent node.
                Dim AnyChecked As Boolean = False
                ' When a conversion is unchecked and none of its siblings remain checked, the
                ' converter is unchecked too.
                For Each Node As TreeNode In e.Node.Parent.Nodes
                    If Node.Checked = True Then
                        AnyChecked = True
                    End If
                Next
                If AnyChecked = False Then
                    e.Node.Parent.Checked = False
                End If
            End If
            Me._InConverterCheck = False
        End If
    End Sub

End Class
