Imports System.IO
Imports System.Reflection
Imports MigrationMaster
Imports Xunit

' Mono's Windows Forms is not thread-safe: tests that build forms run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each export plug-in is loaded from plugins\ by its interface, as the host finds it, and driven
''' through the calls of an export run. The host object is passed as Nothing: these plug-ins only
''' keep it.
''' </summary>
Public Class ExportPluginTests

    Private Shared Function LoadPlugin(ByVal Dll As String) As ExportModel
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
        Dim Export = LoadPlugin("BasicIndexExport.dll")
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
        Dim Export = LoadPlugin("BasicIndexExport.dll")
        Assert.True(Export.LoadSettings(Settings))
        Assert.True(Export.ExportDocument(Fields("AB", "CDE"), Pages("a.tif", "b.tif")))
        Assert.False(Export.ExportDocument(Fields("TOOLONG1"), Pages("a.tif")))
        Assert.NotEmpty(Export.LastError)
        Assert.Equal({"AB    CDE   "}, File.ReadAllLines(OutFile.Replace("\", "/")))
        ' Per page, each page file gives one line and no blank line; the file is kept and added to.
        File.WriteAllLines(Settings, {"::BelmeTec::BasicIndexExport", "1.1.0", "", "1", "0", "0", "1", "(COMMA)", OutFile, "True"})
        Answer(DialogResult.No)
        Assert.True(Export.LoadSettings(Settings))
        Assert.True(Export.ExportDocument(Fields("AB", "a.tif"), Pages("a.tif", "b.tif")))
        Assert.Equal({"AB    CDE   ", "AB    a.tif ", "AB    b.tif "}, File.ReadAllLines(OutFile.Replace("\", "/")))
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
        Dim Export = LoadPlugin("IndexImageImport.dll")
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

    ''' <summary>Answers the next modal dialog (the adjust dialog, a question) as a person would.</summary>
    Private Shared Sub Answer(ByVal Result As DialogResult)
        Dim Clock As New Timer With {.Interval = 50}
        AddHandler Clock.Tick, Sub()
                                   Dim Dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Modal)
                                   If Dialog Is Nothing Then Return
                                   Clock.Stop()
                                   Dialog.DialogResult = Result
                               End Sub
        Clock.Start()
    End Sub

    ''' <summary>A white bilevel TIFF page of 8 x 2200 pixels at 200 dpi: 11 inches on paper.</summary>
    Private Shared Function Page(ByVal FileName As String) As String
        Using W As New BinaryWriter(File.Create(FileName))
            W.Write(New Byte() {&H49, &H49, 42, 0}) : W.Write(8UI) : W.Write(CUShort(11))
            ' Tag, type (3 short, 4 long, 5 rational), value or offset: the resolutions sit at 146, the strip at 162.
            Dim Entries = {256, 3, 8, 257, 3, 2200, 258, 3, 1, 259, 3, 1, 262, 3, 0, 273, 4, 162, 278, 3, 2200, 279, 4, 2200, 282, 5, 146, 283, 5, 154, 296, 3, 2}
            For i = 0 To Entries.Length - 1 Step 3
                W.Write(CUShort(Entries(i))) : W.Write(CUShort(Entries(i + 1))) : W.Write(1UI) : W.Write(CUInt(Entries(i + 2)))
            Next
            W.Write(0UI) : W.Write(200UI) : W.Write(1UI) : W.Write(200UI) : W.Write(1UI)
            W.Write(New Byte(2199) {})
        End Using
        Return FileName
    End Function

    Private Shared Function KodakSettings(ByVal Root As String, ByVal Simplex As Boolean) As String
        Dim Settings = Path.Combine(Root, "kodak.set")
        File.WriteAllLines(Settings, {"::BelmeTec::KodakArchiveWriterExport::v1", "SimplexFilm:" & Simplex.ToString, "ExportIndexFile:True",
            "ExportWithDelimiter:True", "FrameNumber:5", "IndexDelimiter:|", "IndexFilename:" & Path.Combine(Root, "index.txt"),
            "InterdocumentGap:1", "ListFilePath:" & Path.Combine(Root, "film.lst"), "ReductionRatio:24", "RollLength:0.1", "RollNumber:R7"})
        Return Settings
    End Function

    ' Each page is 11 in / 24 + 1 mm = 0.4977 in of film; the roll is 0.1 ft = 1.2 in.
    <Fact>
    Public Sub KodakArchiveWriterWritesListAndIndexAndStopsAtRollEnd()
        Dim Root = NewFolder()
        Dim Settings = KodakSettings(Root, True)
        Dim Export = LoadPlugin("KodakArchiveWriterExport.dll")
        Dim Cancelled As String = Nothing
        AddHandler Export.CancelExport, Sub(Reason) Cancelled = Reason
        Answer(DialogResult.OK)
        Assert.True(Export.LoadSettings(Settings))
        Assert.True(Export.Connect())
        Assert.True(Export.StartProcessing())
        Dim A = Page(Path.Combine(Root, "a.tif")), B = Page(Path.Combine(Root, "b.tif")), C = Page(Path.Combine(Root, "c.tif"))
        Assert.True(Export.ExportDocument(Fields("X1", "Y1"), Pages(A, B)))
        Assert.Equal(0.9954, CSng(Export.FieldValue(3)), 3)
        ' The next document would overrun the roll: the host is told and the answer No keeps it off.
        Answer(DialogResult.No)
        Assert.False(Export.ExportDocument(Fields("X2", "Y2"), Pages(C)))
        Assert.Equal("Max roll length reached.", Cancelled)
        Assert.True(Export.EndProcessing())
        Assert.True(Export.Disconnect())

        Assert.Equal({A, "-" & B}, File.ReadAllLines(Path.Combine(Root, "film.lst")))
        Assert.Equal({"X1|Y1"}, File.ReadAllLines(Path.Combine(Root, "index.txt")))
        ' The next session resumes at the next frame with what is left of the roll.
        Dim Saved = File.ReadAllLines(Settings)
        Assert.Contains("FrameNumber:6", Saved)
        Assert.Contains("RollLength:0.02", Saved)
    End Sub

    <Fact>
    Public Sub KodakArchiveWriterMeasuresDuplexPairsAndRefusesNonImages()
        Dim Root = NewFolder()
        Dim Export = LoadPlugin("KodakArchiveWriterExport.dll")
        Answer(DialogResult.OK)
        Assert.True(Export.LoadSettings(KodakSettings(Root, False)))
        Assert.True(Export.Connect())
        ' A list file that can't be written fails the document, and the frame stays.
        Directory.CreateDirectory(Path.Combine(Root, "film.lst"))
        Assert.False(Export.ExportDocument(Fields("X0"), Pages(Page(Path.Combine(Root, "0.tif")))))
        Assert.StartsWith("Error updating list file.", Export.LastError)
        Assert.Equal(5, Export.FieldValue(2))
        Directory.Delete(Path.Combine(Root, "film.lst"))
        ' Front and back share a frame: of three sides only the one back side adds film.
        Dim Sides = Pages(Page(Path.Combine(Root, "1.tif")), Page(Path.Combine(Root, "2.tif")), Page(Path.Combine(Root, "3.tif")))
        Assert.True(Export.ExportDocument(Fields("X1"), Sides))
        Assert.Equal(0.4977, CSng(Export.FieldValue(3)), 3)
        Sides(1).FileType = Objects.FileType.Text
        Assert.False(Export.ExportDocument(Fields("X2"), Sides))
        Assert.Equal(6, Export.FieldValue(2))
    End Sub

End Class
