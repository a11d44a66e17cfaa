' Starts, cancels and finishes an export run from the wizard, and lets the user reorder the
' enhancement rules list by dragging. The caption of btnFinish acts as the run state, and
' ShouldExit is the flag shared with the conversion code. A start click loads the optional list
' file, collects the checked enhancements, sort fields and query criteria into form fields, and
' runs the query behind a QueryStatus overlay. It then opens or creates the named history and runs
' ProcessConversion. ConversionThreadDone can be called from any thread: it moves itself onto the
' UI thread, logs any unit timings and restores the controls.
#Region "Imports"

Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.IO
Imports System.data
Imports System.data.oledb
Imports System.Drawing.Printing
Imports System.Windows.Forms.ListView
Imports System.Drawing.Drawing2D

Imports BelmeTec.ImageConversionAndEnhancements.modImageConversionAndEnhancements
#End Region

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parameterless delegate matching ConversionThreadDone, so the method can pass itself to
    ''' Invoke.
    ''' </summary>
    Private Delegate Sub EnableGuiWhenDone()
    Private Sub ConversionThreadDone()

        ' From a worker thread the call re-enters synchronously through Invoke, so every control
        ' below is only touched on the UI thread.
        If Me.InvokeRequired Then
            Dim d As New EnableGuiWhenDone(AddressOf ConversionThreadDone)
            Me.Invoke(d)
        Else

            _CurrentStage = "Converesion Complete"

            ' With Unit Timing on, the timings taken so far go into the log.
            If _UnitTiming Then
                For Each Unit As Unit_Timing.UnitTiming.UnitInfo In UnitTimer.GetAllUnitInfo
                    LogEvent("Unit timing: " & Unit.UnitName & " x" & Unit.NumberOf.ToString & ", min " & Unit.MinTime.ToString & ", max " & Unit.MaxTime.ToString & ", average " & Unit.AverageTime.ToString & ", total " & Unit.TotalTime.ToString, LogLevel.Standard)
                Next
            End If

            ' The run is over, so the end time is set to the current time and the record count to
            ' TotalPages, which shows the display as complete.
            With ExportStatus1
                .CurrentStage = _CurrentStage
                .ExportProgress = _ExportProgress
                .EstimatedEndTime = Now
                .RecordStatus = .TotalPages
            End With

            Try
                sbpStatus.Text = "Process Complete"

                ' Command-line runs show no message box because nobody is there to close it;
                ' otherwise ShouldExit tells a normal finish from one ended by Cancel or by the
                ' start-up Catch.
                If RanFromCommandLine Then
                ElseIf ShouldExit = False Then
                    MsgBox("Export has finished.")
                Else
                    MsgBox("Export has been canceled.")
                End If
            
                ' With this menu option checked the wizard jumps straight to frame 11 and enables
                ' Next.
                If GoBackToSearchAfterExportCompletesToolStripMenuItem.Checked Then
                    CurrentFrame = 11
                    Me.ShowFrame()
                    btnNext.Enabled = True
                End If

                cmdBack.Enabled = True
                mnuSmallWindow.Enabled = False

                ' The caption is reset so that, once the button is enabled again, a click goes
                ' back into the start branch of btnFinish_Click; here it is left disabled.
                btnFinish.Text = "Start Export"
                btnFinish.Enabled = False
            
            Catch e As Exception
                ' A failure while resetting the controls is only logged; the user sees nothing.
                LogEvent("Error resetting GUI after conversion. Error: " & e.Message & vbCrLf & "Stack: " & e.StackTrace, LogLevel.Standard)
            End Try
        End If

    End Sub

