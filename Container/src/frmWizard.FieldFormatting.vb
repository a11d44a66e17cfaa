' Handles several wizard pages: it builds search criteria from the grid and previews the source's
' results, sets OCR option defaults, edits per-field index formatting and export field order,
' tests format strings against typed values, and picks the export folder. The preview handler
' turns each filled grid row into a QueryData entry, applies any sorting, runs the query through
' ImportControl and fills a DataTable for frmSearchResults one result at a time. Field formatting
' is kept in colFieldFormatting, keyed by field name. The save link writes an IndexFieldFormat
' there, selecting a field reads it back into the editor, and FormatValue applies the same numeric
' codes, which the test button lets the user try.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32
Imports System.security.cryptography
Imports MigrationMaster.Objects
Imports MigrationMaster.modCommon
Imports MigrationMaster.modImageManipulation
Imports Unit_Timing.UTime
Imports MigrationMaster.modFileManagement
Imports FileInspector

Imports System.Text.RegularExpressions

#End Region

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form
#Region "Frame #17 - Search Preview"

    Private Sub lnkPreviewSearch_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkPreviewSearch.LinkClicked
        ' The wizard is disabled and shows a wait cursor for the whole run. Both are restored
        ' after the Try block, so they come back on success and also after the Catch has reported
        ' an error.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        clsStartup.LogEvent("Starting preview of search results.", clsStartup.LogLevel.Standard)

        ' The results window opens before the query runs so that the user sees a placeholder.
        ' Refresh forces it to paint, because the UI thread stays busy until this handler returns.
        Dim frmResults As New frmSearchResults

        frmResults.Show()
        frmResults.lblResultCount.Text = "Retrieving Results..."
        frmResults.Refresh()

        Try

            'Step 1 : Compile search criteria:
            clsStartup.LogEvent("Creating search criteria for source control.", clsStartup.LogLevel.Standard)

            Dim intCriteriaCount As Integer
            ' Query starts with one slot more than the field count (VB upper bound) and is shrunk
            ' after the loop to the number of rows that actually hold criteria.
            Dim Query(ImportControl.GetFieldCount) As QueryData
            Dim ctr As Integer
            Dim strCriteria As String
            Dim FieldData(-1) As String
            Dim intCounter As Integer
            Dim objSort As FieldSort
            Dim ctr2 As Integer

            intCriteriaCount = 0
            For ctr = 0 To DataGridView1.RowCount - 1
                ' A cell whose value is Nothing or empty adds no criterion, so Query only holds filled
                ' rows.
                strCriteria = DataGridView1.Rows(ctr).Cells(1).Value

                If Not String.IsNullOrEmpty(strCriteria) Then
                    With Query(intCriteriaCount)
                        ' FieldID is the grid row index and FieldName comes from column 0. This
                        ' relies on the grid rows lining up with the source's fields.
                        .FieldID = ctr
                        .FieldName = DataGridView1.Rows(ctr).Cells(0).Value

                        If strCriteria.StartsWith("List:") Then
                            ' A doubled prefix matched case-insensitively is cut down to a single
                            ' one first. For example, "List:LIST:a<sep>b" becomes "LIST:a<sep>b",
                            ' and the Remove below then leaves "a<sep>b".
                            If strCriteria.ToUpper.StartsWith("LIST:LIST:") Then strCriteria = strCriteria.Substring(5)

                            ' List values are separated by Chr(166). Each piece becomes one
                            ' discrete value, so "a<sep>b<sep>c" gives three QueryData entries.
                            FieldData = strCriteria.Remove(0, 5).Split(Chr(166))

                            ReDim .QueryData(FieldData.Length - 1)
                            .Type = QueryType.DiscreteData
                            For intCounter = 0 To FieldData.Length - 1
                                .QueryData(intCounter) = FieldData(intCounter)
                            Next
                        ElseIf strCriteria.StartsWith("Range:") Then
                            ' After the "Range:" prefix, a leading ">" or "<" selects a one-sided
                            ' comparison. For example, "Range: > 100" becomes "> 100", and the
                            ' branch below stores "100" as a greater-than bound.
                            strCriteria = strCriteria.Substring(6).TrimStart

                            If strCriteria.StartsWith(">") Then
                                .Type = QueryType.DataGreaterThan
                                ReDim .QueryData(0)
                                .QueryData(0) = strCriteria.TrimStart(">").Trim
                            ElseIf strCriteria.StartsWith("<") Then
                                .Type = QueryType.DataLessThan
                                ReDim .QueryData(0)
                                .QueryData(0) = strCriteria.TrimStart("<").Trim
                            Else
                                .Type = QueryType.DataInRange
                                ReDim .QueryData(1)
                                ' Two-sided ranges need the Chr(166) separator: "10<sep>20" stores
                                ' "10" and "20". Without a separator, IndexOf returns -1,
                                ' Substring throws, and the Catch below reports the failure.
                                .QueryData(0) = strCriteria.Substring(0, strCriteria.IndexOf(Chr(166)))
                                .QueryData(1) = strCriteria.Substring(strCriteria.IndexOf(Chr(166)) + 1)
                            End If
                        Else
                            ' Any other text is sent as a single exact-match value.
                            ReDim .QueryData(0)
                            .QueryData(0) = strCriteria
                            .Type = QueryType.ExactMatch
                        End If

                        intCriteriaCount = intCriteriaCount + 1
                    End With
                End If
            Next

            ' With no filled rows the count is 0, so Query becomes an empty array (upper bound -1)
            ' and is still passed to ImportControl.Query.
            ReDim Preserve Query(intCriteriaCount - 1)

            'Step 2 : Sort search results:
            ReDim SortData(0)
            If ImportControl.SupportsSorting = True Then
                If ImportControl.SupportsMultiFieldSorting = True Then
                    If lstSortFields.Items.Count > 0 Then
                        ReDim SortData(lstSortFields.Items.Count - 1)

                        For ctr = 0 To lstSortFields.Items.Count - 1
                            ' Resetting objSort to its default for each row stops a direction from
                            ' the previous row carrying over when the list text matches neither
                            ' "ascending" nor "descending".
                            objSort = Nothing

                            objSort.FieldName = lstSortFields.Items(ctr).Text
                            Select Case lstSortFields.Items(ctr).SubItems(1).Text.ToLower
                                Case "ascending" : objSort.Direction = SortDirection.Ascending
                                Case "descending" : objSort.Direction = SortDirection.Descending
                            End Select

                            SortData(ctr) = objSort
                        Next
                    End If
                Else
                    ' With single-field sorting, only the first SortData slot is filled, and only
                    ' when the option is checked and a field name was typed.
                    If optApplySingleSort.Checked = True AndAlso txtSortFieldName.Text.Length > 0 Then
                        SortData(0).FieldName = txtSortFieldName.Text

                        If optSortAscending.Checked = True Then
                            SortData(0).Direction = SortDirection.Ascending
                        Else
                            SortData(0).Direction = SortDirection.Descending
                        End If
                    End If
                End If
            End If

            ' Sorting is sent to the source only when the first entry names a field. A multi-field
            ' list whose first item has empty text is therefore skipped as a whole.
            If SortData.Length > 0 AndAlso Not SortData(0).FieldName Is Nothing AndAlso SortData(0).FieldName.Length > 0 Then
                If ImportControl.SupportsSorting = True Then
                    If ImportControl.SupportsMultiFieldSorting = True Then
                        ImportControl.Sort(SortData)
                    Else
                        ImportControl.Sort(SortData(0).FieldName, SortData(0).Direction)
                    End If
                End If
            End If

            'Step 3 : send queries
            clsStartup.LogEvent("Passing search criteria to source model.", clsStartup.LogLevel.Standard)

            ' A False return from Query is treated as "no results" and takes the Else branch. The
            ' result count is read only after a successful query.
            If ImportControl.Query(Query) = True Then
                Dim intResultCount As Integer
                Dim Values() As String
                Dim intFieldCount As Integer
                Dim intUnknownField As Integer
                Dim dt As DataTable
                Dim fProps As FieldFormat

                frmResults.ProgressBar1.Minimum = 0
                frmResults.ProgressBar1.Value = 0
                frmResults.ProgressBar1.Maximum = ImportControl.GetResultCount
                frmResults.ProgressBar1.Visible = True
                frmResults.lblResultCount.Text = "Loading " & ImportControl.GetResultCount.ToString("#,##0") & " Results"
                frmResults.Refresh()

                clsStartup.LogEvent("Source control returned " & ImportControl.GetResultCount.ToString & " results.", clsStartup.LogLevel.Standard)

                clsStartup.LogEvent("Creating search preview column headers.", clsStartup.LogLevel.Standard)

                ' One column per source field, named from its field properties, plus a trailing
                ' "Pages" column that receives the page count added to each row below.
                dt = New DataTable

                For intFieldCount = 0 To ImportControl.GetFieldCount - 1
                    fProps = ImportControl.GetFieldProperties(intFieldCount)

                    dt.Columns.Add(fProps.Name)
                Next

                dt.Columns.Add("Pages")

                intResultCount = CInt(ImportControl.GetResultCount)

                clsStartup.LogEvent("Adding search results to search preview window.", clsStartup.LogLevel.Standard)
                ' Results are addressed from 1 up to the count. Each one is opened, read and
                ' closed before the next, and the progress bar shows how many have been loaded so
                ' far.
                For ctr = 1 To intResultCount
                    frmResults.ProgressBar1.Value = ctr - 1
                    ImportControl.OpenResult(ctr)
                    Values = ImportControl.GetIndexValues(1)

                    ' The value array grows by one slot to hold the page count of the result's
                    ' last version (GetPageCount of GetVersionCount), which lines up with the
                    ' "Pages" column.
                    ReDim Preserve Values(Values.Length)
                    Values(Values.Length - 1) = CStr(ImportControl.GetPageCount(ImportControl.GetVersionCount))
                    intUnknownField = 1
                    ' When a result returns more values than there are columns, extra "Unknown
                    ' Field n" columns are added so that Rows.Add has a column for every value.
                    ' The numbering starts again at 1 for each row.
                    If Values.Length > dt.Columns.Count Then
                        For ctr2 = dt.Columns.Count To Values.Length - 1
                            dt.Columns.Add("Unknown Field " & intUnknownField.ToString)

                            intUnknownField = intUnknownField + 1
                        Next
                    End If

                    dt.Rows.Add(Values)

                    ImportControl.CloseResult()
                    Values = Nothing

                    ' Closing the results window stops loading early, and the rows read so far are
                    ' still shown.
                    If frmResults.Visible = False Then Exit For
                Next

                clsStartup.LogEvent("Showing search preview.", clsStartup.LogLevel.Standard)
                frmResults.ProgressBar1.Visible = False
                frmResults.ShowResults(dt)
            Else
                clsStartup.LogEvent("There where no results found.", clsStartup.LogLevel.Standard)

                ' When there are no results, the placeholder window is closed. The message box is
                ' skipped for command-line runs, so no dialog blocks an unattended run.
                UnloadObject(frmResults)

                If clsStartup.RanFromCommandLine = False Then
                    MsgBox("There where no results found.", MsgBoxStyle.OkOnly)
                End If
            End If
        Catch ex As Exception
            ' Any failure while building criteria, sorting, querying or loading ends up here. The
            ' error is logged with its stack trace, the results window is closed, and the error is
            ' shown to the user.
            clsStartup.LogEvent("ERROR showing search preview. " & ex.Message & vbNewLine & ex.StackTrace, clsStartup.LogLevel.Standard)
            UnloadObject(frmResults)

            MsgBox("Failed to show search results. Error : " & ex.Message & " occurred at:" & vbNewLine & ex.StackTrace)
        End Try

        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Frame #18 - Output "

