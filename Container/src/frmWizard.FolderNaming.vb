Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports BelmeTec.ImageConversionAndEnhancements
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports CURRENT_USER = Microsoft.Win32.Registry
Imports CLASSES_ROOT = Microsoft.Win32.Registry
Imports System.Data.DataTable
Imports StatusUpdateEventArgs = BelmeTec.ImageConversionAndEnhancements.ImageEnhancementEngine.StatusUpdateEventArgs


Partial Public Class frmWizard
  Inherits System.Windows.Forms.Form

#Region "Declarations"


  '*** FilePart Variables

  '*** FolderPart variables

#End Region

#Region "Media/Folder Naming"

#Region "Section: Image Naming Section"
  ''' <summary>
  ''' Swaps the selected part with the one above it in both FileNames and the list, so list position
  ''' i keeps matching FileNames(i). For example, with part 2 selected, parts 1 and 2 trade places
  ''' and the selection moves to 1.
  ''' </summary>
  Private Sub lnkMoveImageNamePartUp_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMoveImageNamePartUp.LinkClicked
    '*** Check to make sure this is not already the first part
    If intCurrentFilePart <= 0 Then Exit Sub

    With modFileFolderField_Formats
      '*** Move the current part up one (before moving list item
      Dim pnLast As NamingSchema = .FileNames(intCurrentFilePart)
      ' The selected text is captured before any list item is overwritten, because once the item
      ' at intCurrentFilePart is replaced, SelectedItem returns the new text.
      Dim strLast As String = lstImageNameParts.SelectedItem
      .FileNames(intCurrentFilePart) = .FileNames(intCurrentFilePart - 1)
      .FileNames(intCurrentFilePart - 1) = pnLast
      lstImageNameParts.Items.Item(intCurrentFilePart) = lstImageNameParts.Items.Item(intCurrentFilePart - 1)
      lstImageNameParts.Items.Item(intCurrentFilePart - 1) = strLast
      ' The index moves first, so any handler fired by the SelectedIndex change below sees the new
      ' position.
      intCurrentFilePart -= 1S

      '*** Set the current index to be one less
      lstImageNameParts.SelectedIndex -= 1
    End With
  End Sub
  ''' <summary>
  ''' Mirror of the move-up handler: FileNames and the list item are swapped together, then the
  ''' index and the selection both move down one.
  ''' </summary>
  Private Sub lnkMoveImageNamePartDown_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMoveImageNamePartDown.LinkClicked
    '*** Check to make sure this is not already the last part
    If intCurrentFilePart >= modFileFolderField_Formats.FileNames_Count - 1 Then Exit Sub

    With modFileFolderField_Formats
      '*** Move the current part down one (before moving list item
      Dim pnLast As NamingSchema = .FileNames(intCurrentFilePart)
      Dim strLast As String = lstImageNameParts.SelectedItem
      .FileNames(intCurrentFilePart) = .FileNames(intCurrentFilePart + 1)
      .FileNames(intCurrentFilePart + 1) = pnLast
      lstImageNameParts.Items.Item(intCurrentFilePart) = lstImageNameParts.Items.Item(intCurrentFilePart + 1)
      lstImageNameParts.Items.Item(intCurrentFilePart + 1) = strLast
      intCurrentFilePart += 1S

      '*** Set the current index to be one more
      lstImageNameParts.SelectedIndex += 1
    End With
  End Sub
  ''' <summary>
  ''' Every later entry, up to the end of the FileNames array rather than just FileNames_Count,
  ''' shifts one slot left over the removed one. The last array slot keeps its old value. For
  ''' example, removing index 1 from A,B,C leaves A,C,C with a count of 2.
  ''' </summary>
  Private Sub lnkRemoveImageNamePart_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRemoveImageNamePart.LinkClicked
    If intCurrentFilePart < 0 Then Exit Sub
    With modFileFolderField_Formats
      '*** Move the remaining parts up one
      Dim intCount As Integer
      For intCount = intCurrentFilePart To .FileNames.Length - 2
        .FileNames(intCount) = .FileNames(intCount + 1)
      Next intCount
      .FileNames_Count -= 1S

      '*** Reset the naming list
      UpdateNamingList()
    End With
  End Sub
