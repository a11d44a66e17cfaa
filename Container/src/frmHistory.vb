''' <summary>
''' Lists the stored export histories; Delete asks the wizard to remove the selected one, and to
''' undo the index changes it made when that box is ticked.
''' </summary>
Public Class frmHistory
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstHistory As New ListView
    Friend WithEvents txtStats As New TextBox
    Friend WithEvents optUndoIndexChanges As New CheckBox
    Friend WithEvents cmdDelete As New Button
    Friend WithEvents cmdClose As New Button

    Public Event RemoveHistory(ByVal HistoryItem As clsHistory.HistoryDetails, ByVal UndoIndexChanges As Boolean)

    Private _History As clsHistory

    Public Sub New()
        Me.Text = "Manage History"
        Me.ClientSize = New Size(640, 330)
        lstHistory.SetBounds(10, 10, 620, 190)
        lstHistory.HideSelection = False
        txtStats.SetBounds(10, 206, 620, 78)
        txtStats.Multiline = True
        txtStats.ReadOnly = True
        txtStats.ScrollBars = ScrollBars.Vertical
        lstHistory.View = View.Details
        lstHistory.FullRowSelect = True
        lstHistory.MultiSelect = False
        For Each Column As String In {"Name", "Ran", "Source", "Export", "Documents", "Pages", "Completed"}
            lstHistory.Columns.Add(Column, 85)
        Next
        optUndoIndexChanges.Text = "Undo index changes"
        optUndoIndexChanges.SetBounds(10, 292, 200, 24)
        cmdDelete.Text = "Delete"
        cmdDelete.SetBounds(474, 292, 75, 25)
        cmdClose.Text = "Close"
        cmdClose.DialogResult = DialogResult.Cancel
        cmdClose.SetBounds(555, 292, 75, 25)
        Me.Controls.AddRange(New Control() {lstHistory, txtStats, optUndoIndexChanges, cmdDelete, cmdClose})
        Me.CancelButton = cmdClose
    End Sub

    ''' <summary>
    ''' Lists the histories. Index changes can only be undone through a connected source, so the
    ''' undo box is offered only when SourceName is given.
    ''' </summary>
    Public Sub LoadItems(ByVal History As clsHistory, ByVal SourceName As String)
        _History = History
        optUndoIndexChanges.Enabled = SourceName.Length > 0
        lstHistory.Items.Clear()
        txtStats.Clear()
        For Each Item As clsHistory.HistoryDetails In History.GetHistoryItems()
            ' The list ends in an empty entry, which is no history.
            If Item.Name Is Nothing Then Continue For
            Dim Row As New ListViewItem(Item.Name)
            Row.SubItems.AddRange(New String() {Item.WhenRan.ToString, Item.SourceModel, Item.ExportModel, Item.totalDocs.ToString, Item.TotalPages.ToString, Item.Completed.ToString})
            Row.Tag = Item
            lstHistory.Items.Add(Row)
        Next
    End Sub

    Private Sub lstHistory_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstHistory.SelectedIndexChanged
        If lstHistory.SelectedItems.Count <> 1 Then Exit Sub
        Dim Item As clsHistory.HistoryDetails = CType(lstHistory.SelectedItems(0).Tag, clsHistory.HistoryDetails)
        txtStats.Text = "Source:" & vbCrLf & Item.SourceStats.Trim & vbCrLf & "Export:" & vbCrLf & Item.DestStats.Trim
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDelete.Click
        If lstHistory.SelectedItems.Count <> 1 Then
            MsgBox("You must select one history to delete.")
            Exit Sub
        End If
        RaiseEvent RemoveHistory(CType(lstHistory.SelectedItems(0).Tag, clsHistory.HistoryDetails), optUndoIndexChanges.Checked)
        LoadItems(_History, If(optUndoIndexChanges.Enabled, "-", ""))
    End Sub

End Class
