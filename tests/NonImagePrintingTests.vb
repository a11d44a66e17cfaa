Imports System.IO
Imports Xunit

''' <summary>
''' A page that is not an image becomes a TIFF during the export run: NonImagePrinting prints it to
''' the TIFF Image Printer, and the TIFF it waits for holds the page's text (read back by tesseract).
''' The printer, Word, Excel, SumatraPDF and the spooler are the stand-ins in stubs\.
''' </summary>
<Collection("Export run")>
Public Class NonImagePrintingTests
    Private ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "nip" & Guid.NewGuid.ToString("N"))).FullName

    Public Sub New()
        ' The printer's setup registers it for the user; SetPrinter opens that key.
        Run(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TiffImagePrinter.exe"), "/install")
    End Sub

    Private Shared Function Run(ByVal Program As String, ByVal Arguments As String) As String
        Dim Info As New ProcessStartInfo(Program, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using Tool = Process.Start(Info)
            Dim Output = Tool.StandardOutput.ReadToEnd()
            Tool.WaitForExit()
            Return Output
        End Using
    End Function

    ''' <summary>A source file in the test folder, made by LibreOffice from text when it is an Office file.</summary>
    Private Function Source(ByVal Name As String, ByVal Content As String, Optional ByVal ConvertTo As String = Nothing) As String
        File.WriteAllText(Path.Combine(Folder, Name), Content)
        If ConvertTo Is Nothing Then Return Path.Combine(Folder, Name)
        Run("soffice", "--headless --convert-to " & ConvertTo & " --outdir """ & Folder & """ """ & Path.Combine(Folder, Name) & """")
        Return Path.Combine(Folder, Path.ChangeExtension(Name, ConvertTo))
    End Function

    ''' <summary>Calls a NonImagePrinting function as the export run does: the page, the TIFF to make (a Windows path), the printer, page size and colour.</summary>
    Private Function Print(ByVal Method As String, ByVal Script As String, ByVal Page As String, ByVal AllowColor As Boolean) As Boolean
        ' The export run clears ShouldExit when it starts.
        Container.clsStartup.ShouldExit = False
        Dim Printing = GetType(Container.clsStartup).Assembly.GetType("Container.NonImagePrinting")
        Printing.GetField("PeerNetINIFilename").SetValue(Nothing, Script)
        Return CBool(Printing.GetMethod(Method).Invoke(Nothing, New Object() {Page, Folder & "\page.tif", "TIFF Image Printer", True, 8.5F, 11.0F, AllowColor}))
    End Function

    Private Function TiffText() As String
        Return Run("tesseract", """" & Path.Combine(Folder, "page.tif") & """ stdout")
    End Function

    Private Function TiffInfo() As String
        Return Run("tiffinfo", """" & Path.Combine(Folder, "page.tif") & """")
    End Function

    ''' <summary>Frame 7 offers the printers installed, the TIFF Image Printer its setup registered among them, and picks that one.</summary>
    <Fact>
    Public Sub WizardPicksTheInstalledTiffPrinter()
        Dim Wizard = ExportHistoryTests.NewWizard()
        Try
            Wizard.Show()
            Assert.Equal("TIFF Image Printer", CType(ExportHistoryTests.Part(Wizard, "txtTiffPrinter"), ComboBox).Text)
        Finally
            Wizard.Close()
        End Try
    End Sub

    <Fact>
    Public Sub WordDocumentBecomesBlackAndWhiteTiff()
        Dim Page = Source("letter.txt", "MIGRATION LETTER", "docx")
        Assert.True(Print("PrintWordDocument", "PNTIF11S.INI", Page, False))
        Assert.Contains("MIGRATION LETTER", TiffText())
        ' The script's settings: black and white, Group 4, 300 dpi, 8.5 inches wide.
        Dim Info = TiffInfo()
        Assert.Contains("Bits/Sample: 1", Info)
        Assert.Contains("CCITT Group 4", Info)
        Assert.Contains("Resolution: 300, 300", Info)
        Assert.Contains("Image Width: 2550", Info)
    End Sub

    <Fact>
    Public Sub ExcelWorkbookBecomesTiff()
        Dim Page = Source("sheet.csv", "Region,Total" & vbLf & "NORTH,1200" & vbLf, "xls")
        Assert.True(Print("PrintExcelDocument", "PNTIF11S.INI", Page, False))
        Assert.Contains("NORTH", TiffText())
    End Sub

    <Fact>
    Public Sub RtfFileBecomesTiff()
        Dim Page = Source("note.rtf", "{\rtf1\ansi{\fonttbl\f0\fswiss Helvetica;}\f0\fs48\pard MIGRATION NOTE\par}")
        Assert.True(Print("PrintRTF", "PNTIF11S.INI", Page, False))
        Assert.Contains("MIGRATION NOTE", TiffText())
    End Sub

    <Fact>
    Public Sub HtmlPageBecomesTiff()
        Dim Page = Source("page.html", "<html><body><h1>MIGRATION PAGE</h1></body></html>")
        Assert.True(Print("PrintHTML", "PNTIF11S.INI", Page, False))
        Assert.Contains("MIGRATION PAGE", TiffText())
    End Sub

    ''' <summary>Through sumatrapdf.exe and the spooler's job count; the long script form (PNTIF9S.INI), in colour.</summary>
    <Fact>
    Public Sub PdfBecomesColourTiff()
        Dim Ps = Source("page.ps", "/Helvetica findfont 40 scalefont setfont 72 600 moveto (MIGRATION PDF) show showpage")
        Run("gs", "-q -dNOPAUSE -dBATCH -dSAFER -sDEVICE=pdfwrite -sOutputFile=""" & Path.ChangeExtension(Ps, "pdf") & """ """ & Ps & """")
        Assert.True(Print("PrintPdf", "PNTIF9S.INI", Path.ChangeExtension(Ps, "pdf"), True))
        Assert.Contains("MIGRATION PDF", TiffText())
        Assert.Contains("RGB color", TiffInfo())
    End Sub
End Class