#End Region

#Region "Section: Media Folder Size Section"
  ''' <summary>
  ''' The size box and its label show only while media folders are on. Hiding them does not reset
  ''' the size value.
  ''' </summary>
  Private Sub optCreateMediaFolders_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCreateMediaFolders.CheckedChanged
    If optCreateMediaFolders.Checked Then
      txtMediaFolderSize.Visible = True
      lblMediaFolderSize.Visible = True
    Else
      txtMediaFolderSize.Visible = False
      lblMediaFolderSize.Visible = False
    End If
  End Sub
#End Region

#Region "Section: Folder Naming Section"
  ''' <summary>
  ''' CheckedChanged fires when an option is cleared as well as when it is set, so intType here may
  ''' be written by the option being left. SaveFolderNamePart sets intType again from whichever
  ''' option is checked, and that is the value stored.
  ''' </summary>
  Private Sub optFolderNaming_Field_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFolderNaming_Field.CheckedChanged
    lstFolderNaming_Field.Visible = optFolderNaming_Field.Checked
    ' Type codes used throughout: 0 sequential, 1 page number, 2 number pages, 3 field, 4 fixed
    ' value, 5 format extension, 6 record number.
    nsCurrentFolderPart.intType = 3S
    bFolderPartDirty = True
  End Sub
  Private Sub optFolderNaming_Custom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFolderNaming_Custom.CheckedChanged
    txtFolderNaming_CustomValue.Visible = optFolderNaming_Custom.Checked
    nsCurrentFolderPart.intType = 4S
    bFolderPartDirty = True
  End Sub
  Private Sub optFolderNaming_Pad_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFolderNaming_Pad.CheckedChanged
    pnlFolderNaming_Pad.Visible = optFolderNaming_Pad.Checked
    nsCurrentFolderPart.bPad = optFolderNaming_Pad.Checked
    bFolderPartDirty = True
  End Sub
  Private Sub optFolderNaming_RTrim_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFolderNaming_RTrim.CheckedChanged
    If optFolderNaming_RTrim.Checked Then
      txtFolderNaming_RtrimValue.Visible = True
      lblFolderNaming_RTrim.Visible = True
    Else
      txtFolderNaming_RtrimValue.Visible = False
      lblFolderNaming_RTrim.Visible = False
      ' A right-trim of 0 means no trim. ShowFolderPartDetails ticks this box only when intRtrim >
      ' 0.
      nsCurrentFolderPart.intRtrim = 0S
      bFolderPartDirty = True
    End If
  End Sub
  Private Sub optFolderNaming_LTrim_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFolderNaming_LTrim.CheckedChanged
    If optFolderNaming_LTrim.Checked Then
      txtFolderNaming_LTrimValue.Visible = True
      lblFolderNaming_LTrim.Visible = True
    Else
      txtFolderNaming_LTrimValue.Visible = False
      lblFolderNaming_LTrim.Visible = False
      ' A left-trim of 0 means no trim, matching the intLTrim > 0 test in ShowFolderPartDetails.
      nsCurrentFolderPart.intLTrim = 0S
      bFolderPartDirty = True
    End If
  End Sub

  ''' <summary>
  ''' The new part is written at index FolderNames_Count, so this cap keeps that index below 64.
  ''' </summary>
  Private Sub lnkAddFolderNamingPart_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddFolderNamingPart.LinkClicked
    '*** Make sure there is room to add a part
    If modFileFolderField_Formats.FolderNames_Count >= 64 Then
      MsgBox("Sorry, you cannot have more then " & 64S.ToString & " defined.")
      Exit Sub
    End If

    '*** Everything is setup, so add a new part
    nsCurrentFolderPart = Nothing
    ' A new part starts as a fixed value of "\", a folder separator, with every other field at its
    ' default.
    nsCurrentFolderPart.strValue = "\"
    nsCurrentFolderPart.intType = 4S
    ' The part is stored at the old count before the count is raised, so it becomes the last part.
    modFileFolderField_Formats.FolderNames(modFileFolderField_Formats.FolderNames_Count) = nsCurrentFolderPart
    modFileFolderField_Formats.FolderNames_Count += 1S

    '*** Refresh the list
    RefreshFolderPartList()

    '*** Set the list index to the last one
    lstFolderNamingParts.SelectedIndex = lstFolderNamingParts.Items.Count - 1

    '*** Show the details panel
    ShowFolderPartDetails(intCurrentFolderPart)

  End Sub


  ''' <summary>
  ''' Rebuilds the list from FolderNames while the form is disabled. Other handlers use list
  ''' position i as FolderNames index i. That only holds while every part up to FolderNames_Count
  ''' has a type from 0 to 5, because type -1 is skipped and type 6 has no entry here.
  ''' </summary>
  Private Sub RefreshFolderPartList()
    Me.Enabled = False
    Me.Cursor = Cursors.WaitCursor
    '*** Clear the list
    lstFolderNamingParts.Items.Clear()

    '*** Refresh the list
    Dim intCount As Integer
    Dim nsFolderPart As modFileFolderField_Formats.NamingSchema
    With modFileFolderField_Formats
      For intCount = 0 To .FolderNames_Count - 1S

        '*** Assign the current Folder Part
        nsFolderPart = .FolderNames(intCount)

        '*** See if this folder part is a valid part
        If nsFolderPart.intType <> -1S Then
          Select Case nsFolderPart.intType
            Case 0 ' SEQUENTIAL
              lstFolderNamingParts.Items.Add("Sequential")
            Case 1 ' PAGE NUMBER
              lstFolderNamingParts.Items.Add("Page Number")
            Case 2 ' NUMBER PAGES 
              lstFolderNamingParts.Items.Add("Number Pages")
            Case 3 ' FIELD
              lstFolderNamingParts.Items.Add("Field: " & nsFolderPart.strField)
            Case 4 ' FIXED VALUE
              lstFolderNamingParts.Items.Add("Fixed Value: " & nsFolderPart.strValue)
            Case 5 ' FORMAT EXTENSION
              lstFolderNamingParts.Items.Add("Format Extension")
          End Select
        End If
      Next intCount
    End With
    Me.Enabled = True
    Me.Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' Loads a stored part into the option controls. Setting each control raises its change handler,
  ''' which writes back into nsCurrentFolderPart and sets bFolderPartDirty, so the flag is True
  ''' after this runs even without user edits.
  ''' </summary>
  Private Sub ShowFolderPartDetails(ByVal intFolderPartID As Integer)
    Me.Enabled = False
    Me.Cursor = Cursors.WaitCursor
    '*** Show the group box
    pnlFolderPart_Options.Visible = True

    ' This must be assigned before any control is set, because the handlers fired below write into
    ' nsCurrentFolderPart.
    nsCurrentFolderPart = modFileFolderField_Formats.FolderNames(intFolderPartID)

    '*** Set/un-set any options necessary
    With nsCurrentFolderPart
      Select Case .intType
        Case 0 ' SEQUENTIAL
          optFolderNaming_Sequential.Checked = True
        Case 1 ' PAGE NUMBER
          optFolderNaming_PageNumber.Checked = True
        Case 2 ' NUMBER PAGES 
          optFolderNaming_NumberPages.Checked = True
        Case 3 ' FIELD
          optFolderNaming_Field.Checked = True
          lstFolderNaming_Field.Text = .strField
        Case 4 ' FIXED VALUE
          optFolderNaming_Custom.Checked = True
          txtFolderNaming_CustomValue.Text = .strValue
        Case 5 ' FORMAT EXTENSION
          optFolderNaming_FormatExtension.Checked = True
        Case 6 ' REC NUMBER
          optFolderNaming_RecNumber.Checked = True
      End Select

      optFolderNaming_Pad.Checked = .bPad
      txtFolderNaming_PadChar.Text = .strPaddingChar
      txtFolderNaming_PadNumber.Text = .intPaddingLength
      optFolderNaming_RTrim.Checked = (.intRtrim > 0)
      txtFolderNaming_RtrimValue.Text = .intRtrim
      txtFormatString_FolderPart.Text = .FormatString

      optFolderNaming_LTrim.Checked = (.intLTrim > 0)
      txtFolderNaming_LTrimValue.Text = .intLTrim
    End With

    '*** Everything is configured!
    Me.Enabled = True
    Me.Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' The options panel is shown even when the list is empty; only the detail load is skipped then.
  ''' </summary>
  Private Sub lstFolderNamingParts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFolderNamingParts.SelectedIndexChanged
    '*** Show the group box
    pnlFolderPart_Options.Visible = True

    '*** If no items exit
    If lstFolderNamingParts.Items.Count < 1 Then Exit Sub

    '*** Set the current folder part
    intCurrentFolderPart = lstFolderNamingParts.SelectedIndex

    '*** Show the details
    ShowFolderPartDetails(intCurrentFolderPart)
  End Sub

  ''' <summary>
  ''' Saving rebuilds the list, which clears its selection, so the panel is hidden until another
  ''' part is picked.
  ''' </summary>
  Private Sub lnkFolderNaming_UpdatePart_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkFolderNaming_UpdatePart.LinkClicked
    '*** Save out the changes
    SaveFolderNamePart()

    '*** Set the Dirty Flag to False
    bFolderPartDirty = False

    '*** Hide the settings panel
    pnlFolderPart_Options.Visible = False
  End Sub

  Private Sub optFolderNaming_Sequential_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFolderNaming_Sequential.CheckedChanged
    nsCurrentFolderPart.intType = 0S
    bFolderPartDirty = True
  End Sub

  Private Sub optFolderNaming_PageNumber_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFolderNaming_PageNumber.CheckedChanged
    nsCurrentFolderPart.intType = 1S
    bFolderPartDirty = True
  End Sub

  Private Sub optFolderNaming_NumberPages_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFolderNaming_NumberPages.CheckedChanged
    nsCurrentFolderPart.intType = 2S
    bFolderPartDirty = True
  End Sub

  Private Sub optFolderNaming_FormatExtension_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFolderNaming_FormatExtension.CheckedChanged
    nsCurrentFolderPart.intType = 5S
    bFolderPartDirty = True
  End Sub

  Private Sub txtFolderNaming_PadNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFolderNaming_PadNumber.TextChanged
    ' Empty or non-numeric text counts as 0, as when the part is saved.
    nsCurrentFolderPart.intPaddingLength = GetValue(txtFolderNaming_PadNumber.Text)
    bFolderPartDirty = True
  End Sub

  Private Sub txtFolderNaming_PadChar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFolderNaming_PadChar.TextChanged
    nsCurrentFolderPart.strPaddingChar = txtFolderNaming_PadChar.Text
    bFolderPartDirty = True
  End Sub

  Private Sub txtFolderNaming_RtrimValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFolderNaming_RtrimValue.TextChanged
    nsCurrentFolderPart.intRtrim = GetValue(txtFolderNaming_RtrimValue.Text)
    bFolderPartDirty = True
  End Sub

  Private Sub txtFolderNaming_LTrimValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFolderNaming_LTrimValue.TextChanged
    nsCurrentFolderPart.intLTrim = GetValue(txtFolderNaming_LTrimValue.Text)
    bFolderPartDirty = True
  End Sub

  ''' <summary>
  ''' Shifts each later part one slot left, reading one slot past the last used part. For example,
  ''' with a count of 3 and index 0 removed, slots 1, 2 and 3 move to 0, 1 and 2.
  ''' </summary>
  Private Sub lnkRemoveFolderNamingPart_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRemoveFolderNamingPart.LinkClicked
    Me.Enabled = False
    Me.Cursor = Cursors.WaitCursor
    With modFileFolderField_Formats
      '*** Move the remaining parts up one
      Dim intCount As Integer
      For intCount = intCurrentFolderPart To .FolderNames_Count - 1S
        .FolderNames(intCount) = .FolderNames(intCount + 1S)
      Next intCount
      .FolderNames_Count -= 1S

      '*** Reset the file parts list
      RefreshFolderPartList()
    End With
    Me.Enabled = True
    Me.Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' Swaps in FolderNames first and then rebuilds the list, because the rebuild reads FolderNames.
  ''' Setting SelectedIndex afterwards raises SelectedIndexChanged, which reloads the details of the
  ''' moved part.
  ''' </summary>
  Private Sub lnkMoveFolderNamingPartUp_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMoveFolderNamingPartUp.LinkClicked
    '*** Check to make sure this is not already the first part
    If intCurrentFolderPart <= 0S Then Exit Sub

    With modFileFolderField_Formats
      '*** Move the current part up one
      Dim pnLast As NamingSchema = .FolderNames(intCurrentFolderPart - 1S)
      .FolderNames(intCurrentFolderPart - 1S) = .FolderNames(intCurrentFolderPart)
      .FolderNames(intCurrentFolderPart) = pnLast

      '*** Reset the file parts list
      RefreshFolderPartList()

      '*** Set the current index to be one less
      intCurrentFolderPart -= 1S
      lstFolderNamingParts.SelectedIndex = intCurrentFolderPart
    End With
  End Sub

  Private Sub lnkMoveFolderNamingPartDown_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMoveFolderNamingPartDown.LinkClicked
    '*** Check to make sure there is more than one part
    If modFileFolderField_Formats.FolderNames_Count <= 1S Then Exit Sub

    '*** Check to make sure this is not already the last part
    If intCurrentFolderPart >= modFileFolderField_Formats.FolderNames_Count - 1 Then Exit Sub

    With modFileFolderField_Formats
      '*** Move the current part down one
      Dim pnLast As NamingSchema = .FolderNames(intCurrentFolderPart + 1S)
      .FolderNames(intCurrentFolderPart + 1S) = .FolderNames(intCurrentFolderPart)
      .FolderNames(intCurrentFolderPart) = pnLast

      '*** Reset the file parts list
      RefreshFolderPartList()

      '*** Set the current index to be one more
      intCurrentFolderPart += 1S
      lstFolderNamingParts.SelectedIndex = intCurrentFolderPart
    End With
  End Sub

  Private Sub txtFolderNaming_CustomValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFolderNaming_CustomValue.TextChanged
    nsCurrentFolderPart.strValue = txtFolderNaming_CustomValue.Text
    bFolderPartDirty = True
  End Sub

  Private Sub lstFolderNaming_Field_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFolderNaming_Field.SelectedIndexChanged
    bFolderPartDirty = True
  End Sub

  ''' <summary>
  ''' Copies every option control into nsCurrentFolderPart and stores it at intCurrentFolderPart.
  ''' The type is taken from the checked option rather than from what the change handlers left. A
  ''' part with record number checked has no branch here and keeps its current intType.
  ''' </summary>
  Private Sub SaveFolderNamePart()

    '*** Get the type of Folder Naming
    With modFileFolderField_Formats
      ' SEQUENTIAL NAMING
      If optFolderNaming_Sequential.Checked Then
        nsCurrentFolderPart.intType = 0

        '*** PAGE NUMBER NAMING
      ElseIf optFolderNaming_PageNumber.Checked Then
        nsCurrentFolderPart.intType = 1

        '*** NUMBER PAGES NAMING
      ElseIf optFolderNaming_NumberPages.Checked Then
        nsCurrentFolderPart.intType = 2

        '*** CUSTOM FIELD NAMING
      ElseIf optFolderNaming_Field.Checked Then
        nsCurrentFolderPart.intType = 3
        nsCurrentFolderPart.strField = lstFolderNaming_Field.Text

        '*** STATIC FILENAME NAMING
      ElseIf optFolderNaming_Custom.Checked Then
        nsCurrentFolderPart.intType = 4
        nsCurrentFolderPart.strValue = txtFolderNaming_CustomValue.Text

        '*** FORMAT EXTENSION NAMING
      ElseIf optFolderNaming_FormatExtension.Checked Then
        nsCurrentFolderPart.intType = 5
      End If

      nsCurrentFolderPart.FormatString = txtFormatString_FolderPart.Text

      '*** Set the padding
      If Not optFolderNaming_Pad.Checked Then
        nsCurrentFolderPart.bPad = False
      Else
        nsCurrentFolderPart.bPad = True
        ' An empty pad character becomes "0". Setting the text also fires its TextChanged handler.
        If txtFolderNaming_PadChar.Text.Length = 0 Then txtFolderNaming_PadChar.Text = "0"
        nsCurrentFolderPart.strPaddingChar = txtFolderNaming_PadChar.Text
        nsCurrentFolderPart.intPaddingLength = GetValue(txtFolderNaming_PadNumber.Text)
      End If

      '*** Set the Left Trim
      If optFolderNaming_LTrim.Checked Then
        nsCurrentFolderPart.intLTrim = GetValue(txtFolderNaming_LTrimValue.Text)
      Else
        nsCurrentFolderPart.intLTrim = 0S
      End If

      '*** Set the Right Trim
      If optFolderNaming_RTrim.Checked Then
        nsCurrentFolderPart.intRtrim = GetValue(txtFolderNaming_RtrimValue.Text)
      Else
        nsCurrentFolderPart.intRtrim = 0S
      End If

      '*** Save the current part
      .FolderNames(intCurrentFolderPart) = nsCurrentFolderPart
      RefreshFolderPartList()
    End With

  End Sub
#End Region

#End Region


#Region "Sub: Exception logging subs."

  ''' <summary>
  ''' Appends one line per call to Exceptions-&lt;ProcessID&gt;.txt in the application folder, so
  ''' each process writes its own file. A write failure, including a Nothing Msg, is reported
  ''' through LogEvent and not rethrown.
  ''' </summary>
  Private Sub LogException(ByVal Source As String, ByVal Msg As String)
    'make note of the error for log 
    ExceptionCount = ExceptionCount + 1 'lets keep track of the count of issues because changing the log level masks the additional errors that repeat in the log
    ' Options > Logging Level > Log Error Messages turns the exceptions file on and off.
    If Not LogErrorMessagesToolStripMenuItem.Checked Then Exit Sub
    ' TrimEnd keeps the separator single. For example, a folder of C:\App\ and process 1234 give
    ' C:\App\Exceptions-1234.txt.
    Dim eventLogFileName As String = My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\Exceptions-" & clsStartup.ProcessID.ToString & ".txt"
    Try
      ' True opens the file for appending, so earlier entries are kept.
      Using sw As IO.StreamWriter = New IO.StreamWriter(eventLogFileName, True)
        If Msg.Length > 0 Then
          sw.WriteLine(Source & "," & Msg)
        Else
          sw.WriteLine("")
        End If
        sw.Flush()
      End Using
    Catch ex As Exception
      clsStartup.LogEvent("Unable to write exception details to file. Description = " & ex.Message, clsStartup.LogLevel.Standard)
    End Try
  End Sub

#End Region


#Region "Sub: Image enhancement methods."

  ''' <summary>
  ''' Returns True only when the file matches the rule and the enhancement succeeds.
  ''' _TotalEnhancements counts only those successes.
  ''' </summary>
  Private Function EnhanceImages(ByVal Filename As String, ByRef RuleID As Integer) As Boolean

    Dim Success As Boolean = False

    If _EnhancementEngine.CheckFileToRule(Filename, RuleID) Then

      Success = _EnhancementEngine.EnhanceImage(Filename, RuleID)
      If Success = True Then
        _TotalEnhancements += 1
      End If

      clsStartup.LogEvent("Enhancement rule # " & RuleID.ToString & " on this file returned: " & Success.ToString, clsStartup.LogLevel.Debugging)
      Return Success
    Else

      ' This branch has no Return, so the function yields Boolean's default, False.
      clsStartup.LogEvent("Enhancement rule # " & RuleID.ToString & " was not triggered for this file.", clsStartup.LogLevel.Debugging)
    End If

  End Function



#End Region

End Class