#Region "OCR Options"

    Private Sub optCreateOCR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCreateOCR.CheckedChanged
        ' The OCR property group is visible only while OCR output is chosen. When it is turned on,
        ' each empty source format, output format or language box is set to its first list entry,
        ' so the settings always have a value.
        boxOcrProperties.Visible = optCreateOCR.Checked
        If optCreateOCR.Checked = True Then
            If txtOcr_SourceFormat.Text = "" Then txtOcr_SourceFormat.SelectedIndex = 0
            If txtOcr_OutputFormat.Text = "" Then txtOcr_OutputFormat.SelectedIndex = 0
            If txtOcr_Language.Text = "" Then txtOcr_Language.SelectedIndex = 0
        End If
    End Sub

#End Region

#End Region

#Region "Frame #21 - Document Index"

    ''' <summary>
    ''' Formats the value first and trims it second. intFormat 1, 2 and 3 pick numeric, text or date
    ''' formatting through SmartFormatter, and any other code leaves the input unchanged.
    ''' intTrimField then picks one of five trims, and any other code returns the formatted value as
    ''' is.
    ''' </summary>
    Private Function FormatValue(ByVal InValue As String, ByVal FormatData As IndexFieldFormat) As String
        Dim Value As String
        Dim nPos As Integer
        Dim nPos2 As Integer

        Select Case FormatData.intFormat
            Case 1
                Value = SmartFormatter(InValue, FormatData.FormatString, SmartFormatter_DataType.Numeric)
            Case 2
                Value = SmartFormatter(InValue, FormatData.FormatString, SmartFormatter_DataType.Text)
            Case 3
                Value = SmartFormatter(InValue, FormatData.FormatString, SmartFormatter_DataType.DateTime)
            Case Else
                Value = InValue
        End Select

        Select Case FormatData.intTrimField
            Case 1 'left trim
                ' Keeps the first intTrimLength characters. For "ABCDEFG" with length 3 the result
                ' is "ABC". A value that is already short enough is left alone.
                If FormatData.intTrimLength < Value.Length Then Value = Value.Substring(0, FormatData.intTrimLength)
            Case 2 'right trim
                ' Keeps the last intTrimLength characters. For "ABCDEFG" with length 3 the result
                ' is "EFG".
                If FormatData.intTrimLength < Value.Length Then Value = Value.Substring(Value.Length - FormatData.intTrimLength)
            Case 3 'Trim range of characters
                ' Takes intTrimLength characters starting at the zero-based intTrimStart, or the
                ' rest of the value if that would run past the end. For "ABCDEFG", start 2 and
                ' length 3 give "CDE", and start 5 and length 3 give "FG". A start at or past the
                ' end leaves the value unchanged.
                If FormatData.intTrimStart < Value.Length Then
                    If FormatData.intTrimStart + FormatData.intTrimLength < Value.Length Then
                        Value = Value.Substring(FormatData.intTrimStart, FormatData.intTrimLength)
                    Else
                        Value = Value.Substring(FormatData.intTrimStart)
                    End If
                End If
            Case 4 'Trim Left of Character
                ' Keeps the text before the first match of TrimFindCharacter, with or without the
                ' match itself. For "AB-CD" and "-", the result is "AB-" with the match included
                ' and "AB" without it. No match, or a match at index 0, leaves the value
                ' unchanged.
                nPos = Value.IndexOf(FormatData.TrimFindCharacter)
                If nPos > 0 Then
                    If FormatData.bIncludeTrimCharacter = True Then
                        Value = Value.Substring(0, nPos + FormatData.TrimFindCharacter.Length)
                    Else
                        Value = Value.Substring(0, nPos)
                    End If
                End If
            Case 5 'Trim Right of Character
                ' Keeps the text from the first match onward. For "AB-CD" and "-", the result is
                ' "-CD" with the match included and "CD" without it. The same index-0 and no-match
                ' rule applies.
                nPos2 = Value.IndexOf(FormatData.TrimFindCharacter)
                If nPos2 > 0 Then
                    If FormatData.bIncludeTrimCharacter = True Then
                        Value = Value.Substring(nPos2)
                    Else
                        Value = Value.Substring(nPos2 + FormatData.TrimFindCharacter.Length)
                    End If
                End If
        End Select

        Return Value
    End Function

    ''' <summary>
    ''' Saves the editor's settings for the selected export field into colFieldFormatting, replacing
    ''' any earlier entry under the same name. The codes written here are the ones that FormatValue
    ''' and the selection handler read. The handler needs an item to be selected.
    ''' </summary>
    Private Sub lnkSaveFieldFormatting_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSaveFieldFormatting.LinkClicked
        Dim fData As IndexFieldFormat

        Try
            ' Any existing entry is removed first so that Add below does not fail on a duplicate
            ' key. A missing key throws, and that exception is ignored.
            colFieldFormatting.Remove(lstExportFields.SelectedItem.ToString)
        Catch ex As Exception
        End Try

        ' The structure is reset so that fields not set by the chosen options keep their defaults:
        ' no format and no trim. For example, the length and start stay 0 in the character modes,
        ' and TrimFindCharacter stays empty in the position modes.
        fData = Nothing

        fData.FieldName = lstExportFields.SelectedItem.ToString

        'Format options
        If optDontFormatField.Checked = True Then
            fData.intFormat = 0
        ElseIf optFormatField_Number.Checked = True Then
            fData.intFormat = 1
        ElseIf optFormatField_Text.Checked = True Then
            fData.intFormat = 2
        ElseIf optFormatField_Date.Checked = True Then
            fData.intFormat = 3
        End If

        If fData.intFormat > 0 Then
            fData.FormatString = txtFieldFormatString.Text
        Else
            fData.FormatString = ""
        End If

        If optDontTrimField.Checked = True Then
            fData.intTrimField = 0
            fData.intTrimLength = 0
            fData.intTrimStart = 0
        ElseIf optLeftTrimField.Checked = True Then
            fData.intTrimField = 1
            fData.intTrimStart = 0
            fData.intTrimLength = Convert.ToInt32(txtFieldTrim.Value)
        ElseIf optRightTrimField.Checked = True Then
            fData.intTrimField = 2
            fData.intTrimStart = 0
            fData.intTrimLength = Convert.ToInt32(txtFieldTrim.Value)
        ElseIf optMiddleTrimField.Checked = True Then
            fData.intTrimField = 3
            fData.intTrimStart = Convert.ToInt32(txtMiddleTrim_StartPos.Value)
            fData.intTrimLength = Convert.ToInt32(txtMiddleTrim_NumChars.Value)
        ElseIf optTrimLeftOfCharacter.Checked = True Then
            fData.intTrimField = 4
            fData.TrimFindCharacter = txtIndexTrimCharacter.Text
            fData.bIncludeTrimCharacter = optIncludeTrimCharacter.Checked
        ElseIf optTrimRightOfCharacter.Checked = True Then
            fData.intTrimField = 5
            fData.TrimFindCharacter = txtIndexTrimCharacter.Text
            fData.bIncludeTrimCharacter = optIncludeTrimCharacter.Checked
        End If

        colFieldFormatting.Add(fData, lstExportFields.SelectedItem.ToString)

        boxFieldFormat.Visible = False
    End Sub

    ''' <summary>
    ''' Loads the saved formatting of the single selected field into the format editor and shows it.
    ''' It does nothing while CurrentFrame is 0, and it hides the editor when zero or several items
    ''' are selected.
    ''' </summary>
    Private Sub lstExportFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstExportFields.SelectedIndexChanged
        Dim fData As IndexFieldFormat

        If CurrentFrame = 0 Then
            Exit Sub
        Else
            boxFieldFormat.Visible = False

            If lstExportFields.SelectedItems.Count <> 1 Then
                Exit Sub
            Else
                ' Only the text boxes are cleared here. A field with no saved entry keeps
                ' whichever option buttons were last checked.
                txtFieldTrim.Text = 0
                txtMiddleTrim_NumChars.Text = 0
                txtMiddleTrim_StartPos.Text = 0
                txtFieldFormatString.Text = ""

                Try
                    If colFieldFormatting.Contains(lstExportFields.SelectedItem.ToString) = True Then
                        fData = CType(colFieldFormatting.Item(lstExportFields.SelectedItem.ToString), IndexFieldFormat)

                        'preset variables
                        Select Case fData.intFormat
                            Case 0
                                optDontFormatField.Checked = True
                            Case 1
                                optFormatField_Number.Checked = True
                            Case 2
                                optFormatField_Text.Checked = True
                            Case 3
                                optFormatField_Date.Checked = True
                        End Select

                        txtFieldFormatString.Text = fData.FormatString

                        Select Case fData.intTrimField
                            Case 0
                                optDontTrimField.Checked = True
                            Case 1
                                optLeftTrimField.Checked = True
                                txtFieldTrim.Text = fData.intTrimLength.ToString
                            Case 2
                                optRightTrimField.Checked = True
                                txtFieldTrim.Text = fData.intTrimLength.ToString
                            Case 3
                                optMiddleTrimField.Checked = True
                                txtMiddleTrim_NumChars.Text = fData.intTrimLength.ToString
                                txtMiddleTrim_StartPos.Text = fData.intTrimStart.ToString
                            Case 4
                                optTrimLeftOfCharacter.Checked = True
                                txtIndexTrimCharacter.Text = fData.TrimFindCharacter
                                optIncludeTrimCharacter.Checked = fData.bIncludeTrimCharacter
                            Case 5
                                optTrimRightOfCharacter.Checked = True
                                txtIndexTrimCharacter.Text = fData.TrimFindCharacter
                                optIncludeTrimCharacter.Checked = fData.bIncludeTrimCharacter
                        End Select
                    End If
                Catch ex As Exception
                    ' If reading the entry fails, the editor falls back to no formatting and no
                    ' trimming.
                    optDontTrimField.Checked = True
                    optDontFormatField.Checked = True
                Finally
                    UnloadObject(fData)
                End Try

                boxFieldFormat.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Swaps the selected field with the one above it, moving both the text and the check state.
    ''' BeginUpdate and EndUpdate hold back repainting during the swap. CBool turns any nonzero
    ''' check state, including indeterminate, into checked. Formatting entries are keyed by field
    ''' text, so they follow the field.
    ''' </summary>
    Private Sub lnkMoveExportField_Up_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMoveExportField_Up.LinkClicked
        Dim NeighborChecked As Boolean
        Dim NeighborText As String
        Dim ctr As Integer

        If lstExportFields.SelectedIndex <= 0 Then Exit Sub

        lstExportFields.BeginUpdate()

        ctr = lstExportFields.SelectedIndex

        NeighborChecked = CBool(lstExportFields.GetItemCheckState(ctr - 1))
        NeighborText = lstExportFields.Items(ctr - 1)

        lstExportFields.Items(ctr - 1) = lstExportFields.Items(ctr)
        lstExportFields.SetItemChecked(ctr - 1, CBool(lstExportFields.GetItemCheckState(ctr)))
        lstExportFields.Items(ctr) = NeighborText
        lstExportFields.SetItemChecked(ctr, NeighborChecked)

        ' Changing the selection raises SelectedIndexChanged, which reloads the format editor for
        ' the moved field.
        lstExportFields.SelectedIndex = ctr - 1
        lstExportFields.EndUpdate()
    End Sub

    Private Sub lnkMoveExportField_Down_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMoveExportField_Down.LinkClicked
        Dim NeighborChecked As Boolean
        Dim NeighborText As String
        Dim ctr As Integer

        ' Does nothing when there is no selection or when the last item is selected, because there
        ' is no item below to swap with.
        If lstExportFields.SelectedIndex < 0 OrElse lstExportFields.SelectedIndex >= lstExportFields.Items.Count - 1 Then Exit Sub

        lstExportFields.BeginUpdate()

        ctr = lstExportFields.SelectedIndex

        NeighborChecked = CBool(lstExportFields.GetItemCheckState(ctr + 1))
        NeighborText = lstExportFields.Items(ctr + 1)

        lstExportFields.Items(ctr + 1) = lstExportFields.Items(ctr)
        lstExportFields.SetItemChecked(ctr + 1, CBool(lstExportFields.GetItemCheckState(ctr)))
        lstExportFields.Items(ctr) = NeighborText
        lstExportFields.SetItemChecked(ctr, NeighborChecked)

        lstExportFields.SelectedIndex = ctr + 1
        lstExportFields.EndUpdate()
    End Sub

