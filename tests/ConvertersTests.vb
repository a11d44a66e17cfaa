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

    <Fact>
    Public Sub PdfToTifConvertsAllPagesOrOne()
        ' A two-page letter-size PDF, made by Ghostscript from PostScript.
        Dim Ps = NewFile(".ps"), Pdf = NewFile(".pdf"), Tif = NewFile(".tif")
        File.WriteAllText(Ps, "%!PS" & vbLf & "<< /PageSize [612 792] >> setpagedevice" & vbLf &
                          "72 72 200 200 rectfill showpage 0 0 1 setrgbcolor 72 72 200 200 rectfill showpage" & vbLf)
        Process.Start(New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=pdfwrite -sOutputFile=" & Pdf & " " & Ps) With {.UseShellExecute = False}).WaitForExit()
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

End Class
