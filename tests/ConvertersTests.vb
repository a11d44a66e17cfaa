Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports MigrationMaster
Imports Xunit

''' <summary>
''' The converters in converters\, loaded by their interface as the host loads them, and called as
''' the export run calls them: AddHost, SetSettings, ConvertFile.
''' </summary>
Public Class ConvertersTests

    ''' <summary>The host's temp files: "&lt;program folder&gt;\temp\&lt;name&gt;".</summary>
    Private Class TempHost
        Implements HostInterface
        Public ReadOnly Property TempFolder As String Implements HostInterface.TempFolder
            Get
                Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "\temp\"
            End Get
        End Property
        Public Function GetTempFile(Optional CreateFile As Boolean = False) As String Implements HostInterface.GetTempFile
            Return TempFolder & Guid.NewGuid.ToString("N") & ".tmp"
        End Function
        Public Function HostVersion() As String Implements HostInterface.HostVersion
            Return "test"
        End Function
        Public Function SplitImage(InFilename As String, ByRef PageFilenames() As String, FileFormat As HostInterface.FileFormat) As Boolean Implements HostInterface.SplitImage
            Throw New NotSupportedException
        End Function
        Public Function CombineImages(PageFilenames() As String, ByRef OutFilename As String, FileFormat As HostInterface.FileFormat) As Boolean Implements HostInterface.CombineImages
            Throw New NotSupportedException
        End Function
        Public Function GetImagePageCount(ImageFilename As String) As Integer Implements HostInterface.GetImagePageCount
            Throw New NotSupportedException
        End Function
        Public Sub AddFileToGC(Filename As String) Implements HostInterface.AddFileToGC
        End Sub
        Public Sub PingGCFile(Filename As String) Implements HostInterface.PingGCFile
        End Sub
    End Class

    Private Shared Function LoadConverter(AssemblyName As String) As Converter_Interface
        Dim Plugin = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "converters", AssemblyName & ".dll"))
        Dim Found = Plugin.GetTypes().First(Function(T) GetType(Converter_Interface).IsAssignableFrom(T))
        Dim Converter = CType(Activator.CreateInstance(Found), Converter_Interface)
        Converter.AddHost(New TempHost)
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

    <Fact>
    Public Sub PdfToTifConvertsAllPagesOrOne()
        Dim Pdf = MakeTwoPages("pdfwrite", ".pdf", 72), Tif = NewFile(".tif")
        Dim Converter = LoadConverter("PdfToTifConverter")

        Converter.SetSettings("DPI_X=100|DPI_Y=100|Color=BW|Compression=G3|")
        Assert.True(Converter.ConvertFile(Pdf, 0, Tif, "TIF"), Converter.LastError)
        Assert.Equal("2 850 1 3 0", Describe(Tif))

        Converter.SetSettings("DPI_X=100|DPI_Y=100|Color=GRAYSCALE|Compression=JPG|")
        Assert.True(Converter.ConvertFile(Pdf, 2, Tif, "TIF"), Converter.LastError)
        Assert.Equal("1 850 8 7 1", Describe(Tif))

        ' A page past the end converts the whole document instead.
        Assert.True(Converter.ConvertFile(Pdf, 9, Tif, "TIF"), Converter.LastError)
        Assert.StartsWith("2 ", Describe(Tif))

        Assert.False(Converter.ConvertFile(Pdf & ".missing", 0, Tif, "TIF"))
        Assert.Equal("Source pdf file does not exist.", Converter.LastError)
    End Sub


    <Fact>
    Public Sub TextToImageDrawsEachPage()
        Dim Txt = NewFile(".txt"), Tif = NewFile(".tif"), Png = NewFile(".png")
        File.WriteAllText(Txt, "PAGE ONE" & vbCrLf & "line" & vbCrLf & Chr(12) & "PAGE TWO" & vbCrLf & Chr(12) & "PAGE THREE" & vbCrLf & Chr(12))
        Dim Converter = LoadConverter("TexttoImageConverter")

        ' Pages split on form feeds, the closing one leaving no blank page; G4 is written in black and white.
        Converter.SetSettings("PageWidth=8.5|PageHeight=11|DPI=100|Compression=CCITT Group 4|")
        Assert.True(Converter.ConvertFile(Txt, 0, Tif, "TIF"), Converter.LastError)
        Assert.Equal("3 850 1 4 0", Describe(Tif))
        Converter.SetSettings("PageWidth=8.5|PageHeight=11|DPI=100|Compression=LZW|")
        Assert.True(Converter.ConvertFile(Txt, 3, Tif, "TIF"), Converter.LastError)
        Assert.Equal("1 850 8 5 2", Describe(Tif))

        ' Every three lines gives two pages; the second alone, black text on the background colour.
        Converter.SetSettings("PageSeparation=LINES|NumLines=3|PageWidth=4|PageHeight=2|DPI=50|Font=DejaVu Sans Mono, 20pt|BackColor=" & Color.Yellow.ToArgb & "|")
        Assert.False(Converter.ConvertFile(Txt, 3, Png, "PNG"))
        Assert.True(Converter.ConvertFile(Txt, 2, Png, "PNG"), Converter.LastError)
        Using Page As New Bitmap(Png)
            Assert.Equal(New Size(200, 100), Page.Size)
            Assert.Equal(Color.Yellow.ToArgb, Page.GetPixel(199, 99).ToArgb)
            Dim Dark = Enumerable.Range(0, 100 * 40).Count(Function(I) Page.GetPixel(I Mod 100, I \ 100).GetBrightness < 0.3)
            Assert.InRange(Dark, 20, 2000)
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
