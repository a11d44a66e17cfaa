Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports MigrationMaster
Imports Xunit

''' <summary>
''' The converters in converters\, loaded by their interface as the host loads them, and called as
''' the export run calls them: AddHost, SetSettings, ConvertFile; PDF and text through the run itself.
''' </summary>
<Collection("Export run")>
Public Class ConvertersTests

    Private Shared Function LoadConverter(AssemblyName As String) As Converter_Interface
        Dim Plugin = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "converters", AssemblyName & ".dll"))
        Dim Found = Plugin.GetTypes().First(Function(T) GetType(Converter_Interface).IsAssignableFrom(T))
        Dim Converter = CType(Activator.CreateInstance(Found), Converter_Interface)
        Converter.AddHost(New Container.MigrationMasterHost)
        Return Converter
    End Function

    Private Shared Function NewFile(Extension As String) As String
        Return Path.Combine(Path.GetTempPath(), "conv" & Guid.NewGuid.ToString("N") & Extension)
    End Function

    ''' <summary>Pages, width, and the TIFF tags bits per sample, compression and photometric.</summary>
    Private Shared Function Describe(Filename As String) As String
        Using Img = Image.FromFile(Filename)
            Dim Tags = {258, 259, 262}.Select(Function(Id) If(Img.PropertyIdList.Contains(Id), BitConverter.ToInt16(Img.GetPropertyItem(Id).Value, 0).ToString, "-"))
            Return String.Join(" ", {Img.GetFrameCount(FrameDimension.Page), Img.Width}.Select(Function(N) N.ToString).Concat(Tags))
        End Using
    End Function

    ''' <summary>A two-page letter-size file (a black square, then a blue one) that Ghostscript makes in the device's format.</summary>
    Private Shared Function MakeTwoPages(Device As String, Extension As String, Dpi As Integer) As String
        Dim Ps = NewFile(".ps"), Made = NewFile(Extension)
        File.WriteAllText(Ps, "%!PS" & vbLf & "<< /PageSize [612 792] >> setpagedevice" & vbLf &
                          "72 72 200 200 rectfill showpage 0 0 1 setrgbcolor 72 72 200 200 rectfill showpage" & vbLf)
        Process.Start(New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -r" & Dpi & " -sDEVICE=" & Device & " -sOutputFile=" & Made & " " & Ps) With {.UseShellExecute = False}).WaitForExit()
        Return Made
    End Function

    ''' <summary>
    ''' PdfToTifConverter in an unattended run, found by the program in its converters folder: the object file
    ''' of a two-page PDF becomes a two-page TIFF at the resolution, colour and compression of its
    ''' settings, not the printer's, though printing is on; a damaged PDF fails its document alone.
    ''' </summary>
    <Fact>
    Public Sub PdfObjectFileBecomesTiffInAnExportRun()
        Dim Root = Directory.CreateDirectory(NewFile("")).FullName, Pdf = MakeTwoPages("pdfwrite", ".pdf", 72), Damaged = NewFile(".pdf")
        File.WriteAllBytes(Damaged, File.ReadAllBytes(Pdf).Take(300).ToArray)
        Dim Log = ExportRunTests.ExportAxPages(Root, {Pdf, Damaged}, "ConvertNonImageFiles:True", "NonImagePrinter:TIFF Image Printer",
                                               "ConverterOption:BELMETEC - PDF TO TIFF CONVERTER:PDF:TIF:DPI_X=100|DPI_Y=100|Color=BW|Compression=G3|")
        Assert.Contains("Export ended. Documents: 1, pages: 1, errors: 1", Log)
        Assert.Contains("Source pdf file is damaged or corrupted.", Log)
        Assert.Equal({"1_1.tif"}, Directory.GetFiles(Path.Combine(Root, "Out")).Select(Function(F) Path.GetFileName(F)))
        Assert.Equal("2 850 1 3 0", Describe(Path.Combine(Root, "Out", "1_1.tif")))
    End Sub

    ''' <summary>
    ''' TexttoImageConverter in an unattended run: a print file of 130 lines in an object file becomes three pages of
    ''' 60 lines each, LZW-compressed, at the resolution its settings choose (and its tag says so).
    ''' </summary>
    <Fact>
    Public Sub TextObjectFileBecomesPagesInAnExportRun()
        Dim Root = Directory.CreateDirectory(NewFile("")).FullName, Txt = NewFile(".txt")
        File.WriteAllLines(Txt, Enumerable.Range(1, 130).Select(Function(I) "LINE " & I))
        Dim Log = ExportRunTests.ExportAxPages(Root, {Txt}, "ConverterOption:BELMETEC - TEXT TO IMAGE CONVERTER:TXT:TIF:PageSeparation=LINES|NumLines=60|PageWidth=8.5|PageHeight=11|DPI=100|Compression=LZW|")
        Assert.Contains("Export ended. Documents: 1, pages: 1, errors: 0", Log)
        Dim Tif = Path.Combine(Root, "Out", "1_1.tif")
        Assert.Equal("3 850 8 5 2", Describe(Tif))
        Using Page = Image.FromFile(Tif)
            Assert.Equal(100.0F, Page.HorizontalResolution)
        End Using
    End Sub

    <Fact>
    Public Sub StandardImageConversionsReducesColourAndCompresses()
        Dim Source = MakeTwoPages("tiff24nc", ".tif", 50), Tif = NewFile(".tif"), Jpg = NewFile(".jpg")
        Dim Converter = LoadConverter("StandardImageConversions")

        Converter.SetSettings("Color=BW|Compression=4|DontConvert=False|")
        Assert.True(Converter.ConvertFile(Source, 0, Tif, "TIF"), Converter.LastError)
        Assert.Equal("2 425 1 4 0", Describe(Tif))
        Converter.SetSettings("Color=GRAY8|Compression=5|DontConvert=False|")
        Assert.True(Converter.ConvertFile(Source, 2, Tif, "TIF"), Converter.LastError)
        Assert.Equal("1 425 8 5 1", Describe(Tif))
        ' Colour and compression kept as read; a page past the end is refused.
        Converter.SetSettings("Color=BW|Compression=4|DontConvert=True|")
        Assert.True(Converter.ConvertFile(Source, 0, Tif, "TIF"), Converter.LastError)
        Assert.Equal("2 425 8 1 2", Describe(Tif))
        Assert.False(Converter.ConvertFile(Source, 3, Tif, "TIF"))

        ' A one-page type takes the first page.
        Converter.SetSettings("Color=TRUECOLOR|Compression=6|")
        Assert.True(Converter.ConvertFile(Source, 0, Jpg, "JPG"), Converter.LastError)
        Using Page = Image.FromFile(Jpg)
            Assert.Equal(ImageFormat.Jpeg, Page.RawFormat)
            Assert.Equal(New Size(425, 550), Page.Size)
        End Using
    End Sub

    ''' <summary>Settings that name no resolution, as a definition may hold them, convert at 200 dpi.</summary>
    <Fact>
    Public Sub PdfToTifConvertsAt200DpiWhenTheSettingsNameNone()
        Dim Tif = NewFile(".tif")
        Dim Converter = LoadConverter("PdfToTifConverter")
        Converter.SetSettings("Color=BW|Compression=G4|")
        Assert.True(Converter.ConvertFile(MakeTwoPages("pdfwrite", ".pdf", 72), 0, Tif, "TIF"), Converter.LastError)
        Using Page = Image.FromFile(Tif)
            Assert.Equal(200.0F, Page.HorizontalResolution)
        End Using
    End Sub

    ''' <summary>The wizard's Properties button: old settings go into the panel, and Apply hands them back.</summary>
    <Theory>
    <InlineData("PdfToTifConverter", "PDF", "TIF", "DPI_X=150|DPI_Y=300|Color=GRAYSCALE|Compression=LZW|")>
    <InlineData("TexttoImageConverter", "TXT", "TIF", "PageSeparation=AFTER|NumLines=80|SeparationString=END|PageWidth=8.5|PageHeight=11|DPI=300|LineSpacing=2|Font=DejaVu Sans Mono, 12pt|BackColor=-256|Compression=LZW|FormOverlay=/forms/a.png|TopOffset=5|LeftOffset=7|")>
    <InlineData("StandardImageConversions", "TIF", "TIF", "Color=GRAY4|Compression=32773|DontConvert=True|")>
    Public Sub OptionsPanelKeepsOldSettings(AssemblyName As String, InFormat As String, OutFormat As String, OldSettings As String)
        Dim Converter = LoadConverter(AssemblyName)
        Dim Saved As String = Nothing
        AddHandler Converter.SaveSettingsChange, Sub(InF, OutF, Settings) Saved = InF & ">" & OutF & ">" & Settings
        Dim Container As New Panel
        Converter.ShowOptions(Container, InFormat, OutFormat, OldSettings)
        CType(Container.Controls(0).Controls.Find("cmdSave", True)(0), Button).PerformClick()
        Assert.Equal(InFormat & ">" & OutFormat & ">" & OldSettings, Saved)
    End Sub

End Class
