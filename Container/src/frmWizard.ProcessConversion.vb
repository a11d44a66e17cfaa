Imports System.Threading
Imports MigrationMaster
Imports MigrationMaster.Objects

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The export run that Finish starts on its own thread: every result of the query (each ID of
    ''' the unique-ID list, each batch of a mapped list file) is opened, checked against the history
    ''' and skip options, its pages copied, printed, converted, enhanced, named, foldered and OCRed,
    ''' and handed to the export plug-in with its index values. Cancel, or the export's
    ''' CancelExport, sets ShouldExit and ends the run after the document in hand.
    ''' </summary>
    Private Sub ProcessConversion()
        Dim ResultCount As Long
        Dim Converted As New Dictionary(Of String, Converter_Interface)
        Dim ConvertTo As New Dictionary(Of String, String)
        Dim ExportedIDs As New List(Of String)
        Dim UseMediaFolders As Boolean
        Try
            _InValueUpdate = True
            TotalDocs = 0 : TotalPages = 0 : TotalErrors = 0 : ExceptionCount = 0
            _DocsSkippedViaHistory = 0 : _DocsSkippedViaError = 0 : _NonImageConverted = 0
            _PagesConverted = 0 : _PagesEnhanced = 0 : _TotalEnhancements = 0 : TotalEnhanced = 0
            SequentialCounter = 0 : _ExportProgress = 0 : _RecordStatus = 0 : _MediaSize = 0
            StartTime = Now
            bIsProcessing = True
            _InValueUpdate = False

            _CurrentStage = "Starting export"
            If Not ExportControl.StartProcessing() Then
                LogEvent("ERROR: The export plug-in failed to start processing. " & ExportControl.LastError, LogLevel.ErrorOnly)
                ShouldExit = True
            End If
            If optStoreHistory.Checked AndAlso DocHistory IsNot Nothing AndAlso Not optReexport_Any.Checked Then
                _CurrentStage = "Loading history"
                Me.Invoke(New MethodInvoker(AddressOf DocHistory.LoadHistory))
            End If

            ' The checked conversions, one per source format, with the options saved for them.
            For Each ConverterNode As TreeNode In tvConverters.Nodes
                For Each Conversion As TreeNode In ConverterNode.Nodes
                    If Not Conversion.Checked Then Continue For
                    Dim Pieces() As String = Conversion.Tag.ToString.Split(":"c)
                    Dim Converter As Converter_Interface = CType(PluginServices.CreateInstance(Converters(CInt(Pieces(1)))), Converter_Interface)
                    Converter.AddHost(_HostInterface)
                    Dim Key As String = Converter.Name.ToUpper & ":" & Pieces(2).ToUpper & ":" & Pieces(3).ToUpper
                    If ConversionOptions.Contains(Key) Then Converter.SetSettings(CStr(ConversionOptions(Key)))
                    Converted(Pieces(2).ToUpper) = Converter
                    ConvertTo(Pieces(2).ToUpper) = Pieces(3)
                Next
            Next

            UseMediaFolders = optCreateMediaFolders.Checked AndAlso ExportControl.SupportsMediaFolders
            MediaFolderID = 1
            _MediaID = MediaFolderID
            If UseMediaFolders Then StartMediaFolder()

            Do
                If UsingUniqueIdList Then
                    ResultCount = lstUniqueDocIDsToProcess.Count
                ElseIf QueryWasGood Then
                    ResultCount = ImportControl.GetResultCount
                Else
                    LogEvent("ERROR: The source query failed. " & ImportControl.LastError, LogLevel.ErrorOnly)
                    ResultCount = 0
                End If
                ExportStatus1.TotalDocs = ResultCount
                LogEvent("Exporting " & ResultCount.ToString & " results.", LogLevel.Standard)

                For intResult As Long = 1 To ResultCount
                    If ShouldExit Then Exit For
                    ' The evaluation exports up to 100 documents a run; only a registered program has no limit.
                    If TotalDocs >= 100 AndAlso Not (_LicenseControl IsNot Nothing AndAlso _LicenseControl.IsRegistered) Then
                        LogEvent("This evaluation version exports up to 100 documents at a time. The export ends here.", LogLevel.Standard)
                        Exit Do
                    End If
                    _ExportProgress = intResult - 1
                    intResultCount = intResult
                    Try
                        ExportResult(intResult, Converted, ConvertTo, ExportedIDs)
                    Catch ex As Exception
                        TotalErrors += 1
                        _DocsSkippedViaError += 1
                        LogEvent("ERROR: Failed to export result " & intResult.ToString & ". " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.ErrorOnly)
                        LogException("ProcessConversion", "Failed to export result " & intResult.ToString & ". " & ex.Message)
                    Finally
                        ImportControl.CloseResult()
                    End Try

                    Dim Elapsed As TimeSpan = Now - StartTime
                    If Elapsed.TotalMinutes > 0 Then
                        _DocsPerMin = CSng(TotalDocs / Elapsed.TotalMinutes)
                        _PagesPerMin = CSng(TotalPages / Elapsed.TotalMinutes)
                    End If
                    _AvgExportTime = CSng(Elapsed.TotalMilliseconds / intResult * (ResultCount - intResult))
                    _MediaID = MediaFolderID
                    If UseMediaFolders AndAlso _MediaSize >= txtMediaFolderSize.Value Then
                        MediaFolderID += 1
                        _MediaSize = 0
                        StartMediaFolder()
                    End If
                Next

                ' A mapped list file is queried batch after batch until its items run out.
                If ShouldExit OrElse Not HasMappedListFile OrElse MappedListPosition >= MappedListFileItems.Count Then Exit Do
                BuildNextListFromFile()
                RunQuery()
            Loop

            _ExportProgress = ResultCount
            _CurrentStage = "Ending export"
            ExportControl.EndProcessing()
            If optStoreHistory.Checked AndAlso DocHistory IsNot Nothing Then
                DocHistory.CompleteHistory(ImportControl.CurrentStats, ExportControl.CurrentStats)
            End If
            LogEvent("Export ended. Documents: " & TotalDocs.ToString & ", pages: " & TotalPages.ToString & ", errors: " & TotalErrors.ToString & ", skipped via history: " & _DocsSkippedViaHistory.ToString & ".", LogLevel.Standard)
        Catch ex As Exception
            LogEvent("ERROR: The export run failed. " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.ErrorOnly)
        Finally
            For Each Converter As Converter_Interface In Converted.Values
                UnloadObject(Converter)
            Next
            ' The status shows the run's last counts before it stops updating.
            Me.Invoke(New EventHandler(AddressOf Timer2_Tick), Me, EventArgs.Empty)
            bIsProcessing = False
            ConversionThreadDone()
            ' An unattended run ends the program once the export is done.
            If RanFromCommandLine Then ShouldExit = True
        End Try
    End Sub

    ''' <summary>
    ''' The media folder in use: "Disc 001", "Disc 002", ... under the output folder.
    ''' </summary>
    Private Function MediaFolder() As String
        Return txtOutputFolder.Text.TrimEnd("\"c) & "\Disc " & MediaFolderID.ToString("000")
    End Function

    ''' <summary>
    ''' Makes the media folder now in use and hands it to the export, which may move its own
    ''' files (an index file) there before any page of it is written.
    ''' </summary>
    Private Sub StartMediaFolder()
        IO.Directory.CreateDirectory(MediaFolder())
        ExportControl.NewMediaFolder(MediaFolder(), MediaFolderID)
    End Sub

    ''' <summary>
    ''' Opens one result and exports it as the history and skip options allow.
    ''' </summary>
    Private Sub ExportResult(ByVal intResult As Long, ByVal Converted As Dictionary(Of String, Converter_Interface), ByVal ConvertTo As Dictionary(Of String, String), ByVal ExportedIDs As List(Of String))
        _CurrentStage = "Opening result " & intResult.ToString
        Dim Opened As Boolean
        If UsingUniqueIdList Then
            Opened = ImportControl.ConnectToDocument(lstUniqueDocIDsToProcess(CInt(intResult - 1)))
        Else
            Opened = ImportControl.OpenResult(intResult)
        End If
        If Not Opened Then Throw New Exception("The source could not open it. " & ImportControl.LastError)

        Dim DocID As String = ImportControl.GetDocUniqueID
        Dim Versions As Long = ImportControl.GetVersionCount
        Dim IndexVersions As Integer = ImportControl.GetIndexVersionCount
        Dim Pages As Long = ImportControl.GetPageCount(Versions)
        LogEvent("Exporting document " & DocID & " (" & Pages.ToString & " pages).", LogLevel.Debugging)

        If optSkipSinglePageDocuments.Checked AndAlso Pages <= 1 Then
            LogEvent("Skipping single page document " & DocID, LogLevel.Debugging)
            Exit Sub
        End If
        If optCheckForDuplicateDocIds.Checked AndAlso ExportedIDs.Contains(DocID) Then
            LogEvent("Skipping duplicated document " & DocID, LogLevel.Debugging)
            Exit Sub
        End If

        ' History: a document exported before goes again only as the re-export options say, and
        ' a change the export can take on its own is attached instead of exported anew.
        Dim Attach As String = ""
        Dim Previous As clsHistory.ItemDetails
        If optStoreHistory.Checked AndAlso DocHistory IsNot Nothing AndAlso Not optReexport_Any.Checked Then
            Previous = DocHistory.LookupItem(DocID)
            If Previous.Id IsNot Nothing Then
                Dim PagesChanged As Boolean = optReexport_Pages.Checked AndAlso Previous.NumPages <> Pages
                Dim IndexesChanged As Boolean = optReexport_Indexes.Checked AndAlso Previous.NumIndexes <> IndexVersions
                Dim VersionsChanged As Boolean = optReexport_Versions.Checked AndAlso Previous.NumVersions <> Versions
                If optReexport_None.Checked OrElse Not (PagesChanged OrElse IndexesChanged OrElse VersionsChanged) Then
                    _DocsSkippedViaHistory += 1
                    LogEvent("Skipping document " & DocID & ": exported before.", LogLevel.Debugging)
                    Exit Sub
                End If
                If Not PagesChanged AndAlso VersionsChanged AndAlso ExportControl.SupportsDocVersions Then
                    Attach = "VERSION"
                ElseIf Not PagesChanged AndAlso Not VersionsChanged AndAlso ExportControl.SupportsMultipleIndexes Then
                    Attach = "INDEX"
                End If
            End If
        End If

        SequentialCounter += 1
        ' The source's values for this document, read by the naming parts and the export fields.
        Dim Values() As String = ImportControl.GetIndexValues(1)
        For j As Integer = 0 To SourceFields.Length - 1
            If Values IsNot Nothing AndAlso j < Values.Length Then SourceFields(j).Value = Values(j) Else SourceFields(j).Value = Nothing
        Next

        Dim FirstVersion As Long = If(optExportEachVersionSeperate.Checked OrElse Attach = "VERSION", 1, Versions)
        If Attach = "VERSION" Then FirstVersion = Math.Max(1, Previous.NumVersions + 1)
        Dim DocFiles As New List(Of String)
        For Version As Long = FirstVersion To Versions
            Dim DocFolder As String = Nothing
            ' An index change alone goes without the pages.
            Dim Files() As Objects.File = If(Attach = "INDEX", New Objects.File() {}, ExportPages(Version, Converted, ConvertTo, DocFolder, DocFiles))
            If Files Is Nothing Then Exit Sub
            Dim Indexes() As FieldFormat = BuildIndexes(DocID, Values, Files)
            Dim Done As Boolean
            _CurrentStage = "Exporting document " & DocID
            If Attach = "VERSION" Then
                Done = ExportControl.AttachDocVersion(Files)
            ElseIf Attach = "INDEX" Then
                Done = True
            ElseIf ExportControl.SupportsFolderCreation AndAlso DocFolder IsNot Nothing Then
                Done = ExportControl.ExportDocument(Indexes, Files, New String() {DocFolder})
            Else
                Done = ExportControl.ExportDocument(Indexes, Files)
            End If
            ' Further index versions: separate records, or attached to the exported document.
            For IndexVersion As Integer = 2 To IndexVersions
                If Not Done Then Exit For
                Dim More() As FieldFormat = BuildIndexes(DocID, ImportControl.GetIndexValues(IndexVersion), Files)
                If optExportEachIndexSeperatly.Checked Then
                    Done = ExportControl.ExportDocument(More, Files)
                ElseIf ExportControl.SupportsMultipleIndexes Then
                    Done = ExportControl.AttachIndex(More)
                End If
            Next
            If Attach = "INDEX" AndAlso IndexVersions < 2 Then Done = ExportControl.AttachIndex(Indexes)
            If Not Done Then Throw New Exception("The export plug-in refused it. " & ExportControl.LastError)
            If ExportControl.UsesTempImages Then
                For Each Page As Objects.File In Files
                    If ExportControl.ShouldGCImages Then _HostInterface.AddFileToGC(Page.ImageFileName) Else SafeDelete(Page.ImageFileName)
                Next
            End If
            TotalPages += Files.Length
        Next
        TotalDocs += 1
        ExportedIDs.Add(DocID)

        ' Field links write the export's values back into the source's fields.
        If FieldLinks IsNot Nothing Then
            For Each Link As FieldLink In FieldLinks
                If Link.SourceFieldName Is Nothing OrElse Link.SourceFieldID < 1 OrElse Link.DestFieldID < 1 Then Continue For
                Dim Value As Object = ExportControl.FieldValue(Link.DestFieldID)
                If Link.FormatMask IsNot Nothing AndAlso Link.FormatMask.Length > 0 Then Value = SmartFormatter("" & Value, Link.FormatMask)
                UpdateSourceField(Link.SourceFieldName, Value)
            Next
        End If

        If optStoreHistory.Checked AndAlso DocHistory IsNot Nothing Then
            Dim Item As New clsHistory.ItemDetails
            Item.Id = DocID
            Item.NumPages = CInt(Pages)
            Item.NumIndexes = IndexVersions
            Item.NumVersions = CInt(Versions)
            DocHistory.SaveItem(Item)
        End If
    End Sub

    Private Shared ReadOnly ImageExtensions As New Dictionary(Of String, String) From {{"tif", "TIFF"}, {"tiff", "TIFF"}, {"jpg", "JPEG"}, {"jpeg", "JPEG"}, {"png", "PNG"}, {"gif", "GIF"}, {"bmp", "BMP"}, {"jp2", "JPEG2000"}}
    Private Shared ReadOnly DocumentExtensions() As String = {"pdf", "rtf", "htm", "html", "doc", "dot", "docx", "xls", "xlsx", "csv", "msg", "txt", "prn"}

    ''' <summary>
    ''' Copies, prints, converts, enhances, names and OCRs the pages of one version. Returns
    ''' Nothing when a page failed and errors don't let the document go.
    ''' </summary>
    Private Function ExportPages(ByVal Version As Long, ByVal Converted As Dictionary(Of String, Converter_Interface), ByVal ConvertTo As Dictionary(Of String, String), ByRef DocFolder As String, ByVal DocFiles As List(Of String)) As Objects.File()
        Dim Pages As Long = ImportControl.GetPageCount(Version)
        Dim Files As New List(Of Objects.File)
        Dim Inspector As New FileInspector.FileInspector
        DocPages = CInt(Pages)
        _RecordLength = Pages + 1
        For Page As Integer = 1 To CInt(Pages)
            If ShouldExit Then Return Nothing
            CurrentPage = Page
            _RecordStatus = Page
            Try
                _CurrentStage = "Copying page " & Page.ToString
                Dim Extension As String = IO.Path.GetExtension("" & ImportControl.GetSourceFilename(Page, FileType.Image))
                If Extension.Length < 2 Then Extension = ".tif"
                Dim PageFile As String = _HostInterface.GetTempFile() & Extension.ToLower
                PageFile = CopyPage(Page, PageFile, Version)
                Dim Found As FileInspector.FileInspector.FileInfo = Inspector.InspectFile(PageFile, False)
                Dim Format As String = Found.ImageFormat
                Dim IsImage As Boolean = Format.Length > 0
                Dim Native As String = Nothing
                Dim Kind As FileType = FileType.Image
                Dim SubPage As Long = ImportControl.GetSourceSubpageNumber(Page, Version)
                ' An image page that shares its file with the document's other pages is cut out of it; a
                ' cut page (here, or by the source) goes to a converter as a file of its own.
                Dim Parts() As String = Nothing
                If IsImage AndAlso SubPage > 0 AndAlso _HostInterface.GetImagePageCount(PageFile) > 1 AndAlso _HostInterface.SplitImage(PageFile, Parts, HostInterface.FileFormat.Tiff) Then
                    SafeDelete(PageFile)
                    PageFile = Parts(CInt(SubPage) - 1)
                End If
                If IsImage Then SubPage = 0
                FileExtension = IO.Path.GetExtension(PageFile).TrimStart("."c).ToLower
                ' A page in a file whose name tells no kind of it (ApplicationXtender's .bin) is named by
                ' its content: an image by its format, a document the run hands on by its kind.
                If IsImage AndAlso Not ImageExtensions.ContainsKey(FileExtension) Then
                    FileExtension = ImageExtensions.First(Function(E) E.Value = Format).Key
                ElseIf Not IsImage AndAlso Found.DocumentFormat.Length > 0 AndAlso Not DocumentExtensions.Contains(FileExtension) Then
                    FileExtension = Found.DocumentFormat.ToLower
                End If
                If IO.Path.GetExtension(PageFile).TrimStart("."c).ToLower <> FileExtension Then
                    SafeRename(PageFile, IO.Path.ChangeExtension(PageFile, FileExtension))
                    PageFile = IO.Path.ChangeExtension(PageFile, FileExtension)
                End If

                If Not IsImage Then
                    ' A kind that a chosen converter takes goes to it, not to the printer.
                    If optConvertNonImageFiles.Checked AndAlso Not Converted.ContainsKey(FileExtension.ToUpper) Then
                        _CurrentStage = "Printing page " & Page.ToString
                        Dim Printed As String = PrintToTiff(PageFile)
                        If Printed IsNot Nothing Then
                            _NonImageConverted += 1
                            If optExportImageFormatOfFiles.Checked Then SafeDelete(PageFile) Else Native = PageFile
                            PageFile = Printed
                            FileExtension = "tif"
                            IsImage = True
                        End If
                    End If
                    If Not IsImage Then Kind = FileKind(FileExtension)
                End If

                If Converted.ContainsKey(FileExtension.ToUpper) AndAlso Not (IsImage AndAlso optSkipConverterOnImageFiles.Checked) Then
                    _CurrentStage = "Converting page " & Page.ToString
                    Dim OutFormat As String = ConvertTo(FileExtension.ToUpper)
                    Dim OutFile As String = _HostInterface.GetTempFile() & "." & OutFormat.ToLower
                    If Converted(FileExtension.ToUpper).ConvertFile(PageFile, SubPage, OutFile, OutFormat) Then
                        SafeDelete(PageFile)
                        PageFile = OutFile
                        FileExtension = OutFormat.ToLower
                        IsImage = Inspector.InspectFile(PageFile, False).IsImageFile
                        Kind = If(IsImage, FileType.Image, FileKind(FileExtension))
                        _PagesConverted += 1
                    Else
                        Throw New Exception("Conversion to " & OutFormat & " failed. " & Converted(FileExtension.ToUpper).LastError)
                    End If
                End If

                If IsImage AndAlso intActiveEnhancements IsNot Nothing AndAlso intActiveEnhancements.Length > 0 Then
                    _CurrentStage = "Enhancing page " & Page.ToString
                    Dim Enhanced As Boolean = False
                    For Each Rule As Integer In intActiveEnhancements
                        If EnhanceImages(PageFile, Rule) Then Enhanced = True
                    Next
                    If Enhanced Then _PagesEnhanced += 1
                    TotalEnhanced = _TotalEnhancements
                End If

                Dim Entry As New Objects.File
                Entry.FileType = Kind
                Entry.ImageFileName = PageFile
                If Not ExportControl.UsesTempImages Then
                    _CurrentStage = "Naming page " & Page.ToString
                    DocFolder = GenerateFolder(If(optCreateMediaFolders.Checked AndAlso ExportControl.SupportsMediaFolders, MediaFolder(), ""))
                    If DocFolder Is Nothing Then Throw New Exception("The output folder could not be made.")
                    Entry.ImageFileName = NamePage(PageFile, DocFolder, DocFiles, IsImage, Entry.SubPage)
                    If Native IsNot Nothing Then
                        Dim NativeName As String = IO.Path.ChangeExtension(Entry.ImageFileName, IO.Path.GetExtension(Native))
                        SafeRename(Native, NativeName)
                        Native = NativeName
                    End If
                End If
                Entry.TextFileName = Native
                _MediaSize += New IO.FileInfo(Entry.ImageFileName).Length / 1048576.0

                If Not ExportControl.SupportFileType(Entry.FileType) Then Throw New Exception("The export takes no " & Entry.FileType.ToString & " files.")
                Files.Add(Entry)
            Catch ex As Exception
                TotalErrors += 1
                LogEvent("ERROR: Page " & Page.ToString & " of document " & ImportControl.GetDocUniqueID & ": " & ex.Message, LogLevel.ErrorOnly)
                LogException("ExportPage", "Page " & Page.ToString & " of document " & ImportControl.GetDocUniqueID & ": " & ex.Message)
                If Not optContinueOnErrors.Checked Then
                    _DocsSkippedViaError += 1
                    Return Nothing
                End If
            End Try
        Next

        ' Each image file once all its pages are in: its OCR text goes beside it, or in its place.
        If optCreateOCR.Checked Then
            For Each Image As String In Files.Where(Function(F) F.FileType = FileType.Image).Select(Function(F) F.ImageFileName).Distinct.ToList
                _CurrentStage = "OCR of " & Image
                Dim OcrFile As String = CreateOCR(Image)
                If OcrFile Is Nothing Then Continue For
                If optOnlyReleaseOcrVersion.Checked Then SafeDelete(Image)
                For i As Integer = 0 To Files.Count - 1
                    If Files(i).ImageFileName <> Image Then Continue For
                    Dim Entry As Objects.File = Files(i)
                    If optOnlyReleaseOcrVersion.Checked Then
                        Entry.ImageFileName = OcrFile
                        Entry.FileType = If(OcrFile.ToLower.EndsWith(".pdf"), FileType.PDF, FileType.Text)
                    Else
                        Entry.TextFileName = OcrFile
                    End If
                    Files(i) = Entry
                Next
            Next
        End If
        Return Files.ToArray
    End Function

    ''' <summary>
    ''' Copies one page out of the source on a thread of its own, so a copy that never ends can be
    ''' given up on a cancel. Returns the file written, which the source may have moved.
    ''' </summary>
    Private Function CopyPage(ByVal Page As Integer, ByVal PageFile As String, ByVal Version As Long) As String
        CurrentPageThreadData = New CopySourceObjectData
        CurrentPageThreadData.ImportControl = ImportControl
        CurrentPageThreadData.Page = Page
        CurrentPageThreadData.DocFilename = PageFile
        CurrentPageThreadData.FileType = FileType.Image
        CurrentPageThreadData.Version = CInt(Version)
        Dim Copier As New Thread(AddressOf CopySourceFile)
        Copier.Start()
        Dim GiveUp As Date = Now.AddMinutes(5)
        Do Until Copier.Join(100)
            If ShouldExit OrElse Now > GiveUp Then
                Copier.Abort()
                Throw New Exception("Copying the page was given up.")
            End If
        Loop
        If Not CurrentPageThreadData.RetValue Then Throw New Exception("The source did not copy the page. " & ImportControl.LastError)
        Return CurrentPageThreadData.DocFilename
    End Function

    ''' <summary>
    ''' Prints a non-image file to TIFF through the program that opens its kind; Nothing when
    ''' there is none or printing failed.
    ''' </summary>
    Private Function PrintToTiff(ByVal PageFile As String) As String
        Dim OutFile As String = _HostInterface.GetTempFile() & ".tif"
        Dim Width As Single = CSng(txtTiffPrinter_PageWidth.Value)
        Dim Height As Single = CSng(txtTiffPrinter_PageHeight.Value)
        Dim Color As Boolean = optNonImagePrinting_AllowColor.Checked
        Dim Printed As Boolean
        Select Case FileExtension
            Case "doc", "docx", "dot", "wpd", "txt"
                Printed = NonImagePrinting.PrintWordDocument(PageFile, OutFile, txtTiffPrinter.Text, True, Width, Height, Color)
            Case "xls", "xlsx", "csv"
                Printed = NonImagePrinting.PrintExcelDocument(PageFile, OutFile, txtTiffPrinter.Text, True, Width, Height, Color)
            Case "msg"
                Printed = NonImagePrinting.PrintOutlookFile(PageFile, OutFile, txtTiffPrinter.Text, True, Width, Height, Color)
            Case "rtf"
                Printed = NonImagePrinting.PrintRTF(PageFile, OutFile, txtTiffPrinter.Text, True, Width, Height, Color)
            Case "htm", "html"
                Printed = NonImagePrinting.PrintHTML(PageFile, OutFile, txtTiffPrinter.Text, True, Width, Height, Color)
            Case "pdf"
                Printed = NonImagePrinting.PrintPdf(PageFile, OutFile, txtTiffPrinter.Text, True, Width, Height, Color)
        End Select
        If Printed Then Return OutFile
        LogEvent("Could not print '" & PageFile & "' to TIFF.", LogLevel.Standard)
        Return Nothing
    End Function

    ''' <summary>
    ''' The kind of a file that is no image, told by its extension.
    ''' </summary>
    Private Function FileKind(ByVal Extension As String) As FileType
        Select Case Extension
            Case "pdf" : Return FileType.PDF
            Case "txt", "prn", "rtf" : Return FileType.Text
            Case "doc", "docx", "xls", "xlsx", "msg", "ppt", "pptx" : Return FileType.OfficeDoc
            Case "avi", "mpg", "mpeg", "mov", "wmv" : Return FileType.Video
            Case "wav", "mp3", "wma" : Return FileType.Audio
        End Select
        If optHandleUnknownTypesAsText.Checked Then Return FileType.Text
        Return FileType.Other
    End Function

    ''' <summary>
    ''' Moves a page into its folder under the name the naming parts give. A name that one page of
    ''' this document already took gathers the following image pages into that multi-page file
    ''' where the export takes such files; any other name taken counts up the duplicate counter.
    ''' </summary>
    Private Function NamePage(ByVal PageFile As String, ByVal Folder As String, ByVal DocFiles As List(Of String), ByVal IsImage As Boolean, ByRef SubPage As Integer) As String
        Dim Duplicate As Integer = 0
        Dim Target As String = Folder & FileName(Duplicate)
        If DocFiles.Contains(Target) AndAlso IsImage AndAlso FileExtension = "tif" AndAlso ExportControl.SupportsMultipageImage Then
            Dim Combined As String = _HostInterface.GetTempFile() & ".tif"
            If Not _HostInterface.CombineImages(New String() {Target, PageFile}, Combined, HostInterface.FileFormat.Tiff) Then Throw New Exception("The page could not be added to " & Target)
            SafeRename(Combined, Target)
            SafeDelete(PageFile)
            SubPage = _HostInterface.GetImagePageCount(Target) - 1
            Return Target
        End If
        Do While My.Computer.FileSystem.FileExists(Target) AndAlso Duplicate < 10000
            Dim NextTarget As String = Folder & FileName(Duplicate + 1)
            If NextTarget = Target Then Exit Do
            Duplicate += 1
            Target = NextTarget
        Loop
        SafeRename(PageFile, Target)
        DocFiles.Add(Target)
        Return Target
    End Function

    ''' <summary>
    ''' The generated file name, with the page's extension unless the naming parts end in it.
    ''' </summary>
    Private Function FileName(ByVal Duplicate As Integer) As String
        Dim Name As String = GenerateFilename(Duplicate)
        If Name Is Nothing OrElse Name.Length = 0 Then Throw New Exception("No file name could be made.")
        If Not Name.ToLower.EndsWith("." & FileExtension) Then Name &= "." & FileExtension
        Return Name
    End Function

    ''' <summary>
    ''' The values handed to the export: element 0 the document's key, then each checked export
    ''' field in list order, formatted as set, and each static value with its tokens filled in.
    ''' </summary>
    Private Function BuildIndexes(ByVal DocID As String, ByVal Values() As String, ByVal Files() As Objects.File) As FieldFormat()
        Dim Indexes As New List(Of FieldFormat)
        Dim Key As New FieldFormat
        Key.Name = "DocUniqueID"
        Key.Value = DocID
        Indexes.Add(Key)
        For Each Item As Object In lstExportFields.CheckedItems
            Dim Name As String = Item.ToString
            Dim Index As New FieldFormat
            If Name.StartsWith(Chr(250) & "StaticValue:") Then
                Dim Value As String = Name.Split(New Char() {":"c}, 3)(2)
                Index.Name = Name
                Index.Value = StaticValue(Value, DocID, Files)
                Index.FieldLength = CShort(Math.Min(Short.MaxValue, CStr(Index.Value).Length))
            Else
                For j As Integer = 0 To SourceFields.Length - 1
                    If SourceFields(j).Name = Name Then
                        Index = SourceFields(j)
                        Index.Value = If(Values IsNot Nothing AndAlso j < Values.Length, "" & Values(j), "")
                        Exit For
                    End If
                Next
                Index.Name = Name
                If colFieldFormatting.Contains(Name) Then Index.Value = FormatValue(CStr(Index.Value), CType(colFieldFormatting(Name), IndexFieldFormat))
                If Index.Value Is Nothing Then Index.Value = ""
            End If
            Indexes.Add(Index)
        Next
        Return Indexes.ToArray
    End Function

    ''' <summary>
    ''' Fills the tokens a static value may hold.
    ''' </summary>
    Private Function StaticValue(ByVal Value As String, ByVal DocID As String, ByVal Files() As Objects.File) As String
        Value = Value.Replace("{%NOW%}", Now.ToString)
        Value = Value.Replace("{%JULIANDATE%}", Date2Julian(Now).ToString)
        Value = Value.Replace("{%USERNAME%}", Environment.UserName)
        Value = Value.Replace("{%COMPUTERNAME%}", Environment.MachineName)
        Value = Value.Replace("{%DOCID%}", DocID)
        Value = Value.Replace("{%RECORDNUMBER%}", intResultCount.ToString)
        Value = Value.Replace("{%FILENAME%}", If(Files.Length > 0, Files(0).ImageFileName, ""))
        Value = Value.Replace("{%OCRFILENAME%}", If(Files.Length > 0, Files(0).TextFileName, ""))
        Return Value
    End Function

    ''' <summary>
    ''' Sets a field of the open document in the source, keeping its former value in the history.
    ''' </summary>
    Private Sub UpdateSourceField(ByVal FieldName As String, ByVal NewValue As Object)
        For j As Integer = 0 To SourceFields.Length - 1
            If SourceFields(j).Name <> FieldName Then Continue For
            If ImportControl.SetFieldValue(FieldName, "" & NewValue) Then
                If optStoreHistory.Checked AndAlso DocHistory IsNot Nothing Then DocHistory.StoreIndexChange(ImportControl.GetDocUniqueID, SourceFields(j))
                SourceFields(j).Value = NewValue
            Else
                LogEvent("ERROR: Could not set source field '" & FieldName & "'. " & ImportControl.LastError, LogLevel.ErrorOnly)
            End If
            Exit Sub
        Next
        LogEvent("ERROR: The source has no field '" & FieldName & "' to set.", LogLevel.ErrorOnly)
    End Sub

    Private Sub ExportControl_UpdateIndex(ByVal FieldName As String, ByVal NewValue As Object) Handles ExportControl.UpdateIndex
        UpdateSourceField(FieldName, NewValue)
    End Sub

    Private Sub ExportControl_CancelExport(ByVal Reason As String) Handles ExportControl.CancelExport
        LogEvent("The export plug-in ended the export. Reason: " & Reason, LogLevel.Standard)
        ShouldExit = True
    End Sub

    Private Sub ExportControl_LogEvent(ByVal Message As String) Handles ExportControl.LogEvent
        LogEvent(Message, LogLevel.Standard)
    End Sub

    Private Sub ImportControl_LogEvent(ByRef Message As String) Handles ImportControl.LogEvent
        LogEvent(Message, LogLevel.Standard)
    End Sub

End Class
