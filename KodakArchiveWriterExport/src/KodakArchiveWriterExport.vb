' Tracks how much of a microfilm roll the exported documents use and records each document's image
' files in a list file. ShowInterface must run first, because it creates the settings form that
' LoadSettings, Connect, ExportDocument, Disconnect and several properties read. Connect seeds the
' roll, frame, gap and reduction state from that form. Each ExportDocument call measures the pages
' in inches through GetLength, checks the total against the maximum roll length, appends the
' list-file lines and an optional index line, and then advances CurrentLength and Frame.
' Disconnect writes the remaining roll length and next frame back to the form and re-saves the
' settings file, if LoadSettings accepted one.
Imports MigrationMaster.Objects
Imports PixTools.PixImaging.PixImageStorage

Public Class KodakArchiveWriterExport
    Implements MigrationMaster.ExportModel
    ''' <summary>
    ''' LoadSettings rejects any file whose first line is not exactly this text, and SaveSettings
    ''' always writes it as the first line.
    ''' </summary>
    Const FileHeader As String = "::BelmeTec::KodakArchiveWriterExport::v1"
    Private _LastError As String
    ''' <summary>
    ''' Holds every user setting the class reads; it is Nothing until ShowInterface runs, so reading
    ''' any of its controls earlier throws a NullReferenceException.
    ''' </summary>
    Private frmSettings As frmSettings
    Private strLastFileName As String = ""
    Private intOutHandle As Integer
    Private bFileOpen As Boolean = False
    Private SourceFields() As FieldFormat
    Public Event CancelExport(Reason As String) Implements MigrationMaster.ExportModel.CancelExport
    Public Event UpdateIndex(FieldName As String, NewValue As Object) Implements MigrationMaster.ExportModel.UpdateIndex
    Public Event LogEvent(Information As String) Implements MigrationMaster.ExportModel.LogEvent

    Public ReadOnly Property GCImageTimespan As TimeSpan Implements MigrationMaster.ExportModel.GCImageTimespan
        Get

        End Get
    End Property

    Public ReadOnly Property ShouldGCImages As Boolean Implements MigrationMaster.ExportModel.ShouldGCImages
        Get
            Return False
        End Get
    End Property

    Public Function StartProcessing() As Boolean Implements MigrationMaster.ExportModel.StartProcessing
        Return True
    End Function

    Public Function EndProcessing() As Boolean Implements MigrationMaster.ExportModel.EndProcessing
        Return True
    End Function

    Private _HostProcess As MigrationMaster.HostInterface

    Public Sub AddHost(ByRef HostProcess As MigrationMaster.HostInterface) Implements MigrationMaster.ExportModel.AddHost
        _HostProcess = HostProcess
    End Sub

    Public ReadOnly Property SupportsMediaFolders() As Boolean Implements MigrationMaster.ExportModel.SupportsMediaFolders
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property RequiresIndexExport() As Boolean Implements MigrationMaster.ExportModel.RequiresIndexExport
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property LastError() As String Implements MigrationMaster.ExportModel.LastError
        Get
            Return _LastError
        End Get
    End Property

    Public ReadOnly Property FieldCount() As Integer Implements MigrationMaster.ExportModel.FieldCount
        Get
            Return 3
        End Get
    End Property

    Public ReadOnly Property SupportsFolderCreation() As Boolean Implements MigrationMaster.ExportModel.SupportsFolderCreation
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Lengths are kept in inches, while the roll length on the form is in feet, hence the "* 12".
    ''' For example, a 100 ft roll with CurrentLength 300 gives remaining 900 in, shown as "75 ft",
    ''' and 300 / 1200 * 100 = "25.00 %". Any exception, such as the form not yet existing, is
    ''' returned as the stats text rather than thrown.
    ''' </summary>
    Public ReadOnly Property CurrentStats() As String Implements MigrationMaster.ExportModel.CurrentStats
        Get
            Dim Stats As String
            Try
                Stats = "Current Roll:      " & Chr(9) & Roll.ToString & vbNewLine
                Stats &= "Next Frame:       " & Chr(9) & Frame.ToString & vbNewLine
                Stats &= "Current Length:   " & Chr(9) & Chr(9) & LengthToString(CurrentLength) & vbNewLine
                Stats &= "Remaining Length: " & Chr(9) & LengthToString(frmSettings.txtRollLength.Value * 12 - CurrentLength) & vbNewLine
                Stats &= "Percent Complete: " & Chr(9) & Format(CurrentLength / (frmSettings.txtRollLength.Value * 12) * 100, "0.00") & " %"
                Return Stats
            Catch ex As Exception
                Return ex.Message & vbNewLine & ex.StackTrace
            Finally
                Stats = Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Splits inches into whole feet and leftover inches, for example 30.5 gives Fix(2.54) = 2 ft
    ''' and 6.5 in, shown as "2 ft / 6.50 in". Exactly 24 gives "2 ft", and anything under 12,
    ''' including 0, gives only inches, such as "5.00 in".
    ''' </summary>
    Private Function LengthToString(Inches As Single) As String
        Dim Feet As Integer
        Feet = Fix(Inches / 12)
        Inches = Inches - (Feet * 12)
        If (Feet > 0 And Inches > 0) Then
            Return Feet.ToString("#,##0") & " ft / " & Inches.ToString("0.00") & " in"
        Else
            If Feet > 0 Then
                Return Feet.ToString("#,##0") & " ft"
            Else
                Return Inches.ToString("0.00") & " in"
            End If
        End If


    End Function

    ''' <summary>
    ''' Describes the three exported values with FieldIDs 0 to 2, matching FieldCount. The Erase in
    ''' Finally only clears the local variable, because the Return value has already been taken, so
    ''' the caller still gets the filled array.
    ''' </summary>
    Public ReadOnly Property AvailableFields() As MigrationMaster.Objects.FieldFormat() Implements MigrationMaster.ExportModel.AvailableFields
        Get
            Dim Fields() As MigrationMaster.Objects.FieldFormat
            ReDim Fields(2)
            Try
                With Fields(0)
                    .Name = "Roll"
                    .AllowsNulls = False
                    .FieldID = 0
                    .FieldLength = 20
                    .FieldType = FieldType.Varchar
                    .FormatMask = ""
                    .IsReadOnly = True
                End With

                With Fields(1)
                    .Name = "Frame"
                    .AllowsNulls = False
                    .FieldID = 1
                    .FieldLength = 16
                    .FieldType = FieldType.Int
                    .FormatMask = "0.0"
                    .IsReadOnly = True
                End With

                With Fields(2)
                    .Name = "Current Length"
                    .AllowsNulls = False
                    .FieldID = 2
                    .FieldLength = 16
                    .FieldType = FieldType.Int
                    .FormatMask = "0.0"
                    .IsReadOnly = True
                End With

                Return Fields
            Catch ex As Exception
            Finally
                Erase Fields
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Field numbers here run from 1 to 3, unlike the 0-based FieldIDs of AvailableFields. A number
    ''' outside 1 to 3 matches no case, so f comes back with no members assigned.
    ''' </summary>
    Public ReadOnly Property FieldInfo(ByVal FieldNumber As Integer) As MigrationMaster.Objects.FieldFormat Implements MigrationMaster.ExportModel.FieldInfo
        Get
            Dim f, e As MigrationMaster.Objects.FieldFormat
            Try
                Select Case FieldNumber
                    Case 1
                        f.FieldID = 1
                        f.AllowsNulls = False
                        f.Name = "Roll"
                        f.FieldType = FieldType.Varchar
                        f.FormatMask = ""
                        f.IsReadOnly = True
                    Case 2
                        f.FieldID = 2
                        f.AllowsNulls = False
                        f.Name = "Frame"
                        f.FieldType = FieldType.Varchar
                        f.FormatMask = ""
                        f.IsReadOnly = True
                    Case 3
                        f.FieldID = 3
                        f.AllowsNulls = False
                        f.Name = "Current Length"
                        f.FormatMask = ""
                        f.IsReadOnly = True
                End Select
                Return f
            Catch ex As Exception
                Return e
            Finally
                f = Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Uses the same 1-based numbering as FieldInfo. Frame is the next frame to be used, because
    ''' ExportDocument increments it only after a document is written. Any other number returns
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property FieldValue(ByVal FieldNumber As Integer) As Object Implements MigrationMaster.ExportModel.FieldValue
        Get
            Select Case FieldNumber
                Case 1
                    Return Roll
                Case 2
                    Return Frame
                Case 3
                    Return CurrentLength
            End Select
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property SupportsDocVersions() As Boolean Implements MigrationMaster.ExportModel.SupportsDocVersions
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsMultipleIndexes() As Boolean Implements MigrationMaster.ExportModel.SupportsMultipleIndexes
        Get
            Return False
        End Get
    End Property

    Public Function AttachIndex(ByRef Indexes() As MigrationMaster.Objects.FieldFormat) As Boolean Implements MigrationMaster.ExportModel.AttachIndex
        Return False
    End Function

    Public Function NewMediaFolder(ByVal FolderPath As String, ByVal MediaID As Integer) As Boolean Implements MigrationMaster.ExportModel.NewMediaFolder
        Return False
    End Function
    ''' <summary>
    ''' Inches of film used on the current roll so far; it is reset by Connect and grows only when
    ''' ExportDocument succeeds.
    ''' </summary>
    Private CurrentLength As Single
    Private Roll As String
    Private Frame As Integer
    ''' <summary>
    ''' Per-image gap that GetLength divides by 25.4, so it is entered in millimetres and counted in
    ''' inches.
    ''' </summary>
    Private FilmGap As Single
    ''' <summary>
    ''' Divisor that GetLength applies to each image's height; a value of 0 makes the length
    ''' infinite, and GetLength then falls back to the previous image's length.
    ''' </summary>
    Private FilmReduction As Single


    ''' <summary>
    ''' Returns False with nothing written when a non-image page has a file name, when the user
    ''' declines an overshooting document, or when the list file fails. A True result always means
    ''' the list file was written; an index-file error only sets LastError.
    ''' </summary>
    Public Function ExportDocument(ByRef Indexes() As MigrationMaster.Objects.FieldFormat, ByRef DocPages() As MigrationMaster.Objects.File, Optional ByVal Folders() As String = Nothing) As Boolean Implements MigrationMaster.ExportModel.ExportDocument
        Dim CurrentPageLength As Single = 0
        Dim DocumentLength As Single = 0
        Dim ListFileHandle As Integer
        Dim CurrentPageNum As Integer = 0
        For CurrentPageNum = 0 To DocPages.Length - 1
            Dim CPage As MigrationMaster.Objects.File = DocPages(CurrentPageNum)
            ' A non-image page with no file name passes this check and is skipped by the measuring
            ' below.
            If Not CPage.FileType = MigrationMaster.Objects.FileType.Image Then
                If Not CPage.ImageFileName Is Nothing Then
                    _LastError = "File '" & CPage.ImageFileName & "' is not a valid image file."
                    Return False
                End If

            End If

            If Not CPage.ImageFileName Is Nothing Then
                ' Only entries with SubPage 0 or below are measured, because GetLength already
                ' measures every image stored in that file. Positive sub-pages would otherwise be
                ' counted twice.
                If CPage.SubPage <= 0 Then
                    ' GetLength raises on any error, and this call is outside the Try blocks, so
                    ' such an exception leaves ExportDocument and reaches its caller.
                    CurrentPageLength = GetLength(CPage.ImageFileName, CurrentPageNum, frmSettings.optDuplexFilm.Checked)
                    ' An infinite or NaN length is logged and left out of the document total
                    ' instead of making the roll total NaN.
                    If Single.IsInfinity(CurrentPageLength) OrElse Single.IsNaN(CurrentPageLength) Then
                        RaiseEvent LogEvent("DEBUG: Page Length=NAN for page:" & CPage.SubPage.ToString)
                    Else
                        RaiseEvent LogEvent("DEBUG: Page Length=" & CurrentPageLength.ToString("#,##0.00") & " for page:" & CPage.SubPage.ToString)

                        DocumentLength = DocumentLength + CurrentPageLength
                    End If
                Else
                    RaiseEvent LogEvent("DEBUG: Skipping Sub-Page: " & CPage.SubPage.ToString)
                End If
            End If
        Next
        RaiseEvent LogEvent("Document Length: " & DocumentLength.ToString("#,##0.00") & " inches")
        RaiseEvent LogEvent("DEBUG: Current Frame: " & Frame.ToString("#,##0.00"))
        RaiseEvent LogEvent("DEBUG: Total Length: " & ((DocumentLength + CurrentLength) / 12).ToString("#,##0.00") & " feet")
        RaiseEvent LogEvent("DEBUG: Remaining Length: " & (frmSettings.txtRollLength.Value - ((DocumentLength + CurrentLength) / 12)).ToString("#,##0.00") & " feet")
        ' For example, with a 100 ft roll (1200 in), CurrentLength 1150 and a 80 in document, 1230
        ' exceeds 1200 and the message reports an overshoot of 30.00 inches. CancelExport is
        ' raised before the question is asked. Answering Yes keeps the document, and its length is
        ' still added to CurrentLength.
        If DocumentLength + CurrentLength > frmSettings.txtRollLength.Value * 12 Then
            Dim msg As String = "The current document will overshoot the maximum specified roll length by "
            Try
                msg = msg & Format(CurrentLength + DocumentLength - (frmSettings.txtRollLength.Value * 12), "#,##0.00")
                msg = msg & " inches.  Do you wish to keep this document on the current roll?"
                RaiseEvent CancelExport("Max roll length reached.")
                If MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Information) = MsgBoxResult.No Then
                    Return False
                End If
            Catch ex As Exception
            Finally
                msg = Nothing
            End Try
        End If

        ' A failure opening or writing the list file records LastError, closes the file and
        ' returns False, so roll length and frame don't advance.
        Try
            ' The list file is appended to if it exists and created otherwise, so lines from
            ' earlier documents and sessions are kept.
            ListFileHandle = FreeFile()
            If My.Computer.FileSystem.FileExists(frmSettings.txtListFilePath.Text) Then
                FileOpen(ListFileHandle, frmSettings.txtListFilePath.Text, OpenMode.Append, OpenAccess.Write)
            Else
                FileOpen(ListFileHandle, frmSettings.txtListFilePath.Text, OpenMode.Output, OpenAccess.Write)
            End If


            ' The first page is written as a bare file name and every later page with a leading
            ' "-". This marks it as part of the same document, and unlike the measuring loop,
            ' positive sub-pages are listed too. An empty DocPages array throws here and lands in
            ' the Catch.
            UpdateArchiveWriterListFile(False, DocPages(0).ImageFileName, ListFileHandle)
            Dim PageIndex As Integer
            For PageIndex = 1 To DocPages.Length - 1


                UpdateArchiveWriterListFile(True, DocPages(PageIndex).ImageFileName, ListFileHandle)
            Next

            FileClose(ListFileHandle)
            ' Assigning Nothing to an Integer stores 0.
            ListFileHandle = Nothing
        Catch ex As Exception
            _LastError = "Error updating list file. Description: " & ex.Message & " - Stack: " & ex.StackTrace
            FileClose(ListFileHandle)
            Return False
        End Try

        ' Index values start at element 1, so Indexes(0) is never written.
        If frmSettings.optSaveIndexFile.Checked Then
            Dim StringOut As String = ""
            Try
                ListFileHandle = FreeFile()
                If My.Computer.FileSystem.FileExists(frmSettings.txtIndexFilename.Text) Then
                    FileOpen(ListFileHandle, frmSettings.txtIndexFilename.Text, OpenMode.Append, OpenAccess.Write)
                Else
                    FileOpen(ListFileHandle, frmSettings.txtIndexFilename.Text, OpenMode.Output, OpenAccess.Write)
                End If
                ' Fixed-width output joins the values with nothing between them, relying on each
                ' value's own width.
                If frmSettings.optIndexExport_FixedWidth.Checked Then
                    Dim IndexCount As Integer
                    For IndexCount = 1 To (Indexes.Length) - 1
                        Dim Fld As MigrationMaster.Objects.FieldFormat = Indexes(IndexCount)
                        StringOut &= Fld.Value
                    Next
                Else
                    Dim IndexCount As Integer
                    For IndexCount = 1 To (Indexes.Length) - 1
                        Dim Fld As MigrationMaster.Objects.FieldFormat = Indexes(IndexCount)
                        StringOut &= Fld.Value
                        StringOut = StringOut & frmSettings.txtIndexDelimiter.Text
                    Next
                    ' Drops the delimiter added after the last value, for example "A|B|" becomes
                    ' "A|B". If only Indexes(0) exists, StringOut is empty, Remove gets a negative
                    ' start and throws, and the error goes to LastError.
                    StringOut = StringOut.Remove(StringOut.Length - frmSettings.txtIndexDelimiter.Text.Length, frmSettings.txtIndexDelimiter.Text.Length)
                End If
                Print(ListFileHandle, StringOut & vbNewLine)
                FileClose(ListFileHandle)
            Catch ex As Exception
                ' Only LastError is set here; the method still advances the counters and returns
                ' True.
                _LastError = "Error outputing index information. Description: " & ex.Message & " - Stack: " & ex.StackTrace
            Finally
                StringOut = Nothing
            End Try
        End If

        ' The frame advances by one per document, not per page, and CurrentLength grows by the
        ' measured inches.
        CurrentLength = CurrentLength + DocumentLength
        Frame = Frame + 1
        Return True
    End Function


    Public Function AttachDocVersion(ByRef DocPages() As MigrationMaster.Objects.File) As Boolean Implements MigrationMaster.ExportModel.AttachDocVersion
        Return False
    End Function


    Public Sub SetSourceFields(ByVal Fields() As MigrationMaster.Objects.FieldFormat) Implements MigrationMaster.ExportModel.SetSourceFields
        SourceFields = Fields
    End Sub


    ''' <summary>
    ''' Only image files are accepted, matching the check at the start of ExportDocument.
    ''' </summary>
    Public ReadOnly Property SupportFileType(ByVal _FileType As MigrationMaster.Objects.FileType) As Boolean Implements MigrationMaster.ExportModel.SupportFileType
        Get
            If _FileType <> MigrationMaster.Objects.FileType.Image Then
                Return False
            End If
            Return True
        End Get
    End Property


    Public ReadOnly Property Author() As String Implements MigrationMaster.ExportModel.Author
        Get
            Return "BelmeTec" & vbNewLine & "www.BelmeTec.net"
        End Get
    End Property


    ''' <summary>
    ''' Validates the form before any export. IsNumeric has already passed, so Val reads the whole
    ''' frame number. CurrentLength restarts at 0 on every Connect, because Disconnect has already
    ''' subtracted the used film from the saved roll length.
    ''' </summary>
    Public Function Connect() As Boolean Implements MigrationMaster.ExportModel.Connect
        If frmSettings.txtFrameNumber.Text = "" OrElse Not IsNumeric(frmSettings.txtFrameNumber.Text) Then
            MsgBox("You must specify a starting frame number.")
            Return False
        End If
        If frmSettings.txtRollLength.Text = "" OrElse Not IsNumeric(frmSettings.txtRollLength.Text) Then
            MsgBox("You must specify a max roll length.")
            Return False
        End If
        If frmSettings.txtRollNumber.Text = "" Then
            MsgBox("You must specify a Roll Number.")
            Return False
        End If

        Frame = Val(frmSettings.txtFrameNumber.Text)
        Roll = frmSettings.txtRollNumber.Text
        CurrentLength = 0
        ' Gap and reduction are copied once here, so changes on the form after Connect do not
        ' affect GetLength until the next Connect.
        FilmGap = frmSettings.txtInterdocumentGap.Value
        FilmReduction = frmSettings.txtReductionRatio.Value

        Return True

    End Function

    ''' <summary>
    ''' Only runs the roll update when LoadSettings accepted a file. VB treats a Nothing string as
    ''' empty in this comparison, so an empty path also skips it.
    ''' </summary>
    Public Function Disconnect() As Boolean Implements MigrationMaster.ExportModel.Disconnect
        _HostProcess = Nothing

        If _LastSettingsFile <> Nothing Then
            ' Converts the used inches to feet and keeps the remainder, clamped at 0. For example,
            ' a 100 ft roll with CurrentLength 600 saves 50 ft, and the next frame number is
            ' stored so the next session continues from it.
            If (frmSettings.txtRollLength.Value - CurrentLength / 12) > 0 Then
                frmSettings.txtRollLength.Value = frmSettings.txtRollLength.Value - CurrentLength / 12
            Else
                frmSettings.txtRollLength.Value = 0
            End If

            frmSettings.txtFrameNumber.Text = Frame
            SaveSettings(_LastSettingsFile)
        End If

        'Close and Release any connection handles

        Try
            FileClose(intOutHandle)
            bFileOpen = False
            strLastFileName = ""
            Return True
        Catch ex As Exception
            ' Rethrows with only the message, so the original exception type and stack are not
            ' passed on.
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Path of the settings file accepted by LoadSettings; it is set only after the header matches,
    ''' and it is what Disconnect re-saves to.
    ''' </summary>
    Private _LastSettingsFile As String = Nothing

    ''' <summary>
    ''' Reads "Key:value" lines into the settings form, then shows the values in a dialog for
    ''' adjustment. Returns False if the file cannot be opened, the header differs, a line has no
    ''' colon, or the dialog is cancelled; on cancel the file values stay on the form.
    ''' </summary>
    Public Function LoadSettings(ByVal FileName As String) As Boolean Implements MigrationMaster.ExportModel.LoadSettings
        Dim iFileHandle As Integer = FreeFile()
        Dim strLine As String
        Dim strSplit() As String


        Try


            'Load Defaults
            frmSettings.txtDuplexFilm_SizeVariance.Minimum = 0
            frmSettings.txtDuplexFilm_SizeVariance.Maximum = 100

            'loop thru the settings file and set each setting

            'If we cant open the file just exit as if nothing had happened
            FileOpen(iFileHandle, FileName, OpenMode.Input, OpenAccess.Read)

            'Check and make sure it is a valid file
            strLine = LineInput(iFileHandle)
            If strLine <> FileHeader Then
                _LastSettingsFile = Nothing
                FileClose(iFileHandle)
                Return False
            End If
            _LastSettingsFile = FileName

            While EOF(iFileHandle) = False
                strLine = LineInput(iFileHandle)
                ' The split stops after the first colon, so values that themselves contain colons,
                ' such as "C:\list.txt", keep them intact. Keys are matched without regard to
                ' case, unknown keys are ignored, and a line with no colon makes strSplit(1)
                ' throw, which ends in the Catch.
                strSplit = strLine.Split(New Char() {":"c}, 2)
                Select Case strSplit(0).ToUpper
                    Case "DUPLEXFILM_REPORTFILENAME"
                        'Duplex film report filename
                        frmSettings.txtDuplexFilm_ReportFileName.Text = strSplit(1)
                    Case "DUPLEXFILM_SIZEVARIANCE"
                        'Duplex film size variance
                        frmSettings.txtDuplexFilm_SizeVariance.Value = Val(strSplit(1))
                    Case "FRAMENUMBER"
                        'Frame number
                        frmSettings.txtFrameNumber.Text = (strSplit(1))
                    Case "EXPORTWITHDELIMITER"
                        'Index Export Using Delimited format
                        If CType(strSplit(1), Boolean) Then
                            frmSettings.optIndexExport_Delimited.Checked = True
                        Else
                            frmSettings.optIndexExport_FixedWidth.Checked = True
                        End If
                    Case "INDEXDELIMITER"
                        'Index Export delimiter
                        frmSettings.txtIndexDelimiter.Text = (strSplit(1))
                    Case "INDEXFILENAME"
                        'Index filename
                        frmSettings.txtIndexFilename.Text = (strSplit(1))
                    Case "INTERDOCUMENTGAP"
                        'Interdocument gap
                        frmSettings.txtInterdocumentGap.Value = Val(strSplit(1))
                    Case "LISTFILEPATH"
                        'List file path
                        frmSettings.txtListFilePath.Text = strSplit(1)
                    Case "REDUCTIONRATIO"
                        'Reduction Ratio
                        frmSettings.txtReductionRatio.Value = Val(strSplit(1))
                    Case "ROLLLENGTH"
                        'Max Roll Length
                        frmSettings.txtRollLength.Value = Val(strSplit(1))
                    Case "ROLLNUMBER"
                        'Roll number
                        frmSettings.txtRollNumber.Text = (strSplit(1))
                    Case "SIMPLEXFILM"
                        'Simplex or duplex
                        If CType(strSplit(1), Boolean) Then
                            frmSettings.optSimplexFilm.Checked = True
                        Else
                            frmSettings.optDuplexFilm.Checked = True
                        End If
                    Case "EXPORTINDEXFILE"
                        'Export Index file
                        frmSettings.optSaveIndexFile.Checked = strSplit(1)
                End Select
            End While
            FileClose(iFileHandle)

            ' The user edits a separate copy hosted in the dialog's panel, so cancelling leaves
            ' frmSettings exactly as read from the file.
            Dim af As New frmAdjustSettings
            Dim tempForm As New frmSettings
            tempForm.Parent = af.Panel1

            tempForm.txtDuplexFilm_SizeVariance.Minimum = 0
            tempForm.txtDuplexFilm_ReportFileName.Text = frmSettings.txtDuplexFilm_ReportFileName.Text
            tempForm.txtDuplexFilm_SizeVariance.Value = frmSettings.txtDuplexFilm_SizeVariance.Value
            tempForm.txtFrameNumber.Text = frmSettings.txtFrameNumber.Text
            tempForm.txtIndexDelimiter.Text = frmSettings.txtIndexDelimiter.Text
            tempForm.txtIndexFilename.Text = frmSettings.txtIndexFilename.Text
            tempForm.txtInterdocumentGap.Value = frmSettings.txtInterdocumentGap.Value
            tempForm.txtListFilePath.Text = frmSettings.txtListFilePath.Text
            tempForm.txtReductionRatio.Value = frmSettings.txtReductionRatio.Value
            tempForm.txtRollLength.Value = frmSettings.txtRollLength.Value
            tempForm.txtRollNumber.Text = frmSettings.txtRollNumber.Text
            tempForm.optDuplexFilm.Checked = frmSettings.optDuplexFilm.Checked
            tempForm.optDuplexFilm_UnevenPages.Checked = frmSettings.optDuplexFilm_UnevenPages.Checked
            tempForm.optDuplexFilm_UnevenSizes.Checked = frmSettings.optDuplexFilm_UnevenSizes.Checked
            tempForm.optIndexExport_Delimited.Checked = frmSettings.optIndexExport_Delimited.Checked
            tempForm.optIndexExport_FixedWidth.Checked = frmSettings.optIndexExport_FixedWidth.Checked
            tempForm.optSaveIndexFile.Checked = frmSettings.optSaveIndexFile.Checked
            tempForm.optSimplexFilm.Checked = frmSettings.optSimplexFilm.Checked

            ' Only a non-Cancel result copies the adjusted values back.
            If af.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                'Merge the user adjustments back into our settings


                frmSettings.txtDuplexFilm_ReportFileName.Text = tempForm.txtDuplexFilm_ReportFileName.Text
                frmSettings.txtDuplexFilm_SizeVariance.Value = tempForm.txtDuplexFilm_SizeVariance.Value
                frmSettings.txtFrameNumber.Text = tempForm.txtFrameNumber.Text
                frmSettings.txtIndexDelimiter.Text = tempForm.txtIndexDelimiter.Text
                frmSettings.txtIndexFilename.Text = tempForm.txtIndexFilename.Text
                frmSettings.txtInterdocumentGap.Value = tempForm.txtInterdocumentGap.Value
                frmSettings.txtListFilePath.Text = tempForm.txtListFilePath.Text
                frmSettings.txtReductionRatio.Value = tempForm.txtReductionRatio.Value
                frmSettings.txtRollLength.Value = tempForm.txtRollLength.Value
                frmSettings.txtRollNumber.Text = tempForm.txtRollNumber.Text
                frmSettings.optDuplexFilm.Checked = tempForm.optDuplexFilm.Checked
                frmSettings.optDuplexFilm_UnevenPages.Checked = tempForm.optDuplexFilm_UnevenPages.Checked
                frmSettings.optDuplexFilm_UnevenSizes.Checked = tempForm.optDuplexFilm_UnevenSizes.Checked
                frmSettings.optIndexExport_Delimited.Checked = tempForm.optIndexExport_Delimited.Checked
                frmSettings.optIndexExport_FixedWidth.Checked = tempForm.optIndexExport_FixedWidth.Checked
                frmSettings.optSaveIndexFile.Checked = tempForm.optSaveIndexFile.Checked
                frmSettings.optSimplexFilm.Checked = tempForm.optSimplexFilm.Checked

                af.Dispose()

                Return True

            Else
                Return False
            End If
        Catch ex As Exception
            Try
                FileClose(iFileHandle)
            Catch ex2 As Exception
            End Try
            Return False
        Finally
            strLine = Nothing
            strSplit = Nothing
        End Try

    End Function

    Public ReadOnly Property Name() As String Implements MigrationMaster.ExportModel.Name
        Get
            Return "BelmeTec - Kodak Archive Writer Interface"
        End Get
    End Property

    ''' <summary>
    ''' Output mode replaces any existing file. The header is written first, and the key order does
    ''' not matter, because LoadSettings matches each line by its key. Numeric controls are saved
    ''' through their Text, which LoadSettings reads back with Val.
    ''' </summary>
    Public Function SaveSettings(ByVal FileName As String) As Boolean Implements MigrationMaster.ExportModel.SaveSettings

        Dim iFileHandle As Integer = FreeFile()
        Try
            FileOpen(iFileHandle, FileName, OpenMode.Output, OpenAccess.Write)
            Print(iFileHandle, FileHeader & vbNewLine)
            Print(iFileHandle, "SimplexFilm:" & frmSettings.optSimplexFilm.Checked.ToString & vbNewLine)
            Print(iFileHandle, "ExportIndexFile:" & frmSettings.optSaveIndexFile.Checked.ToString & vbNewLine)
            Print(iFileHandle, "ExportWithDelimiter:" & frmSettings.optIndexExport_Delimited.Checked.ToString & vbNewLine)
            Print(iFileHandle, "DuplexFilm_Reportfilename:" & frmSettings.txtDuplexFilm_ReportFileName.Text & vbNewLine)
            Print(iFileHandle, "DuplexFilm_SizeVariance:" & frmSettings.txtDuplexFilm_SizeVariance.Text & vbNewLine)
            Print(iFileHandle, "FrameNumber:" & frmSettings.txtFrameNumber.Text & vbNewLine)
            Print(iFileHandle, "IndexDelimiter:" & frmSettings.txtIndexDelimiter.Text & vbNewLine)
            Print(iFileHandle, "IndexFilename:" & frmSettings.txtIndexFilename.Text & vbNewLine)
            Print(iFileHandle, "InterdocumentGap:" & frmSettings.txtInterdocumentGap.Text & vbNewLine)
            Print(iFileHandle, "ListFilePath:" & frmSettings.txtListFilePath.Text & vbNewLine)
            Print(iFileHandle, "ReductionRatio:" & frmSettings.txtReductionRatio.Text & vbNewLine)
            Print(iFileHandle, "RollLength:" & frmSettings.txtRollLength.Text & vbNewLine)
            Print(iFileHandle, "RollNumber:" & frmSettings.txtRollNumber.Text & vbNewLine)

            FileClose(iFileHandle)
            Return True
        Catch ex As Exception
            Try
                FileClose(iFileHandle)
            Catch ex2 As Exception

            End Try
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Each call builds a new settings form, discarding values on any earlier one, and fills the
    ''' host's panel with it.
    ''' </summary>
    Public Sub ShowInterface(ByRef Container As System.Windows.Forms.Panel) Implements MigrationMaster.ExportModel.ShowInterface
        frmSettings = New frmSettings

        frmSettings.Parent = Container
        frmSettings.Dock = Windows.Forms.DockStyle.Fill
        frmSettings.Show()
    End Sub

    Public ReadOnly Property SupportIndexExport() As Boolean Implements MigrationMaster.ExportModel.SupportIndexExport
        Get
            ' Reads the index-file option live from the form, so it reflects its current state.
            Return frmSettings.optSaveIndexFile.Checked
        End Get
    End Property

    Public ReadOnly Property SupportsMultipageImage() As Boolean Implements MigrationMaster.ExportModel.SupportsMultipageImage
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property UsesTempImages() As Boolean Implements MigrationMaster.ExportModel.UsesTempImages
        Get
            Return False
        End Get
    End Property


    Public ReadOnly Property Version() As String Implements MigrationMaster.ExportModel.Version
        Get
            Return "1.0.0"
        End Get
    End Property

    ''' <summary>
    ''' A leading "-" marks a line as a further page of the document started by the last unprefixed
    ''' line.
    ''' </summary>
    Private Sub UpdateArchiveWriterListFile(ByVal SubPage As Boolean, ByRef File As String, ByRef ListFileHandle As Integer)

        If Not SubPage Then
            PrintLine(ListFileHandle, File)
        Else
            PrintLine(ListFileHandle, "-" & File)
        End If

    End Sub

    ''' <summary>
    ''' Duplex side flag that persists between GetLength calls; it is reset only when GetLength is
    ''' called for document page 0.
    ''' </summary>
    Private bSecondPage As Boolean

    ''' <summary>
    ''' Each image adds its height in pixels divided by its vertical resolution (inches scanned),
    ''' divided by the reduction, plus the gap in inches. For example, 3300 px at 300 dpi is 11 in;
    ''' with reduction 24 that is about 0.458 in, and a 2 mm gap adds about 0.079 in, giving about
    ''' 0.537 in.
    ''' </summary>
    Private Function GetLength(ByRef inFileName As String, ByRef PageNum As Integer, Optional ByVal IsDuplex As Boolean = False) As Single
        ' Any runtime error jumps to ErrHandler, which raises a new exception carrying the
        ' description.
        On Error GoTo ErrHandler

        Dim ExportLength As Single = 0
        Dim CurrentImageLength As Single = 0
        Dim LastImageLength As Single = 0
        Dim x As Integer

        Using oImageStore As PixTools.PixImaging.PixImageStorage = PixTools.PixImaging.PixImageStorage.Open(inFileName)
            Dim NumberOfPages As Integer = oImageStore.Images.Count

            RaiseEvent LogEvent("DEBUG: Measuring " & NumberOfPages.ToString & " pages from image file: " & inFileName)

            For x = 0 To NumberOfPages - 1
                Using CurrentImage As PixTools.PixImage = oImageStore.Images(x)
                    With CurrentImage
                        CurrentImageLength = 0
                        ' Resolutions are stored as fractions, so numerator over denominator gives
                        ' dots per inch; only the vertical one feeds the length.
                        Dim xRes As Single = .XResolution.Numerator / .XResolution.Denominator
                        Dim yRes As Single = .YResolution.Numerator / .YResolution.Denominator
                        Dim ImageRes As Single = yRes

                        ' In duplex mode only images where bSecondPage is True add length. For
                        ' PageNum 0 every image resets the flag to False, so that file contributes
                        ' nothing; for later pages the flag flips per image, so alternate images
                        ' are counted.
                        If IsDuplex Then
                            'Check for front or back side, and add additional margin if needed
                            If PageNum = 0 Then
                                bSecondPage = False
                            Else
                                'alternate the value of bSecondPage
                                bSecondPage = Not (bSecondPage)
                            End If
                            If bSecondPage = True Then
                                CurrentImageLength = ( _
                                    .Height / ImageRes / Val(FilmReduction) _
                                    + (Val(FilmGap) / 25.4) _
                                    )
                                If Not Single.IsInfinity(CurrentImageLength) AndAlso Not Single.IsNaN(CurrentImageLength) Then
                                    ExportLength += CurrentImageLength
                                    LastImageLength = CurrentImageLength
                                Else
                                    ' When an image length is infinite or NaN, the last good image
                                    ' length is added instead, which is 0 if no image in this file
                                    ' measured correctly.
                                    RaiseEvent LogEvent("ERROR: Failed to measure length of sub-page " & .StorageInformation.PageNumber.ToString & ". Assuming length of: " & LastImageLength.ToString)
                                    ExportLength += LastImageLength
                                End If
                            End If
                        Else
                            CurrentImageLength = ( _
                                .Height / ImageRes / Val(FilmReduction) _
                                + (Val(FilmGap) / 25.4) _
                                 )
                            If Not Single.IsInfinity(CurrentImageLength) AndAlso Not Single.IsNaN(CurrentImageLength) Then
                                ExportLength += CurrentImageLength
                                LastImageLength = CurrentImageLength
                            Else
                                RaiseEvent LogEvent("ERROR: Failed to measure length of sub-page " & .StorageInformation.PageNumber.ToString & ". Assuming length of: " & LastImageLength.ToString)
                                ExportLength += LastImageLength
                            End If

                        End If
                    End With
                End Using
            Next
            ' The storage file is closed explicitly before the Using block disposes it.
            oImageStore.CloseFile()
        End Using
        RaiseEvent LogEvent("DEBUG: " & vbTab & " Length=" & ExportLength.ToString)
        GetLength = ExportLength
        Exit Function

ErrHandler:
        Throw New Exception("Error measuring length of file. Description: " & Err.Description & " at line " & Err.Erl.ToString)
        Resume Next
    End Function

End Class
