' Drives several pages of the wizard form: choosing converter plugins and their per-format
' options, entering search criteria in a grid and sort fields in a list, and showing live export
' progress. Converter choices live in tree node tags split on ":", as "Converter:index" for a
' plugin and "Conversion:index:source:output" for one of its format pairs, with the index pointing
' into Converters. Opening a conversion's properties loads a plugin instance into the form-level
' tmpConverterDll and locks navigation until the plugin raises its save or cancel event; that
' event stores or drops the settings, unloads the instance and unlocks the form. While processing
' runs, Timer2 pushes the shared counters into the status display, and the file helpers wrap
' deletes and moves with logging, optional unit timing and handing undeletable files to myGc.
Imports System.Threading
Imports MigrationMaster
Imports Container.clsStartup

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

#Region " Converter Details "
    Private Sub tvConverters_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvConverters.AfterSelect

        ' Clear the previous selection's details first, so a tag other than Converter or
        ' Conversion leaves the Properties button disabled and both format lists empty.
        pnlConversionOptions.Visible = False
        lstConvertSourceFormats.Items.Clear()
        lstConverterOutputFormats.Items.Clear()
        cmdConverterProperties.Enabled = False

        ' This local shadows the form-level tmpConverterDll, so showing details never touches the
        ' instance used by the options panel; the instance here is created only to read its name,
        ' version and formats, then unloaded at once.
        Dim tmpConverterDll As Converter_Interface
        ' pieces(1) is the plugin's index in Converters for both kinds of node.
        Dim pieces() As String = e.Node.Tag.ToString.Split(":")
        tmpConverterDll = PluginServices.CreateInstance(Converters(CInt(pieces(1))))
        pnlConverterDetails.Visible = True

        txtConverterName.Text = tmpConverterDll.Name
        txtConverterVersion.Text = tmpConverterDll.Version
        lstConvertSourceFormats.Items.AddRange(tmpConverterDll.InputFormats)
        lstConverterOutputFormats.Items.AddRange(tmpConverterDll.OutputFormats)

        UnloadObject(tmpConverterDll)

        ' Only Conversion nodes carry the source and output formats that
        ' cmdConverterProperties_Click needs, so only they enable it.
        Select Case pieces(0)
            Case "Converter"
                cmdConverterProperties.Enabled = False
            Case "Conversion"
                cmdConverterProperties.Enabled = True
        End Select

    End Sub

    ''' <summary>
    ''' Raised by the plugin through SaveSettingsChange while its options are shown. Settings are
    ''' keyed by converter name, source and output format, all upper-cased, so a converter "abc"
    ''' turning "x" into "y" stores under "ABC:X:Y", the same key cmdConverterProperties_Click looks
    ''' up.
    ''' </summary>
    Private Sub SaveConversionSettings(ByVal InFormat As String, ByVal OutFormat As String, ByVal Settings As String)
        ' Save these changes to the local collection
        Dim fKey As String = tmpConverterDll.Name.ToUpper + ":" + InFormat.ToUpper + ":" + OutFormat.ToUpper
        ' A Collection rejects a second item with the same key, so the old entry is removed first
        ' and the new settings replace it.
        If ConversionOptions.Contains(fKey) = True Then
            ConversionOptions.Remove(fKey)
        End If
        Dim tmpConversionOptions As _ConversionOptions
        tmpConversionOptions.ConverterName = tmpConverterDll.Name
        tmpConversionOptions.OutputFormat = OutFormat
        tmpConversionOptions.SourceFormat = InFormat
        tmpConversionOptions.Settings = Settings
        ' Only the Settings string goes into the collection under the key, and the lookup reads it
        ' back as that string.
        ConversionOptions.Add(Settings, fKey)

        ' Close this screen...
        pnlConversionOptionsContainer.Controls.Clear()
        ' Detaching before unloading stops the instance calling back into the form, and lets the
        ' next Properties click attach fresh handlers without doubling them; the rest undoes the
        ' lock set by cmdConverterProperties_Click.
        RemoveHandler tmpConverterDll.CancelSettingsChange, AddressOf CancelConversionSettings
        RemoveHandler tmpConverterDll.SaveSettingsChange, AddressOf SaveConversionSettings
        UnloadObject(tmpConverterDll)
        pnlConversionOptions.Visible = False
        tvConverters.Enabled = True
        btnNext.Enabled = True
        btnFinish.Enabled = True
        cmdBack.Enabled = True
    End Sub


    ''' <summary>
    ''' Raised by the plugin through CancelSettingsChange; discards the panel without touching
    ''' ConversionOptions, then releases the instance and unlocks the tree and navigation buttons.
    ''' </summary>
    Private Sub CancelConversionSettings()
        pnlConversionOptionsContainer.Controls.Clear()
        RemoveHandler tmpConverterDll.CancelSettingsChange, AddressOf CancelConversionSettings
        RemoveHandler tmpConverterDll.SaveSettingsChange, AddressOf SaveConversionSettings
        UnloadObject(tmpConverterDll)
        pnlConversionOptions.Visible = False
        tvConverters.Enabled = True
        btnNext.Enabled = True
        btnFinish.Enabled = True
        cmdBack.Enabled = True
    End Sub

    ''' <summary>
    ''' Keeps at most one checked conversion per source format. Unchecking always passes, as does
    ''' any check made while _InConverterCheck is set.
    ''' </summary>
    Private Sub tvConverters_BeforeCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvConverters.BeforeCheck

        If _InConverterCheck = True Then Exit Sub
        If e.Node.Checked = True Then Exit Sub
        ' Plugin-level nodes can never be checked; clicking one opens it to show its conversions
        ' instead.
        If e.Node.Tag.ToString.StartsWith("Converter:") Then
            e.Node.Expand()
            e.Cancel = True
            Exit Sub
        End If

        Dim pieces() As String
        Dim n As TreeNode, c As TreeNode
        pieces = e.Node.Tag.ToString.Split(":")

        ' Walks every conversion under every plugin node; pieces(2) is the source format, so
        ' another checked node from any plugin with the same source is a clash.
        For Each n In tvConverters.Nodes
            For Each c In n.Nodes
                If c.Checked = True Then
                    If c.Tag <> e.Node.Tag Then
                        Dim cPieces() As String = c.Tag.ToString.Split(":")
                        If cPieces(2) = pieces(2) Then
                            ' No cancels the new check; Yes unchecks the other node, whose own
                            ' BeforeCheck returns early because that node is currently checked.
                            If MsgBox("The format '" + pieces(2) + "' is already being converted by  the '" + Converters(CInt(cPieces(1))).FriendlyName + "'. Do you wish to use this  selected converter instead?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                e.Cancel = True
                                Exit Sub
                            Else
                                c.Checked = False
                            End If
                        End If
                    End If
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Opens the selected conversion's options inside pnlConversionOptionsContainer. The instance
    ''' goes into the form-level tmpConverterDll because it has to outlive this handler until Save
    ''' or Cancel unloads it.
    ''' </summary>
    Private Sub cmdConverterProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConverterProperties.Click

        If tvConverters.SelectedNode Is Nothing Then
            MsgBox("You need to first highlight an item to modify it's conversion properties.")
            Exit Sub
        End If

        ' Have to wrap this up into a collection so it will stay in context after this next part. Then
        ' save it again and unload it...
        Dim pieces() As String = tvConverters.SelectedNode.Tag.ToString.Split(":")
        ' Plugin nodes have no format pair, so nothing is shown for them.
        If pieces(0).ToUpper <> "CONVERSION" Then Exit Sub

        tmpConverterDll = PluginServices.CreateInstance(Converters(CInt(pieces(1))))

        ' Next - check if we have options stored for this item...
        Dim fKey As String = tmpConverterDll.Name.ToUpper + ":" + pieces(2).ToUpper + ":" + pieces(3).ToUpper
        ' Stays Nothing when no settings were saved under this key, and the plugin receives that
        ' as its starting settings.
        Dim SavedSettings As String
        If ConversionOptions.Contains(fKey) Then
            SavedSettings = ConversionOptions(fKey)
        End If

        ' Got this far - show the user the stuff...
        pnlConversionOptions.Visible = True
        tmpConverterDll.ShowOptions(pnlConversionOptionsContainer, pieces(2), pieces(3), SavedSettings)
        ' These handlers are the only way back: the tree and navigation buttons stay disabled
        ' until the plugin raises one of the two events.
        AddHandler tmpConverterDll.CancelSettingsChange, AddressOf CancelConversionSettings
        AddHandler tmpConverterDll.SaveSettingsChange, AddressOf SaveConversionSettings

        tvConverters.Enabled = False
        btnNext.Enabled = False
        btnFinish.Enabled = False
        cmdBack.Enabled = False
        cmdConverterProperties.Enabled = False

    End Sub
#End Region

#Region "Cut Copy Paste part 1"

    ''' <summary>
    ''' Any mouse button on a cell stores that row's field properties in _SearchFieldProps for the
    ''' menu handlers and makes the cell current, so Cut, Copy, Paste and the search entries act on
    ''' the clicked cell.
    ''' </summary>
    Private Sub DataGridView1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown

        Dim myHitTest As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)

        If myHitTest.Type = DataGridViewHitTestType.Cell Then
            ' Consider the scenario where e.Button is MouseButtons.Left
            Dim fInfo As Objects.FieldFormat = ImportControl.GetFieldProperties(myHitTest.RowIndex)
            _SearchFieldProps = fInfo

            ' If our fieldtype is a user group, don't enable the copy/paste boxes: 
            If fInfo.FieldType <> Objects.FieldType.UserGroup Then
                ' Column 1 holds the criteria value; list and range search follow the field's own
                ' support flags there, and column 0 gets no editing entries.
                If myHitTest.ColumnIndex = 1 Then
                    mnuSearch_List.Enabled = fInfo.SupportsListSearch
                    mnuSearch_Range.Enabled = fInfo.SupportsRangeSearch
                    CopyToolStripMenuItem.Enabled = True
                    CutToolStripMenuItem.Enabled = True
                    PasteToolStripMenuItem.Enabled = True
                Else
                    mnuSearch_List.Enabled = False
                    mnuSearch_Range.Enabled = False
                    CopyToolStripMenuItem.Enabled = False
                    CutToolStripMenuItem.Enabled = False
                    PasteToolStripMenuItem.Enabled = False
                End If
            Else
                CopyToolStripMenuItem.Enabled = False
                CutToolStripMenuItem.Enabled = False
                PasteToolStripMenuItem.Enabled = False
                mnuSearch_List.Enabled = False
                mnuSearch_Range.Enabled = False
            End If

            ' The popup is attached only for cell hits, so clicks on headers or empty grid area
            ' show no menu.
            DataGridView1.ContextMenuStrip = mnuSearchPopup
            DataGridView1.CurrentCell = DataGridView1.Rows(myHitTest.RowIndex).Cells(myHitTest.ColumnIndex)

        Else
            DataGridView1.ContextMenuStrip = Nothing
        End If
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        ' Clipboard.SetText throws on an empty string, hence the length check; text is copied from
        ' either column, but only column 1 is cleared.
        If DataGridView1.CurrentCell.Value IsNot Nothing AndAlso DataGridView1.CurrentCell.Value.ToString.Length > 0 Then Clipboard.SetText(DataGridView1.CurrentCell.Value.ToString)
        If DataGridView1.CurrentCell.ColumnIndex = 0 Then ' If it's the left side we avoid over-writing...
            Exit Sub
        End If

        ' Got this far - clear it out...
        DataGridView1.CurrentCell.Value = ""
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        If DataGridView1.CurrentCell.Value IsNot Nothing AndAlso DataGridView1.CurrentCell.Value.ToString.Length > 0 Then Clipboard.SetText(DataGridView1.CurrentCell.Value.ToString)
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click

        If DataGridView1.CurrentCell.ColumnIndex = 0 Then ' If it's the left side we avoid over-writing...
            Exit Sub
        End If
        ' Non-text clipboard contents leave the cell unchanged.
        If Clipboard.ContainsText() = False Then
            Exit Sub
        End If

        DataGridView1.CurrentCell.Value = Clipboard.GetText
    End Sub

    ''' <summary>
    ''' A list of values for the current field, entered separated by commas and written into its
    ''' criteria cell as "List:" with the values joined by Chr(166).
    ''' </summary>
    Private Sub mnuSearch_List_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearch_List.Click
        ' Always edits column 1 of the current row, whichever column was clicked.
        Dim Cell As DataGridViewCell = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(1)
        Dim Values As String = CStr(Cell.Value)
        ' An existing list is turned back into comma form for editing; any other value, a range
        ' included, starts the box empty.
        If Values Is Nothing OrElse Not Values.StartsWith("List:") Then Values = "" Else Values = Values.Substring(5).Replace(Chr(166), ",")
        Values = InputBox("Values to search for in '" & _SearchFieldProps.Name & "', separated by commas:", "List Search", Values)
        ' An empty or cancelled box leaves the cell as it was. Otherwise each piece is trimmed, so
        ' "a, b ,c" stores "List:" then a, b and c joined by Chr(166); empty pieces, such as the
        ' middle of "a,,b", are kept.
        If Values.Trim.Length = 0 Then Exit Sub
        Cell.Value = "List:" & String.Join(Chr(166), Array.ConvertAll(Values.Split(","c), Function(Value As String) Value.Trim))
    End Sub

    ''' <summary>
    ''' A range for the current field from frmRangeSearch, written into its criteria cell as
    ''' "Range:&gt;x", "Range:&lt;x" or "Range:" min Chr(166) max.
    ''' </summary>
    Private Sub mnuSearch_Range_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearch_Range.Click
        Dim Cell As DataGridViewCell = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(1)
        Using RangeForm As New frmRangeSearch
            RangeForm.Text = "Range Search - " & _SearchFieldProps.Name
            ' Any dialog result other than OK leaves the cell untouched, and the Using block
            ' disposes the dialog either way.
            If RangeForm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            ' Greater-than and less-than use only txtMin; the between form stores both bounds, min
            ' first.
            If RangeForm.optGreaterThan.Checked Then
                Cell.Value = "Range:>" & RangeForm.txtMin.Text
            ElseIf RangeForm.optLessThan.Checked Then
                Cell.Value = "Range:<" & RangeForm.txtMin.Text
            Else
                Cell.Value = "Range:" & RangeForm.txtMin.Text & Chr(166) & RangeForm.txtMax.Text
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Shows the properties last stored by a grid click or the search link, which need not be the
    ''' current row's.
    ''' </summary>
    Private Sub mnuSearch_FieldProps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearch_FieldProps.Click
        With _SearchFieldProps
            MsgBox("Name: " & .Name & vbNewLine & "Type: " & .FieldType.ToString & vbNewLine & "Length: " & .FieldLength.ToString & vbNewLine & _
                   "Allows Nulls: " & .AllowsNulls.ToString & vbNewLine & "Read Only: " & .IsReadOnly.ToString & vbNewLine & _
                   "List Search: " & .SupportsListSearch.ToString & vbNewLine & "Range Search: " & .SupportsRangeSearch.ToString, MsgBoxStyle.Information, "Field Properties")
        End With
    End Sub

    ''' <summary>
    ''' Offers the search menu for the grid's current field, as a right click on its cell does.
    ''' </summary>
    Private Sub lnkRangeList_Search_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRangeList_Search.LinkClicked
        ' Refreshes _SearchFieldProps from the current row, sets only the list and range entries
        ' from its flags, and drops the popup just below the link.
        If DataGridView1.CurrentCell Is Nothing Then Exit Sub
        _SearchFieldProps = ImportControl.GetFieldProperties(DataGridView1.CurrentCell.RowIndex)
        mnuSearch_List.Enabled = _SearchFieldProps.SupportsListSearch
        mnuSearch_Range.Enabled = _SearchFieldProps.SupportsRangeSearch
        mnuSearchPopup.Show(lnkRangeList_Search, 0, lnkRangeList_Search.Height)
    End Sub

#End Region

    ''' <summary>
    ''' Copies the shared run counters to whichever display is active: the small status window, or
    ''' the ExportStatus control with an estimated finish time. StopGuiLock also calls it directly
    ''' with Nothing arguments, which it never reads.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Try
            If bIsProcessing = False Then Exit Sub
            ' Dammadmn! forgot to check for values being populated. Need
            '  to do this check to PREVENT a constant increase of the status bar BEFORE values from previous
            '  session have been cleared!!
            If _InValueUpdate = True Then Exit Sub
            ' Need to guarantee we aren't over-running the records count:
            If _RecordStatus + 1 > _RecordLength Then _RecordStatus = _RecordLength

            ' The small window gets three text lines drawn at y 5, 20 and 35 onto its
            ' white-cleared image, and the full control is skipped for that tick.
            If ShowingSmallStatus = True Then
                Dim myFrm As frmSmallStatus = Me.frmSmallWindow
                Using g As Graphics = Graphics.FromImage(myFrm.DisplayImage)
                    g.Clear(Drawing.Color.White)
                    g.DrawString("Docs: " + TotalDocs.ToString("#,##0") + " (" + _DocsPerMin.ToString("#,##0.00") + "/min), Pgs: " + TotalPages.ToString("#,##0") + " (" + _PagesPerMin.ToString("#,##0.00") + "/min)", Font, Brushes.DarkBlue, 10, 5)
                    g.DrawString("Errors: " + TotalErrors.ToString("#,##0") + ", Skipped: " + _DocsSkippedViaError.ToString("#,##0") + " via error, " + _DocsSkippedViaHistory.ToString("#,##0") + " via history", Font, Brushes.DarkBlue, 10, 20)
                    g.DrawString(_CurrentStage, Font, Brushes.DarkBlue, 10, 35)
                End Using
                myFrm.PictureBox1.Image = myFrm.DisplayImage
                myFrm.PictureBox1.Invalidate()
                myFrm = Nothing
                Exit Sub
            End If
            With ExportStatus1
                .CurrentStage = _CurrentStage
                .DestStats = ExportControl.CurrentStats
                .SourceStats = ImportControl.CurrentStats
                .Exceptions = ExceptionCount
                .DocsPerMin = _DocsPerMin
                .PagesPerMin = _PagesPerMin
                .DocsSkippedViaError = _DocsSkippedViaError
                .DocsSkippedViaHistory = _DocsSkippedViaHistory
                .ExportProgress = _ExportProgress + 1
                .MediaID = _MediaID
                .MediaSize = _MediaSize
                .NonImageConverted = _NonImageConverted
                .PagesConverted = _PagesConverted
                .PagesEnhanced = _PagesEnhanced
                .RecordStatus = _RecordStatus
                .StartTime = StartTime
                .TotalPages = _RecordLength - 1
                .TotalEnhancements = TotalEnhanced
                .TotalDocsProcessed = TotalDocs
                .TotalPagesProcessed = TotalPages

                ' Testing this...
                If _AvgExportTime > 2147483647 Then
                    ' _AvgExportTime is used as milliseconds, and the TimeSpan millisecond
                    ' argument is an Integer, so larger values are split into whole days plus the
                    ' rest: 3,000,000,000 ms gives 34 days (2,937,600,000 ms) and 62,400,000 ms
                    ' left over.
                    Dim mDays As Integer = CInt(Fix(CLng(_AvgExportTime) / 86400000))
                    Dim leftMilliseconds As Integer = CInt(_AvgExportTime - (mDays * 86400000.0))
                    .EstimatedEndTime = Now.Add(New TimeSpan(mDays, 0, 0, 0, leftMilliseconds))
                Else
                    ' Up to Integer.MaxValue milliseconds, about 24.8 days, fits the millisecond
                    ' argument directly.
                    .EstimatedEndTime = Now.Add(New TimeSpan(0, 0, 0, 0, CInt(CLng(_AvgExportTime))))
                End If
                .Invalidate()
            End With
        Catch ex As Exception
            ' An estimate too long for a TimeSpan or a date shows as open-ended (DateTime.MaxValue).
            ' Any other failure clears the estimate. Every exception is swallowed here so the timer keeps
            ' ticking.
            If TypeOf ex Is OverflowException OrElse TypeOf ex Is ArgumentOutOfRangeException Then
                ExportStatus1.EstimatedEndTime = DateTime.MaxValue
            Else
                ExportStatus1.EstimatedEndTime = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Static LastUpdate is set on the first call and kept between calls. A refresh runs only when
    ''' the whole-second difference from the last refresh is non-zero, so repeated calls from a busy
    ''' loop refresh at most about once a second.
    ''' </summary>
    Private Sub StopGuiLock()
        ' After every N docs, we need to run a screen update or two. Otherwise the system feels
        '  like it's hung and locked up. Which at a lower nuanced level, it is locked up during processing...
        Static LastUpdate As DateTime = Now
        If DateDiff(DateInterval.Second, Now, LastUpdate) <> 0 Then
            ' Calls the tick handler directly, so the display updates even when timer ticks are
            ' not being handled.
            Timer2_Tick(Nothing, Nothing)
            Me.Invalidate()
            LastUpdate = Now
        End If
    End Sub

