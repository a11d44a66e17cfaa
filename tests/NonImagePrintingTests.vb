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

    ''' <summary>
    ''' With printing on and no converter, the ApplicationXtender object files (.bin) of a Word
    ''' document, workbooks, RTF, a web page and a PDF (through sumatrapdf.exe) are named by their
    ''' kind and printed to TIFF, black and white as the definition says, that reads as the document.
    ''' </summary>
    <Fact>
    Public Sub ObjectFileDocumentsArePrintedToTiffInAnExportRun()
        Dim Pdf = Path.Combine(Folder, "page.pdf")
        Run("gs", "-q -dNOPAUSE -dBATCH -dSAFER -sDEVICE=pdfwrite -sOutputFile=""" & Pdf & """ """ & Source("page.ps", "/Helvetica findfont 40 scalefont setfont 72 600 moveto (MIGRATION PDF) show showpage") & """")
        Dim Pages = {Source("letter.txt", "MIGRATION LETTER", "docx"), Source("sheet.csv", "Region,Total" & vbLf & "NORTH,1200" & vbLf, "xlsx"),
                     Source("old.csv", "Region,Total" & vbLf & "SOUTH,900" & vbLf, "xls"), Source("note.rtf", "{\rtf1\ansi{\fonttbl\f0\fswiss Helvetica;}\f0\fs48\pard MIGRATION NOTE\par}"),
                     Source("page.html", "<html><body><h1>MIGRATION PAGE</h1></body></html>"), Pdf}
        Dim Log = ExportRunTests.ExportAxPages(Folder, Pages, "ConvertNonImageFiles:True", "NonImagePrinter:TIFF Image Printer", "NonImageAllowColor:False")

        Assert.Contains("Export ended. Documents: 6, pages: 6, errors: 0", Log)
        Dim Out = Path.Combine(Folder, "Out")
        Assert.Equal({"1_1.docx", "1_1.tif", "2_1.tif", "2_1.xlsx", "3_1.tif", "3_1.xls", "4_1.rtf", "4_1.tif", "5_1.html", "5_1.tif", "6_1.pdf", "6_1.tif"},
                     Directory.GetFiles(Out).Select(Function(F) Path.GetFileName(F)).OrderBy(Function(F) F, StringComparer.Ordinal))
        Dim Texts = {"MIGRATION LETTER", "NORTH", "SOUTH", "MIGRATION NOTE", "MIGRATION PAGE", "MIGRATION PDF"}
        For i = 1 To 6
            Assert.Contains(Texts(i - 1), Run("tesseract", """" & Path.Combine(Out, i & "_1.tif") & """ stdout"))
        Next
        Assert.Contains("Bits/Sample: 1", Run("tiffinfo", """" & Path.Combine(Out, "1_1.tif") & """"))
    End Sub

    ''' <summary>A PDF print counts as spooled when the printer's job count rises: a job already queued counts too.</summary>
    <Fact>
    Public Sub JobCountCountsTheJobsQueued()
        Dim Count = Function() CInt(GetType(Container.frmWizard).Assembly.GetType("Container.NonImagePrinting").GetMethod("GetPrinterJobCount", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {"TIFF Image Printer"}))
        Assert.Equal(0, Count())
        Dim Job = Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "TIFF Image Printer")).FullName, "waiting.job")
        File.WriteAllText(Job, "")
        Try
            Assert.Equal(1, Count())
        Finally
            File.Delete(Job)
        End Try
    End Sub
End Class