#Region "btnFinishClick"
    ''' <summary>
    ''' The caption, compared in lower case, selects the action: "start export" begins a run,
    ''' "cancel" asks to stop it, and any other caption such as "Canceling" only asks the user to
    ''' wait.
    ''' </summary>
    Friend Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        If btnFinish.Text.ToLower = "start export" Then
            ' Storing history needs a name, because that name is matched against existing history
            ' entries further down.
            If optStoreHistory.Checked And txtHistoryName.Text.Trim.Length = 0 Then
                MsgBox("If you wish to store history of this export, you must supply a name.")
                Exit Sub
            End If

            ShouldExit = False
            btnFinish.Text = "Cancel"
            cmdBack.Enabled = False

            ' The small-window menu is usable only while a run is active; ConversionThreadDone
            ' disables it again.
            mnuSmallWindow.Checked = False
            mnuSmallWindow.Enabled = True

            ' The list file is read fully into memory. Blank lines and lines equal to the one just
            ' before are dropped, so only adjacent repeats go: A, A, B, A gives A, B, A.
            If HasMappedListFile Then
                Me.MappedListFileItems = New List(Of String)
                Me.MappedListPosition = 0
                Dim sr As StreamReader
                Dim ln, previousLine As String
                LogEvent("Importing list file contents", LogLevel.Debugging)
                sr = New StreamReader(Me.MappedListFileName)
                Try
                    Do While sr.EndOfStream = False
                        ln = sr.ReadLine
                        If ln = "" Or ln = previousLine Then Continue Do
                        Me.MappedListFileItems.Add(ln)
                        previousLine = ln
                    Loop
                Finally
                    ' Disposing in Finally closes the file even when a ReadLine throws.
                    If Not sr Is Nothing Then sr.Dispose()
                End Try
            End If

            ShouldExit = False
            sbpStatus.Text = "Processing Conversion"
            Try
                NonImagePrinting.PeerNetINIFilename = txtPeerNetINIFilename.Text

                ' intPage is reused here as the write position while filling the enhancement
                ' arrays.
                intPage = 0

                Timer2.Enabled = True

                LogEvent("Building enhancements.", LogLevel.Debugging)
                With lstEnhancementRules
                    ' Both arrays are sized to the checked count; with nothing checked, ReDim to
                    ' -1 gives empty arrays. CheckedItems enumerates in list order, so the dragged
                    ' order becomes the order of active enhancements. Each item's Tag is its index
                    ' into EnhancementRules, and the rule and that index are stored at the same
                    ' position.
                    ReDim objActiveEnhancements(.CheckedItems.Count - 1)
                    ReDim intActiveEnhancements(.CheckedItems.Count - 1)
                    For Each item As ListViewItem In .CheckedItems
                        objActiveEnhancements(intPage) = EnhancementRules(CType(item.Tag, Integer))
                        intActiveEnhancements(intPage) = CType(item.Tag, Integer)
                        intPage += 1
                    Next
                End With

                LogEvent("Building sort.", LogLevel.Debugging)
                ' SortData always keeps at least one element. It stays a single default entry when
                ' the source can't sort, when no fields are listed, or when the single-sort option
                ' is off or has no field name.
                ReDim Me.SortData(0)
                If Me.ImportControl.SupportsSorting Then
                    If Me.ImportControl.SupportsMultiFieldSorting Then
                        If Me.lstSortFields.Items.Count > 0 Then
                            ReDim Me.SortData(Me.lstSortFields.Items.Count - 1)

                            For intIndex As Integer = 0 To Me.lstSortFields.Items.Count - 1
                                Dim srtField As New MigrationMaster.Objects.FieldSort
                                srtField.FieldName = Me.lstSortFields.Items(intIndex).Text
                                ' Direction text other than "ascending" or "descending" leaves the
                                ' FieldSort's default direction.
                                Select Case Me.lstSortFields.Items(intIndex).SubItems(1).Text.ToLower
                                    Case "ascending"
                                        srtField.Direction = MigrationMaster.Objects.SortDirection.Ascending
                                    Case "descending"
                                        srtField.Direction = MigrationMaster.Objects.SortDirection.Descending
                                End Select
                                Me.SortData(intIndex) = srtField
                            Next
                        End If
                    Else
                        If (Me.optApplySingleSort.Checked AndAlso Me.txtSortFieldName.Text.Length > 0) Then
                            Me.SortData(0).FieldName = Me.txtSortFieldName.Text
                            If Me.optSortAscending.Checked Then
                                Me.SortData(0).Direction = MigrationMaster.Objects.SortDirection.Ascending
                            Else
                                Me.SortData(0).Direction = MigrationMaster.Objects.SortDirection.Descending
                            End If
                        End If
                    End If
                End If


                ' Criteria are built and the query is run only when the source supports searches
                ' and no unique-ID list is in use; otherwise QueryWasGood is set to True directly
                ' and no query runs.
                If Me.ImportControl.SupportsSearches And Not Me.UsingUniqueIdList Then
                    Dim strFieldName As String

                    LogEvent("Getting source records.", LogLevel.ErrorOnly)
                    _CurrentStage = "Retreving source records"

                    Dim intIndex As Integer = 0
                    If Me.HasMappedListFile = False Then
                        ' QueryData is first sized to the grid's row count and trimmed after the
                        ' loop to the rows actually used. Rows with an empty criterion in column 1
                        ' are skipped, and FieldID keeps the grid row: with rows 0 and 2 filled
                        ' out of 3, two entries remain, with FieldID 0 and 2.
                        ReDim Me.QueryData(Me.DataGridView1.RowCount - 1)

                        For intRow As Integer = 0 To Me.DataGridView1.RowCount - 1
                            strFieldName = Me.DataGridView1.Rows(intRow).Cells(1).Value

                            If Not strFieldName Is Nothing And Not strFieldName = "" Then
                                With Me.QueryData(intIndex)
                                    .FieldID = intRow
                                    .FieldName = Me.DataGridView1.Rows(intRow).Cells(0).Value

                                    ' The prefix test ignores case. A doubled "LIST:LIST:" prefix
                                    ' is cut to one, and the values after "LIST:" are split on
                                    ' Chr(166): "LIST:a" & Chr(166) & "b" gives a List query with
                                    ' values a and b.
                                    If strFieldName.ToUpper.StartsWith("LIST:") Then
                                        If strFieldName.ToUpper.StartsWith("LIST:LIST:") Then
                                            strFieldName = strFieldName.Substring(5)
                                        End If
                                        Dim strQuery(), strData As String
                                        Dim Index As Integer

                                        strData = strFieldName.Remove(0, 5)
                                        strQuery = strData.Split(Microsoft.VisualBasic.Chr(166))
                                        ReDim .QueryData(strQuery.Length - 1)
                                        .Type = MigrationMaster.Objects.QueryType.List
                                        For Index = 0 To strQuery.Length - 1
                                            .QueryData(Index) = strQuery(Index)
                                        Next
                                        ReDim strQuery(0)
                                        MigrationMaster.modCommon.UnloadObject(strQuery)
                                    ElseIf strFieldName.ToUpper.StartsWith("RANGE:") Then
                                        strFieldName = strFieldName.Substring(6)
                                        If strFieldName.StartsWith(">") Then
                                            .Type = MigrationMaster.Objects.QueryType.GreaterThan
                                            ReDim .QueryData(0)
                                            .QueryData(0) = strFieldName.TrimStart(">"c).Trim
                                        ElseIf strFieldName.StartsWith("<") Then
                                            .Type = MigrationMaster.Objects.QueryType.LessThan
                                            ReDim .QueryData(0)
                                            .QueryData(0) = strFieldName.TrimStart("<"c).Trim
                                        Else
                                            .Type = MigrationMaster.Objects.QueryType.Range
                                            ReDim .QueryData(1)
                                            .QueryData(0) = strFieldName.Substring(0, strFieldName.IndexOf(Microsoft.VisualBasic.Chr(166)))
                                            .QueryData(1) = strFieldName.Substring(strFieldName.IndexOf(Microsoft.VisualBasic.Chr(166)) + 1)
                                        End If
                                    Else
                                        ' Text with neither prefix becomes a single-value EqualTo
                                        ' query on the whole text.
                                        .QueryData = New Object(0) {}
                                        .QueryData(0) = strFieldName
                                        .Type = MigrationMaster.Objects.QueryType.EqualTo
                                    End If
                                End With
                                intIndex += 1
                            End If
                            strFieldName = Nothing
                        Next
                    Else
                        ' With a list file, the grid is not read; intIndex is set to 1 so the trim
                        ' below keeps exactly one QueryData entry.
                        BuildNextListFromFile()
                        intIndex = 1
                    End If

                    ' When no grid row had a criterion, intIndex is 0 and this leaves an empty
                    ' array.
                    ReDim Preserve Me.QueryData(intIndex - 1)

                    _CurrentStage = "Quering Source for Results"

                    LogEvent("Quering Source for Results.", LogLevel.Standard)

                    pnlStatus.Visible = True

                    pnlStatus.BringToFront()

                    ' The overlay is docked over the whole form with a 0 to 2 progress range and
                    ' auto mode. It is torn down after the history step, or in the Catch if
                    ' start-up fails.
                    tmpStatus = New QueryStatus()
                    With tmpStatus
                        .UserCanceled = False
                        .Parent = Me
                        .BringToFront()
                        .Dock = DockStyle.Fill
                        .SetProgressBar(0, 2)
                        .SetStatusText("Executing Query")
                        .Show()
                        .StartUpdates()
                        .Refresh()
                        .StartAutoMode()
                    End With

                    Me.QueryWasGood = False

                    RunQuery()
                Else
                    pnlStatus.Visible = True
                    pnlStatus.BringToFront()
                    Me.QueryWasGood = True
                End If

Check4History:
                If optStoreHistory.Checked Then
                    ' store history
                    Dim History() As clsHistory.HistoryDetails = DocHistory.GetHistoryItems()
                    ' _GotHistory records whether an existing entry with the same name was
                    ' handled, so the check after the loop creates a new history only when none
                    ' matched.
                    _GotHistory = False


                    ' Names are compared ignoring case, entries without a name are skipped, and
                    ' only the first match is acted on. When appending fails a new history is
                    ' started instead, and declining the append also starts a new history under
                    ' the same name.
                    For Each hist As clsHistory.HistoryDetails In History
                        If hist.Name Is Nothing Then Continue For

                        If hist.Name.ToUpper = txtHistoryName.Text.ToUpper Then
                            'ok, ask user what they want to do...
                            ' An unattended run has nobody to ask and appends.
                            If RanFromCommandLine OrElse MsgBox("The history name you entered already exists. Do you wish to append to the existing history?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                'user wants to append
                                ' Determine if the history object exists
                                If DocHistory.AppendToHistory(txtHistoryName.Text) = False Then
                                    ' Oops, unable to open for write access
                                    ' Create new history object and overwrite
                                    MsgBox("Failed to open existing history item. Creating new history record.", MsgBoxStyle.Exclamation)
                                    DocHistory.StartNewHistory(txtHistoryName.Text, lstSourceSystem.Text, lstExportModel.Text)
                                    _GotHistory = True
                                Else
                                    _GotHistory = True
                                End If
                            Else
                                ' We got a history object so lets overwrite
                                _GotHistory = True
                                DocHistory.StartNewHistory(txtHistoryName.Text, lstSourceSystem.Text, lstExportModel.Text)
                            End If
                            Exit For
                        End If
                    Next
                    If _GotHistory = False Then
                        ' Ok, create new history object
                        DocHistory.StartNewHistory(txtHistoryName.Text, lstSourceSystem.Text, lstExportModel.Text)
                    End If
                End If

                ' Same condition as the query step, so the overlay is only torn down when it was
                ' created.
                If Me.ImportControl.SupportsSearches And Not Me.UsingUniqueIdList Then
                    LogEvent("Closing query status.", LogLevel.Debugging)

                    tmpStatus.StopAutoMode()
                    tmpStatus.StopUpdates()
                    tmpStatus.Hide()
                    tmpStatus.Dispose()
                End If

                'We now process the results...

                If Not Debugger.IsAttached Then
                    'only run additional thread if debugger is not attached.
                    LogEvent("Starting conversion as seperate thread.", LogLevel.Debugging)
                    ' The apartment state must be set before Start. The click handler then returns
                    ' while the conversion runs on its own thread, and cancelling depends on
                    ' ShouldExit. Under the debugger ProcessConversion runs on the UI thread, and
                    ' the form waits until it returns.
                    ConversionThread = New Thread(New ThreadStart(AddressOf ProcessConversion))
                    ConversionThread.SetApartmentState(Threading.ApartmentState.STA)
                    ConversionThread.Start()
                Else
                    'otherwise run in same thread.
                    LogEvent("Starting conversion in same thread.", LogLevel.Debugging)
                    ProcessConversion()
                End If
            Catch ex As Exception
                ' Any exception during start-up cancels the run. The nested Try blocks mean a
                ' failure while reporting is still logged, and a failure while logging still shows
                ' a last message box.
                ShouldExit = True
                Dim msg As String
                Try
                    msg = "An exception has occurred in ProcessConversion. Processing has been canceled!" & vbCrLf & _
                       "Error: " & ex.Message & vbcrlf & "Stack: " & ex.StackTrace
                    LogEvent(msg, LogLevel.Standard)
                    MsgBox(msg, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                Catch ex2 As Exception
                    Try
                        LogEvent("An exception occurred displaying an exception. Error: " & ex2.Message & vbcrlf & _
                                 "Original Exception: " & ex.Message & vbcrlf & "Stack: " & ex.StackTrace, LogLevel.Standard)
                    Catch ex3 As Exception
                        MsgBox("A serious issue has occurred and the conversion cannot continue. Error: " & ex3.Message, MsgBoxStyle.OkOnly)
                    End Try
                Finally
                    msg = Nothing
                End Try

                ' The overlay may never have been created, or may already be disposed if the
                ' failure came after the normal teardown, so both cases are checked first.
                If tmpStatus IsNot Nothing AndAlso Not tmpStatus.IsDisposed Then
                    tmpStatus.StopAutoMode()
                    tmpStatus.StopUpdates()
                    tmpStatus.Hide()
                    tmpStatus.Dispose()
                End If

                ' Restores the start state so the next click starts a new run.
                btnFinish.Text = "Start Export"
                cmdBack.Enabled = True
            End Try
        ElseIf btnFinish.Text.ToLower = "cancel" Then
            ' Cancelling only sets ShouldExit and changes the caption; further clicks reach the
            ' Else branch until the caption is reset.
            If MsgBox("Are you sure you want to cancel?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            sbpStatus.Text = "Canceling Process"
            ShouldExit = True
            btnFinish.Text = "Canceling"
        Else
            sbpStatus.Text = "Canceling Process - Please Wait"
            MsgBox("The application is attempting to cancel. Please be patient.")
        End If
    End Sub
#End Region

    ' -----------------------------------------------------------------------------
    ' Event: lstEnhancementRules_ItemDrag
    ' Purose: controls item dragging
    '       Document ID: 0030
    '       Procedure ID: 0003
    ' -----------------------------------------------------------------------------
    Private Sub lstEnhancementRules_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstEnhancementRules.ItemDrag
        ' sender is used late-bound as the ListView. The selected-items collection is the drag
        ' data, and its type name is what DragEnter checks for.
        sender.DoDragDrop(sender.SelectedItems, DragDropEffects.Move)
    End Sub

    ' -----------------------------------------------------------------------------
    ' Event: lstEnhancementRules_DragDrop
    ' Purose: controls item dragging
    '       Document ID: 0030
    '       Procedure ID: 0004
    ' -----------------------------------------------------------------------------
    Private Sub lstEnhancementRules_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstEnhancementRules.DragDrop
        ' The drop point comes in screen coordinates and is converted to the list's client
        ' coordinates. A drop on empty space does nothing, and only the first selected item is
        ' moved.
        If sender.SelectedItems.Count = 0 Then Exit Sub
        Dim dragToPoint As Point = sender.PointToClient(New Point(e.X, e.Y))
        Dim dragToItem As ListViewItem = sender.GetItemAt(dragToPoint.X, dragToPoint.Y)
        If dragToItem Is Nothing Then Exit Sub
        ReArrageListItems(sender, sender.selecteditems.item(0), dragToItem)
    End Sub

    ' -----------------------------------------------------------------------------
    ' Sub: MoveListViewItem
    ' Purose: moves a listview item and fields up or down
    '       Document ID: 0030
    '       Procedure ID: 0001
    ' -----------------------------------------------------------------------------
    Private Sub MoveListViewItem(ByRef lv As ListView, ByVal moveUp As Boolean)
        ' Rows are swapped by exchanging the text of each subitem, so Tag and checked state stay
        ' with the row position rather than travelling with the text. A selected item is required,
        ' and the neighbour row must have at least as many subitems. The neighbour is selected
        ' without clearing the original selection.
        With lv
            Dim TmpStr As String
            Dim i As Integer
            Dim mIndex As Integer = .SelectedItems(0).Index
            If moveUp Then
                If mIndex = 0 Then Exit Sub
                For i = 0 To .Items(mIndex).SubItems.Count - 1
                    TmpStr = .Items(mIndex - 1).SubItems(i).Text
                    .Items(mIndex - 1).SubItems(i).Text = .Items(mIndex).SubItems(i).Text
                    .Items(mIndex).SubItems(i).Text = TmpStr
                Next
                .Items(mIndex - 1).Selected = True
                .Refresh()
                .Focus()
            Else
                If mIndex = .Items.Count - 1 Then Exit Sub
                For i = 0 To .Items(mIndex).SubItems.Count - 1
                    TmpStr = .Items(mIndex + 1).SubItems(i).Text
                    .Items(mIndex + 1).SubItems(i).Text = .Items(mIndex).SubItems(i).Text
                    .Items(mIndex).SubItems(i).Text = TmpStr
                Next
                .Items(mIndex + 1).Selected = True
                .Refresh()
                .Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The item is removed and then inserted at the target's old index. Moving item 1 onto item 3
    ''' shifts the target to 2, so the item lands after it; moving item 3 onto item 1 lands before
    ''' it, pushing the target to 2. Unlike MoveListViewItem, the whole item moves, with its Tag and
    ''' checked state.
    ''' </summary>
    Private Sub ReArrageListItems(ByRef _ListView As System.Windows.Forms.ListView, ByRef ItemToMove As System.Windows.Forms.ListViewItem, ByRef MoveToItem As System.Windows.Forms.ListViewItem)
        Dim intUpdateIndex As Integer = MoveToItem.Index
        If intUpdateIndex = ItemToMove.Index Then
        Else
            _ListView.Items.Remove(ItemToMove)
            _ListView.Items.Insert(intUpdateIndex, ItemToMove)
        End If
    End Sub

    ''' <summary>
    ''' Index-based wrapper; both indexes must be valid positions in the list.
    ''' </summary>
    Private Sub MoveListItem(ByRef _ListView As System.Windows.Forms.ListView, ByVal ItemIndex As Integer, ByVal ToIndex As Integer)
        Me.ReArrageListItems(_ListView, _ListView.Items(ItemIndex), _ListView.Items(ToIndex))
    End Sub

    ' -----------------------------------------------------------------------------
    ' Event: lstEnhancementRules_DragEnter
    ' Purose: controls item dragging
    '       Document ID: 0030
    '       Procedure ID: 0002
    ' -----------------------------------------------------------------------------
    Private Sub lstEnhancementRules_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstEnhancementRules.DragEnter
        Dim intIndex As Integer
        ' if the dragged object type is the right one which can be dragged inside the listview
        ' set the DragDropEffect to Move
        For intIndex = 0 To e.Data.GetFormats.length - 1
            ' Only data carrying the selected-items format produced by ItemDrag allows a Move; for
            ' any other data the Effect is left unchanged.
            If e.Data.GetFormats(intIndex).Equals("System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                e.Effect = DragDropEffects.Move
            End If
        Next
    End Sub


    ''' <summary>
    ''' The source model whose Supports flags decide whether the sort and query steps in
    ''' btnFinish_Click run.
    ''' </summary>
    Private WithEvents ImportControl As MigrationMaster.SourceModel

End Class