#Region "File IO"

    ' Try to delete a file if it exists...
    Private Sub SafeDelete(ByVal Filename As String)
        LogEvent("SafeDelete called for file: " + Filename, LogLevel.Debugging)
        If _UnitTiming = True Then UnitTimer.StartUnit("DeleteFile", True)
        ' A missing or empty name, or a file that isn't there, returns quietly; every exit path
        ' ends the "DeleteFile" unit it started.
        If Filename Is Nothing OrElse Filename.Length <= 0 OrElse _
           My.Computer.FileSystem.FileExists(Filename) = False Then
            LogEvent(vbTab + " - File does not exist.", LogLevel.Debugging)
            If _UnitTiming = True Then UnitTimer.EndUnit("DeleteFile")
            Exit Sub
        End If

        Try
            My.Computer.FileSystem.DeleteFile(Filename)
            LogEvent(vbTab + " - File deleted.", LogLevel.Debugging)
        Catch ex As Exception
            ' A failed delete never throws: the file is queued with myGc when one exists and the
            ' file is still there, and the failure is logged either way.
            If myGc Is Nothing = False Then ' GC sometimes NOT there?!?
                If My.Computer.FileSystem.FileExists(Filename) = True Then myGc.AddFile(Filename)
            End If
            LogEvent("Could not delete file [" + Filename + "]. Adding to GC", LogLevel.Debugging)
        End Try

        If _UnitTiming = True Then UnitTimer.EndUnit("DeleteFile")
    End Sub

    ' Try to move a file. If it can't move try copy it. If it can't do that, try to delete it...
    Private Sub SafeRename(ByVal SourceFile As String, ByVal NewName As String)
        ' Empty or missing names return before any logging or timing starts.
        If SourceFile Is Nothing OrElse _
           0 >= SourceFile.Length OrElse _
           NewName Is Nothing OrElse _
           0 >= NewName.Length Then
            Exit Sub
        End If

        LogEvent("SafeRename called. Source file = [" + SourceFile + "], Destination = [" + NewName + "].", LogLevel.Debugging)
        If _UnitTiming = True Then UnitTimer.StartUnit("RenameFile", True)

        ' A missing source is not an error; the call just ends the timing unit and returns.
        If My.Computer.FileSystem.FileExists(SourceFile) = False Then
            If _UnitTiming = True Then UnitTimer.EndUnit("RenameFile")
            Exit Sub
        End If
        ' An existing destination is deleted first; if that fails, the caller gets an exception
        ' wrapping the cause, and the timing unit is closed before it leaves.
        If My.Computer.FileSystem.FileExists(NewName) = True Then
            ' We need to delete this one as well...
            Try
                My.Computer.FileSystem.DeleteFile(NewName)
            Catch ex As Exception
                If _UnitTiming = True Then UnitTimer.EndUnit("RenameFile")
                Throw New Exception("Failed to rename file. [" + NewName + "] already exists and cannot be overwritten.", ex)
            End Try
        End If
        Try
            ' When the move fails the file is copied and the source removed through SafeDelete, so
            ' a source that can't be deleted goes to myGc instead of failing the rename. A failed
            ' copy rethrows the copy error unchanged.
            My.Computer.FileSystem.MoveFile(SourceFile, NewName)
        Catch ex As Exception ' Move failed, try copying Then deleting...
            LogEvent("Failed to move file [" + SourceFile + "] to [" + NewName + "]. Trying copy process.", LogLevel.Debugging)
            Try
                My.Computer.FileSystem.CopyFile(SourceFile, NewName)
            Catch copyEx As Exception
                If _UnitTiming = True Then UnitTimer.EndUnit("RenameFile")
                Throw
            End Try
            LogEvent(vbTab + " Copy process was a success. Deleting source file.", LogLevel.Debugging)
            SafeDelete(SourceFile)
        End Try

        If _UnitTiming = True Then UnitTimer.EndUnit("RenameFile")
    End Sub
