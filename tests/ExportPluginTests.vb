Imports System.IO
Imports System.Reflection
Imports MigrationMaster
Imports Xunit

''' <summary>
''' Each export plug-in is loaded from plugins\ by its interface, as the host finds it, and driven
''' through the calls of an export run. The host object is passed as Nothing: these plug-ins only
''' keep it.
''' </summary>
Public Class ExportPluginTests

    Private Shared Function LoadPlugin(ByVal Dll As String, ByVal Folder As String) As ExportModel
        Dim Asm = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "plugins", Dll))
        Dim Plugin = CType(Activator.CreateInstance(Asm.GetTypes.First(Function(T) GetType(ExportModel).IsAssignableFrom(T))), ExportModel)
        Plugin.ShowInterface(New Panel)
        Plugin.AddHost(Nothing)
        Return Plugin
    End Function

    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "exp" & Guid.NewGuid.ToString("N"))).FullName
    End Function

    ''' <summary>Index element 0 is the document's own key and is never written.</summary>
    Private Shared Function Fields(ByVal ParamArray Values() As String) As Objects.FieldFormat()
        Dim Result(Values.Length) As Objects.FieldFormat
        Result(0).Value = "key"
        For i = 0 To Values.Length - 1
            Result(i + 1).Value = Values(i)
            Result(i + 1).FieldLength = 6
        Next
        Return Result
    End Function

    Private Shared Function Pages(ByVal ParamArray Names() As String) As Objects.File()
        Return Names.Select(Function(N) New Objects.File With {.ImageFileName = N, .FileType = Objects.FileType.Image}).ToArray
    End Function

    <Fact>
    Public Sub BasicIndexExportWritesDelimitedLinePerPage()
        Dim Root = NewFolder(), Media = NewFolder()
        Dim Settings = Path.Combine(Root, "settings.txt"), OutFile = Root & "\index.txt"
        Dim Lines = {"::BelmeTec::BasicIndexExport", "1.1.0", "", "0", "1", "1", "0", "(Caret)", OutFile, "True"}
        File.WriteAllLines(Settings, Lines)
        Dim Export = LoadPlugin("BasicIndexExport.dll", Root)
        Assert.True(Export.LoadSettings(Settings))
        Assert.True(Export.SaveSettings(Settings & "2"))
        Assert.Equal(Lines, File.ReadAllLines(Settings & "2"))

        Assert.True(Export.Connect())
        Assert.True(Export.StartProcessing())
        ' The field holding the first page's file name names each page's own file.
        Assert.True(Export.ExportDocument(Fields("A1", "p1.tif"), Pages("p1.tif", "p1.tif", "p2.tif")))
        Assert.True(Export.ExportDocument(Fields("B2", "x.tif"), Pages("x.tif")))
        ' The first media folder keeps the path; the next one moves it.
        Assert.True(Export.NewMediaFolder(Media, 1))
        Assert.True(Export.NewMediaFolder(Media, 2))
        Assert.True(Export.ExportDocument(Fields("C3", "y.tif"), Pages("y.tif")))
        Assert.True(Export.EndProcessing())
        Assert.True(Export.Disconnect())

        Assert.Equal({"""A1""^""p1.tif""", """A1""^""p2.tif""", """B2""^""x.tif"""}, File.ReadAllLines(OutFile.Replace("\", "/")))
        Assert.Equal({"""C3""^""y.tif"""}, File.ReadAllLines(Path.Combine(Media, "index.txt")))
    End Sub

    <Fact>
    Public Sub BasicIndexExportPadsFixedWidthAndFailsOnLongValue()
        Dim Root = NewFolder()
        Dim Settings = Path.Combine(Root, "settings.txt"), OutFile = Root & "\fixed.txt"
        File.WriteAllLines(Settings, {"::BelmeTec::BasicIndexExport", "1.1.0", "", "1", "0", "0", "1", "(COMMA)", OutFile, "False"})
        Dim Export = LoadPlugin("BasicIndexExport.dll", Root)
        Assert.True(Export.LoadSettings(Settings))
        Assert.True(Export.ExportDocument(Fields("AB", "CDE"), Pages("a.tif", "b.tif")))
        Assert.False(Export.ExportDocument(Fields("TOOLONG1"), Pages("a.tif")))
        Assert.NotEmpty(Export.LastError)
        Assert.Equal({"AB    CDE   "}, File.ReadAllLines(OutFile.Replace("\", "/")))
        ' A file of another plug-in, or of a newer version, is refused.
        File.WriteAllLines(Settings, {"::BelmeTec::BasicIndexExport", "1.2.0", "", "1", "0", "0", "1", ",", OutFile, "False"})
        Assert.False(Export.LoadSettings(Settings))
    End Sub

    <Fact>
    Public Sub IndexImageImportWritesIndexThenFileLines()
        Dim Root = NewFolder(), Media = NewFolder()
        Dim Settings = Path.Combine(Root, "settings.txt"), OutFile = Root & "\import.txt"
        Dim Page1 = Path.Combine(Root, "p1.tif"), Page2 = Path.Combine(Root, "p2.tif"), Text = Path.Combine(Root, "t.txt")
        For Each F In {Page1, Page2, Text}
            File.WriteAllText(F, "x")
        Next
        Dim Lines = {"::BelmeTec::IndexImageImport-Export", "1.0.0", "0", "1", "(Caret)", OutFile}
        File.WriteAllLines(Settings, Lines)
        Dim Export = LoadPlugin("IndexImageImport.dll", Root)
        Assert.True(Export.LoadSettings(Settings))
        Assert.True(Export.SaveSettings(Settings & "2"))
        Assert.Equal(Lines, File.ReadAllLines(Settings & "2"))

        Assert.True(Export.StartProcessing())
        Assert.True(Export.ExportDocument(Fields("A1", "B1"), Pages(Page1, Page1, Page2)))
        ' A single page with no image but a text file names the text file.
        Dim TextPage = Pages(Path.Combine(Root, "none.tif"))
        TextPage(0).TextFileName = Text
        Assert.True(Export.ExportDocument(Fields("A2", "B2"), TextPage))
        Assert.False(Export.ExportDocument(Fields("A3", "B3"), Pages()))
        Assert.Equal("No files found in document.", Export.LastError)
        Assert.True(Export.NewMediaFolder(Media, 1))
        Assert.True(Export.ExportDocument(Fields("A4", "B4"), Pages(Page2)))
        Assert.True(Export.EndProcessing())
        Assert.True(Export.Disconnect())

        Assert.Equal({"A1^B1", "@@" & Page1, "@@" & Page2, "", "A2^B2", "@@" & Text, ""}, File.ReadAllLines(OutFile.Replace("\", "/")))
        Assert.Equal({"A4^B4", "@@" & Page2, ""}, File.ReadAllLines(Path.Combine(Media, "import.txt")))
    End Sub

End Class
