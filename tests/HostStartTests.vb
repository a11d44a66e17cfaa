Imports System.IO
Imports Xunit

Public Class HostStartTests

    ''' <summary>
    ''' Starts Container.exe the way the README does, in a fresh user profile. The first run stops
    ''' at the evaluation notice (the licence record is made by then); the second run goes on to
    ''' the wizard, whose start is logged with the plug-ins found.
    ''' </summary>
    <Fact>
    Public Sub StartsThroughLicensingAndPluginSearchToTheWizard()
        Dim Folder = AppDomain.CurrentDomain.BaseDirectory
        Dim Home = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "home" & Guid.NewGuid.ToString("N"))).FullName
        Dim Started = Date.Now

        Using FirstRun = ExportRunTests.StartHost("", Profile:=Home)
            ' The evaluation notice is up once the install record exists.
            Assert.True(WaitFor(Function() Directory.GetFiles(Home, "values.xml", SearchOption.AllDirectories).Length > 0))
            Threading.Thread.Sleep(1000)
            Assert.False(FirstRun.HasExited)
            FirstRun.Kill()
        End Using

        Using SecondRun = ExportRunTests.StartHost("", Profile:=Home)
            Dim Log As String = Nothing
            Try
                Assert.True(WaitFor(Function()
                                        For Each Candidate In Directory.GetFiles(Folder, "ThisRun-*.txt")
                                            If File.GetLastWriteTime(Candidate) < Started Then Continue For
                                            Using Reader As New StreamReader(New FileStream(Candidate, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                                                Log = Reader.ReadToEnd
                                            End Using
                                            If Log.Contains("Application running.") Then Return True
                                        Next
                                        Return False
                                    End Function))
            Finally
                If Not SecondRun.HasExited Then SecondRun.Kill()
            End Try
            Assert.DoesNotContain("Licensing is expired or not valid.", Log)
            Assert.Matches("Searching for source plugins\.(.|\n)*There where [1-9]\d* plugins found\.(.|\n)*Searching for export plugins\.(.|\n)*There where [1-9]\d* plugins found\.", Log)
            Assert.Contains("Components Loaded.", Log)
        End Using
    End Sub

    Private Shared Function WaitFor(ByVal Condition As Func(Of Boolean)) As Boolean
        Dim Limit = Date.Now.AddSeconds(90)
        Do Until Condition()
            If Date.Now > Limit Then Return False
            Threading.Thread.Sleep(250)
        Loop
        Return True
    End Function

End Class

Public Class HostInterfaceTests

    ''' <summary>
    ''' The host object the plug-ins get: pages of several files combine into one multi-page TIFF
    ''' and split again into one temp file per page, each given to the temp-file collector.
    ''' </summary>
    <Fact>
    Public Sub CombinesAndSplitsMultiPageImages()
        Dim Root = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "host" & Guid.NewGuid.ToString("N"))).FullName
        Dim Collector As New GarbageCollector.GarbageCollector(Root, 90)
        GetType(Container.clsStartup).GetField("myGc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Collector)
        Dim Pages As New List(Of String)
        For Each Width In {100, 200, 300}
            Pages.Add(Path.Combine(Root, Width & ".tif"))
            Using Picture As New Drawing.Bitmap(Width, 40)
                Picture.Save(Pages.Last, Drawing.Imaging.ImageFormat.Tiff)
            End Using
        Next
        Dim Host As MigrationMaster.HostInterface = New Container.MigrationMasterHost
        Dim Combined = Path.Combine(Root, "all.tif")
        Assert.True(Host.CombineImages(Pages.ToArray, Combined, MigrationMaster.HostInterface.FileFormat.Tiff))
        Assert.Equal(3, Host.GetImagePageCount(Combined))

        Dim Split() As String = Nothing
        Assert.True(Host.SplitImage(Combined, Split, MigrationMaster.HostInterface.FileFormat.TiffUncompressed))
        Assert.Equal({100, 200, 300}, Split.Select(Function(F) Drawing.Image.FromFile(F).Width).ToArray)
        Assert.All(Split, Sub(F) Assert.StartsWith(Host.TempFolder, F))
        Assert.Equal(3L, Collector.FileCount)
        Assert.False(Host.SplitImage(Path.Combine(Root, "missing.tif"), Split, MigrationMaster.HostInterface.FileFormat.Tiff))
    End Sub

End Class
