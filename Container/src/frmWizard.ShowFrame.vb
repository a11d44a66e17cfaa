' Drives the export wizard one step at a time and fills its selection lists from the loaded plugin
' arrays. ShowFrame reads the shared CurrentFrame counter, hides every step panel and then shows
' one. Each case checks or connects what the previous panel chose before it shows the next panel.
' When a step does not apply or its check fails, the case moves CurrentFrame and calls ShowFrame
' again, so one click can pass through several frames. boolNavigationControl sets the direction:
' True moves down, False moves up. The loaders fill lists in the order of Plugins, Converters and
' Exports, and LoadSourceSystem swaps the active source plugin and hosts its settings UI.
Imports MigrationMaster
Imports MigrationMaster.Objects

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Renders the step in CurrentFrame and may change CurrentFrame and call itself to skip steps
    ''' or step back. Callers set CurrentFrame and boolNavigationControl first. For example, moving
    ''' forward from 6 goes to 7. If the source has no images and no converters are loaded, the
    ''' nested calls go on through 8 to 9 and show field formatting.
    ''' </summary>
    Friend Sub ShowFrame()
        ' Blocks input and shows a wait cursor while plugins connect or the grid is rebuilt. The
        ' last lines of the method restore both, and every nested call does the same.
        Me.Enabled = False
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            ' Frame 0 is the stored-settings chooser and is not counted, so the steps shown run
            ' from 1 to 12.
            If CurrentFrame = 0 Then
                sbpStatus.Text = "Please Choose A Configuration"
            Else
                'Actual Collection starts at frame 1
                sbpStatus.Text = "Export Configuration - Step " & CStr(CurrentFrame) & " of 12"
            End If

            'Hide all panels
            pnlSelectStoredSettings.Visible = False
            ' Only the main step panels are reset here. The sorting, search-criteria and unique-ID
            ' panels are set only inside frame 11.
            pnlSelectImportSource.Visible = False
            pnlSelectExportType.Visible = False
            pnlImageEnhancements.Visible = False
            pnlImageFileNaming.Visible = False
            pnlFolderCreation.Visible = False
            pnlOcrCreation.Visible = False
            pnlSaveSettings.Visible = False
            pnlFieldFormating.Visible = False
            pnlFieldLinks.Visible = False
            pnlConverters.Visible = False

            'Begin showing the panels
            Select Case CurrentFrame
                Case 0
                    'Load Stored Settings
                    pnlSelectStoredSettings.Visible = True
                    ' BringToFront matters because the panels share the same area, and Visible
                    ' alone does not settle which one is drawn on top.
                    pnlSelectStoredSettings.BringToFront()

                Case 1
                    'Select The Source System
                    pnlSelectImportSource.Visible = True
                    pnlSelectImportSource.BringToFront()
                    ' Back is enabled once the user has left the configuration chooser.
                    cmdBack.Enabled = True
                Case 2
                    'Connect to the source
                    Try
                        ' Connecting the chosen source happens on arrival at frame 2. A failure,
                        ' whether a False return or an exception, drops back to frame 1 and
                        ' redraws it so the settings can be corrected.
                        If Not ImportControl.Connect Then
                            ' Message boxes are skipped when run from the command line, so
                            ' unattended runs do not block. The log entry is always written.
                            If Not RanFromCommandLine Then
                                MsgBox("This application was unable to connect to your source system. Please check your settings.")
                            End If
                            LogEvent("Error connecting to import source. Description: " & ImportControl.LastError, LogLevel.Standard)
                            CurrentFrame -= 1
                            cmdBack.Enabled = True
                            ShowFrame()
                            ' Exit Select leaves the case after the recursive call has already
                            ' drawn frame 1. Control then reaches the shared cursor and enable
                            ' reset.
                            Exit Select
                        End If
                    Catch ex As Exception
                        LogEvent("ERROR connecting to source. " & ex.Message & vbNewLine & ex.StackTrace, LogLevel.Standard)
                        If Not RanFromCommandLine Then MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Connecting to Source")
                        cmdBack.Enabled = True
                        CurrentFrame -= 1
                        ShowFrame()
                        Exit Select
                    End Try
                    ' Runs only after a successful connect, because the source properties depend
                    ' on the live connection.
                    SetupSourceControlProperties()
                    pnlSelectExportType.Visible = True
                    pnlSelectExportType.BringToFront()
                Case 3
                    Try
                        ' An empty destination choice sends the user back to frame 2 before any
                        ' destination connect is tried.
                        If lstExportModel.Text.Length = 0 Then
                            MsgBox("You must select a destination.")
                            cmdBack.Enabled = True
                            CurrentFrame -= 1
                            ShowFrame()
                            Exit Select
                        End If

                        If Not ExportControl.Connect Then
                            ' A failed destination connect is followed by Disconnect before
                            ' stepping back, so a later attempt starts from a disconnected plugin.
                            ExportControl.Disconnect()
                            LogEvent("ERROR: This application was unable to connect to your destination system. Please check your settings.", LogLevel.Standard)
                            If Not RanFromCommandLine Then MsgBox("This application was unable to connect to your destination system. Please check your settings.")
                            CurrentFrame -= 1
                            cmdBack.Enabled = True
                            ShowFrame()
                            Exit Select
                        End If
                    Catch ex As Exception
                        LogEvent("ERROR connecting to destination. " & ex.Message & vbNewLine & ex.StackTrace, LogLevel.Standard)
                        If Not RanFromCommandLine Then MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Connecting to Destination")
                        cmdBack.Enabled = True
                        CurrentFrame -= 1
                        ShowFrame()
                        Exit Select
                    End Try

                    'Fill in the destination selection information for linking
                    LoadDestinationFields()
                    pnlImageEnhancements.Visible = True
                    pnlImageEnhancements.BringToFront()
                Case 4
                    ' For destinations that use temp images, only the counter moves, back one or
                    ' forward two. No redraw happens here, so this call still shows the
                    ' file-naming panel and the next navigation starts from the moved frame.
                    If ExportControl.UsesTempImages Then
                        If boolNavigationControl Then
                            CurrentFrame -= 1
                        Else
                            CurrentFrame += 2
                        End If
                    End If
                    pnlImageFileNaming.Visible = True
                    pnlImageFileNaming.BringToFront()
                Case 5
                    ' The same counter move as frame 4, forward one or back two, with no redraw.
                    If ExportControl.UsesTempImages Then
                        If boolNavigationControl Then
                            CurrentFrame -= 2
                        Else
                            CurrentFrame += 1
                        End If
                    End If

                    ' At least one naming part is needed before going past file naming. Otherwise
                    ' the frame steps back one and is redrawn.
                    If lstImageNameParts.Items.Count = 0 Then
                        MsgBox("You must supply at least one naming part for the files exported.")
                        CurrentFrame -= 1
                        ShowFrame()
                        ' Exit Sub skips this call's own cursor and enable reset. The nested
                        ' ShowFrame has already done that reset.
                        Exit Sub
                    End If
                    pnlFolderCreation.Visible = True
                    pnlFolderCreation.BringToFront()
                Case 6
                    'Select Destination Folder
                    If Not boolNavigationControl Then
                        CurrentFrame += 1
                    Else
                        CurrentFrame -= 1
                    End If
                    ShowFrame()
                    Exit Sub
                Case 7 'OCR Settings
                    ' OCR settings apply only when the source has images. Otherwise the frame
                    ' moves on in the current direction.
                    If Not ImportControl.HasImages Then
                        If boolNavigationControl Then
                            CurrentFrame -= 1
                        Else
                            CurrentFrame += 1
                        End If
                        ShowFrame()
                    Else
                        pnlOcrCreation.Visible = True
                        pnlOcrCreation.BringToFront()
                    End If
                Case 8 'Converters
                    ' Skipped when the converter array is Nothing or empty, the same condition
                    ' under which LoadConverterPlugins leaves the tree unfilled.
                    If Converters Is Nothing OrElse Converters.Length = 0 Then
                        If boolNavigationControl Then
                            CurrentFrame -= 1
                        Else
                            CurrentFrame += 1
                        End If
                        ShowFrame()
                    Else
                        pnlConverters.Visible = True
                        pnlConverters.BringToFront()
                    End If
                Case 9
                    'Select a field
                    If Not ExportControl.SupportIndexExport Then
                        If boolNavigationControl Then
                            CurrentFrame -= 1
                        Else
                            CurrentFrame += 1
                        End If
                        ShowFrame()
                    Else
                        pnlFieldFormating.Visible = True
                        pnlFieldFormating.BringToFront()

                    End If
                Case 10
                    ' A destination that requires index export needs at least one checked field.
                    ' Otherwise the frame goes back to field formatting.
                    If ExportControl.RequiresIndexExport AndAlso lstExportFields.CheckedItems.Count = 0 Then
                        MsgBox("The selected export model Requires Index Exporting. Please select at least one field to export.", MsgBoxStyle.OkOnly)
                        CurrentFrame -= 1
                        ShowFrame()
                    Else
                        ' Field links are rebuilt on each entry, so they reflect the fields
                        ' checked on the previous frame.
                        LoadFieldLinkingFields()
                        pnlFieldLinks.Visible = True
                        pnlFieldLinks.BringToFront()
                    End If
                Case 11 'Searching
                    ' The search frame is skipped when the source offers neither searches nor
                    ' unique document ID exporting. Going forward in that case lands on frame 12,
                    ' the last one, so Next is turned off and Finish is turned on.
                    If Not (ImportControl.SupportsSearches OrElse ImportControl.AllowUniqueDocIDExporting) Then
                        LogEvent("Source does not support searching. Skipping search panel. ", LogLevel.Debugging)
                        If boolNavigationControl Then
                            CurrentFrame -= 1
                        Else
                            CurrentFrame += 1
                            btnNext.Enabled = False
                            btnFinish.Enabled = True
                        End If
                        ShowFrame()
                    Else
                        ' With searches supported, the sorting controls are set up first.
                        ' Multi-field sorting shows the sort list and its add, remove and move
                        ' buttons. Single-field sorting shows only the sort properties and the
                        ' single-sort option.
                        If ImportControl.SupportsSearches Then 'Searching AND Sorting
                            'Is sorting supported?
                            If ImportControl.SupportsSorting Then

                                'Is multifield sorting supported?
                                If ImportControl.SupportsMultiFieldSorting Then
                                    pnlSorting.Visible = True
                                    pnlSortProperties.Visible = False
                                    optApplySingleSort.Visible = False
                                    cmdApplySortProperties.Visible = True
                                    lstSortFields.Visible = True
                                    cmdAddSort.Visible = True
                                    cmdRemoveSort.Visible = True
                                    cmdMoveSortUp.Visible = True
                                    cmdMoveSortDown.Visible = True
                                Else
                                    pnlSorting.Visible = True
                                    pnlSortProperties.Visible = True
                                    optApplySingleSort.Visible = True
                                    lstSortFields.Visible = False
                                    cmdAddSort.Visible = False
                                    cmdRemoveSort.Visible = False
                                    cmdApplySortProperties.Visible = False
                                    cmdMoveSortUp.Visible = False
                                    cmdMoveSortDown.Visible = False
                                End If
                            Else
                                'Hide the sorting panel
                                pnlSorting.Visible = False
                            End If

                            'Searching is supported
                            Dim intCounter As Integer
                            ' Grid column 1 holds the entered search values, copied into
                            ' SearchData before the grid may be rebuilt. With zero rows the bounds
                            ' are 0 to -1, which gives an empty array and no later restore.
                            ReDim SearchData(DataGridView1.Rows.Count - 1)
                            'Backup the previous search contents
                            LogEvent("Saving search information for " & DataGridView1.Rows.Count.ToString & " rows. ", LogLevel.Debugging)
                            For intCounter = 0 To DataGridView1.Rows.Count - 1
                                SearchData(intCounter) = CStr(DataGridView1.Rows(intCounter).Cells(1).Value)
                            Next

                            'Is Unique Document ID Searching supported or being forced?
                            If UsingUniqueIdList Or Not ImportControl.SupportsSearches Then
                                pnlUniqueDocIDList.Visible = True
                                pnlUniqueDocIDList.BringToFront()
                                UsingUniqueIdList = True

                            Else
                                pnlSearchCriteria.Visible = True
                                pnlSearchCriteria.BringToFront()

                                ' The switch to unique-ID search is offered only if the source
                                ' also allows unique document ID exporting.
                                If ImportControl.AllowUniqueDocIDExporting Then
                                    cmdSwitchToUniqueIDSearch.Enabled = True
                                Else
                                    cmdSwitchToUniqueIDSearch.Enabled = False
                                End If

                                ' The grid is rebuilt only when moving forward. Coming back from
                                ' frame 12 leaves the rows and values as the user left them.
                                If Not boolNavigationControl Then
                                    LogEvent("Displaying search fields.", LogLevel.Debugging)
                                    DataGridView1.AllowUserToOrderColumns = False
                                    DataGridView1.Columns.Clear()
                                    DataGridView1.Rows.Clear()

                                    ' Two columns: a read-only field name and an editable value
                                    ' whose editor depends on the field type.
                                    DataGridView1.Columns.Add("Field", "Field")
                                    DataGridView1.Columns.Add("Value", "Value")
                                    DataGridView1.Columns(1).Width = 300

                                    Dim intLoop As Integer
                                    intCounter = 0
                                    LogEvent("ImportControl.GetFieldCount=" & ImportControl.GetFieldCount.ToString, LogLevel.Debugging)
                                    ' Field indexes run from 0 to GetFieldCount - 1. Only
                                    ' searchable fields become rows, so a row's index can differ
                                    ' from its field index. For example, with fields 0 to 4 where
                                    ' only 1 and 3 are searchable, rows 0 and 1 hold fields 1 and
                                    ' 3.
                                    For intLoop = 0 To ImportControl.GetFieldCount - 1
                                        Dim myField As FieldFormat = ImportControl.GetFieldProperties(CShort(intLoop))
                                        If myField.Searchable Then
                                            Dim myRow As New DataGridViewRow
                                            Dim myCell As DataGridViewCell = New DataGridViewTextBoxCell
                                            myCell.Value = myField.Name
                                            myRow.Cells.Add(myCell)

                                            'Select the field type depending on the search field
                                            Select Case myField.FieldType
                                                ' A true/false field always offers "*" and "{NULL}"
                                                ' first. It then offers the source's list values
                                                ' when the first one is a non-empty string, and TRUE
                                                ' and FALSE in every other case.
                                                Case FieldType.flTrueFalse
                                                    'True/False
                                                    myCell = New DataGridViewComboBoxCell
                                                    myCell.Value = "*"

                                                    CType(myCell, DataGridViewComboBoxCell).DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton
                                                    CType(myCell, DataGridViewComboBoxCell).Items.AddRange("*", "{NULL}")
                                                    If Not myField.ListValues Is Nothing Then
                                                        If myField.ListValues.Length > 0 Then
                                                            If Not myField.ListValues(0) Is Nothing Then
                                                                If myField.ListValues(0).Length > 0 Then
                                                                    CType(myCell, DataGridViewComboBoxCell).Items.AddRange(myField.ListValues)
                                                                Else
                                                                    CType(myCell, DataGridViewComboBoxCell).Items.AddRange(New Object() {"TRUE", "FALSE"})
                                                                End If
                                                            Else
                                                                CType(myCell, DataGridViewComboBoxCell).Items.AddRange(New Object() {"TRUE", "FALSE"})
                                                            End If
                                                        Else
                                                            CType(myCell, DataGridViewComboBoxCell).Items.AddRange(New Object() {"TRUE", "FALSE"})
                                                        End If
                                                    Else
                                                        CType(myCell, DataGridViewComboBoxCell).Items.AddRange(New Object() {"TRUE", "FALSE"})
                                                    End If
                                                Case FieldType.flDate
                                                    'Date
                                                    myCell = New DataGridViewTextBoxCell
                                                    ' The other field types get a text cell whose
                                                    ' Style.Format sets how a typed value is displayed.
                                                    ' Each case only changes the display format string.
                                                    CType(myCell, DataGridViewTextBoxCell).Style.Format = "MM/dd/yyyy"
                                                Case FieldType.flLongInteger
                                                    'Integer
                                                    myCell = New DataGridViewTextBoxCell
                                                    CType(myCell, DataGridViewTextBoxCell).Style.Format = "0,000"
                                                Case FieldType.flLongNumeric
                                                    'Numerics
                                                    myCell = New DataGridViewTextBoxCell
                                                    CType(myCell, DataGridViewTextBoxCell).Style.Format = "0,000.0"
                                                Case FieldType.flSSN
                                                    'SSN
                                                    myCell = New DataGridViewTextBoxCell
                                                    CType(myCell, DataGridViewTextBoxCell).Style.Format = "000-00-0000"
                                                Case FieldType.flPhoneNumber
                                                    'Phone Number
                                                    myCell = New DataGridViewTextBoxCell
                                                    CType(myCell, DataGridViewTextBoxCell).Style.Format = "(000) 000-0000 x0"
                                                Case FieldType.flCodeField
                                                    'Code Index ListBox

                                                    myCell = New DataGridViewComboBoxCell
                                                    myCell.Value = "*"
                                                    CType(myCell, DataGridViewComboBoxCell).DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                                                    If Not myField.ListValues Is Nothing Then
                                                        If myField.ListValues.Length > 0 Then
                                                            If myField.ListValues(0) <> "" Then
                                                                myCell = New DataGridViewComboBoxCell
                                                                myCell.Value = "*"
                                                                CType(myCell, DataGridViewComboBoxCell).DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton
                                                                CType(myCell, DataGridViewComboBoxCell).Items.Add("*")
                                                                If myField.AllowsNulls Then CType(myCell, DataGridViewComboBoxCell).Items.Add("{NULL}")
                                                                CType(myCell, DataGridViewComboBoxCell).Items.AddRange(myField.ListValues)
                                                            End If
                                                        End If
                                                    End If
                                                ' A field with no type gets an empty text cell. A
                                                ' failure while creating it calls StopGuiLock.
                                                Case FieldType.flNone
                                                    myCell = New DataGridViewTextBoxCell
                                                    Try
                                                        myCell = New DataGridViewTextBoxCell
                                                        myCell.Value = ""
                                                    Catch ex As Exception
                                                        Call StopGuiLock()
                                                    End Try
                                                Case FieldType.flVarTime
                                                    myCell = New DataGridViewTextBoxCell
                                                    CType(myCell, DataGridViewTextBoxCell).Style.Format = "hh:mm:ss tt"
                                                    'If you want to create masking tags, do it here with a new data type field entry.

                                                Case FieldType.flZipCode
                                                    myCell = New DataGridViewTextBoxCell
                                                    CType(myCell, DataGridViewTextBoxCell).Style.Format = "00000-0000"

                                                Case FieldType.flDateTime

                                                    myCell = New DataGridViewTextBoxCell
                                                    CType(myCell, DataGridViewTextBoxCell).Style.Format = "MM/dd/yyyy hh:mm:ss tt"

                                                Case Else
                                                    myCell = New DataGridViewTextBoxCell
                                            End Select

                                            ' A fixed-width font keeps the formatted values
                                            ' aligned in the value column.
                                            myCell.Style.Font = New Font("courier new", 9, FontStyle.Regular)
                                            myRow.Cells.Add(myCell)
                                            ' Only the value cell can be edited, so the field
                                            ' names used to match searches cannot be changed.
                                            myRow.Cells(0).ReadOnly = True
                                            myRow.Cells(1).ReadOnly = False
                                            DataGridView1.Rows.Add(myRow)
                                            DataGridView1.Columns(1).ReadOnly = False
                                        End If
                                    Next

                                    'Attempt to restore the search information

                                    'NOTE: This is here in case the source user decides to use more or less fields
                                    If SearchData.Length > 0 Then
                                        LogEvent("Restoring search field data for " & SearchData.Length.ToString & " rows. ", LogLevel.Debugging)
                                        Dim boolIsOK As Boolean = True
                                        If SearchData.Length <> DataGridView1.Rows.Count Then
                                            LogEvent("Stored search rows does not match number of fields. ", LogLevel.Debugging)
                                            LogEvent(vbTab & "New number of rows: " & DataGridView1.Rows.Count.ToString, LogLevel.Debugging)
                                            MsgBox("The number of search fields has changed since you where last at the search panel. Your previously entered search information may not be corrrect")
                                            boolIsOK = False
                                        End If
                                        Try
                                            If boolIsOK Then
                                                For intCounter = 0 To DataGridView1.Rows.Count - 1
                                                    DataGridView1.Rows(intCounter).Cells(1).Value = SearchData(intCounter)
                                                Next
                                            End If
                                        Catch ex As Exception
                                            LogEvent("Error occurred updating search information. Description: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                                        End Try

                                    End If
                                    ' Clearing SearchData means the next forward visit starts from
                                    ' a fresh backup of whatever the grid then holds.
                                    SearchData = Nothing
                                    Try
                                        ' Row index 0 does not exist when no field is searchable,
                                        ' so this call is wrapped and a failure is only logged.
                                        DataGridView1.UpdateRowHeightInfo(0, True)
                                    Catch ex As Exception
                                        LogEvent("Error occurred updating search row height. Description: " & ex.Message, LogLevel.ErrorOnly)
                                    End Try
                                    DataGridView1.Update()
                                Else
                                    'Returning to this screen
                                End If
                            End If
                        Else
                            'Only Unique Doc ID Searching supported
                            If ImportControl.AllowUniqueDocIDExporting Then
                                pnlUniqueDocIDList.Visible = True
                                pnlUniqueDocIDList.BringToFront()
                                cmdSwitchToIndexSearching.Enabled = False
                            End If
                        End If
                    End If
                Case 12

                    ' The final frame, where the configuration can be saved.
                    pnlSaveSettings.Visible = True
                    pnlSaveSettings.BringToFront()
            End Select
        Catch ex As Exception
            ' Any exception not handled above is logged with its stack and shown unless run from
            ' the command line. The form is then re-enabled below.
            Dim myMsg As String = "There was an exception that occurred while moving to the next step in this process. Description: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace
            LogEvent(myMsg, LogLevel.Standard)
            If Not RanFromCommandLine Then MsgBox(myMsg)
        End Try
        Me.Enabled = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds one list entry per plugin, in Plugins order. Each entry uses the FriendlyName, or the
    ''' ClassName when the FriendlyName is Nothing, and the splash status bar shows each name.
    ''' </summary>
    Private Sub LoadAvailableImportSources(ByRef StatusForm As frmSplash)

        lstSourceSystem.Items.Clear()
        Dim i As Integer
        For i = 0 To Plugins.Length - 1
            Try
                If (Plugins(i).FriendlyName Is Nothing) Then
                    lstSourceSystem.Items.Add(Plugins(i).ClassName)
                    StatusForm.StatusBarPanel1.Text = "Loading Source Plugin: " & Plugins(i).ClassName
                Else
                    lstSourceSystem.Items.Add(Plugins(i).FriendlyName)
                    StatusForm.StatusBarPanel1.Text = "Loading Source Plugin: " & Plugins(i).FriendlyName
                End If
            Catch ex As Exception
                ' A plugin whose names cannot be read is logged and reported. The loop then goes
                ' on to the next plugin, so one bad plugin does not stop the list.
                Dim myErrStr As String = "Failed to load import source '" & Plugins(i).AssemblyPath & "'. Description: " & ex.Message
                LogEvent(myErrStr, LogLevel.Standard)
                If Not RanFromCommandLine Then MsgBox(myErrStr)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Builds a tree with one parent node per converter and one child per input-to-output pair. For
    ''' example, a converter with 2 input formats and 3 output formats gets 6 children. Nothing is
    ''' done when Converters is Nothing.
    ''' </summary>
    Private Sub LoadConverterPlugins(ByRef StatusForm As frmSplash)
        If Converters Is Nothing Then
            Exit Sub
        End If
        Dim i As Integer

        tvConverters.Nodes.Clear()
        For i = 0 To Converters.Length - 1
            StatusForm.StatusBarPanel1.Text = "Loading Converter: " & Converters(i).FriendlyName
            Dim myParent As New TreeNode(Converters(i).FriendlyName)
            ' The tags carry the converter's array index, and for children also the source and
            ' destination formats, separated by colons. Code reading them can find Converters(i)
            ' and the exact conversion from the node alone.
            myParent.Tag = "Converter:" & i.ToString
            Try
                ' An instance is created only to read its InputFormats and OutputFormats lists.
                Dim myObj As Converter_Interface = CType(PluginServices.CreateInstance(Converters(i)), Converter_Interface)
                Dim mySource As String
                For Each mySource In myObj.InputFormats
                    Dim mydest As String
                    For Each mydest In myObj.OutputFormats
                        Dim myNode As New TreeNode(mySource & " -> " & mydest)
                        myNode.Tag = "Conversion:" & i.ToString & ":" & mySource & ":" & mydest
                        myParent.Nodes.Add(myNode)
                        UnloadObject(myNode)
                    Next 'Output format
                Next 'Input format
                ' The parent is added only after all its children are built. A converter that
                ' throws gets no node, and the failure is logged with its FriendlyName.
                tvConverters.Nodes.Add(myParent)
            Catch ex As Exception
                LogEvent("", LogLevel.Standard)
                LogEvent("ERROR: Failed to load converter: " & Converters(i).FriendlyName & ". Description=" & ex.Message, LogLevel.Standard)
            Finally
                UnloadObject(myParent)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Fills the destination list in Exports order, so list item i corresponds to Exports(i).
    ''' </summary>
    Private Sub LoadAvailableExportSources(ByRef StatusForm As frmSplash)
        lstExportModel.Items.Clear()
        Dim i As Integer

        For i = 0 To Exports.Length - 1
            StatusForm.StatusBarPanel1.Text = "Loading Export Plugin: " & Exports(i).FriendlyName
            lstExportModel.Items.Add(Exports(i).FriendlyName)
        Next
    End Sub

    ''' <summary>
    ''' Each change of the selected source replaces the active import plugin.
    ''' </summary>
    Private Sub lstSourceSystem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSourceSystem.SelectedIndexChanged
        LoadSourceSystem()
    End Sub
    ''' <summary>
    ''' Disconnects and releases any current import plugin, then creates the plugin whose
    ''' FriendlyName matches the selected text. It gives the new plugin the host interface, lets it
    ''' draw its settings controls into frmSystemConnection, and sizes that container to fit them.
    ''' </summary>
    Private Sub LoadSourceSystem()
        Try

            'let's unload the object if there was one.
            If Not ImportControl Is Nothing Then
                ImportControl.Disconnet()
                ImportControl = Nothing
            End If


            ' Old plugin controls are removed so they do not remain beside the new plugin's
            ' interface.
            Me.frmSystemConnection.Controls.Clear()

            'get new object
            Dim plugin As PluginServices.AvailablePlugin
            For Each plugin In Plugins
                ' Matching is on FriendlyName only, and the loop stops at the first plugin whose
                ' name equals the list text.
                If plugin.FriendlyName = Me.lstSourceSystem.Text Then
                    ImportControl = CType(PluginServices.CreateInstance(plugin), SourceModel)
                    Exit For
                End If
            Next

            'set the host
            If Not ImportControl Is Nothing Then
                ' The plugin is given the host before ShowInterface, so it can reach the host
                ' while it builds its settings controls.
                ImportControl.AddHost(_HostInterface)
                Me.frmSystemConnection.Show()
                ImportControl.ShowInterface(frmSystemConnection)

                'configure the window size
                Dim myControl As Windows.Forms.Control
                ' The size starts from Panel1 and grows to fit the plugin controls. Width becomes
                ' the largest Right edge. When a control's bottom passes the current height, the
                ' height becomes its Top plus twice its Height. For example, Top 180 and Height 40
                ' against a height of 200 gives 260.
                Dim intWidth As Integer = Me.Panel1.Width
                Dim intHeight As Integer = Me.Panel1.Height
                For Each myControl In Me.frmSystemConnection.Controls()
                    If intWidth < myControl.Right Then
                        intWidth = myControl.Right
                    End If
                    If intHeight < myControl.Top + myControl.Height Then
                        intHeight = myControl.Top + (myControl.Height * 2)
                    End If
                Next
                Me.frmSystemConnection.Width = intWidth
                ' The container height adds the offsets of the import-source panel, Panel1 and the
                ' container itself to the measured content height, plus a 20-pixel margin.
                Me.frmSystemConnection.Height = Me.pnlSelectImportSource.Top + Panel1.Top + Me.frmSystemConnection.Top + intHeight + 20
                Me.frmSystemConnection.Focus()
            Else
                ' No plugin matched the selected name, so the connection container is left empty
                ' and ImportControl stays Nothing.
                LogEvent("There was an error loading source plugin. Description: Plugin Name not found.", LogLevel.ErrorOnly)
                If Not RanFromCommandLine Then MsgBox("There was an error loading source plugin. Description: Plugin Name not found.")
                Exit Sub
            End If

        Catch ex As Exception
            LogEvent("ERROR loading source. " & ex.Message & vbNewLine & ex.StackTrace, LogLevel.Standard)
            If Not RanFromCommandLine Then MsgBox(ex.Message)
            ' On any failure the half-built interface is hidden and ImportControl is cleared, so
            ' later steps do not use a partly set-up plugin.
            Me.frmSystemConnection.Hide()
            ImportControl = Nothing
        End Try
    End Sub
End Class
