' Exposes a ScanFile folder to the migration host through SourceModel: Connect reads field
' definitions from scfdata.ini in the folder chosen on the settings form, appends three fixed
' fields, and opens scfdata.mdb through ADO. Query turns the host's conditions into a select on
' the Search table and keeps the matching Connect values in ResultDocIDs. OpenResult or
' ConnectToDocument then calls LoadDoc, which copies that row into the field slots and builds one
' TIFF path per Images row. Page access (GetSourceFilename, CopyResultImage) and SetFieldValue act
' on that loaded document until CloseResult or another load replaces it. ShowInterface must run
' first, because Connect, LoadSettings and SaveSettings all read the form it creates, and AddHost
' must supply the host before CopyResultImage splits images.
Imports System.Collections.Specialized
Imports MigrationMaster
Imports MigrationMaster.Objects
Imports ADODB

Public Class ScanFileSource
    Implements MigrationMaster.SourceModel

#Region "Vars"
    ''' <summary>
    ''' First line of every settings file; SaveSettings writes it and LoadSettings rejects any file
    ''' whose first line differs.
    ''' </summary>
    Private Const FileHeader As String = "::BelmeTec::ScanFile2000\2003::v1.0"
    ' Database access
    Private DatabasePath As String
    Private FolderName As String
    ''' <summary>
    ''' Opened at the end of Connect and used by LoadDoc, Query and SetFieldValue; Disconnet closes
    ''' it and sets it to Nothing.
    ''' </summary>
    Private AdoCon As ADODB.Connection
    ''' <summary>
    ''' Maps a field's display Name to its InternalName column, filled at the end of Connect. The
    ''' collection's keys are case-insensitive, and a duplicate display name keeps the column of the
    ''' later field.
    ''' </summary>
    Private FieldColumns As New System.Collections.Specialized.NameValueCollection
    ''' <summary>
    ''' Connect values of the Search rows returned by the last Query, in the order the database
    ''' returned them. OpenResult takes a 1-based result number and subtracts one, while GetRecordID
    ''' uses its argument as the list index unchanged.
    ''' </summary>
    Private ResultDocIDs As New List(Of Long)
    ''' <summary>
    ''' Connect value of the loaded document. It is -1 after a failed LoadDoc or CloseResult and 0
    ''' after Disconnet; GetDocUniqueID and SetFieldValue's where clause both use it.
    ''' </summary>
    Private _CurrentDocId As Long
    ''' <summary>
    ''' Number of ini fields with a non-blank name, plus the three fixed fields added in Connect.
    ''' </summary>
    Private _FieldCount As Integer
    ''' <summary>
    ''' Field slots, sized to 65 (indexes 0 to 64) by Connect. Each ini field goes at the index
    ''' given by its own number, and the fixed fields follow at the index equal to the count of
    ''' named ini fields. The layout therefore assumes the ini numbers its named fields 0, 1, 2 and
    ''' so on without gaps.
    ''' </summary>
    Private FieldProperties() As FieldFormat
    ''' <summary>
    ''' Taken from the ini's Longname line; it forms the part before the colon in GetDocUniqueID,
    ''' and ConnectToDocument checks it.
    ''' </summary>
    Private _AppFullName As String
    ''' <summary>
    ''' Created by ShowInterface. Until then, Connect, LoadSettings and SaveSettings fail when they
    ''' read its folder list.
    ''' </summary>
    Private frmSettings As frmConnection
    Private _LastError As String ' Holds the last error that occured.

    ''' <summary>
    ''' Full path of each page's TIFF file; page N is at index N-1.
    ''' </summary>
    Private _DocPages() As String
    Private _PageCount As Integer
    ''' <summary>
    ''' Supplied by AddHost; CopyResultImage calls its SplitImage and AddFileToGC. Disconnet clears
    ''' it.
    ''' </summary>
    Private _HostProcess As HostInterface



#End Region

#Region "Source Base properties"

#Region "Can"

    Public Sub AddHost(ByRef HostProcess As HostInterface) Implements SourceModel.AddHost
        _HostProcess = HostProcess
    End Sub

    Public ReadOnly Property AllowUniqueDocIDExporting() As Boolean Implements SourceModel.AllowUniqueDocIDExporting
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property Author() As String Implements SourceModel.Author
        Get
            Return "BelmeTec" & vbNewLine & "http://www.belmetec.example"
        End Get
    End Property

    Public Function CloseResult() As Boolean Implements SourceModel.CloseResult
        ' Field definitions are kept and only their values are cleared. Before Connect,
        ' FieldProperties is Nothing, so the loop throws and the method logs and returns False.
        Try
            _CurrentDocId = -1
            ' Leaves a one-element array holding an empty path rather than an empty array.
            ReDim _DocPages(0)
            _DocPages(0) = ""
            _PageCount = 0
            For i As Integer = 0 To FieldProperties.Length - 1
                FieldProperties(i).Value = Nothing
            Next
            Return True
        Catch ex As Exception
            RaiseEvent LogEvent("Error closing result. Description: " & ex.Message)
            Return False
        End Try
    End Function

    Public Function GetSourceSubpageNumber(ByVal PageNum As Long, Optional ByVal VersionID As Long = 0) As Long Implements SourceModel.GetSourceSubpageNumber
        Return 0
    End Function
