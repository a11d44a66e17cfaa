''' <summary>
''' Shows a DataTable in a ListView: ShowResults rebuilds the columns and rows from the table, and
''' the user dismisses the dialog with OK.
''' </summary>
Public Class frmSearchResults

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Public Sub ShowResults(ByRef ResultData As DataTable)

        ' For example, 1234 rows gives "1,234 results".
        lblResultCount.Text = ResultData.Rows.Count.ToString("#,##0") & " results"

        ListView1.BeginUpdate()
        ' The form is disabled with a wait cursor during the fill, and both are restored once it
        ' ends.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        ListView1.Items.Clear()
        ListView1.Columns.Clear()

        ' The leading ID column holds each row's zero-based position, so every table column
        ' appears one place to the right.
        ListView1.Columns.Add("ID")
        For Each c As DataColumn In ResultData.Columns
            ListView1.Columns.Add(c.ColumnName)
        Next

        For iRow As Integer = 0 To ResultData.Rows.Count - 1
            Dim thisItem As New ListViewItem
            thisItem.Tag = iRow.ToString
            thisItem.Text = iRow
            For Each o As Object In ResultData.Rows(iRow).ItemArray
                ' DBNull cells show as {NULL} so they stay distinct from empty strings.
                If IsDBNull(o) Then
                    thisItem.SubItems.Add("{NULL}")
                Else
                    thisItem.SubItems.Add(o.ToString)
                End If
            Next
            ListView1.Items.Add(thisItem)
        Next

        ListView1.EndUpdate()

        Me.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

End Class