#End Region

    ''' <summary>
    ''' Sorting is applied only when the first sort entry names a field and the source supports
    ''' sorting; otherwise the query runs unsorted without notice. A source without multi-field
    ''' sorting gets only the first entry. The query's success flag lands in QueryWasGood.
    ''' </summary>
    Private Sub RunQuery()

        ' First - resort if necessary:
        If SortData.Length > 0 AndAlso _
           SortData(0).FieldName IsNot Nothing AndAlso SortData(0).FieldName.Length > 0 Then
            ' We have at least one sort to apply here...
            If ImportControl.SupportsSorting = True Then
                ' Hey! It supports sorts!
                If ImportControl.SupportsMultiFieldSorting = True Then
                    ' And we can do them all at once!
                    ImportControl.Sort(SortData)
                Else
                    ImportControl.Sort(SortData(0).FieldName, SortData(0).Direction)
                End If
            End If
        End If

        ' Then: Build the query and run it:
        QueryWasGood = ImportControl.Query(QueryData)
        ' GetResultCount is read after Query, so the log shows the size of the new result.
        LogEvent("  -> Query returned '" + QueryWasGood.ToString + "' and returned " + ImportControl.GetResultCount.ToString("#,##0") + " records.", LogLevel.Debugging)
    End Sub

#Region "Sort Properties"
    Private Sub cmdAddSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddSort.Click
        pnlSortProperties.Visible = True
        txtSortFieldName.Focus()
    End Sub

    Private Sub cmdRemoveSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveSort.Click
        ' Only the first selected item is removed, and only after confirmation.
        If lstSortFields.SelectedItems.Count > 0 Then
            If MsgBox("Are you sure you want to delete the selected sort field?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                lstSortFields.Items.Remove(lstSortFields.SelectedItems(0))
            End If
        End If
    End Sub

    Private Sub cmdApplySortProperties_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdApplySortProperties.LinkClicked
        ' An empty field name keeps the panel open and adds nothing; each entry stores its
        ' direction as a second column.
        If txtSortFieldName.Text.Length > 0 Then
            pnlSortProperties.Visible = False
            Dim lvItem As New ListViewItem(txtSortFieldName.Text)
            If optSortAscending.Checked = True Then
                lvItem.SubItems.Add("Ascending")
            Else
                lvItem.SubItems.Add("Descending")
            End If
            lstSortFields.Items.Add(lvItem)
        End If
    End Sub

    ''' <summary>
    ''' The move buttons follow the first selected index: Up is off at index 0 and Down at the last
    ''' item, so with three items and index 2 selected only Up and Remove are enabled.
    ''' </summary>
    Private Sub lstSortFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSortFields.SelectedIndexChanged
        If lstSortFields.SelectedItems.Count = 0 Then
            cmdMoveSortDown.Enabled = False
            cmdMoveSortUp.Enabled = False
            cmdRemoveSort.Enabled = False
        Else
            cmdRemoveSort.Enabled = True
            If lstSortFields.SelectedIndices(0) <= 0 Then
                cmdMoveSortUp.Enabled = False
            Else
                cmdMoveSortUp.Enabled = True
            End If

            If lstSortFields.SelectedIndices(0) >= lstSortFields.Items.Count - 1 Then
                cmdMoveSortDown.Enabled = False
            Else
                cmdMoveSortDown.Enabled = True
            End If
        End If

    End Sub

    Private Sub cmdMoveSortUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveSortUp.Click
        ' True moves the selected item up; the Down button passes False.
        MoveListViewItem(lstSortFields, True)
    End Sub

    Private Sub cmdMoveSortDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveSortDown.Click
        MoveListViewItem(lstSortFields, False)
    End Sub
#End Region

#Region "Menu > Unit Timing part 1"
    Private Sub mnuUnitTiming_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnitTiming.Click
        mnuUnitTiming.Checked = Not mnuUnitTiming.Checked
        ' _UnitTiming controls the UnitTimer calls in SafeDelete and SafeRename.
        _UnitTiming = mnuUnitTiming.Checked
    End Sub
#End Region

    Private Shared Sub CopySourceFile()
        ' All input and output go through the shared CurrentPageThreadData; ThreadCompleted is
        ' cleared on entry and set again on every exit path.
        CurrentPageThreadData.ThreadCompleted = False
        ' A copy the source reports as failed writes no file to wait for.
        If Not CurrentPageThreadData.ImportControl.CopyResultImage(CurrentPageThreadData.Page, CurrentPageThreadData.DocFilename, CurrentPageThreadData.FileType, CurrentPageThreadData.Version) Then
            CurrentPageThreadData.RetValue = False
            CurrentPageThreadData.ThreadCompleted = True
            Exit Sub
        End If
        ' The loop checks every 50 ms and ends once the file exists or CanOpenFile reports it can
        ' be opened; RetValue then records whether the file exists.
        Do While My.Computer.FileSystem.FileExists(CurrentPageThreadData.DocFilename) = False AndAlso _
                 FileHelpers.CanOpenFile(CurrentPageThreadData.DocFilename) = False
            Thread.Sleep(50)
        Loop
        CurrentPageThreadData.RetValue = My.Computer.FileSystem.FileExists(CurrentPageThreadData.DocFilename)
        CurrentPageThreadData.ThreadCompleted = True
    End Sub

    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' Logs the error and cancels it; handling this event keeps the grid from showing its
        ' default error dialog.
        LogEvent("SearchGrid through a data error on row: " + e.RowIndex.ToString + ", Column: " + e.ColumnIndex.ToString + ". Message: " + e.Exception.Message.ToString, LogLevel.Debugging)
        e.Cancel = True
    End Sub

#Region "Export Status - Runtime Resize of Window"
    ' Let's try this for now. Too good to be true that they worked on the first shot:
    Private Sub ExportStatus1_PaintFailure() Handles ExportStatus1.PaintFailure

        ' Rebuilds the status control from scratch after it reports a paint failure. Screen
        ' details are dumped only at debugging log level, in their own Try, so a failure there
        ' doesn't stop the rebuild.
        Try
            Try
                If CheckLogLevel(LogLevel.Debugging) Then
                    LogEvent("  -> ExportStatus.PaintFailure(). Screen Details:", LogLevel.Debugging)
                    LogEvent("     AllScreens.Count = " + Screen.AllScreens.Length.ToString, LogLevel.Debugging)
                    LogEvent("     PrimaryScreen.DeviceName = " + Screen.PrimaryScreen.DeviceName, LogLevel.Debugging)
                    LogEvent("     PrimaryScreen.Bounds = " + Screen.PrimaryScreen.Bounds.ToString, LogLevel.Debugging)
                    LogEvent("     PrimaryScreen.WorkingArea = " + Screen.PrimaryScreen.WorkingArea.ToString, LogLevel.Debugging)
                    LogEvent("     PrimaryScreen.BPP = " + Screen.PrimaryScreen.BitsPerPixel.ToString, LogLevel.Debugging)
                    LogEvent("     MyScreen.DeviceName = " + Screen.FromPoint(Me.Location).DeviceName, LogLevel.Debugging)
                End If
            Catch ex As Exception
                LogEvent("  -> PaintFailure. Exception occurred dumping screen info. Description=" + ex.Message + vbCrLf + "Stack: " + ex.StackTrace, LogLevel.Debugging)
            End Try

            ' We need to disable this, recreate the control, and then re-enable the event. Because we have to
            '  remove it from the parent control and recreate it. Mostly because we don't know either the size
            '  or the location of our parent control and *ONLY* by destroying and recreating it will WinForms
            '  figure out how to map size and location correctly.
            ' NOTE: This isn't so very important here, since it *ALREADY* has a PictureBox inside it that is
            '       unreferenced to the parent. But it makes me wonder about just recreating the control
            '       period to resize it. To prevent a GDI+ PictureBox resource leak!!

            ' Save off at least the static parameters for the control:
            Dim mySize As System.Drawing.Size = ExportStatus1.Size
            ' The new control starts with default layout, so these values are saved to restore
            ' onto it.
            Dim myLoc As System.Drawing.Point = ExportStatus1.Location
            Dim myParent As Object = ExportStatus1.Parent
            Dim myDock As System.Windows.Forms.DockStyle = ExportStatus1.Dock
            Dim myAnchor As System.Windows.Forms.AnchorStyles = ExportStatus1.Anchor
            ' Detaching first stops another PaintFailure from re-entering this handler while the
            ' control is torn down.
            RemoveHandler ExportStatus1.PaintFailure, AddressOf ExportStatus1_PaintFailure

            Try
                ' Now: Off to the next part..
                For Each ctl As Control In pnlStatus.Controls
                    ' Every control in pnlStatus is disposed, not just ExportStatus1.
                    ctl.Dispose()
                Next
            Catch ex As Exception
                LogEvent("Exception occured disposing old ExportStatus controls. Description=" + ex.Message + vbCrLf + "Stack: " + ex.StackTrace, LogLevel.ErrorOnly)
            End Try

            ' Remove it from the parent control:
            pnlStatus.Controls.Clear()
            ' Destroy the object:
            ExportStatus1.Dispose()
            ExportStatus1 = Nothing
            ' Try to flush memory from destroyed control, and thus do the GDI+ resource recovery:
            GC.WaitForPendingFinalizers()
            GC.Collect()
            ' Recreate it:
            ExportStatus1 = New ExportStatus
            ' A Handles clause makes ExportStatus1 a WithEvents field, so assigning the new
            ' instance hooks this handler automatically; it is removed here and added back only
            ' once the control is sized, placed and added to pnlStatus.
            RemoveHandler ExportStatus1.PaintFailure, AddressOf ExportStatus1_PaintFailure
            ' Initialize it first:
            ExportStatus1.TotalDocs = ImportControl.GetResultCount
            ExportStatus1.Size = mySize
            ExportStatus1.Location = myLoc
            ExportStatus1.Parent = myParent
            ExportStatus1.Dock = myDock
            ExportStatus1.Anchor = myAnchor

            pnlStatus.Controls.Add(ExportStatus1)
            AddHandler ExportStatus1.PaintFailure, AddressOf ExportStatus1_PaintFailure
        Catch ex As Exception
            LogEvent("Failed to recreate ExportStatus control. Description=" + ex.Message + vbCrLf + "Stack: " + ex.StackTrace, LogLevel.ErrorOnly)
        End Try
    End Sub
#End Region

#Region "Unit Timing Menu"
    Private Sub QuickToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuickToolStripMenuItem.Click
        QuickToolStripMenuItem.Checked = True
        SlowToolStripMenuItem.Checked = False
        ' Sets how often Timer2 refreshes the status: every 500 ms here, every 5000 ms with Slow.
        Timer2.Interval = 500
    End Sub

    Private Sub SlowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SlowToolStripMenuItem.Click
        QuickToolStripMenuItem.Checked = False
        SlowToolStripMenuItem.Checked = True
        Timer2.Interval = 5000
    End Sub
#End Region

End Class
