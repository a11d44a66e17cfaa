' Runs OCR on an image file and writes the recognized result as one file next to the source, with
' the extension typed in txtOcrExtension. The source is first split into per-page TIFF files; when
' no pages come back, the whole file is recognized in one pass. Each page goes through a single
' FnEngine and is exported to its own temp file. The first page's export becomes the output, and
' later pages are merged into it: PDF pages are imported with PdfSharp, and text-like formats are
' appended as text. The split page files are deleted and the engine is released on every exit
' path.
#Region "Imports"

Imports System
Imports System.IO
Imports System.Diagnostics
Imports System.Text
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports System.Collections
Imports MigrationMaster

Imports FnEngineLib

#End Region


Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

#Region "  CreateOCR  "

    ''' <summary>
    ''' Returns the output path, even if some pages failed, or Nothing when setup or the unsplit run
    ''' throws. Filename must contain a dot, and the OCR text boxes must hold values in the forms
    ''' parsed below.
    ''' </summary>
    Private Function CreateOCR(ByVal Filename As String) As String
        Dim oEngine As FnEngine

        Dim sFileNames() As String
        Dim sOCR_File As String
        Dim pdfFinalDestination As PdfSharp.Pdf.PdfDocument
        Dim pdfTemp As PdfSharp.Pdf.PdfDocument
        Dim sTemp_OCR_File As String
        Dim sMergedPDF_File As String

        Dim sPageFile As String

        Dim ex As Exception
        Dim lPageNumber As Integer
        Dim strFile() As String
        Dim iFN_current As Integer
        Dim iFN_append As Integer
        Dim sReadText As String

        Try
            LogEvent("Starting OCR process of file.", LogLevel.Standard)

            ' LastIndexOf gives the position of the last dot. For example, "C:\scan\doc.tif" has
            ' its dot at 11, which gives "C:\scan\doc". A name with no dot gives -1, so Substring
            ' throws and the outer Catch returns Nothing.
            sOCR_File = Filename.Substring(0, Filename.LastIndexOf("."))
            sOCR_File &= txtOcrExtension.Text
            ' An output left by an earlier run is removed, so the first page starts a new file.
            If My.Computer.FileSystem.FileExists(sOCR_File) = True Then My.Computer.FileSystem.DeleteFile(sOCR_File)
            ' The temp name is the process ID plus eight random digits. For example, with
            ' ProcessID 1234 and Rnd() returning 0.5, the name is TempFolder &
            ' "1234.50000000.temp". A file left under that name is deleted so the export starts
            ' empty.
            sTemp_OCR_File = TempFolder & ProcessID.ToString & "." & Format(Rnd() * 100000000, "00000000") & ".temp"
            If My.Computer.FileSystem.FileExists(sTemp_OCR_File) = True Then My.Computer.FileSystem.DeleteFile(sTemp_OCR_File)

            ' One engine serves every page, so the settings below are set once and apply to each
            ' AnalyzeRecognize call.
            oEngine = New FnEngineClass
            With oEngine
                .ShowErrorMessages = False

                ' The page file list comes back in sFileNames. When it is Nothing or empty, the If
                ' below takes the single-pass branch.
                _HostInterface.SplitImage(Filename, sFileNames, MigrationMaster.HostInterface.FileFormat.Tiff)
                ' The If operator keeps the log line from touching Length on a Nothing array.
                LogEvent("   Splitting of file created " & If(sFileNames Is Nothing, 0, sFileNames.Length).ToString & " files.", LogLevel.Debugging)

                ' Machine print unless the chosen source format says otherwise.
                .TextType = TEXT_TYPE.TEXT_MACHINEPRINTED
                ' Matching is done on the lowercased text against these exact spellings. Any other
                ' value keeps the machine-print default, and "type-o-writter" sets that same value
                ' again.
                Select Case txtOcr_SourceFormat.Text.ToLower
                    Case "standard" : .TextType = TEXT_TYPE.TEXT_REGULAR

                    Case "handwritting" : .TextType = TEXT_TYPE.TEXT_SCRIPT
                    Case "type-o-writter" : .TextType = TEXT_TYPE.TEXT_MACHINEPRINTED
                    Case "dot matrix" : .TextType = TEXT_TYPE.TEXT_DOT_MATRIX
                End Select

                ' The language code is the text before the first comma, the engine's own number
                ' for the language named after it; for example, "14,English" selects English. Text
                ' without a comma makes Substring throw, which ends the whole run through the outer
                ' Catch.
                .RecognitionLanguage = CType(CInt(txtOcr_Language.Text.Substring(0, txtOcr_Language.Text.IndexOf(","))), RECOGNITION_LANGUAGE)
                .LayoutType = PAGE_LAYOUT_TYPE.PLT_COLUMN
                .EmptyLineBetweenParagraphs = True
                .ShowErrorMessages = False

                .ScanMultipage = True
                .DetectPageOrientation = True
                .KeepPictures = optOcr_KeepImages.Checked

                ' Counts the pages tried so far, starting at zero. It is used only in the failure
                ' messages.
                lPageNumber = 0

                If sFileNames Is Nothing OrElse sFileNames.Length = 0 Then
                    ' ========================================================================================
                    '	The Document could not be split into sub-files
                    ' ========================================================================================
                    LogEvent("Starting OCR of file: " & Filename, LogLevel.Debugging)
                    .ImageFileName = Filename
                    ' The same engine settings are used in the per-page loop, so both paths
                    ' recognize alike.
                    .AppendToEnd = True
                    .AnalyzeRecognize()

                    ' The upper-cased format text chooses the export. A value that matches no case
                    ' writes no temp file, so the CopyFile below throws and the outer Catch
                    ' returns Nothing.
                    Select Case txtOcr_OutputFormat.Text.ToUpper
                        Case "BIF" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_BIF)
                        Case "CSV" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_CSV)
                        Case "CSV - DOS" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_CSV_DOS)
                        Case "CSV - UNICODE" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_CSV_UNICODE)
                        Case "DBF" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_DBASE)
                        Case "HTML" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_HTML_30)
                        Case "RTF" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_RTF)
                        Case "TEXT - DOS" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_TEXT_DOS)
                        Case "TEXT - WINDOWS" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_TEXT_WINDOWS)
                        Case "TEXT - UNICODE" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_TEXT_UNICODE)
                        Case "PDF" : .ExportToPDF(sTemp_OCR_File)
                    End Select

                    ' The loaded image is released before the temp file is moved into place.
                    If .ImageFileName <> "" Then
                        .ClearImage()
                        .ImageFileName = ""
                    End If

                    ' Copy followed by delete moves the single export into the output name.
                    My.Computer.FileSystem.CopyFile(sTemp_OCR_File, sOCR_File)
                    My.Computer.FileSystem.DeleteFile(sTemp_OCR_File)
                Else
                    ' ========================================================================================
                    '	The Document was split into sub-files to be OCR'ed
                    ' ========================================================================================

                    For Each sPageFile In sFileNames
                        ' Each page is handled alone: recognize, export to a fresh temp file, then
                        ' either start the output or merge into it.
                        LogEvent("Starting OCR of file: " & sPageFile, LogLevel.Debugging)

                        ' ==========================================================
                        ' 	OCR This Page
                        ' ==========================================================
                        sTemp_OCR_File = TempFolder & ProcessID.ToString & "." & Format(Rnd() * 100000000, "00000000") & ".temp"
                        ' A new temp name is made for every page, replacing the one made before
                        ' the split, so pages never share an export file.
                        If My.Computer.FileSystem.FileExists(sTemp_OCR_File) = True Then My.Computer.FileSystem.DeleteFile(sTemp_OCR_File)

                        ' A failure anywhere in this page is caught at the bottom of the loop. It
                        ' is logged and the loop moves on, so one bad page does not stop the rest.
                        Try
                            .ImageFileName = sPageFile
                            .AppendToEnd = True
                            .AnalyzeRecognize()

                            Select Case txtOcr_OutputFormat.Text.ToUpper
                                Case "BIF" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_BIF)
                                Case "CSV" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_CSV)
                                Case "CSV - DOS" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_CSV_DOS)
                                Case "CSV - UNICODE" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_CSV_UNICODE)
                                Case "DBF" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_DBASE)
                                Case "HTML" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_HTML_30)
                                Case "RTF" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_RTF)
                                Case "TEXT - DOS" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_TEXT_DOS)
                                Case "TEXT - WINDOWS" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_TEXT_WINDOWS)
                                Case "TEXT - UNICODE" : .Export(sTemp_OCR_File, EXPORT_FILE_FORMAT.FF_TEXT_UNICODE)
                                Case "PDF" : .ExportToPDF(sTemp_OCR_File)
                            End Select

                            Try
                                ' A failure while releasing the image only goes to debug output,
                                ' so the page's export is still merged.
                                If .ImageFileName <> "" Then
                                    .ClearImage()
                                    .ImageFileName = ""
                                End If

                            Catch ex
                                Debug.WriteLine("  Exception in CreateOCR(). Description=" & ex.Message)
                            End Try

                            ' The output was deleted at the start, so the first page that gets
                            ' here takes the Else branch and becomes the output. Every later page
                            ' is merged into it.
                            If My.Computer.FileSystem.FileExists(sOCR_File) = True Then
                                LogEvent("~~ Combining page to file '" & sOCR_File & "'.", LogLevel.Debugging)

                                Try
                                    Select Case txtOcr_OutputFormat.Text.ToUpper
                                        Case "PDF"
                                            ReDim strFile(2)
                                            Try
                                                ' The merge is saved to a separate temp file, so the
                                                ' current output stays whole until a merged copy
                                                ' exists.
                                                sMergedPDF_File = TempFolder & ProcessID.ToString & "." & Format(Rnd() * 100000000, "00000000") & ".temp"
                                                If My.Computer.FileSystem.FileExists(sMergedPDF_File) = True Then My.Computer.FileSystem.DeleteFile(sMergedPDF_File)

                                                Try
                                                    Try
                                                        ' The output is opened for modification and the page
                                                        ' export in Import mode, because PdfSharp copies
                                                        ' pages only from documents opened for import. If
                                                        ' this open fails, the error is only logged, and the
                                                        ' merge then fails in the Catch below.
                                                        pdfFinalDestination = PdfSharp.Pdf.IO.PdfReader.Open(sOCR_File, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Modify)
                                                    Catch ex
                                                        LogException("OCR Page", "Can not append pdf of for document.")
                                                    End Try
                                                    pdfTemp = PdfSharp.Pdf.IO.PdfReader.Open(sTemp_OCR_File, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)

                                                    Dim iPageID As Short
                                                    ' Every page of the page's export is appended in
                                                    ' order, since one image page can produce more than
                                                    ' one PDF page.
                                                    For iPageID = 0 To (pdfTemp.PageCount - 1)
                                                        If pdfTemp.Pages(iPageID).Elements.ContainsKey("/Rotate") Then
                                                            Dim iRotation As Integer = pdfTemp.Pages(iPageID).Elements.GetInteger("/Rotate")
                                                            Debug.WriteLine("      OCR PDF Rotation = " & iRotation.ToString & ", Orientation = " & pdfTemp.Pages(iPageID).Orientation.ToString)
                                                            Debug.WriteLine("      OCR PDF Size = " & pdfTemp.Pages(iPageID).Width.Point.ToString & " x " & pdfTemp.Pages(iPageID).Height.Point)
                                                            ' A page reported as landscape with /Rotate 270 but
                                                            ' narrower than tall is turned back to portrait with
                                                            ' -90 rotation, and its sides are swapped. For
                                                            ' example, 612 x 792 points becomes 792 wide by 612
                                                            ' high.
                                                            If pdfTemp.Pages(iPageID).Orientation = PdfSharp.PageOrientation.Landscape And iRotation = 270 Then
                                                                Dim iWidth As Int32 = pdfTemp.Pages(iPageID).Width.Point
                                                                Dim iHeight As Int32 = pdfTemp.Pages(iPageID).Height.Point

                                                                If iWidth < iHeight Then
                                                                    Debug.WriteLine("                     --- Fixing this page")
                                                                    pdfTemp.Pages(iPageID).Orientation = PdfSharp.PageOrientation.Portrait
                                                                    pdfTemp.Pages(iPageID).Rotate = -90

                                                                    pdfTemp.Pages(iPageID).Width = iHeight
                                                                    pdfTemp.Pages(iPageID).Height = iWidth
                                                                End If
                                                            End If
                                                        End If
                                                        pdfFinalDestination.AddPage(pdfTemp.Pages(iPageID))
                                                    Next
                                                    ' The result is saved under the merged temp name and
                                                    ' not over the output, which is still open as the
                                                    ' source.
                                                    pdfFinalDestination.Save(sMergedPDF_File)
                                                    pdfFinalDestination.Close()

                                                Catch ex
                                                    ' Any merge failure is logged here, with both file
                                                    ' names and the stack, at debugging level only. The
                                                    ' code then goes on to delete temps without
                                                    ' replacing the output.
                                                    Dim ssLog As New System.Text.StringBuilder(10)
                                                    ssLog.Append(" * Could not combine Non-Image PDF files from [")
                                                    ssLog.Append(sTemp_OCR_File)
                                                    ssLog.Append("] into [")
                                                    ssLog.Append(sOCR_File)
                                                    ssLog.Append("]. Description = ")
                                                    ssLog.AppendLine(ex.Message)
                                                    ssLog.Append(ex.StackTrace)

                                                    LogEvent(ssLog.ToString, LogLevel.Debugging)
                                                Finally
                                                    ' Both documents are disposed whether the merge
                                                    ' succeeded or threw.
                                                    If Not pdfFinalDestination Is Nothing Then pdfFinalDestination.Dispose()
                                                    If Not pdfTemp Is Nothing Then pdfTemp.Dispose()
                                                End Try

                                                ' The page's PDF export is no longer needed once its
                                                ' pages have been copied or the merge has failed.
                                                SafeDelete(sTemp_OCR_File)

                                                ' The old output is removed so the merged temp file
                                                ' can take its name. When combining failed there is
                                                ' no merged file, and the old output stays.
                                                If System.IO.File.Exists(sMergedPDF_File) = True Then My.Computer.FileSystem.DeleteFile(sOCR_File)
                                                ' After the rename, anything still under the merged
                                                ' temp name is removed, so no merged temp outlives
                                                ' this page.
                                                SafeRename(sMergedPDF_File, sOCR_File)
                                                SafeDelete(sMergedPDF_File)
                                            Catch ex
                                                LogEvent("Error combining PDF pages. Error: " & ex.Message & ControlChars.NewLine & "Stack:" & ControlChars.NewLine & ex.StackTrace, LogLevel.ErrorOnly)
                                                ' When the outer PDF step throws, any half-written
                                                ' merged file is removed. The output is left as it
                                                ' was before this page.
                                                If My.Computer.FileSystem.FileExists(sMergedPDF_File) = True Then My.Computer.FileSystem.DeleteFile(sMergedPDF_File)
                                            Finally
                                                ' This is cleared so a later page always builds a
                                                ' new merged file name.
                                                sMergedPDF_File = Nothing
                                            End Try

                                        ' For these formats the page's export is never merged. It
                                        ' is only deleted after the Try, so the output holds just
                                        ' the first page's result.
                                        Case "BIF", "DBF", "HTML", "RTF"
                                            ' ==========================================================================
                                            '		Do NOT add the new OCR Pages to the end of the file.  This append 
                                            ' 		operation will damage the File Format.
                                            ' ==========================================================================
                                        Case Else
                                            'Append to End

                                            ' ==========================================================
                                            ' 	Combine the Pages onto the OCR File
                                            ' ==========================================================
                                            sReadText = New String(vbNullChar, FileLen(sTemp_OCR_File)) 'allocate 
                                            ' The page text is read in the encoding its byte-order
                                            ' mark names, or byte for byte (Latin-1) without one,
                                            ' and appended to the output in that same encoding.
                                            Dim objSR As StreamReader = New StreamReader(sTemp_OCR_File, Encoding.GetEncoding(28591), True)
                                            sReadText = objSR.ReadToEnd()
                                            ' CurrentEncoding is read after ReadToEnd because the
                                            ' reader settles the encoding only once it has read
                                            ' the start of the file.
                                            Dim PageEncoding As Encoding = objSR.CurrentEncoding
                                            objSR.Close()
                                            objSR.Dispose()

                                            ' The output already has content, so the writer opens
                                            ' at its end with append set to True and writes no
                                            ' byte-order mark. The page text then continues the
                                            ' existing file.
                                            Dim objSW As StreamWriter = New StreamWriter(sOCR_File, True, PageEncoding)
                                            objSW.Write(sReadText)
                                            objSW.Close()
                                            objSW.Dispose()

                                    End Select

                                Catch ex
                                    ' A failed merge ends the whole function. It returns the
                                    ' output as built so far and skips the pages that remain. The
                                    ' outer Finally still deletes the split files and releases the
                                    ' engine.
                                    LogEvent("Failed to append OCR to file '" & sOCR_File & "'. Error: " & ex.Message & ControlChars.NewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
                                    CreateOCR = sOCR_File
                                    Exit Function
                                Finally
                                    ' These are cleared after every merge attempt, whether it
                                    ' succeeded or failed.
                                    iFN_current = 0
                                    iFN_append = 0
                                    sReadText = Nothing
                                End Try

                            Else
                                ' This first page's export becomes the output by a copy followed
                                ' by deleting the temp file.
                                My.Computer.FileSystem.CopyFile(sTemp_OCR_File, sOCR_File)
                                My.Computer.FileSystem.DeleteFile(sTemp_OCR_File)
                            End If

                        Catch ex
                            ' lPageNumber starts at zero, so a failure on the first page is
                            ' reported as page 0.
                            LogException("CreateOCR", "Failed to OCR Page " & lPageNumber.ToString & " of file " & Filename & ".  Error= " & ex.Message)
                            LogEvent("Failed to OCR Page " & lPageNumber.ToString & " of file [" & Filename & "]. Error: " & ex.Message & ControlChars.NewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
                        End Try

                        ' The page temp file is removed on every path. After a move or a PDF merge
                        ' it may already be gone.
                        SafeDelete(sTemp_OCR_File)

                        lPageNumber += 1
                        ' StopGuiLock runs after each page, and then ShouldExit is checked.
                        ' Stopping early keeps the pages merged so far, and the function returns
                        ' that output below.
                        StopGuiLock()
                        If ShouldExit = True Then
                            Exit For
                        End If
                    Next
                End If
            End With
            ' This is reached after the single pass, or when the page loop ends normally or is
            ' stopped early.
            CreateOCR = sOCR_File

        Catch ex
            LogEvent("Failed to OCR file '" & Filename & "'. Error: " & ex.Message, LogLevel.Standard)
            ' Nothing signals that no usable output path was produced. Any partly written output
            ' file is not removed.
            CreateOCR = Nothing
        Finally
            Try
                ' Every split page file that still exists is deleted, whether the run succeeded,
                ' failed, or left early. A failure here is logged and does not change the return
                ' value.
                If sFileNames IsNot Nothing Then
                    For Each sAddFile As String In sFileNames
                        If sAddFile IsNot Nothing _
                                AndAlso My.Computer.FileSystem.FileExists(sAddFile) = True Then
                            Kill(sAddFile)
                        End If
                    Next
                End If
            Catch ex
                LogEvent("Error deleting temp OCR files. Error: " & ex.Message & ControlChars.NewLine & "Stack: " & ControlChars.NewLine & ex.StackTrace, LogLevel.Standard)
            End Try
            ' These resets and the UnloadObject calls run on every exit path, including the early
            ' Exit Function after a failed merge.
            sOCR_File = Nothing
            sTemp_OCR_File = Nothing
            lPageNumber = Nothing
            UnloadObject(sFileNames)
            UnloadObject(oEngine)
        End Try

    End Function

#End Region

End Class
