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
    Friend Shared Function MakeDatabase(ByRef ObjDir As String) As String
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

    ''' <summary>Queries and returns the docids of the results (index value 2 in both plug-ins), opening each as the wizard's preview does.</summary>
    Private Shared Function Found(ByVal Source As SourceModel, ByVal ParamArray Criteria() As Objects.QueryData) As String
        Assert.True(Source.Query(Criteria), Source.LastError)
        Dim Ids As New List(Of String)
        For i = 1 To CInt(Source.GetResultCount)
            Assert.True(Source.OpenResult(i))
            Ids.Add(Source.GetIndexValues(1)(2))
        Next
        Return String.Join(",", Ids)
    End Function

    ''' <summary>The connect panel filled as a user does: Access driver, the file, Get Apps, the application.</summary>
    Friend Shared Function ConnectDirect(ByVal Db As String, ByRef Panel As Panel) As SourceModel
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
        Dim Con = AxDatabase.Open(Db)
        Con.Execute("update ae_adefs set required = 1 where colnum = 1")
        Con.Close()
        Dim Source = ConnectDirect(Db, Panel)
        Assert.Equal(5, Source.GetFieldCount)
        Assert.Equal({"Name", "Number", "{DOCID}", "{NUMPAGES}", "{COMFLAG}"}, Enumerable.Range(0, 5).Select(Function(i) Source.GetFieldProperties(CShort(i)).Name).ToArray)
        ' Name is required, Number is not.
        Assert.Equal({False, True}, {Source.GetFieldProperties(0).AllowsNulls, Source.GetFieldProperties(1).AllowsNulls})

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

    ''' <summary>The bridge logs in through the AEXDBLib stand-in: the data source and the
    ''' ApplicationXtender folder (aexdb.dll, beside the program) are in the registry, as a user's
    ''' answers leave them; then the user name and password, Login and the application.</summary>
    Friend Shared Function ConnectBridge(ByVal Db As String, ByRef Panel As Panel) As SourceModel
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\BelmeTec", "AxPath", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "aexdb.dll"))
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\XTenderSolutions\ApplicationXtender\Database", "DataSource", Db)
        Dim Source = LoadSource("LegatoBridge.dll", Panel)
        Ctl(Panel, "txtUserName").Text = "admin"
        Ctl(Panel, "txtPassword").Text = "secret"
        Ctl(Panel, "cmdLogin").PerformClick()
        Ctl(Panel, "lstApplication").Text = "APP1"
        Assert.True(Source.Connect(), Source.LastError)
        Return Source
    End Function

    <Fact>
    Public Sub BridgeReadsDocumentsPagesAndValues()
        Dim ObjDir As String = Nothing, Panel As Panel = Nothing
        Dim Db = MakeDatabase(ObjDir)
        ' Name is a long text field (AX type 2).
        Dim Types = AxDatabase.Open(Db)
        Types.Execute("update ae_adefs set datatypeid = 2 where coldesc = 'Name'")
        Types.Close()
        Dim Source = ConnectBridge(Db, Panel)
        Assert.Equal(Objects.FieldType.Text, Source.GetFieldProperties(0).FieldType)
        Assert.Equal({"Name", "Number", "DocID", "Page Count"}, Enumerable.Range(0, 4).Select(Function(i) Source.GetFieldProperties(CShort(i)).Name).ToArray)

        Assert.True(Source.Query({Criterion("Name", 0, Objects.QueryType.ExactMatch, "Bolt")}))
        Assert.Equal(1L, Source.GetResultCount)
        Assert.Equal(2L, Source.GetRecordID(1))
        Assert.True(Source.OpenResult(1))
        Assert.Equal({"Bolt", "1002", "2", "2"}, Source.GetIndexValues(1))
        Assert.Equal(1L, Source.GetVersionCount)
        Assert.Equal(2L, Source.GetSourceSubpageNumber(2))
        ' A page of a multi-page object is cut out of it.
        Dim Out = Path.Combine(ObjDir, "..", "b2.tif")
        Assert.True(Source.CopyResultImage(2, Out, Objects.FileType.Image), Source.LastError)
        Assert.Equal(1, PixTools.PixImaging.PixImageStorage.Open(Out).Images.Count)

        Assert.True(Source.SetFieldValue("number", "2222"), Source.LastError)
        Assert.True(Source.ConnectToDocument(Source.GetDocUniqueID))
        Assert.Equal("2222", Source.GetIndexValues(1)(1))

        ' A result whose document is gone by the time it is opened does not open.
        Assert.True(Source.Query({}))
        Dim Con = AxDatabase.Open(Db)
        Con.Execute("delete from ae_dt1 where docid = 3")
        Con.Close()
        Assert.False(Source.OpenResult(3))
        Assert.True(Source.Disconnet)
    End Sub

    <Fact>
    Public Sub BridgeQueryKindsAndSort()
        Dim ObjDir As String = Nothing, Panel As Panel = Nothing
        Dim Source = ConnectBridge(MakeDatabase(ObjDir), Panel)
        Dim Ids = Function(Criteria() As Objects.QueryData) Found(Source, Criteria)
        Assert.Equal("2", Ids({Criterion("Name", 0, Objects.QueryType.ExactMatch, "B*")}))
        Assert.Equal("1,3", Ids({Criterion("Name", 0, Objects.QueryType.List, "ACME", "Cog")}))
        Assert.Equal("1", Ids({Criterion("Name", 0, Objects.QueryType.List, "ACME")}))
        Assert.Equal("3", Ids({Criterion("Number", 1, Objects.QueryType.ExpressionGreaterThan, "1002")}))
        Assert.Equal("1", Ids({Criterion("Number", 1, Objects.QueryType.ExpressionLessThan, "1002")}))
        Assert.Equal("1,2", Ids({Criterion("Number", 1, Objects.QueryType.ExpressionBetween, "1001", "1002"), Criterion("Name", 0, Objects.QueryType.ExactMatch, "*")}))
        Assert.True(Source.Sort({New Objects.FieldSort With {.FieldName = "Number", .Direction = Objects.SortDirection.Descending}}))
        Assert.Equal("3,2,1", Ids({}))
        Source.Disconnet()
    End Sub

    ''' <summary>Each route a page takes: the file the API names (copied, or cut from a multi-page
    ''' object), the viewer (forced, or for a file that is no image), and the direct path's roots.</summary>
    <Fact>
    Public Sub BridgeCopiesPagesByEachRoute()
        Dim ObjDir As String = Nothing, Panel As Panel = Nothing
        Dim Db = MakeDatabase(ObjDir)
        Dim Text = Path.Combine(ObjDir, "..", "cold.txt")
        File.WriteAllText(Text, "LINE ONE" & vbCrLf & "LINE TWO")
        AxDatabase.AddDocument(Db, ObjDir, "APP1", {"Dump", "4004"}, {Text})
        Dim Source = ConnectBridge(Db, Panel)
        Dim Copy = Function(Doc As Integer, Page As Integer, Name As String) As String
                       Dim Out = Path.Combine(ObjDir, "..", Name)
                       Assert.True(Source.ConnectToDocument("App:1|Doc:" & Doc))
                       Assert.True(Source.CopyResultImage(Page, Out, Objects.FileType.Image), Source.LastError)
                       Return Out
                   End Function
        Assert.Equal(File.ReadAllBytes(Path.Combine(ObjDir, "APP1", "0", "0", "1.bin")), File.ReadAllBytes(Copy(1, 1, "a.tif")))
        Assert.Equal("LINE ONE" & vbCrLf & "LINE TWO", File.ReadAllText(Copy(4, 1, "cold.out")))
        Ctl(Panel, "optColdAsImage").Checked = True
        Assert.Equal(1, PixTools.PixImaging.PixImageStorage.Open(Copy(4, 1, "cold.tif")).Images.Count)
        Ctl(Panel, "optForceUsingViewer").Checked = True
        Ctl(Panel, "optJpg").Checked = True
        Assert.Equal(PixTools.PixFileType.PIXTYPE_JPG, PixTools.PixImaging.PixImageStorage.Open(Copy(2, 2, "b2.jpg")).FileType)

        Ctl(Panel, "optTif").Checked = True
        Ctl(Panel, "optUseDirectPath").Checked = True
        Dim Moved = ObjDir & "2"
        Directory.Move(ObjDir, Moved)
        CType(Ctl(Panel, "lstRootPaths"), ListBox).Items.Add(Path.GetTempPath)
        CType(Ctl(Panel, "lstRootPaths"), ListBox).Items.Add(Moved)
        Assert.Equal(File.ReadAllBytes(Path.Combine(Moved, "APP1", "0", "0", "1.bin")), File.ReadAllBytes(Copy(1, 1, "d.tif")))
        Assert.Equal(1, PixTools.PixImaging.PixImageStorage.Open(Copy(2, 1, "d2.tif")).Images.Count)

        Dim Settings = Path.Combine(Moved, "def.source")
        Assert.True(Source.SaveSettings(Settings))
        Assert.DoesNotContain("secret", File.ReadAllText(Settings))
        Source = LoadSource("LegatoBridge.dll", Panel)
        Assert.True(Source.LoadSettings(Settings))
        Assert.Equal("secret", Ctl(Panel, "txtPassword").Text)
        Assert.True(Ctl(Panel, "optUseDirectPath").Checked)
        Assert.True(Source.Connect(), Source.LastError)
        Source.Disconnet()
    End Sub
End Class
