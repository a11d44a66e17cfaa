' Writes document index values to one text file as fixed-width or delimited records, acting as an
' export plug-in for the host migration interface. Every option lives on the settings panel built
' by ShowInterface, so that call must come before LoadSettings, SaveSettings, Connect or
' ExportDocument. Connect checks the options and stores the output path in strLastFileName.
' ExportDocument then builds one or more lines per document from the index fields after the first
' and appends them to that path, opening and closing the file on each call. NewMediaFolder can
' move later output into a new folder, and Disconnect clears the path and host. LoadSettings and
' SaveSettings keep the panel state in a line-based settings file, and LoadSettings ends by
' calling Connect.
Imports MigrationMaster
Public Class BasicIndexExport
    Implements MigrationMaster.ExportModel
    ''' <summary>
    ''' Signature that must match the first line of a settings file; SaveSettings writes it, and
    ''' LoadSettings rejects any file whose first line differs.
    ''' </summary>
    Private Const FileHandle As String = "::BelmeTec::BasicIndexExport"

    ''' <summary>
    ''' Settings panel holding every export option, created only in ShowInterface. Before that call,
    ''' LoadSettings, SaveSettings and ExportDocument fail inside their Try blocks and return False,
    ''' while Connect throws.
    ''' </summary>
    Private frmSettings As frmSettings

    ''' <summary>
    ''' Path of the index file that ExportDocument appends to. Connect sets it, NewMediaFolder
    ''' relocates it, Disconnect clears it and CurrentStats shows it.
    ''' </summary>
    Private strLastFileName As String = ""

    Private intOutHandle As Integer
    ''' <summary>
    ''' Set True by NewMediaFolder, and False by Connect when the path changes and by Disconnect.
    ''' NewMediaFolder relocates the path only while it is True, so its first call after Connect
    ''' keeps the name Connect chose.
    ''' </summary>
    Private bFileOpen As Boolean = False

    ''' <summary>
    ''' Holds the message and stack trace of the last ExportDocument failure, read through
    ''' LastError.
    ''' </summary>
    Private _LastError As String
    Public Event CancelExport(ByVal Reason As String) Implements MigrationMaster.ExportModel.CancelExport
    Public Event UpdateIndex(ByVal FieldName As String, ByVal NewValue As Object) Implements MigrationMaster.ExportModel.UpdateIndex
    Public Event LogEvent(ByVal Log As String) Implements MigrationMaster.ExportModel.LogEvent

    ''' <summary>
    ''' Kept from AddHost and released in Disconnect.
    ''' </summary>
    Private _HostProcess As HostInterface

    Public ReadOnly Property GCImageTimespan() As System.TimeSpan Implements MigrationMaster.ExportModel.GCImageTimespan
        Get

        End Get
    End Property

    Public ReadOnly Property ShouldGCImages() As Boolean Implements MigrationMaster.ExportModel.ShouldGCImages
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' No per-run setup is needed, because ExportDocument opens and closes the output file itself
    ''' on each call.
    ''' </summary>
    Public Function StartProcessing() As Boolean Implements MigrationMaster.ExportModel.StartProcessing

        Return True

    End Function

    Public Function EndProcessing() As Boolean Implements MigrationMaster.ExportModel.EndProcessing

        Return True

    End Function

    Public Sub AddHost(ByRef HostProcess As MigrationMaster.HostInterface) Implements MigrationMaster.ExportModel.AddHost
        _HostProcess = HostProcess
    End Sub

    Public ReadOnly Property SupportsMediaFolders() As Boolean Implements MigrationMaster.ExportModel.SupportsMediaFolders
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Tells the host to send index data, which is all this export writes.
    ''' </summary>
    Public ReadOnly Property RequiresIndexExport() As Boolean Implements MigrationMaster.ExportModel.RequiresIndexExport
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property LastError() As String Implements MigrationMaster.ExportModel.LastError
        Get
            Return _LastError
        End Get
    End Property

    ''' <summary>
    ''' Reports the current output path; after Disconnect the path part is empty.
    ''' </summary>
    Public ReadOnly Property CurrentStats() As String Implements MigrationMaster.ExportModel.CurrentStats
        Get
            Return ("Outputting To:" & vbCrLf & strLastFileName)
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

    ''' <summary>
    ''' The export defines no fields of its own and writes whatever index fields ExportDocument
    ''' receives.
    ''' </summary>
    Public ReadOnly Property FieldCount() As Integer Implements MigrationMaster.ExportModel.FieldCount
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property AvailableFields() As MigrationMaster.Objects.FieldFormat() Implements MigrationMaster.ExportModel.AvailableFields
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property FieldValue(ByVal FieldNumber As Integer) As Object Implements MigrationMaster.ExportModel.FieldValue
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property SupportsFolderCreation() As Boolean Implements MigrationMaster.ExportModel.SupportsFolderCreation
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property FieldInfo(ByVal FieldNumber As Integer) As MigrationMaster.Objects.FieldFormat Implements MigrationMaster.ExportModel.FieldInfo
        Get

        End Get
    End Property

    ''' <summary>
    ''' Moves the index file into FolderPath for a new media folder and returns True. On an
    ''' exception it logs the message and returns the default False.
    ''' </summary>
    Public Function NewMediaFolder(ByVal FolderPath As String, ByVal MediaID As Integer) As Boolean Implements MigrationMaster.ExportModel.NewMediaFolder
        RaiseEvent LogEvent("Basic Index Export - New Media Folder Called. Media ID: " & MediaID.ToString)
        Dim strOldFileName As String = strLastFileName
        Try

            If bFileOpen Then
                FileClose(intOutHandle)
                bFileOpen = False
                ' Keeps only the file-name part of the path, including its leading separator ("\" or
                ' this system's "/"), and places it under FolderPath. A name with no separator makes
                ' LastIndexOfAny return -1, and Substring then throws into the Catch below.
                strLastFileName = strLastFileName.Substring(strLastFileName.LastIndexOfAny("\/".ToCharArray))
                ' Trailing backslashes are trimmed from FolderPath before one is added back, so
                ' "D:\media\" and "D:\media" give the same folder prefix.
                strLastFileName = FolderPath.TrimEnd("\"c) & "\" & strLastFileName

            End If
            ' Marks the file as in use, so the next call relocates the path.
            bFileOpen = True
            Return True
        Catch ex As Exception
            RaiseEvent LogEvent("ERROR: In Source Model. Failed to create new media folder. Description: " & ex.Message)
            If bFileOpen Then
                Try
                    bFileOpen = True
                Catch ex2 As Exception
                    RaiseEvent CancelExport("ERROR: In Source Model. Failed to create new media folder. Description: " & ex.Message)
                End Try
            End If
        End Try
    End Function


    ''' <summary>
    ''' Builds the text for one document from Indexes, skipping element 0, and appends it to
    ''' strLastFileName. Returns False with LastError set when any step throws.
    ''' </summary>
    Public Function ExportDocument(ByRef Indexes() As MigrationMaster.Objects.FieldFormat, ByRef DocPages() As MigrationMaster.Objects.File, Optional ByVal Folders() As String = Nothing) As Boolean Implements MigrationMaster.ExportModel.ExportDocument

        ' The capacity of 200 only presizes the buffer; longer records still grow it.
        Dim IndexLine As New System.Text.StringBuilder(200)

        ' Last image name written; while it is empty no record exists yet, so the first record
        ' gets no leading line break.
        Dim strLastFile As String = ""

        Dim strLine As String
        Try


            ' Fixed width wins whenever that option is on. Otherwise output is delimited, and the
            ' per-page split applies only when there are two or more pages.
            If frmSettings.optSingeIndex_FixedWidth.Checked = True Then
                'Write Each Index to X Length
                If frmSettings.optIndexPerPage.Checked = True Then

                    ' A single page falls through to the one-record branch, which gives one line
                    ' per document.
                    If DocPages.Length > 1 Then
                        ' Lower-cased once, so fields are matched case-insensitively against the
                        ' first page's image name. A field holding that name is rewritten to the
                        ' current page's name. Example: pages a.tif and b.tif with a field "A.TIF"
                        ' give a line with a.tif, then a line with b.tif.
                        Dim strFirstFileName As String = DocPages(0).ImageFileName.ToLower
                        Dim fsFileInfo As MigrationMaster.Objects.File
                        For Each fsFileInfo In DocPages
                            ' Only a change of ImageFileName starts a new record, so consecutive
                            ' pages of one multipage image give a single line. This check is
                            ' case-sensitive, unlike the file-name match below.
                            If Not strLastFile = fsFileInfo.ImageFileName Then

                                ' Records are joined with line breaks inside one string, so the
                                ' single WriteLine call later puts each on its own line.
                                If strLastFile.Length > 0 Then
                                    'Write Info To File
                                    IndexLine.AppendLine()
                                End If

                                Dim fieldIndex As MigrationMaster.Objects.FieldFormat
                                ' Starts at 1, so the field at index 0 is never written in any
                                ' layout.
                                For intIndex As Integer = 1 To Indexes.Length - 1
                                    fieldIndex = Indexes(intIndex)
                                    If fieldIndex.Value.ToString.ToLower = strFirstFileName Then
                                        fieldIndex.Value = fsFileInfo.ImageFileName
                                    End If
                                    'Write Info To File
                                    IndexLine.Append(fieldIndex.Value)
                                    ' Pads each value with spaces up to FieldLength, so "AB" with
                                    ' FieldLength 5 becomes "AB   ", and a value of exactly that
                                    ' length gets no spaces. A longer value gives a negative
                                    ' count, which throws, so the whole document returns False.
                                    IndexLine.Append(New String(" "c, fieldIndex.FieldLength - fieldIndex.Value.ToString.Length))
                                Next

                                strLastFile = fsFileInfo.ImageFileName
                            End If
                        Next
                    Else 'Write Indexes and pages
                        ' Same fixed-width padding, producing one line for a single-page document.
                        Dim fieldindex As MigrationMaster.Objects.FieldFormat
                        For intIndex As Integer = 1 To Indexes.Length - 1
                            fieldindex = Indexes(intIndex)

                            'Write Info To File
                            IndexLine.Append(fieldindex.Value)
                            IndexLine.Append(New String(" "c, fieldindex.FieldLength - fieldindex.Value.ToString.Length))

                        Next

                    End If

                Else 'Write Indexes to 1 file
                    ' Used whenever per-page output is off, whatever the page count.
                    Dim fieldindex As MigrationMaster.Objects.FieldFormat
                    For intIndex As Integer = 1 To Indexes.Length - 1
                        fieldindex = Indexes(intIndex)

                        'Write Info To File
                        IndexLine.Append(fieldindex.Value)
                        IndexLine.Append(New String(" "c, fieldindex.FieldLength - fieldindex.Value.ToString.Length))

                    Next
                End If

                ' Shared by all three fixed-width cases, which add no quotes or delimiters.
                strLine = IndexLine.ToString

            ElseIf frmSettings.optIndexPerPage.Checked = True AndAlso DocPages.Length > 1 Then  'Delimited File

                ' Per-page delimited output gives one record per distinct image name, found and
                ' renamed the same way as in the fixed-width branch.
                Dim strFirstFileName As String = DocPages(0).ImageFileName.ToLower
                Dim FSFileInfo As MigrationMaster.Objects.File
                For Each FSFileInfo In DocPages
                    If Not strLastFile = FSFileInfo.ImageFileName Then
                        If strLastFile.Length > 0 Then

                            'Write Info To File
                            IndexLine.AppendLine()

                        End If

                        Dim fieldIndex As MigrationMaster.Objects.FieldFormat
                        For intIndex As Integer = 1 To Indexes.Length - 1
                            fieldIndex = Indexes(intIndex)
                            If fieldIndex.Value.ToString.ToLower = strFirstFileName Then
                                fieldIndex.Value = FSFileInfo.ImageFileName
                            End If

                            ' Quotes wrap each value when that option is chosen, giving "A","B"
                            ' with (COMMA).
                            If frmSettings.optSingleIndex_AddQuotes.Checked Then
                                IndexLine.Append(ControlChars.Quote)
                            End If
                            IndexLine.Append(fieldIndex.Value)
                            If frmSettings.optSingleIndex_AddQuotes.Checked Then
                                IndexLine.Append(ControlChars.Quote)
                            End If

                            ' The names in parentheses are matched case-insensitively and stand
                            ' for their characters. Any other text, of any length, is used
                            ' literally as the delimiter.
                            Select Case frmSettings.txtSingeIndex_Delimiter.Text.ToUpper
                                Case "(COMMA)"
                                    IndexLine.Append(",")
                                Case "(PIPE)"
                                    IndexLine.Append("|")
                                Case "(TAB)"
                                    IndexLine.Append(Chr(9))
                                Case "(CARET)"
                                    IndexLine.Append("^")
                                Case Else
                                    IndexLine.Append(frmSettings.txtSingeIndex_Delimiter.Text)
                            End Select

                        Next

                        ' Each field leaves a delimiter after it, so the last one is cut off here.
                        ' With (COMMA), "A,B," becomes "A,B", and a custom "::" delimiter loses
                        ' two characters. With no fields after index 0 the string is empty, the
                        ' cut throws and the method returns False.
                        strLine = IndexLine.ToString

                        Select Case frmSettings.txtSingeIndex_Delimiter.Text.ToUpper
                            Case "(COMMA)"
                                strLine = strLine.Substring(0, strLine.Length - 1)
                            Case "(PIPE)"
                                strLine = strLine.Substring(0, strLine.Length - 1)
                            Case "(TAB)"
                                strLine = strLine.Substring(0, strLine.Length - 1)
                            Case "(CARET)"
                                strLine = strLine.Substring(0, strLine.Length - 1)
                            Case Else
                                strLine = IndexLine.ToString
                                strLine = strLine.Substring(0, strLine.Length - (frmSettings.txtSingeIndex_Delimiter.Text.Length))
                        End Select

                        ' The buffer is rebuilt from the trimmed text, so earlier records stay
                        ' trimmed while the next record appends after them.
                        IndexLine = New System.Text.StringBuilder(strLine)

                        strLastFile = FSFileInfo.ImageFileName
                    End If

                Next

            Else  'Write Indexes To 1 File

                Dim fieldIndex As MigrationMaster.Objects.FieldFormat
                ' One delimited record for the whole document, with the same quoting and delimiter
                ' rules as the per-page branch.
                For intIndex As Integer = 1 To Indexes.Length - 1
                    fieldIndex = Indexes(intIndex)

                    If frmSettings.optSingleIndex_AddQuotes.Checked Then
                        IndexLine.Append(ControlChars.Quote)
                    End If

                    IndexLine.Append(fieldIndex.Value)

                    If frmSettings.optSingleIndex_AddQuotes.Checked Then
                        IndexLine.Append(ControlChars.Quote)
                    End If

                    Select Case frmSettings.txtSingeIndex_Delimiter.Text.ToUpper
                        Case "(COMMA)"
                            IndexLine.Append(",")
                        Case "(PIPE)"
                            IndexLine.Append("|")
                        Case "(TAB)"
                            IndexLine.Append(Chr(9))
                        Case "(CARET)"
                            IndexLine.Append("^")
                        Case Else
                            IndexLine.Append(frmSettings.txtSingeIndex_Delimiter.Text)
                    End Select


                Next

                strLine = IndexLine.ToString

                ' Same trailing-delimiter trim; "(TAB)" removes one tab.
                Select Case frmSettings.txtSingeIndex_Delimiter.Text.ToUpper
                    Case "(COMMA)"
                        strLine = strLine.Substring(0, strLine.Length - 1)
                    Case "(PIPE)"
                        strLine = strLine.Substring(0, strLine.Length - 1)
                    Case "(TAB)"
                        strLine = strLine.Substring(0, strLine.Length - 1)
                    Case "(CARET)"
                        strLine = strLine.Substring(0, strLine.Length - 1)
                    Case Else
                        strLine = strLine.Substring(0, strLine.Length - (frmSettings.txtSingeIndex_Delimiter.Text.Length))
                End Select


                IndexLine = Nothing

            End If

            ' Append mode creates the file if it is absent and otherwise adds to it, so a file the
            ' user chose not to overwrite in Connect keeps its earlier content. Using closes the
            ' file after each document.
            Using sw As New System.IO.StreamWriter(strLastFileName, True)
                sw.WriteLine(strLine)
                sw.Flush()
            End Using

            Return True

        Catch exCur As Exception
            ' Keeps both the message and the stack trace for the host to read through LastError.
            _LastError = exCur.Message & " - Stack: " & exCur.StackTrace
            Return False

        End Try
    End Function


    ''' <summary>
    ''' Refuses further indexes and versions, matching SupportsMultipleIndexes and
    ''' SupportsDocVersions being False.
    ''' </summary>
    Public Function AttachIndex(ByRef Indexes() As MigrationMaster.Objects.FieldFormat) As Boolean Implements MigrationMaster.ExportModel.AttachIndex
        Return False
    End Function

    Public Function AttachDocVersion(ByRef DocPages() As MigrationMaster.Objects.File) As Boolean Implements MigrationMaster.ExportModel.AttachDocVersion
        Return False
    End Function

    Public ReadOnly Property SupportFileType(ByVal _FileType As MigrationMaster.Objects.FileType) As Boolean Implements MigrationMaster.ExportModel.SupportFileType
        Get
            Return True
        End Get
    End Property

    Public Sub SetSourceFields(ByVal Fields() As MigrationMaster.Objects.FieldFormat) Implements MigrationMaster.ExportModel.SetSourceFields
    End Sub

    Public ReadOnly Property Author() As String Implements MigrationMaster.ExportModel.Author
        Get
            Return "BelmeTec - www.BelmeTec.example"
        End Get
    End Property

    ''' <summary>
    ''' Checks the panel settings before export. It returns False when the file name is empty, or
    ''' when no layout option or no quote option is checked. Otherwise it stores the output path and
    ''' returns True.
    ''' </summary>
    Public Function Connect() As Boolean Implements MigrationMaster.ExportModel.Connect
        With frmSettings
            If .txtSingleIndex_FileName.Text = "" Then Return False

            ' An existing file is deleted only if the user answers Yes; on No it stays, and
            ' ExportDocument appends to it.
            If FileExists(.txtSingleIndex_FileName.Text) Then
                If MsgBox("The file you selected already exists, do you wish to overwrite?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    System.IO.File.Delete(.txtSingleIndex_FileName.Text)
                End If

            End If

            ' At least one layout option and one quote option must be checked; the delimiter text
            ' is not checked here.
            If .optSingeIndex_FixedWidth.Checked = False And .optSingleIndex_Delimited.Checked = False Then Return False

            If .optSingleIndex_AddQuotes.Checked = False And .optSingleIndex_NoQuotes.Checked = False Then Return False

            ' A changed file name clears the open flag, so NewMediaFolder will not relocate the
            ' new path on its next call.
            If Not strLastFileName = .txtSingleIndex_FileName.Text And bFileOpen = True Then

                bFileOpen = False
            End If
            strLastFileName = .txtSingleIndex_FileName.Text

            If bFileOpen = False Then
                Try
                    Return True

                Catch exCur As Exception
                    MsgBox("Failed to open index file." & vbCrLf & "Error: " & exCur.Message)

                    FileClose(intOutHandle)
                    bFileOpen = False
                    Return False
                End Try
            Else
                Return True
            End If

        End With
    End Function

    ''' <summary>
    ''' Ends the session by clearing the path and host; a later export needs Connect again to set
    ''' the path.
    ''' </summary>
    Public Function Disconnect() As Boolean Implements MigrationMaster.ExportModel.Disconnect

        Try
            bFileOpen = False

            strLastFileName = ""

            _HostProcess = Nothing

            Return True
        Catch exCur As Exception

            Throw New System.Exception(exCur.Message)

        End Try

    End Function

    ''' <summary>
    ''' Reads settings written by SaveSettings in the same line order: signature, version, a blank
    ''' line, four option flags, delimiter, file name, then an optional per-page flag. Returns False
    ''' on a wrong signature, a newer version or any read error. Otherwise it returns the result of
    ''' Connect, so loading also checks the options and may ask about overwriting.
    ''' </summary>
    Public Function LoadSettings(ByVal FileName As String) As Boolean Implements MigrationMaster.ExportModel.LoadSettings
        Dim fNum As Integer = FreeFile()

        Dim strTemp As String
        Try
            ' LockReadWrite keeps other processes from reading or writing the file while it loads.
            FileOpen(fNum, FileName, OpenMode.Input, OpenAccess.Read, OpenShare.LockReadWrite)

            'Three Lines Are Expected.
            'Line 1 - File Handle
            'Line 2 - File Version
            'Line 3 - Reserverd For Future
            strTemp = LineInput(fNum)

            'Check If Right File
            If strTemp <> FileHandle Then
                FileClose(fNum)
                Return False
            End If

            strTemp = LineInput(fNum)
            ' The version strings are compared as text: against "1.1.0", a file marked "1.2.0" is
            ' rejected, while "1.0.0" loads.
            If (strTemp > Version) Then
                FileClose(fNum)
                Return False
            End If


            With frmSettings
                ' Skips the reserved third line.
                strTemp = LineInput(fNum)

                strTemp = LineInput(fNum)
                ' CBool accepts both "1"/"0", which SaveSettings writes for these flags, and
                ' "True"/"False", which it writes for the per-page flag.
                .optSingeIndex_FixedWidth.Checked = CBool(strTemp)

                strTemp = LineInput(fNum)
                .optSingleIndex_AddQuotes.Checked = CBool(strTemp)

                strTemp = LineInput(fNum)
                .optSingleIndex_Delimited.Checked = CBool(strTemp)

                strTemp = LineInput(fNum)
                .optSingleIndex_NoQuotes.Checked = CBool(strTemp)

                strTemp = LineInput(fNum)
                .txtSingeIndex_Delimiter.Text = strTemp

                strTemp = LineInput(fNum)
                .txtSingleIndex_FileName.Text = strTemp

                ' The per-page flag is optional, so files without that last line still load. A
                ' missing or unreadable value turns per-page output off.
                Try
                    If EOF(fNum) = False Then
                        strTemp = LineInput(fNum)
                        .optIndexPerPage.Checked = CBool(strTemp)
                    Else
                        .optIndexPerPage.Checked = False
                    End If
                Catch ex As Exception
                    .optIndexPerPage.Checked = False
                End Try

            End With

            FileClose(fNum)

            Return Connect()

        Catch ex As Exception
            FileClose(fNum)
            Return False

        End Try


    End Function

    Public ReadOnly Property Name() As String Implements MigrationMaster.ExportModel.Name
        Get
            Return "BelmeTec - Text File Export"
        End Get
    End Property

    ''' <summary>
    ''' Writes the panel state in the order LoadSettings reads it, replacing FileName. On any error
    ''' it closes the file and returns False.
    ''' </summary>
    Public Function SaveSettings(ByVal FileName As String) As Boolean Implements MigrationMaster.ExportModel.SaveSettings
        Dim fNum As Integer = FreeFile()

        Try
            FileOpen(fNum, FileName, OpenMode.Output, OpenAccess.Write, OpenShare.LockReadWrite)

            'Write File Header ID, Version, & Blank
            Print(fNum, FileHandle & vbCrLf)
            ' Print adds no line end of its own, so every entry carries an explicit vbCrLf for
            ' LineInput to split on.
            Print(fNum, Version & vbCrLf)

            With frmSettings
                ' Blank reserved line, which LoadSettings reads and discards.
                Print(fNum, vbCrLf)

                Print(fNum, IIf(.optSingeIndex_FixedWidth.Checked, "1", "0") & vbCrLf)
                Print(fNum, IIf(.optSingleIndex_AddQuotes.Checked, "1", "0") & vbCrLf)
                Print(fNum, IIf(.optSingleIndex_Delimited.Checked, "1", "0") & vbCrLf)
                Print(fNum, IIf(.optSingleIndex_NoQuotes.Checked, "1", "0") & vbCrLf)
                Print(fNum, .txtSingeIndex_Delimiter.Text & vbCrLf)
                Print(fNum, .txtSingleIndex_FileName.Text & vbCrLf)
                ' Written as "True" or "False" rather than "1"/"0"; LoadSettings reads both forms.
                Print(fNum, .optIndexPerPage.Checked.ToString & vbCrLf)

            End With

            FileClose(fNum)

            Return True

        Catch ex As Exception
            FileClose(fNum)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Builds a new settings panel on each call and fills the host's container with it. Values on
    ''' an earlier panel are not carried over, so settings should be loaded after this call.
    ''' </summary>
    Public Sub ShowInterface(ByRef Container As System.Windows.Forms.Panel) Implements MigrationMaster.ExportModel.ShowInterface
        frmSettings = New frmSettings
        With frmSettings
            .Parent = Container
            .Dock = System.Windows.Forms.DockStyle.Fill
            .Show()
        End With
    End Sub

    Public ReadOnly Property SupportIndexExport() As Boolean Implements MigrationMaster.ExportModel.SupportIndexExport
        Get
            Return True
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

    ''' <summary>
    ''' The value SaveSettings writes and LoadSettings compares a file's version against.
    ''' </summary>
    Public ReadOnly Property Version() As String Implements MigrationMaster.ExportModel.Version
        Get
            Return "1.1.0"
        End Get
    End Property
End Class
