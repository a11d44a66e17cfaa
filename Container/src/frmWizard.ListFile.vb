' Handles list-file mapping and view switching for the wizard. Mapping a list file stores the
' chosen file, field and batch size in form state and locks the search controls and field grid.
' BuildNextListFromFile then turns MappedListFileItems into successive batches of query values for
' that field, moving MappedListPosition forward on each call. The menu and link handlers swap the
' form for the small status window, or the search-criteria panel for the unique ID list panel, and
' record the choice in ShowingSmallStatus or UsingUniqueIdList.
Option Strict Off
Option Explicit On
Imports RTBExVB.VB
Imports MigrationMaster.Objects

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Acts as a toggle keyed on HasMappedListFile, so the first click maps and the next unmaps.
    ''' Unmapping only re-enables controls and clears the flag, and the stored field, file name and
    ''' batch size stay as they were.
    ''' </summary>
    Private Sub cmdMapListFile_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdMapListFile.LinkClicked
        If Not HasMappedListFile Then
            Using frmMapListFileWindow As New frmMapListFile
                ' The field choices are the names in grid column 0, the same column
                ' BuildNextListFromFile matches against MappedListFileField.
                For Each objRow As DataGridViewRow In Me.DataGridView1.Rows
                    frmMapListFileWindow.txtFieldName.Items.Add(objRow.Cells(0).Value)
                Next
                If frmMapListFileWindow.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If IO.File.Exists(frmMapListFileWindow.txtFilename.Text) = False Then
                        MsgBox("The file you selected does not exist.")
                        Exit Sub
                    End If
                    If frmMapListFileWindow.txtFieldName.Text.Length < 1 Then
                        MsgBox("You must select a field to map the list file to.")
                        Exit Sub
                    End If
                    HasMappedListFile = True
                    MappedListFileField = frmMapListFileWindow.txtFieldName.Text
                    MappedListFileName = frmMapListFileWindow.txtFilename.Text
                    MappedListFileBatchSize = frmMapListFileWindow.txtBatchSize.Value

                    ' The manual search inputs, result count, preview and grid stay disabled until
                    ' the next click unmaps.
                    Me.pnlSearchFields.Enabled = False
                    Me.lnkRangeList_Search.Enabled = False
                    Me.cmdGetResultCount.Enabled = False
                    Me.lnkPreviewSearch.Enabled = False

                    Me.cmdMapListFile.Text = "Unmap list file"

                    For Each objRow As DataGridViewRow In Me.DataGridView1.Rows
                        objRow.Cells(1).Value = "" ' must set to empty, in case an old preview value was cached
                    Next

                    Me.DataGridView1.Enabled = False
                End If
            End Using
        Else
            Me.pnlSearchFields.Enabled = True
            Me.lnkRangeList_Search.Enabled = True
            Me.cmdGetResultCount.Enabled = True
            Me.lnkPreviewSearch.Enabled = True
            Me.cmdMapListFile.Text = "Map list file"

            HasMappedListFile = False
            Me.DataGridView1.Enabled = True
        End If
    End Sub

    Private Sub BuildNextListFromFile()
        ' reads from file and builds the next X records that we should bind to
        If MappedListPosition >= Me.MappedListFileItems.Count Then
            Exit Sub ' no more to read
        End If

        ' QueryData is reset to one element before the search, so if no grid row names the mapped
        ' field it holds one empty entry and the position does not move.
        ReDim QueryData(0)
        Dim ItemCount As Integer = 0
        For X As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(X).Cells(0).Value.ToString = MappedListFileField Then
                With QueryData(0)
                    .FieldID = X
                    .FieldName = DataGridView1.Rows(X).Cells(0).Value
                    .Type = MigrationMaster.Objects.QueryType.NonSearch
                    ' Slots are sized for a full batch and the loop stops at the last item, so the
                    ' final batch can be shorter. Example: with 10 items, batch 4 and position 8,
                    ' items 8 and 9 go to slots 0 and 1, ItemCount is 2, the array is trimmed to
                    ' 2, and the position becomes 12, so the next call exits.
                    .QueryData = New Object(MappedListFileBatchSize - 1) {}
                    For Y As Long = MappedListPosition To Math.Min(MappedListPosition + MappedListFileBatchSize - 1, MappedListFileItems.Count - 1)
                        ' Items are stored upper-cased, at offsets counted from the batch start.
                        .QueryData(Y - MappedListPosition) = MappedListFileItems(Y).ToUpper
                        ItemCount += 1
                    Next
                    MappedListPosition += MappedListFileBatchSize
                End With

                ' trim the values to the number actually read - always make sure that UBound is updated!!
                ReDim Preserve QueryData(0).QueryData(ItemCount - 1)
                Exit Sub
            End If
        Next
    End Sub

    Friend Sub mnuSmallWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSmallWindow.Click
        ' The check mark tracks which window shows, and when it is checked the main form is hidden
        ' and frmSmallWindow is visible.
        If Me.mnuSmallWindow.Checked Then
            Me.mnuSmallWindow.Checked = False
            Me.Visible = True
            Me.frmSmallWindow.Visible = False
        Else
            Me.Visible = False
            Me.frmSmallWindow.Visible = True
            Me.mnuSmallWindow.Checked = True
        End If
        ShowingSmallStatus = Me.mnuSmallWindow.Checked
    End Sub


    ''' <summary>
    ''' Shows the unique ID list panel in place of the search-criteria panel, and UsingUniqueIdList
    ''' records the active mode.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdSwitchToUniqueIDSearch.LinkClicked
        pnlSearchCriteria.Visible = False
        pnlUniqueDocIDList.Visible = True
        pnlUniqueDocIDList.BringToFront()

        Me.UsingUniqueIdList = True
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdSwitchToIndexSearching.LinkClicked
        pnlUniqueDocIDList.Visible = False
        pnlSearchCriteria.Visible = True
        pnlSearchCriteria.BringToFront()

        Me.UsingUniqueIdList = False
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Structure CopySourceObjectData
        Public ImportControl As MigrationMaster.SourceModel
        Public Page As Integer
        Public DocFilename As String
        Public FileType As MigrationMaster.Objects.FileType
        Public Version As Integer
        Public RetValue As Boolean
        Public ThreadCompleted As Boolean
    End Structure

    Private Structure FieldLink
        Public SourceFieldName As String
        Public SourceFieldID As Integer
        Public DestFieldName As String
        Public DestFieldID As Integer
        Public FormatMask As String
    End Structure

    Private Structure IndexFieldFormat
        Public FieldName As String
        Public intFormat As Integer
        Public FormatString As String
        Public intTrimField As Integer
        Public intTrimLength As Integer
        Public intTrimStart As Integer
        Public TrimFindCharacter As String
        Public bIncludeTrimCharacter As Boolean
    End Structure

    Private Structure _ConversionOptions
        Public ConverterName As String
        Public SourceFormat As String
        Public OutputFormat As String
        Public Settings As String
    End Structure

    Private Delegate Sub _ShowReport(ByVal TotalDocs As Long, ByVal TotalPages As Long)
End Class