#Region "Edit Existing Index Criteria"

    ''' <summary>
    ''' Column 0 holds the field names that the preview uses as FieldName, so only the criteria
    ''' columns can be edited.
    ''' </summary>
    Private Sub DataGridView1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        If e.ColumnIndex > 0 Then
            e.Cancel = False
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub DataGridView1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        ' Entering a criteria cell starts editing at once. The true argument selects the cell's
        ' existing text so that typing replaces it.
        If e.ColumnIndex <> 0 Then DataGridView1.BeginEdit(True)
    End Sub

#End Region


#End Region

#Region "Frame #36 - Group Out Put by field"


#End Region

#Region "Frame 37 - Folder Creation"

    ''' <summary>
    ''' Shows the result of the filename-part format string applied, as text, to a typed sample.
    ''' InputBox returns an empty string on Cancel, so the handler stops there.
    ''' </summary>
    Private Sub cmdPreviewFilenameFormatString_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreviewFilenameFormatString.Click
        Dim FilePart As String

        FilePart = InputBox("What is a test value?")
        If FilePart = "" Then Exit Sub
        FilePart = SmartFormatter(FilePart, txtFormatString_FilenamePart.Text, SmartFormatter_DataType.Text)

        MsgBox(FilePart)
    End Sub

    Private Sub cmdHelpWithFormatting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelpWithFormatting.Click
        Try
            ' Opens the help page in the application folder with its default handler. Any failure
            ' to start it shows a message instead.
            Process.Start(My.Application.Info.DirectoryPath & "\formatstrings.htm")
        Catch ex As Exception
            MsgBox("Could not find help file on format strings.")
        End Try
    End Sub

    ''' <summary>
    ''' Works like the filename preview, but uses the folder-part format string.
    ''' </summary>
    Private Sub cmdTestFormatString_FolderNaming_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestFormatString_FolderNaming.Click
        Dim FolderNamePart As String

        FolderNamePart = InputBox("What is a test value?")
        If FolderNamePart = "" Then Exit Sub
        FolderNamePart = SmartFormatter(FolderNamePart, txtFormatString_FolderPart.Text, SmartFormatter_DataType.Text)

        MsgBox(FolderNamePart)
    End Sub

    ''' <summary>
    ''' Builds an IndexFieldFormat from the editor's current settings, using the same codes as the
    ''' save link, and runs it through FormatValue without storing it. An empty or cancelled input
    ''' is still formatted.
    ''' </summary>
    Private Sub cmdTestIndexFormatting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestIndexFormatting.Click
        Dim strValue As String
        Dim fData As IndexFieldFormat

        strValue = InputBox("What is a test value?")
        fData = Nothing
        fData.FormatString = txtFieldFormatString.Text
        If optFormatField_Date.Checked = True Then
            fData.intFormat = 3
        ElseIf optFormatField_Number.Checked = True Then
            fData.intFormat = 1
        ElseIf optFormatField_Text.Checked = True Then
            fData.intFormat = 2
        Else
            fData.intFormat = 0
        End If

        'Trim field options
        If optDontTrimField.Checked = True Then
            fData.intTrimField = 0
            fData.intTrimLength = 0
            fData.intTrimStart = 0
        ElseIf optLeftTrimField.Checked = True Then
            fData.intTrimField = 1
            fData.intTrimStart = 0
            fData.intTrimLength = Convert.ToInt32(txtFieldTrim.Value)
        ElseIf optRightTrimField.Checked = True Then
            fData.intTrimField = 2
            fData.intTrimStart = 0
            fData.intTrimLength = Convert.ToInt32(txtFieldTrim.Value)
        ElseIf optMiddleTrimField.Checked = True Then
            fData.intTrimField = 3
            fData.intTrimStart = Convert.ToInt32(txtMiddleTrim_StartPos.Value)
            fData.intTrimLength = Convert.ToInt32(txtMiddleTrim_NumChars.Value)
        ElseIf optTrimLeftOfCharacter.Checked = True Then
            fData.intTrimField = 4
            fData.TrimFindCharacter = txtIndexTrimCharacter.Text
            fData.bIncludeTrimCharacter = optIncludeTrimCharacter.Checked
        ElseIf optTrimRightOfCharacter.Checked = True Then
            fData.intTrimField = 5
            fData.TrimFindCharacter = txtIndexTrimCharacter.Text
            fData.bIncludeTrimCharacter = optIncludeTrimCharacter.Checked
        End If

        strValue = FormatValue(strValue, fData)

        ' The brackets and the length let leading or trailing spaces left by formatting or
        ' trimming show up.
        MsgBox("Formatted Value= [" & strValue & "]. Length=" & strValue.Length)
    End Sub

    Private Sub cmdHelp_FolderNamingFormatString_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp_FolderNamingFormatString.Click
        Try
            Process.Start(My.Application.Info.DirectoryPath & "\formatstrings.htm")
        Catch ex As Exception
            MsgBox("Could not find help file on format strings.")
        End Try
    End Sub

    Private Sub cmdHelp_FilenameFormatString_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp_FilenameFormatString.Click
        Try
            Process.Start(My.Application.Info.DirectoryPath & "\formatstrings.htm")
        Catch ex As Exception
            MsgBox("Could not find help file on format strings.")
        End Try
    End Sub

    Private Sub pnlFolderCreation_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlFolderCreation.Paint

    End Sub


#End Region

#Region "Frame #39 - Export Folder Path"

    ''' <summary>
    ''' Reuses the form's FolderBrowserDialog1 and opens it at the current output folder when one
    ''' has been typed. Errors from setting that start path are ignored so that the dialog still
    ''' opens.
    ''' </summary>
    Private Sub cmdBrowse_PrimaryExportFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse_PrimaryExportFolder.Click
        Dim objFolderBrowser As System.Windows.Forms.FolderBrowserDialog

        objFolderBrowser = FolderBrowserDialog1
        Try
            If txtOutputFolder.Text <> "" Then
                objFolderBrowser.SelectedPath = txtOutputFolder.Text
            End If
        Catch ex As Exception

        End Try

        objFolderBrowser.Description = "Select output folder for exported documents."

        ' The text box changes only when the dialog is confirmed with OK.
        If objFolderBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtOutputFolder.Text = objFolderBrowser.SelectedPath
        End If

        ' This clears only the local reference, and the dialog stays the form's component for
        ' later use.
        objFolderBrowser = Nothing
    End Sub


#End Region

End Class
