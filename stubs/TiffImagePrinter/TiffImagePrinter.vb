' Stand-in for the "TIFF Image Printer", a Windows printer driver, and for the print spooler's queue
' it is served from; neither can be had here. A print job is a copy of the printed document in the
' printer's queue folder with the settings of the printer's script file (the PNTIF*.INI the program
' writes to the temp folder); the printer renders it into the TIFF the script names, at its
' resolution, colour, compression and page size, handing on to LibreOffice (Office, RTF and HTML
' documents, to PDF) and Ghostscript (PDF to TIFF). Each job is rendered by a process of its own, as
' a driver does after the spooler took the job; the job leaves the queue, and then its TIFF appears,
' a second after it came in at the soonest, so that the queue's job count shows every job however
' fast it was rendered, as a printer's would.
' winspool.c answers the spooler calls (OpenPrinter, GetPrinter, EnumJobs, ...) from the same queue.
' "TiffImagePrinter.exe /install" is the printer's setup: it registers the printer for the user.
' "TiffImagePrinter.exe /print <printer> <document>" spools a document (the spooler's EndDocPrinter).

Public Module Printer
    Public Const PrinterName As String = "TIFF Image Printer"
    Private ReadOnly ScriptFiles() As String = {"PNTIF7S.INI", "PNTIF9S.INI", "PNTIF11S.INI"}

    ''' <summary>The spooler's queue of this printer: one .job file a job, beside its document.</summary>
    Public ReadOnly Property QueueFolder As String
        Get
            Return Path.Combine(Path.GetTempPath(), PrinterName)
        End Get
    End Property

    Public Function Main(ByVal args() As String) As Integer
        If args.Length = 1 AndAlso args(0).ToLower = "/install" Then
            Install()
        ElseIf args.Length = 3 AndAlso args(0).ToLower = "/print" Then
            Submit(args(1), args(2))
        ElseIf args.Length = 1 Then
            Render(args(0))
        Else
            Console.Error.WriteLine("TiffImagePrinter /install | /print <printer> <document> | <job file>")
            Return 1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' The printer's setup: registers it for the current user as Windows keeps printers
    ''' (Devices, PrinterPorts), makes it the default printer ("Device" under the Windows key) and
    ''' starts it with an empty queue.
    ''' </summary>
    Public Sub Install()
        If Directory.Exists(QueueFolder) Then
            For Each Job As String In Directory.GetFiles(QueueFolder, "*.job")
                File.Delete(Job)
            Next
        End If
        Register("Devices", PrinterName, "winspool,FILE:")
        Register("PrinterPorts", PrinterName, "winspool,FILE:,15,45")
        Register("Windows", "Device", PrinterName & ",winspool,FILE:")
    End Sub

    ''' <summary>Sets a value under HKCU\Software\Microsoft\Windows NT\CurrentVersion, unless it is set so already.</summary>
    Private Sub Register(ByVal KeyName As String, ByVal Name As String, ByVal Value As String)
        Using Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows NT\CurrentVersion\" & KeyName)
            If Not Value.Equals(Key.GetValue(Name)) Then Key.SetValue(Name, Value)
        End Using
    End Sub

    ''' <summary>
    ''' Spools Document to the printer: the job takes a copy of the document and of the script
    ''' file's settings as they are now, and the printer starts on it. Returns the job file.
    ''' </summary>
    Public Function Submit(ByVal Printer As String, ByVal Document As String) As String
        If Not String.Equals(Printer, PrinterName, StringComparison.OrdinalIgnoreCase) Then
            Throw New ArgumentException("The printer name is invalid: " & Printer)
        End If
        Directory.CreateDirectory(QueueFolder)
        Dim Id As String = Date.Now.Ticks.ToString & "-" & Process.GetCurrentProcess.Id.ToString
        Dim Copy As String = Path.Combine(QueueFolder, Id & Path.GetExtension(Document))
        File.Copy(Document, Copy)
        Dim Job As String = Path.Combine(QueueFolder, Id & ".job")
        File.WriteAllText(Job, "Document=" & Copy & vbLf & ReadScript())
        Dim Driver As New ProcessStartInfo(GetType(Printer).Assembly.Location, """" & Job & """")
        Driver.UseShellExecute = False
        Process.Start(Driver).Dispose()
        Return Job
    End Function

    ''' <summary>The newest script file in the temp folder, or no settings if there is none.</summary>
    Private Function ReadScript() As String
        Dim Newest As String = Nothing
        For Each Name As String In ScriptFiles
            Dim Script As String = Path.Combine(Path.GetTempPath(), Name)
            If File.Exists(Script) AndAlso (Newest Is Nothing OrElse File.GetLastWriteTimeUtc(Script) > File.GetLastWriteTimeUtc(Newest)) Then Newest = Script
        Next
        Return If(Newest Is Nothing, "", File.ReadAllText(Newest))
    End Function

    ''' <summary>Renders one job into its TIFF and takes it off the queue.</summary>
    Private Sub Render(ByVal Job As String)
        Dim Settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each Line As String In File.ReadAllLines(Job)
            Dim At As Integer = Line.IndexOf("=")
            If At > 0 AndAlso Not Line.StartsWith(";") Then Settings(Line.Substring(0, At).Trim) = Line.Substring(At + 1).Trim
        Next
        Dim Document As String = Settings("Document")
        Dim Due As Date = File.GetLastWriteTimeUtc(Job).AddSeconds(1)
        Dim Folder As String = Setting(Settings, "Output directory", Path.GetDirectoryName(Document)).Replace("\", "/")
        Dim Target As String = Path.Combine(Folder, Setting(Settings, "Output filename", Path.GetFileNameWithoutExtension(Document)) & ".tif")
        ' Written beside the target and renamed into place, so the TIFF appears whole.
        Dim Part As String = Path.Combine(Folder, "~" & Path.GetFileName(Job) & ".tif")
        Try
            Dim Pdf As String = Document
            If Not Path.GetExtension(Document).Equals(".pdf", StringComparison.OrdinalIgnoreCase) Then
                ' A web page is laid out as a printed one (Writer's), not as Writer/Web's screen page.
                Dim Filter As String = If(Path.GetExtension(Document).ToLower.StartsWith(".htm"), " ""--infilter=HTML (StarWriter)""", "")
                Run("soffice", """-env:UserInstallation=" & New Uri(Path.Combine(QueueFolder, "profile")).AbsoluteUri & """ --headless" & Filter & " --convert-to pdf --outdir """ & QueueFolder & """ """ & Document & """")
                Pdf = Path.ChangeExtension(Document, ".pdf")
            End If

            Dim Device As String
            If Setting(Settings, "Color", "1") = "1" Then
                Device = "tiff24nc -sCompression=" & Compression(Setting(Settings, "Color compression", "LZW"), "lzw")
            Else
                Select Case Setting(Settings, "BW compression", "Group4").ToLower
                    Case "group3" : Device = "tiffg3"
                    Case "lzw" : Device = "tifflzw"
                    Case "packbits" : Device = "tiffpack"
                    Case Else : Device = "tiffg4"
                End Select
            End If
            Dim Page As String = ""
            If Setting(Settings, "Custom Paper Enable", "0") = "1" Then
                Page = " -dDEVICEWIDTHPOINTS=" & Points(Settings("Custom Paper Width")) & " -dDEVICEHEIGHTPOINTS=" & Points(Settings("Custom Paper Height")) & " -dFIXEDMEDIA -dPDFFitPage"
            End If
            Run("gs", "-q -dNOPAUSE -dBATCH -dSAFER -sDEVICE=" & Device & " -dAdjustWidth=0 -r" & Setting(Settings, "Resolution", "300") & Page & " -sOutputFile=""" & Part & """ """ & Pdf & """")
            If Pdf <> Document Then File.Delete(Pdf)
            If Due > Date.UtcNow Then Threading.Thread.Sleep(Due - Date.UtcNow)
        Finally
            File.Delete(Document)
            File.Delete(Job)
        End Try
        If File.Exists(Target) Then File.Delete(Target)
        File.Move(Part, Target)
    End Sub

    Private Function Setting(ByVal Settings As Dictionary(Of String, String), ByVal Name As String, ByVal Fallback As String) As String
        Dim Value As String = Nothing
        If Settings.TryGetValue(Name, Value) AndAlso Value <> "" Then Return Value
        Return Fallback
    End Function

    Private Function Compression(ByVal Name As String, ByVal Fallback As String) As String
        Select Case Name.ToLower
            Case "none" : Return "none"
            Case "packbits" : Return "pack"
            Case Else : Return Fallback
        End Select
    End Function

    ''' <summary>A page length in .01 inch as PostScript points.</summary>
    Private Function Points(ByVal Hundredths As String) As Integer
        Return CInt(Double.Parse(Hundredths) * 72 / 100)
    End Function

    Private Sub Run(ByVal Program As String, ByVal Arguments As String)
        Dim Info As New ProcessStartInfo(Program, Arguments)
        Info.UseShellExecute = False
        Info.RedirectStandardOutput = True
        Using Tool As Process = Process.Start(Info)
            Tool.StandardOutput.ReadToEnd()
            Tool.WaitForExit()
            If Tool.ExitCode <> 0 Then Throw New IOException(Program & " failed with exit code " & Tool.ExitCode)
        End Using
    End Sub
End Module
