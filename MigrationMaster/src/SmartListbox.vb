' Wraps a Windows Forms list box of strings in a user control that adds a status bar item count,
' an optional integer key per item text, and a context menu for adding, pasting, importing,
' exporting, copying, sorting and de-duplicating items. Each member that changes the number of
' items rewrites the status bar as the formatted count plus " items", so the count stays right
' only while edits go through these members. Keys live in colKeys, indexed by item text; Add and
' the index form of Remove maintain it, but paste, new-item, FromDelimitedString and direct list
' edits record no key. AsDelimitedString is the common output path, feeding export, clipboard copy
' and RemoveSelected.
Option Explicit On

Imports System.Windows.Forms
Imports System.Collections.Specialized
Public Class SmartListbox
    Inherits System.Windows.Forms.UserControl

#Region "Vars"
    ''' <summary>
    ''' Maps item text to its key stored as a string; NameValueCollection matches names
    ''' case-insensitively by default, so "Abc" and "abc" share one key.
    ''' </summary>
    Private colKeys As New NameValueCollection
    ''' <summary>
    ''' Only read when the context menu pops up; public methods such as Add and Remove work
    ''' regardless of this flag.
    ''' </summary>
    Private _ReadOnly As Boolean = False
#End Region

#Region "Properties"
    ''' <summary>
    ''' Exposes the list box SelectionMode directly, so the value is a mode (None, One, MultiSimple,
    ''' MultiExtended) rather than a yes/no flag.
    ''' </summary>
    Public Property MultiSelect() As System.Windows.Forms.SelectionMode
        Get
            MultiSelect = myListBox.SelectionMode
        End Get
        Set(ByVal Value As System.Windows.Forms.SelectionMode)
            myListBox.SelectionMode = Value
        End Set
    End Property

    Public Property [ReadOnly]() As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            _ReadOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads back the status bar visibility, and setting it also resizes the list to fill the
    ''' control.
    ''' </summary>
    Public Property ShowCount() As Boolean
        Get
            ShowCount = StatusBar1.Visible
        End Get
        Set(ByVal Value As Boolean)
            If Value = False Then
                StatusBar1.Visible = Value
                ' The list takes the full control height less 2 pixels when the count bar is
                ' hidden.
                myListBox.Height = MyBase.Height - 2
            ElseIf Value = True Then
                StatusBar1.Visible = Value
                ' With the bar shown the list shrinks by the bar height, so a 200-pixel control
                ' with a 22-pixel bar leaves a 176-pixel list.
                myListBox.Height = MyBase.Height - StatusBar1.Height - 2
            End If
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = myListBox.Items.Count
        End Get
    End Property

    Public ReadOnly Property SelectedItemCount() As Integer
        Get
            SelectedItemCount = myListBox.SelectedItems.Count
        End Get
    End Property

    Public Sub Clear()
        myListBox.Items.Clear()
        StatusBar1.Text = "0 items"
    End Sub

    ''' <summary>
    ''' Default property, so callers can write ctl(3) to read or replace the text at index 3;
    ''' replacing text does not move its key in colKeys.
    ''' </summary>
    Default Public Property Item(ByVal intItemId As Integer) As String
        Get
            Return myListBox.Items.Item(intItemId)
        End Get
        Set(ByVal Value As String)
            myListBox.Items.Item(intItemId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Keyed by item text, not by index; Add stores -1 when no key is given.
    ''' </summary>
    Public Property Key(ByVal intItem As String) As Integer
        Get
            Return CInt(colKeys.Item(intItem))
        End Get
        Set(ByVal Value As Integer)
            colKeys.Item(intItem) = CStr(Value)
        End Set
    End Property

    Public Property Sorted() As Boolean
        Get
            Sorted = myListBox.Sorted
        End Get
        Set(ByVal Value As Boolean)
            myListBox.Sorted = Value
        End Set
    End Property

    Public ReadOnly Property SelectedItems() As System.Windows.Forms.ListBox.SelectedObjectCollection
        Get
            Return myListBox.SelectedItems
        End Get
    End Property
#End Region

#Region "Methods"
    Public Sub Remove(ByVal intItemId As Integer)
        ' The text must be read first, because the key is looked up by the text at intItemId, and
        ' that index points at a different item once this one is gone.
        Dim strText As String = CStr(myListBox.Items.Item(intItemId))
        myListBox.Items.RemoveAt(intItemId)
        ' Two items may share one text and therefore one key, so the key is dropped only when no
        ' other copy of the text remains.
        If Not myListBox.Items.Contains(strText) Then colKeys.Remove(strText)
        StatusBar1.Text = myListBox.Items.Count.ToString("#,##0") & " items"

    End Sub

    ''' <summary>
    ''' Removes only the first item equal to strItem and leaves colKeys unchanged.
    ''' </summary>
    Public Sub Remove(ByVal strItem As String)
        myListBox.Items.Remove(strItem)
        StatusBar1.Text = myListBox.Items.Count.ToString("#,##0") & " items"
    End Sub

    Public Sub Add(ByVal strItem As String, Optional ByVal intKey As Integer = -1)
        myListBox.Items.Add(strItem)
        ' Set overwrites any earlier entry, so adding the same text twice keeps only the later key
        ' for both copies.
        colKeys.Set(strItem, CStr(intKey))
        StatusBar1.Text = myListBox.Items.Count.ToString("#,##0") & " items"
    End Sub

    Public Sub MoveItemUp(ByVal intItemIndex As Integer)
        ' Works on the current selection; a SelectedIndex of -1 (nothing) or 0 (already first)
        ' cannot move up.
        If myListBox.SelectedIndex < 1 Then
            Exit Sub
        End If

        If myListBox.Items.Count < 2 Then
            Exit Sub
        End If

        ' Swaps the selected item with the one above, e.g. selected index 2 trades places with
        ' index 1.
        Dim s As String = myListBox.Items.Item(myListBox.SelectedIndex)
        myListBox.Items.Item(myListBox.SelectedIndex) = myListBox.Items.Item(myListBox.SelectedIndex - 1)
        myListBox.Items.Item(myListBox.SelectedIndex - 1) = s

    End Sub

    ''' <summary>
    ''' Like MoveItemUp, this acts on SelectedIndex and swaps with the item below.
    ''' </summary>
    Public Sub MoveItemDown(ByVal intItemIndex As String)
        ' Nothing selected (-1) and the last item cannot move down.
        If myListBox.SelectedIndex < 0 OrElse myListBox.SelectedIndex = myListBox.Items.Count - 1 Then
            Exit Sub
        End If

        If myListBox.Items.Count < 2 Then
            Exit Sub
        End If

        Dim s As String = myListBox.Items.Item(myListBox.SelectedIndex)
        myListBox.Items.Item(myListBox.SelectedIndex) = myListBox.Items.Item(myListBox.SelectedIndex + 1)
        myListBox.Items.Item(myListBox.SelectedIndex + 1) = s

    End Sub

    ''' <summary>
    ''' Assigning SelectedIndex selects the item and makes the list scroll it into view.
    ''' </summary>
    Public Sub EnsureVisible(ByVal intItemIndex As Integer)
        myListBox.SelectedIndex = intItemIndex
    End Sub

    Public Sub EnsureVisible(ByVal strItem As String)
        ' FindString matches the first item that starts with strItem, ignoring case, and returns
        ' -1 when none does, which clears the selection.
        Call EnsureVisible(myListBox.FindString(strItem))
    End Sub

    ''' <summary>
    ''' Joins item texts, or only the selected ones, with a trailing separator after each, then cuts
    ''' the last one off; items "a","b" with "," build "a,b," and return "a,b".
    ''' </summary>
    Public Function AsDelimitedString(Optional ByVal strSeperator As String = ",", Optional ByVal bOnlySelected As Boolean = False) As String
        Dim s As String = ""
        Dim sl As String
        Dim sa As String
        If bOnlySelected = True Then
            If myListBox.SelectedItems.Count = 0 Then
                Return ""
            End If

            For Each sl In myListBox.SelectedItems()
                s &= sl & strSeperator
            Next
        Else
            ' The early return for an empty list also keeps the final Remove from getting a
            ' negative start index.
            If myListBox.Items.Count = 0 Then
                Return ""
            End If

            For Each sa In myListBox.Items
                s &= sa & strSeperator
            Next
        End If

        'return the string minus the last separator that was added
        Return s.Remove(s.Length - strSeperator.Length, strSeperator.Length)

    End Function

    ''' <summary>
    ''' Splits on the separator and appends every piece, empty ones included, so "a,,b" adds three
    ''' items, the middle one blank; no keys are recorded.
    ''' </summary>
    Public Sub FromDelimitedString(ByVal strItems As String, Optional ByVal strSeperator As String = ",", Optional ByVal bRemoveExistingItems As Boolean = True)
        Dim s As String()
        s = Split(strItems, strSeperator)

        Dim el As String

        ' BeginUpdate and EndUpdate suppress redrawing while many items are added, so the list
        ' repaints once.
        myListBox.BeginUpdate()

        If bRemoveExistingItems = True Then
            myListBox.Items.Clear()
        End If

        For Each el In s
            myListBox.Items.Add(el)
        Next

        myListBox.EndUpdate()

        StatusBar1.Text = myListBox.Items.Count.ToString("#,##0") & " items"

    End Sub

    Private Sub mnuNewItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewItem.Click
        Dim s As String
        ' InputBox returns an empty string on Cancel as well as on a blank entry, and both end
        ' here without adding anything.
        s = InputBox("What is the new item you would like to add to this list?", "Add Item")
        If s = "" Then
            Exit Sub
        End If

        ' Added directly to the list, so the new item gets no entry in colKeys.
        myListBox.Items.Add(s)
        StatusBar1.Text = myListBox.Items.Count.ToString("#,##0") & " items"
    End Sub

    ''' <summary>
    ''' Removes every selected item by text; Items.Remove deletes the first match, so with
    ''' duplicates the earliest copy goes even if a later one was selected.
    ''' </summary>
    Public Sub RemoveSelected()
        If myListBox.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim sa As String

        ' Taking a joined copy of the selection first means items are removed from a separate
        ' array, not from the SelectedItems collection that shrinks as items go.
        sa = AsDelimitedString(Chr(4), True)
        Dim sl As String
        Dim s As String()

        s = Split(sa, Chr(4))

        myListBox.BeginUpdate()

        For Each sl In s
            myListBox.Items.Remove(sl)
        Next

        myListBox.EndUpdate()

        StatusBar1.Text = myListBox.Items.Count.ToString("#,##0") & " items"

    End Sub

    Private Sub mnuRemoveSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemoveSelected.Click
        Me.RemoveSelected()
    End Sub

    ''' <summary>
    ''' Reads the whole chosen file, splits it with ParseDelimitedString, and adds each non-blank
    ''' piece through Add, so each gets key -1 and items already added stay if a later step fails.
    ''' </summary>
    Private Sub mnuImportCsv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportCsv.Click
        Dim myStreamReader As IO.StreamReader
        Try
            With Me.OpenFileDialog1
                .Title = "Select CSV file to import."
                .Filter = "CSV Files|*.CSV|Text Files|*.tx*;*.csv;*.lst;*.dat|All Files|*.*"
                .CheckFileExists = True
                .Multiselect = False
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim s As String
                    Dim sa() As String
                    Try
                        myStreamReader = New IO.StreamReader(.FileName)
                        s = myStreamReader.ReadToEnd()
                        myStreamReader.Close()
                        ' The double quote is passed as the quoting character for the split.
                        sa = ParseDelimitedString(s, """", 0)
                        For Each s In sa
                            If s.Trim.Length > 0 Then
                                Me.Add(s)
                            End If
                        Next
                    Catch ex As Exception
                        MsgBox("Failed to import CSV file. Error: " & ex.Message)
                        Exit Sub
                    Finally
                        ' The reader may be Nothing if opening the file threw, hence the check
                        ' before closing it.
                        If Not myStreamReader Is Nothing Then
                            myStreamReader.Close()
                            myStreamReader.Dispose()
                        End If
                        s = Nothing
                        sa = Nothing
                    End Try
                End If
            End With
        Catch ex As Exception
            MsgBox("Failed to import CSV file. Error: " & ex.Message)
        Finally

        End Try
        Me.StatusBar1.Text = Me.myListBox.Items.Count.ToString("#,##0") & " items"
    End Sub

    ''' <summary>
    ''' Loads one item per line, trimming each and skipping blank lines, through Add so each gets
    ''' key -1.
    ''' </summary>
    Private Sub mnuImportListFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportListFile.Click
        Dim myStreamReader As IO.StreamReader
        Try
            With Me.OpenFileDialog1
                .Title = "Select List file to import."
                .Filter = "Common Text Files|*.tx*;*.csv;*.lst;*.dat|All Files|*.*"
                .CheckFileExists = True
                .Multiselect = False
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim s As String
                    Try
                        myStreamReader = New IO.StreamReader(.FileName)
                        While Not myStreamReader.EndOfStream
                            s = myStreamReader.ReadLine.Trim()
                            If s.Length > 0 Then
                                Me.Add(s)
                            End If
                        End While
                    Catch ex As Exception
                        MsgBox("Failed to import list file. Error: " & ex.Message)
                    Finally
                        myStreamReader.Close()
                        myStreamReader.Dispose()
                    End Try
                End If
            End With
        Catch ex As Exception

        Finally

        End Try
        Me.StatusBar1.Text = Me.myListBox.Items.Count.ToString("#,##0") & " items"

    End Sub

    ''' <summary>
    ''' Writes all or only the selected items as one comma-joined line; item texts are written as
    ''' they are, without quoting.
    ''' </summary>
    Private Sub mnuExportToCsv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportToCsv.Click
        Dim myStreamWriter As IO.StreamWriter
        Try
            With Me.SaveFileDialog1
                .Title = "Save file as"
                .Filter = "CSV Files|*.CSV|Text Files|*.tx*;*.csv;*.lst;*.dat|All Files|*.*"

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    myStreamWriter = New IO.StreamWriter(.OpenFile)
                    If MsgBox("Do you want to save only the selected items?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' An empty selection makes AsDelimitedString return "", so the file holds
                        ' just a line break.
                        myStreamWriter.WriteLine(Me.AsDelimitedString(",", True))
                    Else
                        myStreamWriter.WriteLine(Me.AsDelimitedString(",", False))
                    End If
                    myStreamWriter.Close()
                    myStreamWriter.Dispose()
                    .Dispose()
                    MsgBox("File has been saved.", MsgBoxStyle.OkOnly)
                End If


            End With
        Catch ex As Exception
            MsgBox("Failed to save items to CSV. Error: " & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Uses CRLF as the separator, so each item lands on its own line, the layout the list-file
    ''' import reads back.
    ''' </summary>
    Private Sub mnuExportListFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportListFile.Click
        Dim myStreamWriter As IO.StreamWriter
        Try
            With Me.SaveFileDialog1
                .Title = "Save file as"
                .Filter = "CSV Files|*.CSV|Text Files|*.tx*;*.csv;*.lst;*.dat|All Files|*.*"

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    myStreamWriter = New IO.StreamWriter(.OpenFile)
                    If MsgBox("Do you want to save only the selected items?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        myStreamWriter.WriteLine(Me.AsDelimitedString(vbCrLf, True))
                    Else
                        myStreamWriter.WriteLine(Me.AsDelimitedString(vbCrLf, False))
                    End If
                    myStreamWriter.Close()
                    myStreamWriter.Dispose()
                    .Dispose()
                    MsgBox("File has been saved.", MsgBoxStyle.OkOnly)
                End If


            End With
        Catch ex As Exception
            MsgBox("Failed to save items to CSV. Error: " & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Keeps the first copy of each text and drops later copies in their original order, so a,b,a,c
    ''' becomes a,b,c; Contains compares case-sensitively and scans the list, so the time grows with
    ''' the square of the count.
    ''' </summary>
    Private Sub mnuRemoveDuplicates_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemoveDuplicates.Click
        Dim lo As Object()
        Try
            myListBox.BeginUpdate()
            ' A snapshot of all items is taken before clearing, because the list itself is rebuilt
            ' from it.
            lo = New Object(myListBox.Items.Count - 1) {}
            myListBox.Items.CopyTo(lo, 0)
            myListBox.Items.Clear()

            For Each s As String In lo
                If Not myListBox.Items.Contains(s) Then
                    myListBox.Items.Add(s)
                End If

            Next
        Catch ex As Exception
            MsgBox("Failed to remove duplicates. Error: " & ex.Message)
            ' On failure the snapshot is added back after whatever was already re-added.
            If Not lo Is Nothing Then
                myListBox.Items.AddRange(lo)
            End If
        Finally
            myListBox.EndUpdate()
            lo = Nothing
        End Try
        Me.StatusBar1.Text = Me.myListBox.Items.Count.ToString("#,##0") & " items"

    End Sub
    ''' <summary>
    ''' Splits clipboard text into items on a single separator character, strips control characters
    ''' from each piece, and skips pieces left empty.
    ''' </summary>
    Private Sub mnuPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPaste.Click

        Dim myDataObject As IDataObject = Clipboard.GetDataObject()
        If myDataObject.GetDataPresent("System.String", True) Then
            Dim myTextStr As String = CStr(myDataObject.GetData("System.String", True))
            Dim sa() As String
            Dim s As String
            Dim sLine As String
            sLine = ""
            ' Later checks overwrite earlier ones, so the priority is tab, then CR, then LF, then
            ' CRLF.
            If InStr(myTextStr, vbCrLf) <> 0 Then
                sLine = vbCrLf
            End If

            If InStr(myTextStr, vbLf) <> 0 Then
                sLine = vbLf
            End If

            ' For Windows text "a" CRLF "b" this picks CR, splitting into "a" and LF+"b";
            ' RemoveOtherChars then strips the LF, leaving "b".
            If InStr(myTextStr, vbCr) <> 0 Then
                sLine = vbCr
            End If

            If InStr(myTextStr, vbTab) <> 0 Then
                sLine = vbTab
            End If

            ' With no separator found the whole text becomes one item.
            If sLine <> "" Then
                sa = myTextStr.Split(sLine)
                For Each s In sa
                    s = Me.RemoveOtherChars(s)
                    If s <> "" Then
                        Me.myListBox.Items.Add(s)
                    End If
                Next
            Else
                Me.myListBox.Items.Add(Me.RemoveOtherChars(myTextStr))
            End If
        End If
        Me.StatusBar1.Text = Me.myListBox.Items.Count.ToString("#,##0") & " items"

    End Sub

    ''' <summary>
    ''' The status bar is refreshed whether or not the user confirmed.
    ''' </summary>
    Private Sub mnuRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemoveAll.Click
        If MsgBox("Are you sure you want to remove all items on this list?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            myListBox.Items.Clear()
        End If
        StatusBar1.Text = myListBox.Items.Count.ToString("#,##0") & " items"
    End Sub

    ''' <summary>
    ''' Removes character codes 0 through 31, which includes tab, CR and LF; code 32 (space) is
    ''' kept.
    ''' </summary>
    Private Function RemoveOtherChars(ByVal inString As String) As String
        For i As Integer = 0 To 31
            inString = inString.Replace(Chr(i), "")
        Next i
        Return inString
    End Function

    ''' <summary>
    ''' Read-only mode is applied only here, each time the menu opens, by disabling the entries that
    ''' add or remove items; sorting, copying and export stay available.
    ''' </summary>
    Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup
        Select Case Me._ReadOnly
            Case True
                mnuImportCsv.Enabled = False
                mnuNewItem.Enabled = False
                mnuRemoveAll.Enabled = False
                mnuPaste.Enabled = False
                mnuRemoveDuplicates.Enabled = False
                mnuRemoveSelected.Enabled = False
                mnuImportListFile.Enabled = False
            Case Else
                mnuImportCsv.Enabled = True
                mnuNewItem.Enabled = True
                mnuRemoveAll.Enabled = True
                mnuPaste.Enabled = True
                mnuRemoveDuplicates.Enabled = True
                mnuRemoveSelected.Enabled = True
                mnuImportListFile.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Setting Sorted sorts the current items, and later additions are inserted in order as long as
    ''' Sorted stays True.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        myListBox.Sorted = True
        myListBox.Refresh()
    End Sub

    ''' <summary>
    ''' Copies all or only the selected items, one per line.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        If MsgBox("Do you want to copy only the selected items?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Clipboard.SetText(Me.AsDelimitedString(vbCrLf, True))
        Else
            Clipboard.SetText(Me.AsDelimitedString(vbCrLf, False))

        End If

    End Sub

    ''' <summary>
    ''' Same as the line-based copy, but joined with commas on a single line.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        If MsgBox("Do you want to copy only the selected items?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Clipboard.SetText(Me.AsDelimitedString(",", True))
        Else
            Clipboard.SetText(Me.AsDelimitedString(",", False))
        End If
    End Sub

    ''' <summary>
    ''' Appends through Add, so each item gets key -1 and the count is refreshed; unlike
    ''' FromDelimitedString, existing items are kept unless ClearExisting is True.
    ''' </summary>
    Public Sub FromList(ByVal listobject As List(Of String), Optional ByVal ClearExisting As Boolean = False)
        If ClearExisting Then Me.Clear()
        For Each Item As String In listobject
            Me.Add(Item)
        Next
    End Sub

#End Region

End Class
