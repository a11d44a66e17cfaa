Imports System.IO
Imports System.Reflection
Imports MigrationMaster
Imports Xunit

''' <summary>
''' The ApplicationXtender source plug-ins, loaded from plugins\ by their interface as the host finds
''' them, read an ApplicationXtender database made by the AxDatabase stand-in. The host object is
''' passed as Nothing: these plug-ins only keep it.
''' </summary>
Public Class ApplicationXtenderSourceTests

    ''' <summary>A database with application APP1 (Name, Number) and three documents:
    ''' 1 ACME (one page), 2 Bolt (a two-page TIFF, one object), 3 Cog (two single-page objects).</summary>
    Private Shared Function MakeDatabase(ByRef ObjDir As String) As String
        Dim Root = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ax" & Guid.NewGuid.ToString("N"))).FullName
        Dim Page = Path.Combine(Root, "p.tif"), Two = Path.Combine(Root, "two.tif")
        Using B As New Bitmap(40, 30) : B.Save(Page, Imaging.ImageFormat.Tiff) : End Using
        Using Source = PixTools.PixImaging.PixImageStorage.Open(Page)
            For i = 1 To 2
                PixTools.PixImaging.PixImageStorage.Save(Source.Images(0), PixTools.PixFileType.PIXTYPE_TIF, Two, Source.Images(0).StorageInformation.OriginalCompressionSettings)
            Next
        End Using
        Dim Db = Path.Combine(Root, "ax.mdb")
        ObjDir = Path.Combine(Root, "objects")
        AxDatabase.Create(Db, "APP1", {"Name", "Number"})
        AxDatabase.AddDocument(Db, ObjDir, "APP1", {"ACME", "1001"}, {Page})
        AxDatabase.AddDocument(Db, ObjDir, "APP1", {"Bolt", "1002"}, {Two})
        AxDatabase.AddDocument(Db, ObjDir, "APP1", {"Cog", "2003"}, {Page, Page})
        Return Db
    End Function

    Private Shared Function LoadSource(ByVal Dll As String, ByRef Panel As Panel) As SourceModel
        Dim Asm = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "plugins", Dll))
        Dim Source = CType(Activator.CreateInstance(Asm.GetTypes.First(Function(T) GetType(SourceModel).IsAssignableFrom(T))), SourceModel)
        Source.AddHost(Nothing)
        Panel = New Panel
        Source.ShowInterface(Panel)
        Return Source
    End Function

    Private Shared Function Ctl(ByVal Panel As Panel, ByVal Name As String) As Object
        Return Panel.Controls.Find(Name, True)(0)
    End Function

    Private Shared Function Criterion(ByVal Field As String, ByVal Id As Integer, ByVal Type As Objects.QueryType, ByVal ParamArray Values() As Object) As Objects.QueryData
        Return New Objects.QueryData With {.FieldName = Field, .FieldID = Id, .Type = Type, .QueryData = Values}
    End Function

    ''' <summary>Queries and returns the docids of the results, opening each as the wizard's preview does.</summary>
    Private Shared Function Found(ByVal Source As SourceModel, ByVal ParamArray Criteria() As Objects.QueryData) As String
        Assert.True(Source.Query(Criteria), Source.LastError)
        Dim Ids As New List(Of String)
        For i = 1 To CInt(Source.GetResultCount)
            Assert.True(Source.OpenResult(i))
            Ids.Add(Source.GetIndexValues(1)(Source.GetFieldCount - 3))
        Next
        Return String.Join(",", Ids)
    End Function

    ''' <summary>The connect panel filled as a user does: Access driver, the file, Get Apps, the application.</summary>
    Private Shared Function ConnectDirect(ByVal Db As String, ByRef Panel As Panel) As SourceModel
        Dim Source = LoadSource("ApplicationXtenderDbaseDirect.dll", Panel)
        Ctl(Panel, "lstDriver").Text = "Microsoft Access"
        Ctl(Panel, "txtServer").Text = Db
        Ctl(Panel, "cmdLogin").PerformClick()
        Ctl(Panel, "txtAxApp").Text = "APP1"
        Assert.True(Source.Connect(), Source.LastError)
        Return Source
    End Function

    <Fact>
    Public Sub DbaseDirectReadsDocumentsPagesAndValues()
        Dim ObjDir As String = Nothing, Panel As Panel = Nothing
        Dim Db = MakeDatabase(ObjDir)
        Dim Source = ConnectDirect(Db, Panel)
        Assert.Equal(5, Source.GetFieldCount)
        Assert.Equal({"Name", "Number", "{DOCID}", "{NUMPAGES}", "{COMFLAG}"}, Enumerable.Range(0, 5).Select(Function(i) Source.GetFieldProperties(CShort(i)).Name).ToArray)

        Assert.True(Source.Query({Criterion("Name", 0, Objects.QueryType.ExactMatch, "Bolt")}))
        Assert.Equal(1L, Source.GetResultCount)
        Assert.True(Source.OpenResult(1))
        Assert.Equal({"Bolt", "1002", "2", "2", "0"}, Source.GetIndexValues(1))
        Assert.Equal(2L, Source.GetPageCount(1))
        ' Both pages sit in one object file, which is copied whole.
        Assert.True(Source.IsDocOneFile)
        Assert.Equal(2L, Source.GetSourceSubpageNumber(2))
        Dim Out = Path.Combine(ObjDir, "..", "doc.tif"), Page2 = Path.Combine(ObjDir, "..", "page2.tif")
        Assert.True(Source.CopyEntireDocument(Out))
        Assert.True(Source.CopyResultImage(2, Page2, Objects.FileType.Image))
        Assert.Equal(File.ReadAllBytes(Path.Combine(ObjDir, "APP1", "0", "0", "2.bin")), File.ReadAllBytes(Page2))
        Assert.Equal(2, PixTools.PixImaging.PixImageStorage.Open(Out).Images.Count)

        ' A document is found again by its unique ID.
        Dim Id = Source.GetDocUniqueID
        Assert.True(Source.OpenResult(1))
        Assert.True(Source.ConnectToDocument(Id.Substring(0, Id.LastIndexOf(":")) & ":3"))
        Assert.Equal("Cog", Source.GetIndexValues(1)(0))
        Assert.False(Source.IsDocOneFile)
        Assert.True(Source.CloseResult)
        Assert.True(Source.Disconnet)
    End Sub

    <Fact>
    Public Sub DbaseDirectQueryKinds()
        Dim ObjDir As String = Nothing, Panel As Panel = Nothing
        Dim Source = ConnectDirect(MakeDatabase(ObjDir), Panel)
        Assert.Equal("1,2,3", Found(Source))
        Assert.Equal("2", Found(Source, Criterion("Name", 0, Objects.QueryType.ExactMatch, "B*")))
        Assert.Equal("1,3", Found(Source, Criterion("Name", 0, Objects.QueryType.DiscreteData, "ACME", "", "Cog")))
        Assert.Equal("3", Found(Source, Criterion("Number", 1, Objects.QueryType.DataGreaterThan, "1002")))
        Assert.Equal("1", Found(Source, Criterion("Number", 1, Objects.QueryType.DataLessThan, "1002")))
        Assert.Equal("2,3", Found(Source, Criterion("{DOCID}", 2, Objects.QueryType.DataInRange, "2", "3")))
        Assert.Equal("2", Found(Source, Criterion("{DOCID}", 2, Objects.QueryType.DataInRange, "2", "3"), Criterion("{NUMPAGES}", 3, Objects.QueryType.ExactMatch, "2"), Criterion("Name", 0, Objects.QueryType.ExactMatch, "Bolt")))
        Assert.Equal("", Found(Source, Criterion("{COMFLAG}", 4, Objects.QueryType.ExactMatch, "1")))
        Source.Disconnet()
    End Sub

    <Fact>
    Public Sub DbaseDirectSetsFieldValue()
        Dim ObjDir As String = Nothing, Panel As Panel = Nothing
        Dim Source = ConnectDirect(MakeDatabase(ObjDir), Panel)
        Source.Query({})
        Assert.True(Source.OpenResult(3))
        Assert.True(Source.SetFieldValue("NUMBER", "3003"), Source.LastError)
        Assert.False(Source.SetFieldValue("{DOCID}", "9"))
        Assert.False(Source.SetFieldValue("Missing", "9"))
        Assert.True(Source.ConnectToDocument(Source.GetDocUniqueID))
        Assert.Equal("3003", Source.GetIndexValues(1)(1))
        Source.Disconnet()
    End Sub

    ''' <summary>Object files are found under the typed direct path or a root path when the path in
    ''' ae_paths doesn't hold them, also for object ids past the Integer range; the settings keep
    ''' the typed path apart from the root paths.</summary>
    <Fact>
    Public Sub DbaseDirectFindsObjectsUnderRootPathsAndKeepsSettings()
        Dim ObjDir As String = Nothing, Panel As Panel = Nothing
        Dim Db = MakeDatabase(ObjDir)
        Dim Moved = ObjDir & "2", Big = 3000000001L
        Directory.Move(ObjDir, Moved)
        Directory.CreateDirectory(Path.GetDirectoryName(AxDatabase.ObjectFile(Moved, "APP1", Big)))
        File.Move(Path.Combine(Moved, "APP1", "0", "0", "1.bin"), AxDatabase.ObjectFile(Moved, "APP1", Big))
        Dim Con = AxDatabase.Open(Db)
        Con.Execute("update ae_dl1 set objectid = " & Big & " where objectid = 1")
        Con.Close()

        Dim Source = ConnectDirect(Db, Panel)
        Ctl(Panel, "optUseDirectPath").Checked = True
        CType(Ctl(Panel, "lstRootPaths"), SmartListbox).Add(Path.GetTempPath)
        CType(Ctl(Panel, "lstRootPaths"), SmartListbox).Add(Moved)
        Source.Query({})
        Assert.True(Source.OpenResult(1))
        Assert.Equal(Path.Combine(Moved, "APP1\2861\23\3000000001.bin"), Source.GetSourceFilename(1, Objects.FileType.Image))
        Ctl(Panel, "txtDirectPath").Text = Moved
        Assert.True(Source.OpenResult(3))
        Assert.True(Source.CopyResultImage(2, Path.Combine(Moved, "out.tif"), Objects.FileType.Image), Source.LastError)

        Dim Settings = Path.Combine(Moved, "def.source")
        Ctl(Panel, "txtPassword").Text = "secret"
        Assert.True(Source.SaveSettings(Settings))
        Assert.DoesNotContain("secret", File.ReadAllText(Settings))
        For Cycle = 1 To 2
            Source = LoadSource("ApplicationXtenderDbaseDirect.dll", Panel)
            Assert.True(Source.LoadSettings(Settings))
            Assert.True(Source.SaveSettings(Settings))
        Next
        Assert.Equal(Moved, Ctl(Panel, "txtDirectPath").Text)
        Assert.Equal(2, CType(Ctl(Panel, "lstRootPaths"), SmartListbox).Count)
        Assert.Equal("secret", Ctl(Panel, "txtPassword").Text)
        Assert.True(Source.Connect(), Source.LastError)
        Source.Disconnet()
    End Sub
End Class
