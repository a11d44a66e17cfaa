' Converts a document into a TIFF file by printing it to a virtual TIFF printer, with one function
' for each input kind: Word, Excel, Outlook item, RTF, HTML and PDF. Each print function first
' makes the target printer the user's default through the registry. It then writes the printer's
' settings script to the temp folder, which names the output folder and base name, and deletes any
' stale output. Next it hands the file to a printing host: an Office COM object, a rich text box,
' a browser control or a PDF viewer process. Finally it polls until the output file exists and can
' be opened exclusively, or a timeout passes, and reports whether the file exists. The registry
' value and the single settings file are shared by every call, so two conversions running at once
' would overwrite each other's target.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports Microsoft.Win32
Imports MigrationMaster

Module NonImagePrinting

#Region "Declares"
    Private Declare Function BlockInput Lib "user32" (ByVal fBlock As Long) As Long
    ''' <summary>
    ''' Name of the settings script written to the temp folder; SetupPeernet also picks the script
    ''' layout from it, so the default "PNTIF9S.INI" gives version 9 and the long layout. Changing
    ''' it changes both the file the printer reads and the format written.
    ''' </summary>
    Public PeerNetINIFilename As String = "PNTIF9S.INI"


#End Region

#Region "Helper Functions"

    ''' <summary>
    ''' Returns True only when the output file exists after printing. If Documents.Open returns
    ''' Nothing, no Return is reached and the function yields the default False. bFitToPage is
    ''' accepted but not read here.
    ''' </summary>
    Public Function PrintWordDocument(ByVal strFilePath As String, ByVal OutFilename As String, ByVal PrinterName As String, Optional ByVal bFitToPage As Boolean = True, Optional ByVal PageWidth As Single = 8.5, Optional ByVal PageHeight As Single = 11, Optional AllowColor As Boolean = True) As Boolean
        Dim objWord As Object
        Dim objDoc As Object
        ' Large documents can take a long time to render, so this loop allows up to 90 minutes,
        ' unlike the 60-second limits used for Outlook, RTF and HTML.
        Dim dtTimeOut As Date = Now.AddMinutes(90)

        ' The default printer and the settings script must both be in place before PrintOut,
        ' because the printer reads the output path from the script when the job runs.
        SetPrinter(PrinterName)
        SetupPeernet(OutFilename, PageWidth, PageHeight, AllowColor)

        ' Old output is removed so that the existence check after printing reflects only this job.
        If My.Computer.FileSystem.FileExists(OutFilename) Then
            My.Computer.FileSystem.DeleteFile(OutFilename)
        End If

        Try
            ' Late-bound COM: every member call below is resolved at run time, so a misspelled
            ' member fails only when reached, and the failure lands in the Catch.
            objWord = CreateObject("Word.Application")
            ' The third positional argument of Documents.Open is ReadOnly, so the source file is
            ' never locked for writing or saved over.
            objDoc = objWord.Documents.Open(strFilePath, , 1)

            If Not objDoc Is Nothing Then
                objWord.ActivePrinter = PrinterName
                ' Background printing is turned off, so PrintOut returns only once Word has handed
                ' the job to the spooler.
                objWord.PrintOut(False)

                ' FileInUse reports True for a missing file, so this single condition waits first
                ' for the printer to create the file and then for it to release it.
                Do While FileInUse(OutFilename) And dtTimeOut > Now
                    System.Windows.Forms.Application.DoEvents()
                Loop

                ' The existence check runs before the Finally block closes Word, so quitting Word
                ' cannot affect the result.
                Return My.Computer.FileSystem.FileExists(OutFilename)
            End If

        Catch ex As Exception
            ' Any COM or file error becomes a plain False with nothing logged, unlike the RTF,
            ' HTML and PDF paths.
            Return False
        Finally
            ' Close and Quit share one Try, so if Close throws (for instance on an object that was
            ' never created), Quit is skipped and the error is discarded.
            Try
                objDoc.Close()
                objWord.Quit()
            Catch ex As Exception

            End Try
            objDoc = Nothing
            objWord = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Follows the same sequence as PrintWordDocument with Excel's object model: set the printer,
    ''' write the settings, delete old output, print, then wait up to 90 minutes for a finished
    ''' file.
    ''' </summary>
    Public Function PrintExcelDocument(ByVal strFilePath As String, ByVal OutFilename As String, ByVal PrinterName As String, Optional ByVal bFitToPage As Boolean = True, Optional ByVal PageWidth As Single = 8.5, Optional ByVal PageHeight As Single = 11, Optional AllowColor As Boolean = True) As Boolean
        Dim objWorkbook As Object
        Dim objExcel As Object
        Dim dtTimeOut As Date = Now.AddMinutes(90)

        SetPrinter(PrinterName)
        SetupPeernet(OutFilename, PageWidth, PageHeight, AllowColor)

        If My.Computer.FileSystem.FileExists(OutFilename) Then
            My.Computer.FileSystem.DeleteFile(OutFilename)
        End If

        Try
            objExcel = CreateObject("Excel.Application")
            ' The third positional argument of Workbooks.Open is ReadOnly, which keeps the source
            ' workbook unmodified.
            objWorkbook = objExcel.Workbooks.Open(strFilePath, , 1)

            If Not objWorkbook Is Nothing Then
                objWorkbook.ActivePrinter = PrinterName
                objWorkbook.PrintOut(False)

                ' As in the Word path, a missing output file counts as in use, so the loop covers
                ' both creation and release.
                Do While FileInUse(OutFilename) And dtTimeOut > Now
                    System.Windows.Forms.Application.DoEvents()
                Loop

                Return My.Computer.FileSystem.FileExists(OutFilename)
            End If

        Catch ex As Exception
            Return False
        Finally
            Try
                ' Any failure in Close stops Quit from running; all errors here are swallowed so
                ' the function's result is preserved.
                objWorkbook.Close()
                objExcel.Quit()
            Catch ex As Exception

            End Try
            objWorkbook = Nothing
            objExcel = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Opens the file as a new Outlook item built from it, prints it, and waits up to 60 seconds
    ''' for the output. No ActivePrinter is set, so the job goes to the default printer written by
    ''' SetPrinter.
    ''' </summary>
    Public Function PrintOutlookFile(ByVal strFilePath As String, ByVal OutFilename As String, ByVal PrinterName As String, Optional ByVal bFitToPage As Boolean = True, Optional ByVal PageWidth As Single = 8.5, Optional ByVal PageHeight As Single = 11, Optional AllowColor As Boolean = True) As Boolean
        Dim objOutlook As Object
        Dim objItem As Object
        Dim dtTimeOut As Date = Now.AddSeconds(60)

        SetPrinter(PrinterName)
        SetupPeernet(OutFilename, PageWidth, PageHeight, AllowColor)

        If My.Computer.FileSystem.FileExists(OutFilename) Then
            My.Computer.FileSystem.DeleteFile(OutFilename)
        End If

        Try
            objOutlook = CreateObject("Outlook.Application")
            ' CreateItemFromTemplate builds a new item from the file's contents rather than
            ' opening the file itself.
            objItem = objOutlook.CreateItemFromTemplate(strFilePath)

            If Not objItem Is Nothing Then
                objItem.PrintOut()

                ' The loop ends only when the file exists and is no longer locked, or when 60
                ' seconds have passed. This is the same test the Word loop gets through
                ' FileInUse's missing-file rule, written out explicitly.
                Do While Not (My.Computer.FileSystem.FileExists(OutFilename) AndAlso FileInUse(OutFilename) = False) And dtTimeOut > Now
                    System.Windows.Forms.Application.DoEvents()
                Loop

                Return My.Computer.FileSystem.FileExists(OutFilename)
            End If

        Catch ex As Exception
            Return False
        Finally
            Try
                objItem.Close()
                objOutlook.Quit()
            Catch ex As Exception

            End Try

            objItem = Nothing
            objOutlook = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Prints a rich text file through RichTextBoxEx and waits up to 60 seconds for the output
    ''' file. Failures are logged at standard level and returned as False.
    ''' </summary>
    Public Function PrintRTF(ByVal strFilePath As String, ByVal OutFilename As String, ByVal PrinterName As String, Optional ByVal bFitToPage As Boolean = True, Optional ByVal PageWidth As Single = 8.5, Optional ByVal PageHeight As Single = 11, Optional AllowColor As Boolean = True) As Boolean
        Dim rtb As RichTextBoxEx
        Dim dtTimeOut As Date = Now.AddSeconds(60)

        SetPrinter(PrinterName)
        SetupPeernet(OutFilename, PageWidth, PageHeight, AllowColor)

        If My.Computer.FileSystem.FileExists(OutFilename) Then
            My.Computer.FileSystem.DeleteFile(OutFilename)
        End If

        Try
            rtb = New RichTextBoxEx
            With rtb
                .LoadFile(strFilePath)
                ' The print goes to the default printer, so the earlier SetPrinter call decides
                ' where the job lands.
                .PrintRTF()
            End With

            Do While Not (My.Computer.FileSystem.FileExists(OutFilename) AndAlso FileInUse(OutFilename) = False) And dtTimeOut > Now
                System.Windows.Forms.Application.DoEvents()
            Loop

            Return My.Computer.FileSystem.FileExists(OutFilename)

        Catch ex As Exception
            clsStartup.LogEvent("ERROR: Failed to print RTF file. Description: " & ex.Message, clsStartup.LogLevel.Standard)
            Return False
        Finally
            ' The control is released in every case, including when LoadFile throws before
            ' anything is printed.
            UnloadObject(rtb)
        End Try
    End Function


    ''' <summary>
    ''' Loads the file in WebBrowserEx, prints it to the default printer, and polls up to 60 seconds
    ''' for a finished output file. The result is whether the file exists once the wait ends.
    ''' </summary>
    Public Function PrintHTML(ByVal strFilePath As String, ByVal OutFilename As String, ByVal PrinterName As String, Optional ByVal bFitToPage As Boolean = True, Optional ByVal PageWidth As Single = 8.5, Optional ByVal PageHeight As Single = 11, Optional AllowColor As Boolean = True) As Boolean
        Dim wbHTML As WebBrowserEx
        Dim dtTimeOut As Date = Now.AddSeconds(60)

        SetPrinter(PrinterName)
        SetupPeernet(OutFilename, PageWidth, PageHeight, AllowColor)

        If My.Computer.FileSystem.FileExists(OutFilename) Then
            My.Computer.FileSystem.DeleteFile(OutFilename)
        End If

        Try
            wbHTML = New WebBrowserEx
            With wbHTML
                .Navigate(strFilePath)
                .Print()
            End With

            ' The wait test uses FileHelpers.FileExists while the returned result uses
            ' My.Computer.FileSystem.FileExists; both are asked the same question about the same
            ' path.
            Do While Not (FileHelpers.FileExists(OutFilename) AndAlso FileInUse(OutFilename) = False) And dtTimeOut > Now
                System.Windows.Forms.Application.DoEvents()
            Loop

            Return My.Computer.FileSystem.FileExists(OutFilename)

        Catch ex As Exception
            clsStartup.LogEvent("ERROR: Failed to print RTF file. Description: " & ex.Message, clsStartup.LogLevel.Standard)
            Return False
        Finally
            UnloadObject(wbHTML)
        End Try
    End Function


    ''' <summary>
    ''' Prints a PDF through an external viewer process and makes up to five attempts. An attempt
    ''' counts as spooled when the printer's queue count differs from its count before the viewer
    ''' started. If it does not, the code allows a 20-second grace period and then retries. Once
    ''' spooling is seen, it waits up to 30 minutes for the output file to be released and returns
    ''' whether it exists.
    ''' </summary>
    Public Function PrintPdf(ByVal Filename As String, OutFilename As String, ByVal PrinterName As String, Optional ByVal bFitToPage As Boolean = True, Optional ByVal PageWidth As Single = 8.5, Optional ByVal PageHeight As Single = 11, Optional AllowColor As Boolean = True) As Boolean
        Dim intStartCount As Integer
        Dim dtTimeOut As Date = Now.AddSeconds(60)
        Dim bSuccess As Boolean
        Dim objSumatraProcess As Process
        Dim intLoopCount As Integer

        clsStartup.LogEvent("DEBUG: PrintPDF Called.", clsStartup.LogLevel.Debugging)
        ' Counts the attempts left. The check at the top of the loop returns False once it reaches
        ' zero, so at most five print runs happen.
        intLoopCount = 5

        clsStartup.LogEvent("DEBUG:    Setting current printer: " & PrinterName, clsStartup.LogLevel.Debugging)
        SetPrinter(PrinterName)
        clsStartup.LogEvent("DEBUG:    Setting up Tiff Printer", clsStartup.LogLevel.Debugging)
        SetupPeernet(OutFilename, PageWidth, PageHeight, AllowColor)

        If My.Computer.FileSystem.FileExists(OutFilename) Then
            clsStartup.LogEvent("DEBUG:    Deleting existing OutFile: " & OutFilename, clsStartup.LogLevel.Debugging)
            My.Computer.FileSystem.DeleteFile(OutFilename)
        End If

        Do
            ' clsStartup.ShouldExit is checked before each attempt, so a shutdown request stops
            ' further retries and returns False.
            If clsStartup.ShouldExit Or intLoopCount = 0 Then
                Return False
            Else
                intLoopCount -= 1
            End If

            objSumatraProcess = New Process
            Try
                'We will use sumatrapdf to convert the pdf file to tiff. 
                With objSumatraProcess
                    'Setup the printer to print to...
                    .StartInfo.Arguments = "-print-to """ & PrinterName & """ """ & Filename & """ -exit-on-print"
                    ' The viewer must sit in the application's own directory; the path is built
                    ' from that folder with any trailing backslash removed first.
                    .StartInfo.FileName = My.Application.Info.DirectoryPath.TrimEnd("\") & "\sumatrapdf.exe"
                    .StartInfo.WindowStyle = ProcessWindowStyle.Hidden

                    ' The baseline count is taken just before the viewer starts, so any later
                    ' difference is credited to this job. If the printer cannot be queried, the
                    ' count is -1 both here and afterward, which reads as "not spooled" and leads
                    ' to a retry.
                    intStartCount = GetPrinterJobCount(PrinterName)
                    clsStartup.LogEvent("DEBUG:    Getting printer job count: " & intStartCount.ToString, clsStartup.LogLevel.Debugging)
                    clsStartup.LogEvent("DEBUG:    Starting converter: " & objSumatraProcess.StartInfo.Arguments, clsStartup.LogLevel.Debugging)
                    objSumatraProcess.Start()
                    ' The half-second pause gives the started process time to settle before its Id
                    ' is read for the log line.
                    System.Threading.Thread.Sleep(500)
                    clsStartup.LogEvent("DEBUG:    Thread started. ID: " & objSumatraProcess.Id.ToString, clsStartup.LogLevel.Debugging)
                End With

                ' A viewer that hasn't exited by the time set at the start of the print is no
                ' longer waited for.
                Do Until objSumatraProcess.HasExited Or dtTimeOut < Now
                    System.Windows.Forms.Application.DoEvents() ' this is a faux message pump, if you will.
                Loop
                clsStartup.LogEvent("DEBUG:    Converter thread has exited.", clsStartup.LogLevel.Debugging)

            Catch ex As Exception
                clsStartup.LogEvent("ERROR: PrintPDF throw an error. Description: " & ex.Message & vbCrLf & ex.StackTrace, clsStartup.LogLevel.Debugging)
                Return False
            Finally
                objSumatraProcess.Dispose()
                objSumatraProcess = Nothing
            End Try

            clsStartup.LogEvent("DEBUG:    Print spooler now lists " & GetPrinterJobCount(PrinterName).ToString & " jobs.", clsStartup.LogLevel.Debugging)
            ' A job that is printed and removed from the queue quickly can leave the count
            ' unchanged, which is why a second check follows a grace period instead of an
            ' immediate reprint.
            If GetPrinterJobCount(PrinterName) = intStartCount Then
                'The Tiff File didn't print. Try to reprint!
                clsStartup.LogEvent("DEBUG:    Job does not appear to have spooled. Waiting 20 seconds.", clsStartup.LogLevel.Debugging)
                ' The 20 seconds pass with the message queue still serviced; if the count has
                ' changed by then, the loop exits and no reprint happens.
                Dim wait As Date = Now.AddSeconds(20)
                Do While wait > Now
                    System.Windows.Forms.Application.DoEvents()
                Loop
                If GetPrinterJobCount(PrinterName) = intStartCount Then
                    clsStartup.LogEvent("DEBUG:    Job does not appear to have spooled. Reprinting.", clsStartup.LogLevel.Debugging)
                Else
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop

        'Now that the file has been generated, we need to wait for it to be not in use!
        dtTimeOut = Now.AddMinutes(30)
        clsStartup.LogEvent("DEBUG:    Waiting for output file to become available.", clsStartup.LogLevel.Debugging)
        ' The 30-minute limit replaces the earlier 60-second one. Because FileInUse treats a
        ' missing file as in use, this loop runs the full 30 minutes if the printer never writes
        ' the file. It sleeps instead of pumping messages, so the calling thread's window stays
        ' unresponsive meanwhile.
        Do While FileInUse(OutFilename) And dtTimeOut > Now
            Threading.Thread.Sleep(100)
        Loop

        ' Success means only that the output file exists; its contents and page count are not
        ' checked.
        If My.Computer.FileSystem.FileExists(OutFilename) = False Then
            clsStartup.LogEvent("DEBUG: Pdf Conversion appeared to fail.", clsStartup.LogLevel.Standard)
            bSuccess = False
        Else
            clsStartup.LogEvent("DEBUG: Pdf Conversion appeared to succeed.", clsStartup.LogLevel.Standard)
            bSuccess = True
        End If

        Return bSuccess

    End Function


    ''' <summary>
    ''' Tests whether the file can be opened for writing with no sharing; a writer still holding the
    ''' file makes the open fail. Opening with FileMode.Open never creates the file and writes
    ''' nothing to it.
    ''' </summary>
    Public Function FileInUse(ByVal FilePath As String) As Boolean
        Dim pic As FileStream
        ' A missing file is reported as in use, which lets the callers' wait loops cover both the
        ' moment before the printer creates the file and the time it is still writing it.
        If Not My.Computer.FileSystem.FileExists(FilePath) Then Return True

        Try
            pic = File.Open(FilePath, FileMode.Open, FileAccess.Write, FileShare.None)
            Return False
        Catch ex As Exception
            ' Every open failure counts as in use, including access-denied or invalid-path errors,
            ' so such a path keeps the callers waiting until their timeout.
            Return True
        Finally
            If Not pic Is Nothing Then
                pic.Close()
                UnloadObject(pic)
            End If
        End Try
    End Function


    ''' <summary>
    ''' Makes prtName the current user's default printer by rewriting the Device value under
    ''' HKCU\Software\Microsoft\Windows NT\CurrentVersion\Windows. Callers shown here ignore the
    ''' Boolean result.
    ''' </summary>
    Public Function SetPrinter(ByVal prtName As String) As Boolean
        'define registry keys to be used
        Dim regHKCURoot As RegistryKey = Registry.CurrentUser

        ' The intermediate keys are opened read-only because only the final Windows key is written
        ' to. A missing key along the path makes the next OpenSubKey call throw, and that
        ' exception reaches the caller.
        Dim regHKCUSoftware As RegistryKey = regHKCURoot.OpenSubKey("Software")
        regHKCUSoftware = regHKCUSoftware.OpenSubKey("Microsoft")
        regHKCUSoftware = regHKCUSoftware.OpenSubKey("Windows NT")
        regHKCUSoftware = regHKCUSoftware.OpenSubKey("CurrentVersion")

        Dim regHKCUCurVerWin As RegistryKey = regHKCUSoftware.OpenSubKey("Windows", True)
        ' The value has the form "name,driver,port". For example, prtName "Office TIFF" is stored
        ' as "Office TIFF,winspool,FILE:".
        regHKCUCurVerWin.SetValue("Device", prtName & ",winspool,FILE:")

        ' Flush pushes the new default to the registry before the printing host reads it.
        regHKCUCurVerWin.Flush()

        regHKCUCurVerWin.Close()

        regHKCURoot.Close()
    End Function


#End Region

#Region "Private Functions"

#Region "Peernet Settings"




    ''' <summary>
    ''' Removes the printer's settings script from the temp folder if it exists. It uses the same
    ''' path rule as SetupPeernet, so both always refer to one file.
    ''' </summary>
    Private Sub DeletePeernet()
        Dim strTempFolder As String

        strTempFolder = My.Computer.FileSystem.SpecialDirectories.Temp.TrimEnd("\")
        If File.Exists(strTempFolder & "\" & PeerNetINIFilename) Then
            My.Computer.FileSystem.DeleteFile(strTempFolder & "\" & PeerNetINIFilename)
        End If
        strTempFolder = Nothing
    End Sub


#End Region

    ''' <summary>
    ''' Writes the settings script the virtual printer reads. The script names the output folder and
    ''' base file name taken from OutFile, sets the colour mode, and sets the page size in
    ''' hundredths of an inch. Any old script is deleted first, and write errors are logged rather
    ''' than thrown.
    ''' </summary>
    Private Sub SetupPeernet(ByVal OutFile As String, Optional ByVal PageWidth As Single = 8.5, Optional ByVal PageHeight As Single = 11, Optional AllowColor As Boolean = True)
        Dim strTempFolder As String
        Dim swPeerNet As StreamWriter
        Dim strOutFolder As String, strOutFilename As String
        Dim intVersion As Int16

        Dim strINIFilename As String


        strTempFolder = My.Computer.FileSystem.SpecialDirectories.Temp.TrimEnd("\")

        ' Deleting first means that if the write below fails, no settings from an earlier job are
        ' left behind.
        If File.Exists(strTempFolder & "\" & PeerNetINIFilename) Then
            My.Computer.FileSystem.DeleteFile(strTempFolder & "\" & PeerNetINIFilename)
        End If

        ' The comparison is case-insensitive: "PNTIF9S.INI" gives version 9, "pntif11s.ini" gives
        ' 11, and any other name gives 7.
        strINIFilename = PeerNetINIFilename.ToLower
        If strINIFilename = "pntif9s.ini" Then
            intVersion = 9
        ElseIf strINIFilename = "pntif11s.ini" Then
            intVersion = 11
        Else
            intVersion = 7
        End If

        ' OutFile must contain a separator ("\" or this system's "/"), and its name part a dot.
        ' Otherwise LastIndexOfAny gives -1 and Substring throws outside the Try, so the exception
        ' reaches the caller. Example: "C:\Out\doc1.tif" gives folder "C:\Out\" and name "doc1".
        strOutFolder = OutFile.Substring(0, OutFile.LastIndexOfAny("\/".ToCharArray))
        ' Substring stops before the separator, so the separator has to be added back. For
        ' example, "D:/Out/a.tif" splits at the last "/" to "D:/Out" and becomes "D:/Out\".
        If strOutFolder.EndsWith("\") = False Then strOutFolder &= "\"

        strOutFilename = OutFile.Substring(OutFile.LastIndexOfAny("\/".ToCharArray) + 1)
        If strOutFilename.StartsWith("\") Then strOutFilename.TrimStart("\")
        ' Only the text after the last dot is dropped, so "scan.v2.tif" becomes "scan.v2". A name
        ' part with no dot makes LastIndexOf return -1, and Substring then throws.
        strOutFilename = strOutFilename.Substring(0, strOutFilename.LastIndexOf("."))
        ' Trailing dots left after removing the extension are cut off, so "doc1..tif" first
        ' becomes "doc1." and then "doc1".
        strOutFilename = strOutFilename.TrimEnd(".")

        Try
            ' False means overwrite, so the script always holds just this job's settings.
            swPeerNet = New StreamWriter(strTempFolder & "\" & PeerNetINIFilename, False)
            With swPeerNet
                ' Only version 11 gets the short layout; versions 9 and 7 share the long script in
                ' the Else branch.
                If intVersion = 11 Then
                    .WriteLine("[Devmode settings]")
                    .WriteLine("Orientation=")
                    .WriteLine("Resolution=300")

                    ' AllowColor maps straight to Color=1 or Color=0, which is the only per-call
                    ' setting besides the path and the page size.
                    If AllowColor = True Then
                        .WriteLine("Color=1")
                    Else
                        .WriteLine("Color=0")
                    End If

                    .WriteLine("")
                    .WriteLine("[Compression]")
                    .WriteLine("Color reduction=Optimal")
                    .WriteLine("Dithering method=Halftone")
                    .WriteLine("BW compression=Group4")
                    .WriteLine("Color compression=LZW")
                    .WriteLine("Indexed compression=LZW")
                    .WriteLine("Greyscale compression=LZW")
                    .WriteLine("")
                    .WriteLine("[Watermark]")
                    .WriteLine("Enable=0")
                    .WriteLine("")
                    .WriteLine("[Endorsements]")
                    .WriteLine("Enable=0")
                    .WriteLine("")
                    .WriteLine("[Save]")
                    .WriteLine("Prompt=0")
                    .WriteLine("Overwrite=1")
                    .WriteLine("Use JobID=0")
                    .WriteLine("Append=1")
                    ' The folder and base name here are what the print functions later poll for.
                    ' OutFile's extension is not written, so the printer supplies the extension
                    ' and it must match the one in OutFile.
                    .WriteLine("Output directory=" & strOutFolder)
                    .WriteLine("Output filename=" & strOutFilename)
                    .WriteLine("Remove product name=1")
                    .WriteLine("Remove filename extension=1")
                    .WriteLine("Output format=Multipage")
                    .WriteLine("Delete files=0")
                    .WriteLine("")
                    .WriteLine("[Run]")
                    .WriteLine("RunAtStart enable=0")
                    .WriteLine("RunAtPage enable=0")
                    .WriteLine("RunAtFile enable=0")
                    .WriteLine("RunAtEnd enable=0")
                    .WriteLine("RunAtStart command=")
                    .WriteLine("")
                    .WriteLine("[Advanced Features]")
                    .WriteLine("; Hardware and Printer Area Margins")
                    .WriteLine("; supported on WindowsNT/2000/XP only")
                    .WriteLine("Units=.01 Inches")
                    .WriteLine("Hardware Margin Left=0")
                    .WriteLine("Hardware Margin Top=0")
                    .WriteLine("Custom Paper Enable=1")
                    ' With Units set to hundredths of an inch, the default 8.5 by 11 page is
                    ' written as 850 and 1100.
                    .WriteLine("Custom Paper Width=" & PageWidth * 100)
                    .WriteLine("Custom Paper Height=" & PageHeight * 100)
                Else
                    .WriteLine("**************************************** ")
                    .WriteLine("* TIFF Image Printer 7.0 - Script file * ")
                    .WriteLine("**************************************** ")
                    .WriteLine("* Migration Master Temp Settings File  * ")
                    .WriteLine("* This file should be deleted if you   * ")
                    .WriteLine("* are not actively exporting documents * ")
                    .WriteLine("**************************************** ")
                    .WriteLine("")
                    .WriteLine("")

                    .WriteLine("******************************* Graphics settings ")
                    .WriteLine("310, 201")
                    .WriteLine("[Devmode settings]")
                    .WriteLine("Orientation=")
                    .WriteLine("Resolution=300")

                    If AllowColor = True Then
                        .WriteLine("Color=1")
                    Else
                        .WriteLine("Color=0")
                    End If

                    .WriteLine("Paper size=")
                    .WriteLine("")
                    .WriteLine("")

                    .WriteLine("******************************* Compression settings ")
                    .WriteLine("")
                    .WriteLine("[Compression]")
                    .WriteLine("Color reduction=Optimal")
                    .WriteLine("Dithering method=Halftone")
                    .WriteLine("BW compression=Group4")
                    .WriteLine("Color compression=LZW")
                    .WriteLine("Indexed compression=LZW")
                    .WriteLine("Greyscale compression=LZW")
                    .WriteLine("")
                    .WriteLine("******************************* Image options")
                    .WriteLine("")
                    .WriteLine("[Image Options] ")
                    .WriteLine("Fax=0")
                    .WriteLine("Fax Profile=0")
                    .WriteLine("Fax Resolution=3")
                    .WriteLine("Fill order=LSB2MSB")
                    .WriteLine("EOLs Byte Aligned=1")
                    .WriteLine("Include DateTime=1")
                    .WriteLine("Motorola Format=0")
                    .WriteLine("Photometric=MinIsWhite")
                    .WriteLine("Rotate landscape=0")
                    .WriteLine("Rotate portrait=0")
                    .WriteLine("")
                    .WriteLine("******************************* Watermark settings")
                    .WriteLine("")
                    .WriteLine("[Watermark]")
                    .WriteLine("Enable=0")
                    .WriteLine("First page only=1")
                    .WriteLine("Portrait image=")
                    .WriteLine("Portrait position=Stretch")
                    .WriteLine("Portrait brightness=")
                    .WriteLine("Landscape image=")
                    .WriteLine("Landscape position=Stretch")
                    .WriteLine("Landscape brightness=")
                    .WriteLine("")
                    .WriteLine("******************************* Save settings")
                    .WriteLine("")
                    .WriteLine("[Save]")
                    .WriteLine("Prompt=0")
                    .WriteLine("Overwrite=1")
                    .WriteLine("Use JobID=0")
                    .WriteLine("Append=1")
                    .WriteLine("Output directory=" & strOutFolder)
                    .WriteLine("Output filename=" & strOutFilename)
                    .WriteLine("Remove product name=1")
                    .WriteLine("Remove filename extension=1")
                    .WriteLine("Output format=Multipage")
                    .WriteLine("Delete files=0")
                    .WriteLine("")
                    .WriteLine("******************************* Advanced File Naming")
                    .WriteLine("")
                    .WriteLine("[Advanced File Naming]")
                    .WriteLine("Format string S=%s_%3d")
                    .WriteLine("Format string SJ=%3d_%s_%3d")
                    .WriteLine("Format string M=%s")
                    .WriteLine("Format string MJ=%3d_%s")
                    .WriteLine("Use default extension S=1")
                    .WriteLine("Use default extension SJ=1")
                    .WriteLine("Use default extension M=1")
                    .WriteLine("Use default extension MJ=1")
                    .WriteLine("Variables S=$(OutputFileName);$(FileNumber)")
                    .WriteLine("Variables SJ=$(JobID);$(OutputFileName);$(FileNumber)")
                    .WriteLine("Variables M=$(OutputFileName)")
                    .WriteLine("Variables MJ=$(JobID);$(OutputFileName)")
                    .WriteLine("")
                    .WriteLine("******************************* Run settings")
                    .WriteLine("")
                    .WriteLine("[Run]")
                    .WriteLine("RunAtStart enable=0")
                    .WriteLine("RunAtPage enable=0")
                    .WriteLine("RunAtFile enable=0")
                    .WriteLine("RunAtEnd enable=0")
                    .WriteLine("RunAtStart command=")
                    .WriteLine("RunAtPage command=$(OutputFilePath)")
                    .WriteLine("RunAtFile command=$(OutputFilePath)")
                    .WriteLine("RunAtEnd command=$(OutputFilePath)")
                    .WriteLine("RunAtStart parameters=")
                    .WriteLine("RunAtPage parameters=")
                    .WriteLine("RunAtFile parameters=")
                    .WriteLine("RunAtEnd parameters=")
                    .WriteLine("RunAtStart directory=")
                    .WriteLine("RunAtPage directory=")
                    .WriteLine("RunAtFile directory=")
                    .WriteLine("RunAtEnd directory=")
                    .WriteLine("RunAtStart window=Normal")
                    .WriteLine("RunAtPage window=Normal")
                    .WriteLine("RunAtFile window=Normal")
                    .WriteLine("RunAtEnd window=Normal")
                    .WriteLine("RunAtStart window active=1")
                    .WriteLine("RunAtPage window active=1")
                    .WriteLine("RunAtFile window active=1")
                    .WriteLine("RunAtEnd window active=1")
                    .WriteLine("RunAtStart wait=2")
                    .WriteLine("RunAtPage wait=1 ")
                    .WriteLine("RunAtFile wait=2")
                    .WriteLine("RunAtEnd wait=2")
                    .WriteLine("RunAtStart prompt=Do you want to continue?")
                    .WriteLine("RunAtPage prompt=Do you want to continue?")
                    .WriteLine("RunAtFile prompt=Do you want to continue?")
                    .WriteLine("RunAtEnd prompt=Do you want to continue?")
                    .WriteLine("")
                    .WriteLine("******************************* Advanced Features")
                    .WriteLine("")
                    .WriteLine("[Advanced Features]")
                    .WriteLine("; Hardware and Printer Area Margins")
                    .WriteLine("; supported on WindowsNT/2000/XP only")
                    .WriteLine("Units=.01 Inches")
                    .WriteLine("Hardware Margin Left=0")
                    .WriteLine("Hardware Margin Top=0")
                    .WriteLine("Custom Paper Enable=1")
                    ' The same scaling applies as in the short layout: PageWidth 8.27 becomes 827.
                    .WriteLine("Custom Paper Width=" & PageWidth * 100)
                    .WriteLine("Custom Paper Height=" & PageHeight * 100)
                    .WriteLine("Printer Area Margin Left=0")
                    .WriteLine("Printer Area Margin Top =0")
                    .WriteLine("Printer Area Margin Right=0")
                    .WriteLine("Printer Area Margin Bottom=0")
                    .WriteLine("Extract Text=0")
                    .WriteLine("Extract Text Filepath=")
                    .WriteLine("")
                    .WriteLine("******************************* Email settings")
                    .WriteLine("")
                    .WriteLine("[Email]")
                    .WriteLine("Enable=0")
                    .WriteLine("To=")
                    .WriteLine("CC=")
                    .WriteLine("BCC=")
                    .WriteLine("Subject=")
                    .WriteLine("Note text=")
                    .WriteLine("Attachments=")
                    .WriteLine("")
                    .WriteLine("******************************* Email Advanced Settings")
                    .WriteLine("")
                    .WriteLine("[Email Advanced]")
                    .WriteLine("Service=MAPI")
                    .WriteLine("SMTP server=")
                    .WriteLine("SMTP address=")
                    .WriteLine("Vim password=")
                    .WriteLine("Compose dialog=Standard")
                    .WriteLine("Shared logon=1")
                    .WriteLine("Extended MAPI=0")
                    .WriteLine("")
                    .WriteLine("******************************* Error Reporting settings")
                    .WriteLine("")
                    .WriteLine("[Error Reporting]")
                    .WriteLine("Enable=0")
                    ' The printer's log path is set beside the application executable, although
                    ' error reporting is disabled on the line above.
                    .WriteLine("Log filepath=" & My.Application.Info.DirectoryPath.TrimEnd("\") & "\peernet.log")
                    .WriteLine("MessageBox style=None")
                    .WriteLine("Trace=1")
                    .WriteLine("")
                    .WriteLine("")
                    .WriteLine("******************************* Automation settings")
                    .WriteLine("")
                    .WriteLine("[EventNames]")
                    .WriteLine("CommandsProcessed=")
                    .WriteLine("DocumentSpooled=")
                    .WriteLine("DocumentCancelled=")
                    .WriteLine("")
                    .WriteLine(";")
                    .WriteLine("; User exit for 32-bit Operating systems")
                    .WriteLine(";")
                    .WriteLine("[User Exit 1]")
                    .WriteLine("Path=")
                    .WriteLine("Function=")
                    .WriteLine("FunctionEx=")
                    .WriteLine("")
                    .WriteLine(";")
                    .WriteLine("; User exit for 64-bit Operating systems")
                    .WriteLine(";")
                    .WriteLine("[User Exit 1.x64]")
                    .WriteLine("Path=")
                    .WriteLine("Function=")
                    .WriteLine("FunctionEx=")
                    .WriteLine("")
                    .WriteLine("[User variables]")
                    .WriteLine("Var0=")
                    .WriteLine("Var1=")
                    .WriteLine("Var2=")
                    .WriteLine("Var3=")
                    .WriteLine("Var4=")
                    .WriteLine("Var5=")
                    .WriteLine("Var6=")
                    .WriteLine("Var7=")
                    .WriteLine("Var8=")
                    .WriteLine("Var9=")
                    .WriteLine("")
                    .WriteLine("")
                    .WriteLine("******************************* Reference")
                    .WriteLine("")
                    .WriteLine("******************************* Values for Paper size (above)")
                    .WriteLine("")
                    .WriteLine("")
                    .WriteLine("; Letter")
                    .WriteLine("; Letter Small")
                    .WriteLine("; Tabloid")
                    .WriteLine("; Legal")
                    .WriteLine("; Statement")
                    .WriteLine("; Executive")
                    .WriteLine("; A3")
                    .WriteLine("; A4")
                    .WriteLine("; A4 Small")
                    .WriteLine("; A5")
                    .WriteLine("; B4")
                    .WriteLine("; B5")
                    .WriteLine("; Folio")
                    .WriteLine("; Quarto")
                    .WriteLine("; 10x14")
                    .WriteLine("; 11x17")
                    .WriteLine("; Note")
                    .WriteLine("; Envelope #9")
                    .WriteLine("; Envelope #10")
                    .WriteLine("; Envelope #11")
                    .WriteLine("; Envelope #12")
                    .WriteLine("; Envelope #14")
                    .WriteLine("; C size sheet")
                    .WriteLine("; D size Sheet")
                    .WriteLine("; E size Sheet")
                    .WriteLine("; F size Sheet")
                    .WriteLine("; Envelope DL")
                    .WriteLine("; Envelope C5")
                    .WriteLine("; Envelope C3")
                    .WriteLine("; Envelope C4")
                    .WriteLine("; Envelope C6")
                    .WriteLine("; Envelope C65")
                    .WriteLine("; Envelope B4")
                    .WriteLine("; Envelope B5")
                    .WriteLine("; Envelope B6")
                    .WriteLine("; Envelope Italy")
                    .WriteLine("; Envelope Monarch")
                    .WriteLine("; Envelope Personal")
                    .WriteLine("; US Std Fanfold")
                    .WriteLine("; German Std Fanfold")
                    .WriteLine("; German Legal Fanfold")
                    .WriteLine("; ISO B4")
                    .WriteLine("; Japanese Postcard")
                    .WriteLine("; 9x11")
                    .WriteLine("; 10x11")
                    .WriteLine("; 15x11")
                    .WriteLine("; Envelope Invite")
                    .WriteLine("; Letter Extra")
                    .WriteLine("; Legal Extra")
                    .WriteLine("; Tabloid Extra")
                    .WriteLine("; A4 Extra")
                    .WriteLine("; Letter Transverse")
                    .WriteLine("; A4 Transverse")
                    .WriteLine("; Letter Extra Transverse")
                    .WriteLine("; A Plus")
                    .WriteLine("; B Plus")
                    .WriteLine("; Letter Plus")
                    .WriteLine("; A4 Plus")
                    .WriteLine("; A5 Transverse")
                    .WriteLine("; B5 Transverse")
                    .WriteLine("; A3 Extra")
                    .WriteLine("; A5 Extra")
                    .WriteLine("; B5 Extra")
                    .WriteLine("; A3 Transverse")
                    .WriteLine("; A3 Extra Transverse")
                    .WriteLine("; A1 594 x 841 mm")
                    .WriteLine("; A0 841 x 1189 mm")
                    .WriteLine("; B3 (ISO) 353 x 500 mm")
                    .WriteLine("; B2 (ISO) 500 x 707 mm")
                    .WriteLine("; B1 (ISO) 707 x 1000 mm")
                    .WriteLine("; B3 (JIS) 364 x 515 mm")
                    .WriteLine("; B2 (JIS) 515 x 728 mm")
                    .WriteLine("; B1 (JIS) 728 x 1030 mm")
                    .WriteLine("; B0 (JIS) 1030 x 1456 mm")
                End If

            End With

        Catch ex As Exception
            ' The error is only logged, so the calling print function still prints with a missing
            ' or partially written script.
            clsStartup.LogEvent("ERROR: An error occurred while setting up the PeerNet TIFF Printer. Description: " & ex.Message, clsStartup.LogLevel.Standard)
        Finally
            ' Closing the writer flushes the buffered lines to disk; until then the printer could
            ' read an incomplete script.
            If Not swPeerNet Is Nothing Then swPeerNet.Close()
            swPeerNet = Nothing
            strTempFolder = Nothing
            strOutFilename = Nothing
        End Try


    End Sub


    ''' <summary>
    ''' Returns the number of jobs queued on PrinterName, or -1 if the printer cannot be opened or
    ''' queried. PrintPdf compares two calls to decide whether its job spooled, so a persistent -1
    ''' makes every attempt look unspooled.
    ''' </summary>
    Private Function GetPrinterJobCount(ByVal PrinterName As String) As Integer
        Dim hPrinter As IntPtr
        Dim tPrinterInfo() As Byte
        Dim tagDefaults As PRINTER_DEFAULTS
        Dim tPrinInfo As PRINTER_INFO_2
        Dim lng As Long, bytesNeeded As Integer
        Dim bytesUsed As Long
        Dim strPrinterStatus As String
        Dim intJobsNum As Integer
        Dim bytes() As Byte

        Try
            clsStartup.LogEvent("DEBUG: GetPrinterJobCount called for printer: " & PrinterName, clsStartup.LogLevel.Debugging)
            ' Requests PRINTER_ACCESS_USE (8), which is enough to read the printer's status and
            ' queue.
            tagDefaults.DesiredAccess = 8
            lng = WINAPI.OpenPrinter(PrinterName, hPrinter, tagDefaults)
            If lng = 0 Then
                Return -1
            End If

            clsStartup.LogEvent("DEBUG:    OpenPrinter returned: " & lng.ToString, clsStartup.LogLevel.Debugging)

            ' The first GetPrinter call passes no buffer, only to learn in bytesNeeded how large
            ' the level-2 data is.
            lng = WINAPI.GetPrinter(hPrinter, 2, Nothing, 0, bytesNeeded)
            clsStartup.LogEvent("DEBUG:    GetPrinter returned: " & lng.ToString, clsStartup.LogLevel.Debugging)
            clsStartup.LogEvent("DEBUG:    GetLastWin32Error: " & System.Runtime.InteropServices.Marshal.GetLastWin32Error.ToString, clsStartup.LogLevel.Debugging)
            ' ERROR_INSUFFICIENT_BUFFER (122) is the expected result of the sizing call; any other
            ' error means the printer cannot be read.
            If Not (System.Runtime.InteropServices.Marshal.GetLastWin32Error = 122) Then
                WINAPI.ClosePrinter(hPrinter)
                Return -1
            End If

            ' ReDim sets the upper bound, so the array holds bytesNeeded + 1 bytes, one more than
            ' the size passed in.
            ReDim tPrinterInfo(bytesNeeded)
            bytesUsed = bytesNeeded
            lng = WINAPI.GetPrinter(hPrinter, 2, tPrinterInfo(0), bytesUsed, bytesNeeded)
            clsStartup.LogEvent("DEBUG:    GetPrinter Info returned: " & lng.ToString, clsStartup.LogLevel.Debugging)
            If lng = 0 Then
                WINAPI.ClosePrinter(hPrinter)
                Return -1
            End If

            ' The raw bytes are converted into a PRINTER_INFO_2 structure, whose cJobs field is
            ' the count this function returns.
            tPrinInfo = DatatoDeserial(tPrinterInfo, GetType(PRINTER_INFO_2), 1)
            strPrinterStatus = CheckPrinterStatus(tPrinInfo.Status)
            ' The EnumJobs result feeds only the log and the -1 check; the count returned still
            ' comes from cJobs. With jobs queued, the empty buffer fails with error 122, which is
            ' no failure here.
            lng = WINAPI.EnumJobs(hPrinter, 0, &HFFFFFFFF, 2, bytes, 0, bytesNeeded, intJobsNum)
            ' The error code is read before ClosePrinter, because that call could replace the last
            ' Win32 error.
            Dim EnumJobsError As Integer = System.Runtime.InteropServices.Marshal.GetLastWin32Error
            WINAPI.ClosePrinter(hPrinter)

            clsStartup.LogEvent("DEBUG:    EnumJobs returned: " & lng.ToString, clsStartup.LogLevel.Debugging)
            clsStartup.LogEvent("DEBUG:       PrinterStr: " & strPrinterStatus.ToString, clsStartup.LogLevel.Debugging)
            Try
                clsStartup.LogEvent("DEBUG:       JobInfo: " & System.Text.Encoding.ASCII.GetString(bytes).ToString, clsStartup.LogLevel.Debugging)
            Catch ex As Exception
                clsStartup.LogEvent("DEBUG:       JobInfo: (Error: " & ex.Message & ")", clsStartup.LogLevel.Debugging)
            End Try

            Try
                clsStartup.LogEvent("DEBUG:       PI2.cJobs: " & tPrinInfo.cJobs.ToString, clsStartup.LogLevel.Debugging)
            Catch ex As Exception
                clsStartup.LogEvent("DEBUG:       PI2.cJobs: (Error: " & ex.Message & ")", clsStartup.LogLevel.Debugging)
            End Try

            ' EnumJobs failing with any error other than 122 is treated as a failed query, even
            ' though cJobs was already read.
            If lng = 0 AndAlso EnumJobsError <> 122 Then
                Return -1
            End If


            Return tPrinInfo.cJobs

        Catch ex As Exception
            ' Any exception, including one from deserializing the structure, ends in -1, which
            ' PrintPdf treats as "no new job".
            System.Windows.Forms.Application.DoEvents()
            Return -1
        Finally
            tPrinterInfo = Nothing
            bytesUsed = Nothing
            bytes = Nothing

            UnloadObject(tagDefaults)
            UnloadObject(lng)
            UnloadObject(hPrinter)
            UnloadObject(bytesNeeded)
            UnloadObject(tPrinInfo)
            UnloadObject(strPrinterStatus)
            UnloadObject(intJobsNum)
        End Try

    End Function

#End Region


End Module