#End Region

#Region "CanDo"
    Public Function Connect() As Boolean Implements SourceModel.Connect

        Dim fRead As IO.StreamReader
        Dim Finished As Boolean
        _FieldCount = 0
        Dim i As Integer = 0
        Try
            ' When no folder is selected, SelectedItems(0) throws and the Catch below makes
            ' Connect return False.
            DatabasePath = frmSettings.lstFolders.SelectedItems(0).SubItems(2).Text
            ' An ini field number above 64, or more than 62 named fields (the three fixed fields
            ' need slots after them), indexes past the array, and Connect then returns False.
            ReDim FieldProperties(64)

            fRead = New IO.StreamReader(DatabasePath & "\scfdata.ini")
            ' Finished is never set here, so every line up to the end of the file is read.
            Do While Not Finished AndAlso Not fRead.EndOfStream

                Dim Temp As String = fRead.ReadLine
                Dim FieldValue As String
                ' Lines of ten characters or fewer are ignored.
                If Temp.Length > 10 Then 'Minimum size
                    'Check for a field setting: name, length, attribute, mandatory
                    If InStr(10, Temp, "=") > 0 Then
                        ' Takes the text after that "=": for "Name Field3=Invoice" (19 characters,
                        ' "=" at position 12) this keeps the last 7 characters, "Invoice".
                        FieldValue = Right(Temp, Len(Temp) - InStr(10, Temp, "="))
                        If Left(Temp, 10) = "Name Field" Then
                            'Stores the name
                            If Not Trim(FieldValue) = "" Then
                                _FieldCount += 1
                                ' The digits between "Name Field" and "=" pick the slot: for "Name
                                ' Field3=Invoice" this reads Mid(Temp, 11, 1) = "3". A non-numeric
                                ' value throws and Connect fails.
                                i = Mid(Temp, 11, InStr(11, Temp, "=") - 11)
                                FieldProperties(i).FieldID = i
                                FieldProperties(i).Name = FieldValue
                                ' Query searches the ini fields' columns, so the host offers them.
                                FieldProperties(i).Searchable = True
                                ' Column name is one higher than the slot, so slot 3 maps to
                                ' column Field4. LoadDoc, Query and SetFieldValue all address the
                                ' Search table through this name.
                                FieldProperties(i).InternalName = "Field" & (i + 1).ToString
                                ' Its Query also takes lists and ranges on these columns.
                                FieldProperties(i).SupportsListSearch = True
                                FieldProperties(i).SupportsRangeSearch = True
                            End If
                        ElseIf Left(Temp, 12) = "Length Field" Then
                            If Not Trim(FieldValue) = "" Then
                                FieldProperties(i).FieldLength = FieldValue
                            End If
                        ElseIf Left(Temp, 14) = "Attribut Field" Then
                            ' Attribute 0 maps to Text; any other value is stored as the FieldType
                            ' number as it stands.
                            Select Case FieldValue
                                Case 0
                                    FieldProperties(i).FieldType = FieldType.Text
                                Case Else
                                    FieldProperties(i).FieldType = FieldValue
                            End Select
                        ElseIf Left(Temp, 15) = "MustExist Field" Then
                            ' A true value, such as "MustExist Field3=1", makes the field
                            ' non-nullable.
                            FieldProperties(i).AllowsNulls = Not CBool(FieldValue)
                        End If
                    Else
                        Select Case Left(Temp, 9)
                            Case "Longname="
                                _AppFullName = Trim(ParseDosString(Trim(Right(Temp, Len(Temp) - 9))))
                        End Select
                    End If

                End If
            Loop
            ' Fixed fields start at the slot right after the named ini fields, for example slots
            ' 5, 6 and 7 when the ini names five fields.
            i = _FieldCount
            Dim tmpField As New FieldFormat
            tmpField.Name = "ScanDateTime"
            tmpField.InternalName = "ScanDateTime"
            tmpField.FieldType = FieldType.Date
            ' ScanDateTime and User Name are read-only, while Modified Date is left writable.
            tmpField.IsReadOnly = True
            tmpField.FieldID = i
            FieldProperties(i) = tmpField
            i += 1

            tmpField = New FieldFormat
            tmpField.Name = "User Name"
            tmpField.InternalName = "UserName"
            tmpField.FieldType = FieldType.Text
            tmpField.FieldID = i
            tmpField.FieldLength = 30
            tmpField.IsReadOnly = True
            FieldProperties(i) = tmpField
            i += 1

            tmpField = New FieldFormat
            tmpField.Name = "Modified Date"
            tmpField.InternalName = "LastChangeDateTime"
            tmpField.FieldType = FieldType.Date
            tmpField.FieldID = i
            tmpField.IsReadOnly = False
            FieldProperties(i) = tmpField
            i += 1
            _FieldCount += 3
            ' SetFieldValue finds a field's column through its name.
            For i = 0 To _FieldCount - 1
                FieldColumns(FieldProperties(i).Name) = FieldProperties(i).InternalName
            Next

        Catch ex As Exception
            _LastError = "ERROR: Failed to connect to ScanFile folder. Description: " & ex.Message
            RaiseEvent LogEvent(_LastError)
            Return False
        Finally
            ' fRead stays Nothing when the path lookup or opening the ini failed. This Finally
            ' also runs after the Return False in the Catch.
            If Not fRead Is Nothing Then
                fRead.Close()
                fRead.Dispose()
            End If

        End Try
        Try
            AdoCon = New ADODB.Connection
            ' Opens scfdata.mdb in the same folder through the Jet 4.0 provider; TrimEnd keeps a
            ' trailing backslash in the folder from being doubled.
            AdoCon.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DatabasePath.TrimEnd("\") & "\scfdata.mdb;Persist Security Info=False")
        Catch ex As Exception
            _LastError = "ERROR: Failed to connect to ScanFile database. Description: " & ex.Message
            RaiseEvent LogEvent(_LastError)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Has no Try of its own, so ADO errors reach the callers, OpenResult and ConnectToDocument,
    ''' which turn them into False.
    ''' </summary>
    Private Function LoadDoc(ByVal DocID As Long) As Boolean
        Dim ADOrs As ADODB.Recordset
        ' The Search row is keyed by its Connect column, which is also the document ID the host
        ' sees.
        ADOrs = AdoCon.Execute("select * from search where Connect=" & DocID)
        ' When no row matches, field values from any previously loaded document stay in the slots.
        If ADOrs.EOF Then
            _CurrentDocId = -1
            _LastError = "Failed to connect to document. Reason: DocID not found in table."
            Return False
        Else
            _CurrentDocId = DocID
            Dim ConnectId As Integer = ADOrs.Fields("Connect").Value
            Dim i As Integer = 0
            ' Each column is matched to the first field whose InternalName equals it, ignoring
            ' case; columns with no field are skipped. This is how the three fixed fields get
            ' their values.
            For Each field As ADODB.Field In ADOrs.Fields
                For i = 0 To _FieldCount - 1
                    If FieldProperties(i).InternalName.ToUpper = field.Name.ToUpper Then
                        FieldProperties(i).Value = field.Value
                        Exit For
                    End If
                Next
            Next
            ADOrs.Close()
            ' The Images rows are counted first so the page array can be sized. With zero rows,
            ' ReDim to -1 gives an empty array and _PageCount is 0.
            ADOrs = AdoCon.Execute("select count(*) from Images where Connect=" & ConnectId.ToString)
            _PageCount = ADOrs.Fields(0).Value
            ReDim _DocPages(_PageCount - 1)
            ADOrs.Close()
            ADOrs = AdoCon.Execute("select * from Images where Connect=" & ConnectId.ToString)
            Dim DocPageNum As Integer = 0
            Dim PageID As Long
            Dim PageFilePath As String
            While Not ADOrs.EOF
                PageID = ADOrs.Fields("imagefile").Value
                ' Each page lives in three nested two-digit folders taken from its image number.
                ' For imagefile 12345678: 12345678 \ 1000000 = 12, 12345678 \ 10000 = 1234 gives
                ' "34", and 12345678 \ 100 = 123456 gives "56", so the path is
                ' DatabasePath\12\34\56\12345678.tif. A small number such as 5 gives
                ' \00\00\00\00000005.tif.
                PageFilePath = DatabasePath.TrimEnd("\") & "\" & Right(Format(PageID \ 1000000, "00"), 2) & "\"
                PageFilePath &= Right(Format(PageID \ 10000, "00"), 2) & "\"
                PageFilePath &= Right(Format(PageID \ 100, "00"), 2) & "\"
                PageFilePath &= Format(PageID, "00000000") & ".tif"
                ' Pages keep the order in which the Images query returns them.
                _DocPages(DocPageNum) = PageFilePath
                DocPageNum += 1
                PageID = Nothing
                PageFilePath = Nothing
                ADOrs.MoveNext()

            End While
            ADOrs.Close()
            Return True
        End If
    End Function

    Public Function ConnectToDocument(ByVal UniqueDocID As String) As Boolean Implements SourceModel.ConnectToDocument
        Dim ADOrs As ADODB.Recordset
        Try
            ' Expects the "AppName:DocID" form that GetDocUniqueID builds. A long name containing
            ' ":" shifts the parts so the name check fails, and a missing ID part throws, which
            ' the Catch turns into False.
            Dim IDs() As String = UniqueDocID.Split(":")
            If IDs(0) <> _AppFullName Then
                _LastError = "Failed to connect to document. Reason: AppName is different."
                Return False
            Else
                Return LoadDoc(IDs(1))
            End If
        Catch ex As Exception
            _LastError = "Failed to connect to document. Reason: " & ex.Message
            Return False
        Finally
            If Not ADOrs Is Nothing Then
                If ADOrs.State <> 0 Then
                    ADOrs.Close()
                End If
                ADOrs = Nothing
            End If
        End Try

    End Function
    Public Function CopyResultImage(ByVal PageNum As Long, ByRef OutFilePath As String, ByVal WantedType As MigrationMaster.Objects.FileType, Optional ByVal VersionID As Long = 0) As Boolean Implements MigrationMaster.SourceModel.CopyResultImage
        Dim InPath As String
        Dim SplitResults() As String
        Dim ErrorCount As Integer = 5
        Dim WaitUntil As Date
        Try

            ' GetTempFileName creates an empty file, and it is deleted so that CopyFile, which
            ' does not overwrite, can create it. A failed delete is retried up to five times,
            ' about a second apart; after that the loop gives up and the CopyFile below throws,
            ' making the method return False.
            InPath = System.IO.Path.GetTempFileName
            If My.Computer.FileSystem.FileExists(InPath) Then
                Do
                    Try
                        My.Computer.FileSystem.DeleteFile(InPath)
                        Exit Do
                    Catch ex As Exception
                        If Not ErrorCount <= 0 Then
                            ErrorCount -= 1
                            WaitUntil = Now.AddSeconds(1)
                            Do While WaitUntil > Now
                                System.Threading.Thread.Sleep(500)
                            Loop
                        Else
                            Exit Do
                        End If
                    End Try
                Loop
            End If

            ' PageNum is 1-based.
            My.Computer.FileSystem.CopyFile(_DocPages(PageNum - 1), InPath)
            ' Gives the split-and-copy step its own budget of five retries.
            ErrorCount = 5

            Do
                Try
                    'Copy only the first page of each 
                    _HostProcess.SplitImage(InPath, SplitResults, HostInterface.FileFormat.TIFF)
                    System.IO.File.Copy(SplitResults(0), OutFilePath) 'Copies the first page to the out file path.
                    'Now delete the split files
                    For Each FilePath As String In SplitResults
                        Try
                            System.IO.File.Delete(FilePath)
                        Catch ex As Exception
                            ' Split files that cannot be deleted now are handed to the host to
                            ' remove later.
                            _HostProcess.AddFileToGC(FilePath)
                        End Try
                    Next
                    Exit Do
                Catch ex As Exception
                    ' Each retry takes a fresh temp copy of the page and a fresh temp OutFilePath,
                    ' waits about a second, and then tries the split again. The retry budget is
                    ' shared with the delete loops, so five failures in total end the retries.
                    If ErrorCount > 0 Then
                        RaiseEvent LogEvent("DEBUG: Could not delete secondary pages. Description: " & ex.Message & ". Will retry.")
                        InPath = System.IO.Path.GetTempFileName
                        If My.Computer.FileSystem.FileExists(InPath) Then
                            Do
                                Try
                                    My.Computer.FileSystem.DeleteFile(InPath)
                                    Exit Do
                                Catch ex2 As Exception
                                    If Not ErrorCount <= 0 Then
                                        ErrorCount -= 1
                                        WaitUntil = Now.AddSeconds(1)
                                        Do While WaitUntil > Now
                                            System.Threading.Thread.Sleep(500)
                                        Loop
                                    Else
                                        Exit Do
                                    End If
                                End Try
                            Loop
                        End If
                        My.Computer.FileSystem.CopyFile(_DocPages(PageNum - 1), InPath)
                        ' OutFilePath is ByRef, so the caller receives this new temp path instead
                        ' of the one it passed in.
                        OutFilePath = System.IO.Path.GetTempFileName
                        If My.Computer.FileSystem.FileExists(OutFilePath) Then
                            Do
                                Try
                                    My.Computer.FileSystem.DeleteFile(OutFilePath)
                                    Exit Do
                                Catch ex2 As Exception
                                    If Not ErrorCount <= 0 Then
                                        ErrorCount -= 1
                                        WaitUntil = Now.AddSeconds(1)
                                        Do While WaitUntil > Now
                                            System.Threading.Thread.Sleep(500)
                                        Loop
                                    Else
                                        Exit Do
                                    End If
                                End Try
                            Loop
                        End If
                        ErrorCount -= 1
                        WaitUntil = Now.AddSeconds(1)
                        Do While WaitUntil > Now
                            System.Threading.Thread.Sleep(500)
                        Loop

                    Else
                        ' Once the budget is spent, the whole multi-page copy goes to OutFilePath
                        ' instead of its first page, and the method still returns True.
                        RaiseEvent LogEvent("ERROR: Could not delete secondary pages from image file. Description: " & ex.Message)
                        My.Computer.FileSystem.CopyFile(InPath, OutFilePath)
                        Exit Do
                    End If
                Finally
                End Try
            Loop

            Return True

        Catch ex As Exception
            RaiseEvent LogEvent("ERROR: Failed to copy result image from [" & _DocPages(PageNum - 1) & "]. Description: " & ex.Message)
            Return False
        Finally
            ' Removes the temp copy on every path out; a failed delete is only logged.
            If Not InPath Is Nothing AndAlso InPath.Length > 0 AndAlso My.Computer.FileSystem.FileExists(InPath) Then
                Try
                    My.Computer.FileSystem.DeleteFile(InPath)
                Catch ex As Exception
                    RaiseEvent LogEvent("DEBUG:     Could not delete temp file [" & InPath & "]. Description: " & ex.Message & ". Will retry.")
                End Try
            End If
            InPath = Nothing

        End Try

    End Function

    Public Function CopyResultText(ByVal PageNum As Long, ByRef OutFilePath As String, ByVal WantedType As MigrationMaster.Objects.FileType, Optional ByVal VersionID As Long = 0, Optional ByVal WithAnnnos As Boolean = False) As Boolean Implements SourceModel.CopyResultText
        Return False

    End Function
    Public ReadOnly Property CurrentStats() As String Implements SourceModel.CurrentStats
        Get
            ' Each named field slot adds a "Name: Value" line. A slot whose Value is Nothing
            ' throws in ToString and is left out by the empty Catch.
            Dim sInfo As String = "AppName: " & _AppFullName & vbNewLine
            sInfo &= "Doc ID: " & _CurrentDocId.ToString & vbNewLine
            For Each Field As FieldFormat In FieldProperties
                Try
                    If Not Field.Name Is Nothing Then
                        sInfo &= Field.Name & ": " & Field.Value.ToString & vbNewLine
                    End If
                Catch ex As Exception

                End Try

            Next
            Return sInfo
        End Get
    End Property
#End Region

#Region "Cannot"

    Public Function Disconnet() As Boolean Implements SourceModel.Disconnet
        Try
            _HostProcess = Nothing
            ' ResultDocIDs and the field definitions survive a disconnect; only the host, the
            ' connection and the form are released.
            _CurrentDocId = 0
            If Not AdoCon Is Nothing Then
                ' A State of 0 means the ADO connection is already closed.
                If AdoCon.State <> 0 Then
                    AdoCon.Close()
                End If
                AdoCon = Nothing
            End If
            If Not frmSettings Is Nothing Then
                frmSettings.Dispose()
            End If
            Return True

        Catch ex As Exception
            _LastError = "Failed to disconnect. Reason: " & ex.Message
            Return False
        End Try
    End Function

    Public ReadOnly Property GetDocUniqueID() As String Implements SourceModel.GetDocUniqueID
        Get

            ' Example: long name "Archive" and document 42 give "Archive:42", the form
            ' ConnectToDocument reads back. After CloseResult the ID part is -1.
            Return _AppFullName & ":" & _CurrentDocId.ToString
        End Get
    End Property

    Public Function GetFieldCount() As Short Implements SourceModel.GetFieldCount
        ' The Integer count is narrowed to Short to fit the interface.
        Return _FieldCount
    End Function

    Public Function GetFieldProperties(ByVal FieldId As Short) As FieldFormat Implements SourceModel.GetFieldProperties
        Try
            ' Searches the slots in order and returns the first whose FieldID matches. If none
            ' matches, the loop ends and the function returns its default, Nothing.
            For Each Field As FieldFormat In FieldProperties
                If Field.FieldID = FieldId Then
                    Return Field
                Else
                    Field = Nothing
                End If
            Next


        Catch ex As Exception
            _LastError = "ERROR: Failed to get field properties for FieldId " & FieldId.ToString & ". Description: " & ex.Message
            RaiseEvent LogEvent(_LastError)
            Return Nothing
        End Try
    End Function

    Public Function GetIndexValues(Optional ByVal VersionID As Long = 1) As String() Implements SourceModel.GetIndexValues
        Dim retVal() As String
        Try
            ' There is one entry per field, in field order, as GetFieldCount counts them. An
            ' empty (NULL) value gives "". After an exception the partly filled array, or Nothing,
            ' is returned.
            ReDim retVal(_FieldCount - 1)
            For i As Integer = 0 To _FieldCount - 1
                retVal(i) = "" & FieldProperties(i).Value
            Next
        Catch ex As Exception
        End Try
        Return retVal
    End Function

    Public Function GetIndexVersionCount() As Integer Implements SourceModel.GetIndexVersionCount
        Return 1
    End Function

    Public Function GetPageCount(ByVal VersionID As Long) As Long Implements SourceModel.GetPageCount
        Return _PageCount
    End Function
    Public Function GetRecordID(ByVal ResultID As Long) As Long Implements SourceModel.GetRecordID
        ' Uses ResultID directly as the 0-based list index, and an out-of-range value throws to
        ' the caller.
        Return ResultDocIDs.Item(ResultID)
    End Function

    Public Function GetResultCount() As Long Implements MigrationMaster.SourceModel.GetResultCount
        Return ResultDocIDs.Count
    End Function

    Public Function GetSourceFilename(ByVal PageNum As Long, ByVal WantedType As MigrationMaster.Objects.FileType) As String Implements SourceModel.GetSourceFilename
        ' Returns the original TIFF path in the ScanFile folder, with nothing copied; PageNum is
        ' 1-based.
        Return _DocPages(PageNum - 1)
    End Function

    Public Function GetVersionCount() As Long Implements SourceModel.GetVersionCount
        Return 1I
    End Function

    Public ReadOnly Property HasImages() As Boolean Implements SourceModel.HasImages
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property LastError() As String Implements SourceModel.LastError
        Get
            Return _LastError
        End Get
    End Property

    Public Function LoadSettings(ByVal SettingsName As String) As Boolean Implements SourceModel.LoadSettings
        ' FreeFile supplies an unused file number for the legacy FileOpen calls.
        Dim FileID As Integer = FreeFile()
        Dim SearchSettings As Boolean = True
        Dim Data As String
        Dim Parts() As String
        Try
            FileOpen(FileID, SettingsName, OpenMode.Input, OpenAccess.Read)
            Data = LineInput(FileID)
            ' On a header mismatch, the form is left untouched and no folder prompt is shown.
            If Not Data = FileHeader Then
                FileClose(FileID)
                Return False
            End If
            Do While Not EOF(FileID)
                Data = LineInput(FileID)
                ' Splits only at the first colon, so a value such as "Path:D:\Data" keeps
                ' "D:\Data" whole. Lines with unknown keys are ignored.
                Parts = Data.Split(New Char() {":"c}, 2)
                Select Case Parts(0).ToUpper
                    Case "PATH"
                        ' Reloads the folder list from this root. It must come before the FOLDER
                        ' line, which searches that list; SaveSettings writes the lines in that
                        ' order.
                        frmSettings.RefreshScanFileFolders(Parts(1))
                    Case "ALWAYS"
                        ' Only an ALWAYS line can clear SearchSettings.
                        SearchSettings = Parts(1)
                        frmSettings.optAlwaysUseThisFolder.Checked = Not SearchSettings
                    Case "FOLDER"
                        Try
                            ' FindItemWithText returns Nothing when no list item or sub-item
                            ' matches, so setting Selected throws and the folder prompt is forced.
                            frmSettings.lstFolders.FindItemWithText(Parts(1), True, 0).Selected = True

                        Catch ex As Exception
                            SearchSettings = True
                        End Try

                End Select
            Loop
            FileClose(FileID)

        Catch ex As Exception
            Try
                FileClose(FileID)
            Catch
            End Try
            Return False
        Finally
            Data = Nothing
            Parts = Nothing
        End Try
        ' The prompt appears unless an ALWAYS line said False and the saved folder was found. It
        ' hosts a second frmConnection inside the adjust-settings dialog, starting from the
        ' current root.
        If SearchSettings Then
            Dim frmSearch As New frmAdjustSettings
            Dim frmAdjustFolder As New frmConnection
            frmAdjustFolder.Parent = frmSearch.Panel1
            frmAdjustFolder.RefreshScanFileFolders(frmSettings.RootPath)
            Try
                ' Pre-selects the folder currently chosen on the main form, if any; a failure here
                ' is ignored.
                frmAdjustFolder.lstFolders.FindItemWithText(frmSettings.lstFolders.SelectedItems(0).SubItems(2).Text, True, 0).Selected = True
            Catch ex As Exception

            End Try

            ' Cancelling the dialog makes LoadSettings return False. Otherwise its root, folder
            ' and option are copied back to the main form.
            If frmSearch.ShowDialog = DialogResult.Cancel Then
                frmSearch.Dispose()
                frmAdjustFolder.Dispose()
                Return False
            Else
                frmSettings.RefreshScanFileFolders(frmAdjustFolder.RootPath)
                frmSettings.lstFolders.FindItemWithText(frmAdjustFolder.lstFolders.SelectedItems(0).SubItems(2).Text, True, 0).Selected = True
                frmSettings.optAlwaysUseThisFolder.Checked = frmAdjustFolder.optAlwaysUseThisFolder.Checked
                frmAdjustFolder.Dispose()
                frmSearch.Dispose()

            End If
        End If
        Return True
    End Function
    Public Event LogEvent(ByRef Msg As String) Implements SourceModel.LogEvent
    Public ReadOnly Property Name() As String Implements SourceModel.Name
        Get
            Return "BelmeTec - ScanFile 2000\2003 Interface."
        End Get
    End Property

    Public Function OpenResult(ByVal ResultID As Long) As Boolean Implements SourceModel.OpenResult
        Try
            ' ResultID is 1-based, so result 1 loads ResultDocIDs(0). An out-of-range number, or a
            ' LoadDoc error, returns False.
            Return LoadDoc(ResultDocIDs.Item(ResultID - 1))
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds one WHERE clause from the conditions, joined by "and". Values are written as quoted
    ''' strings with single quotes doubled. QueryItem.FieldID is the field's slot, and the column
    ''' is that field's InternalName.
    ''' </summary>
    Public Function Query(ByRef FieldVals() As QueryData) As Boolean Implements SourceModel.Query
        Dim AdoRs As ADODB.Recordset
        ' Each condition below ends with ") " followed by "and "; the trailing " and " is trimmed
        ' after the loop.
        Dim QueryCommand As String = "select * from Search where "
        For Each QueryItem As QueryData In FieldVals
            Dim Column As String = FieldProperties(QueryItem.FieldID).InternalName
            Select Case QueryItem.Type
                ' Both bounds are inclusive: values "A" and "C" on field 0 give (Field1 >='A' and
                ' Field1<='C').
                Case QueryType.RangeExcusive

                    QueryCommand &= "(" & Column & " >='" & QueryItem.QueryData(0).ToString.Replace("'", "''")
                    QueryCommand &= "' and " & Column & "<='" & QueryItem.QueryData(1).ToString.Replace("'", "''")
                    QueryCommand &= "') "
                Case QueryType.IsExactly
                    If QueryItem.QueryData(0).ToString.Contains("*") Then
                        QueryCommand &= "(" & Column & " like '"
                        ' A "*" in the value becomes "%", the wildcard ADO uses with Jet. Example:
                        ' "AB*" on field 2 gives (Field3 like 'AB%').
                        QueryCommand &= QueryItem.QueryData(0).ToString.Replace("'", "''").Replace("*", "%") & "') "

                    Else
                        QueryCommand &= "(" & Column & " ='" & QueryItem.QueryData(0).ToString.Replace("'", "''") & "') "
                    End If
                Case QueryType.IsGreaterThan
                    QueryCommand &= "(" & Column & " >'" & QueryItem.QueryData(0).ToString.Replace("'", "''") & "') "

                Case QueryType.IsLessThan
                    QueryCommand &= "(" & Column & " <'" & QueryItem.QueryData(0).ToString.Replace("'", "''") & "') "
                Case QueryType.IsOneOf
                    ' Blank or Nothing list entries are skipped, and the others are trimmed,
                    ' quoted and comma-separated, with "*" replaced by "%" as in IsExactly.
                    QueryCommand &= "(" & Column & " in("
                    For Each ListValue As String In QueryItem.QueryData
                        If Not ListValue Is Nothing AndAlso ListValue.Trim.Length > 0 Then
                            QueryCommand &= "'" & ListValue.ToString.Replace("'", "''").Replace("*", "%").Trim & "',"
                        End If
                    Next
                    ' Removes the comma after the last value, and closes the list and the condition.
                    QueryCommand = QueryCommand.TrimEnd(",") & ")) "
            End Select

            QueryCommand &= "and "
        Next
        ' Removes the last " and " (5 characters): "where (Field1 ='X') and " becomes "where
        ' (Field1 ='X')".
        If QueryCommand.EndsWith(" and ") Then
            QueryCommand = QueryCommand.Substring(0, QueryCommand.Length - 5)
        End If
        ' An empty condition array leaves only "where ", so every Search row is returned.
        If QueryCommand.EndsWith(" where ") Then
            QueryCommand = "select * from search"
        End If
        Try
            ' The list is cleared before Execute, so a failed query leaves no results rather than
            ' the previous ones.
            ResultDocIDs.Clear()

            AdoRs = AdoCon.Execute(QueryCommand)
            Do While Not AdoRs.EOF
                ' Stores each matching row's Connect value; the select has no ORDER BY, so the
                ' order is whatever the database returns.
                ResultDocIDs.Add(AdoRs.Fields("Connect").Value)
                AdoRs.MoveNext()
            Loop


            Return True
        Catch ex As Exception
            _LastError = ex.Message & " - Stack: " & ex.StackTrace
            Return False
        Finally
            ' AdoRs stays Nothing when Execute threw.
            If Not AdoRs Is Nothing Then
                AdoRs.Close()
            End If
            AdoRs = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Overwrites the file with the header, Path, Always and Folder lines. LoadSettings reads these back,
    ''' matching keys without regard to case. Returns False when no folder is selected.
    ''' </summary>
    Public Function SaveSettings(ByVal SettingsName As String) As Boolean Implements SourceModel.SaveSettings
        Dim FileID As Integer = FreeFile()
        Try
            FileOpen(FileID, SettingsName, OpenMode.Output, OpenAccess.Write)
            ' Lines are written in the order LoadSettings needs: the header, then Path before
            ' Folder.
            Print(FileID, FileHeader & vbNewLine)
            Print(FileID, "Path:" & frmSettings.RootPath & vbNewLine)
            ' LoadSettings reads Always as whether to prompt for the folder.
            Print(FileID, "Always:" & (Not frmSettings.optAlwaysUseThisFolder.Checked).ToString & vbNewLine)
            ' With no folder selected, this line throws and the method returns False, but the
            ' header, Path and Always lines are already in the file.
            Print(FileID, "Folder:" & frmSettings.lstFolders.SelectedItems(0).SubItems(2).Text & vbNewLine)
            FileClose(FileID)
            Return True
        Catch ex As Exception
            Try
                FileClose(FileID)
            Catch
            End Try
            Return False
        End Try
    End Function

    Public Function SetFieldValue(ByVal FieldName As String, ByVal FieldValue As String) As Boolean Implements SourceModel.SetFieldValue
        Try
            ' The column comes from the display name through FieldColumns. An unknown name yields
            ' Nothing, so the statement has no column name, Execute throws, and the method logs
            ' and returns False.
            Dim UpdateCommand As String = "update search set " & FieldColumns(FieldName)
            ' The value is always written as a quoted string with single quotes doubled; Nothing
            ' concatenates as empty, which sets the column to ''.
            UpdateCommand &= "='" & If(FieldValue Is Nothing, FieldValue, FieldValue.Replace("'", "''"))
            ' Targets the loaded document. With _CurrentDocId at -1, no row matches and the method
            ' still returns True.
            UpdateCommand &= "' where Connect=" & _CurrentDocId
            UpdateCommand &= ";"
            AdoCon.Execute(UpdateCommand)
            Return True
        Catch ex As Exception
            RaiseEvent LogEvent("ERROR: Failed to update field value for field '" & FieldName & "' to '" & FieldValue & "'. Description: " & ex.Message)
            Return False
        End Try
    End Function

    Public Sub ShowInterface(ByRef Container As System.Windows.Forms.Panel) Implements SourceModel.ShowInterface
        frmSettings = New frmConnection
        ' Gives the form a reference back to this source.
        frmSettings.MyStartupClass = Me
        frmSettings.Parent = Container
        frmSettings.Show()
    End Sub

    Public Function Sort(ByRef SortData() As FieldSort) As Boolean Implements SourceModel.Sort
        Return False

    End Function
    Public Function Sort(ByRef FieldName As String, ByVal Direction As SortDirection) As Boolean Implements SourceModel.Sort

        Return False
    End Function


    Public ReadOnly Property SupportsAnnotations() As Boolean Implements SourceModel.SupportsAnnotations
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsColdExportAsImages() As Boolean Implements SourceModel.SupportsColdExportAsImages
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsColdExportAsText() As Boolean Implements SourceModel.SupportsColdExportAsText
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsMultipleIndexes() As Boolean Implements SourceModel.SupportsMultipleIndexes
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsSearches() As Boolean Implements SourceModel.SupportsSearches
        Get
            ' Searching goes through Query, while both Sort overloads only return False.
            Return True
        End Get
    End Property

    Public ReadOnly Property SupportsSorting() As Boolean Implements SourceModel.SupportsSorting
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsMultiFieldSorting() As Boolean Implements SourceModel.SupportsMultiFieldSorting
        Get
            Return False
        End Get
    End Property


    Public ReadOnly Property Version() As String Implements SourceModel.Version
        Get
            Return "1.0"
        End Get
    End Property

#End Region

#End Region

#Region "New Events"
    Public Function IsDocOneFile() As Boolean Implements SourceModel.IsDocOneFile
        ' Each page is a separate TIFF file, listed in _DocPages, rather than one document file.
        Return False
    End Function

    Public Function CopyEntireDocument(ByVal OutFilePath As String) As Boolean Implements SourceModel.CopyEntireDocument
        Return False
    End Function

#End Region

End Class
