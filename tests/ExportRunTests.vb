Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports BelmeTec.ImageConversionAndEnhancements
Imports Container
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The export run as the program does it: Container.exe loads a saved definition through the
''' wizard, Finish starts ProcessConversion, and the pages of a ScanFile archive land converted,
''' enhanced, named and foldered in the output folder with their index file and history.
''' The run's other branches go through the wizard in this process. A run sets the program's
''' shared ShouldExit and MasterForm, which non-image printing and the history tests also read:
''' those tests run apart from these.
''' </summary>
<Collection("Export run")>
Public Class ExportRunTests

    Private Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Private Shared ReadOnly Home As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "home" & Guid.NewGuid.ToString("N"))).FullName
    Private Shared Licensed As Boolean

    ''' <summary>
    ''' Writes a definition: the ScanFile source on the archive, the text export into IndexFile,
    ''' files named Invoice_page, folders Customer_pages_record, TIF pages converted to PNG, the
    ''' enhancement rule, OCR text beside the pages, and history that re-exports nothing. Each
    ''' option "Key:value" takes the place of the key's lines; "Key:" alone drops them.
    ''' </summary>
    Friend Shared Sub SaveDefinition(ByVal Name As String, ByVal Archive As String, ByVal Output As String, ByVal IndexFile As String, ByVal Rule As String, ByVal ParamArray Options() As String)
        Dim Definition = Path.Combine(Folder, "definitions", Name)
        Directory.CreateDirectory(Path.GetDirectoryName(Definition))
        File.WriteAllLines(Definition & ".source", {"::BelmeTec::ScanFile2000\2003::v1.0", "Path:" & Archive, "Always:False", "Folder:" & Directory.GetDirectories(Archive)(0)})
        File.WriteAllLines(Definition & ".dest", {"::BelmeTec::BasicIndexExport", "1.1.0", "", "0", "0", "1", "1", "(PIPE)", IndexFile, "False"})
        Dim Main = {"Migration Master Premium Settings File. Version 1.0",
            "SourceModel:BelmeTec - ScanFile 2000\2003 Interface.", "ExportModel:BelmeTec - Text File Export",
            "CreateMediaFolders:False", "ContinueOnErrors: False", "OutputFolder:" & Output,
            "CreateOCR:True", "OCRLanguage:14,English", "OCRExportFormat:Text - Windows", "OCRExtension:.txt",
            "NamingPartCount:3", "NamingPart:0|Type|3", "NamingPart:0|FieldID|Source: Invoice", "NamingPart:0|FormatString|",
            "NamingPart:1|Type|4", "NamingPart:1|Value|_", "NamingPart:1|FormatString|",
            "NamingPart:2|Type|1", "NamingPart:2|Format|1", "NamingPart:2|FormatString|000",
            "FolderPartCount:3", "FolderPart:0|Type|3", "FolderPart:0|FieldID|Source: Customer", "FolderPart:0|FormatString|",
            "FolderPart:1|Type|2", "FolderPart:1|Prefix|_", "FolderPart:1|FormatString|",
            "FolderPart:2|Type|6", "FolderPart:2|Prefix|_", "FolderPart:2|FormatString|",
            "EnhancementRules:1", "EnhancementRule:0:" & Rule,
            "ConverterOption:BELMETEC - STANDARD IMAGE CONVERSIONS:TIF:PNG:DontConvert=True",
            "ExportField:Invoice", "ExportField:Customer", "ExportField:" & Chr(250) & "StaticValue:5:{%FILENAME%}",
            "ExportFieldFormat:Customer|Trimming|1", "ExportFieldFormat:Customer|TrimLength|3",
            "StoreHistory:True", "History_Reexport:None"}
        Dim Key = Function(Line As String) Line.Split(":"c)(0) & ":"
        Dim Given = Options.ToLookup(Key)
        Dim Lines = Main.Where(Function(L, I) Not Given.Contains(Key(L)) OrElse Array.FindIndex(Main, Function(M) Key(M) = Key(L)) = I).SelectMany(Function(L) If(Given.Contains(Key(L)), Given(Key(L)), {L}))
        File.WriteAllLines(Definition & ".main", Lines.Concat(Options.Where(Function(O) Not Main.Any(Function(M) Key(M) = Key(O)))).Where(Function(L) Not L.EndsWith(":")))
    End Sub

    ''' <summary>
    ''' The rule file beside the program, made through the rule dialog: pages wider than 150
    ''' pixels are turned by 90 degrees. Returns the rule's description.
    ''' </summary>
    Private Shared Function SaveRule() As String
        modImageConversionAndEnhancements.TotalRules = 0
        Dim Engine As New ImageEnhancementEngine("")
        Engine.LoadDataFiles(Folder)
        WizardPagesTests.Answering(Sub(Dialog)
                   Dim Box = Function(Name As String) Dialog.Controls.Find(Name, True)(0)
                   CType(Box("optItem1"), ComboBox).SelectedItem = "Image Width"
                   CType(Box("lstCheckType1"), ComboBox).SelectedItem = "More Than"
                   Box("txtMinValue1").Text = "150"
                   CType(Box("optRotate"), RadioButton).Checked = True
                   CType(Box("optRotate90"), RadioButton).Checked = True
                   CType(Box("cmdOK"), Button).PerformClick()
               End Sub, AddressOf Engine.CreateNewRule)
        Engine.SaveRules(Path.Combine(Folder, "enhancements.data"))
        Return Engine.CreateDescription(0)
    End Function

    ''' <summary>
    ''' Runs Container.exe with the arguments and waits for it to end. The first start of a fresh
    ''' profile stops at the evaluation notice; it is ended once the licence record is made.
    ''' </summary>
    Private Shared Function RunHost(ByVal Arguments As String) As Boolean
        If Not Licensed Then
            Using First = StartHost("")
                Dim Limit = Date.Now.AddSeconds(90)
                Do Until Directory.GetFiles(Home, "values.xml", SearchOption.AllDirectories).Any(Function(F) F.Contains("licensing")) OrElse Date.Now > Limit
                    Threading.Thread.Sleep(250)
                Loop
                Threading.Thread.Sleep(1000)
                First.Kill()
                First.WaitForExit()
            End Using
            Licensed = True
        End If
        Using Run = StartHost(Arguments)
            If Run.WaitForExit(240000) Then Return True
            Run.Kill()
            Return False
        End Using
    End Function

    ''' <summary>Starts Program beside the tests (the built program) in the user profile Profile, or the tests' own.</summary>
    Friend Shared Function StartHost(ByVal Arguments As String, Optional ByVal Program As String = "Container.exe", Optional ByVal Profile As String = Nothing) As Process
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(Folder, Program) & """ " & Arguments)
        Info.UseShellExecute = False
        Info.WorkingDirectory = Folder
        Info.EnvironmentVariables("HOME") = If(Profile, Home)
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(Info)
    End Function

    ''' <summary>
    ''' Saves the connected ApplicationXtender source's settings and a definition beside them (the
    ''' text export, pages named Number_page, the file name as the last index value), runs it
    ''' unattended with the Search arguments, and returns the exported files, each checked to hold one page, and the index lines.
    ''' </summary>
    Private Shared Function ExportAx(ByVal Source As MigrationMaster.SourceModel, ByVal Db As String, Optional ByVal Search As String = "") As String()
        Dim Name = "AxRun" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim Definition = Path.Combine(Folder, "definitions", Name)
        Dim Output = Path.Combine(Path.GetDirectoryName(Db), "Out"), IndexFile = Path.Combine(Path.GetDirectoryName(Db), "index.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(Definition))
        Try
            Assert.True(Source.SaveSettings(Definition & ".source"))
            File.WriteAllLines(Definition & ".dest", {"::BelmeTec::BasicIndexExport", "1.1.0", "", "0", "0", "1", "1", "(PIPE)", IndexFile, "False"})
            File.WriteAllLines(Definition & ".main", {"Migration Master Premium Settings File. Version 1.0", "SourceModel:" & Source.Name,
                "ExportModel:BelmeTec - Text File Export", "OutputFolder:" & Output, "NamingPartCount:3",
                "NamingPart:0|Type|3", "NamingPart:0|FieldID|Source: Number", "NamingPart:0|FormatString|", "NamingPart:1|Type|4",
                "NamingPart:1|Value|_", "NamingPart:1|FormatString|", "NamingPart:2|Type|1", "NamingPart:2|Format|1", "NamingPart:2|FormatString|000",
                "ExportField:Name", "ExportField:Number", "ExportField:" & Chr(250) & "StaticValue:5:{%FILENAME%}"})
            Assert.True(RunHost("/d:" & Name & Search), "The unattended run did not end.")
        Finally
            RemoveDefinition(Name)
        End Try
        Dim Files = Directory.GetFiles(Output).OrderBy(Function(F) F).ToArray
        Assert.All(Files, Sub(F) Assert.Equal(1, PixTools.PixImaging.PixImageStorage.Open(F).Images.Count))
        Return Files.Select(Function(F) Path.GetFileName(F)).Concat(File.ReadAllLines(IndexFile).Select(Function(L) L.Replace("\", "/").Replace(Output & "/", ""))).ToArray
    End Function

    ''' <summary>What both ApplicationXtender sources export from ApplicationXtenderSourceTests' database:
    ''' its object files are .bin, and Bolt's two pages share one.</summary>
    Private Shared ReadOnly AxExported As String() = {"1001_001.tif", "1002_001.tif", "1002_002.tif", "2003_001.tif", "2003_002.tif",
        "ACME|1001|1001_001.tif", "Bolt|1002|1002_001.tif", "Cog|2003|2003_001.tif"}

    <Fact>
    Public Sub CommandLineExportsFromApplicationXtenderDatabaseDirect()
        Dim ObjDir As String = Nothing, Panel As Panel = Nothing
        Dim Db = ApplicationXtenderSourceTests.MakeDatabase(ObjDir)
        Dim Source = ApplicationXtenderSourceTests.ConnectDirect(Db, Panel)
        ' For the run, Number becomes the KeyRef field and Name a DataRef field, so Bolt's name comes from the reference table.
        Dim Con = AxDatabase.Open(Db)
        Con.Execute("update ae_adefs set flags = 128 where colnum = 1")
        Con.Execute("update ae_adefs set flags = 64 where colnum = 2")
        Con.Execute("create table ae_rf1 (field1 varchar(64), field2 varchar(64))")
        Con.Execute("insert into ae_rf1 values ('Bolt Ltd', '1002')")
        Con.Close()
        Assert.Equal(AxExported.Select(Function(L) L.Replace("Bolt|", "Bolt Ltd|")), ExportAx(Source, Db))
    End Sub

    <Fact>
    Public Sub CommandLineExportsFromApplicationXtenderBridge()
        Dim ObjDir As String = Nothing, Panel As Panel = Nothing
        Dim Db = ApplicationXtenderSourceTests.MakeDatabase(ObjDir)
        Dim Source = ApplicationXtenderSourceTests.ConnectBridge(Db, Panel)
        ' The program's own profile learns ApplicationXtender's folder and database as the README's example does.
        Dim Script = Path.Combine(ObjDir, "..", "registry.cs")
        File.WriteAllText(Script, "Microsoft.Win32.Registry.SetValue(@""HKEY_CURRENT_USER\Software\BelmeTec"", ""AxPath"", @""" & Path.Combine(Folder, "aexdb.dll") & """);" &
            "Microsoft.Win32.Registry.SetValue(@""HKEY_CURRENT_USER\SOFTWARE\XTenderSolutions\ApplicationXtender\Database"", ""DataSource"", @""" & Db & """);")
        Using Setup = StartHost("""" & Script & """", "/usr/lib/mono/4.5/csharp.exe")
            Setup.WaitForExit()
        End Using
        Assert.Equal(AxExported, ExportAx(Source, Db))
    End Sub

    ''' <summary>Main lower-cases /f:Name=Bolt: the database compares text without case, as Jet does, and finds Bolt.</summary>
    <Fact>
    Public Sub CommandLineSearchValueMatchesWhateverItsCase()
        Dim ObjDir As String = Nothing, Panel As Panel = Nothing
        Dim Db = ApplicationXtenderSourceTests.MakeDatabase(ObjDir)
        Assert.Equal({"1002_001.tif", "1002_002.tif", "Bolt|1002|1002_001.tif"}, ExportAx(ApplicationXtenderSourceTests.ConnectDirect(Db, Panel), Db, " /f:Name=Bolt"))
    End Sub

    ''' <summary>The index file is written where its path says, capitals kept: Out/Index.txt beside the pages.</summary>
    <Fact>
    Public Sub CommandLineWritesTheIndexFileAtItsPathAsTyped()
        Dim Archive = ScanFileSourceTests.MakeArchive()
        Dim Output = Path.Combine(Archive, "Out")
        Dim Name = "RunTest" & Guid.NewGuid.ToString("N").Substring(0, 8)
        SaveDefinition(Name, Archive, Output, Path.Combine(Output, "Index.txt"), Nothing, "CreateOCR:False", "StoreHistory:False", "EnhancementRules:", "EnhancementRule:")
        Try
            Assert.True(RunHost("/d:" & Name), "The unattended run did not end.")
        Finally
            RemoveDefinition(Name)
        End Try
        Assert.Equal({"1001", "1002", "1003"}, FirstValues(Path.Combine(Output, "Index.txt")))
    End Sub

    <Fact>
    Public Sub CommandLineExportsEveryMatchingDocumentNamedAndFoldered()
        Dim Archive = ScanFileSourceTests.MakeArchive()
        Dim Output = Path.Combine(Archive, "Out")
        Dim IndexFile = Path.Combine(Archive, "index.txt")
        Dim Name = "RunTest" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim LogFolder = Directory.CreateDirectory(Path.Combine(Archive, "RunLog")).FullName
        Dim RulesFile = Path.Combine(Folder, "enhancements.data")
        Dim SavedRules = If(File.Exists(RulesFile), File.ReadAllBytes(RulesFile), Nothing)
        Dim Key = Registry.LocalMachine.OpenSubKey("Software", True).CreateSubKey("BelmeTec\\Migration Master Premium")
        Dim HistoryBefore = Key.GetValue("History Database")
        Dim HistoryDb = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(Archive, "history.mdb") & ";"
        Dim Log1 As String, Log2 As String
        Try
            ' The history database, its tables made on request, is the one the program connects to.
            WizardPagesTests.Answering(Sub(Dialog) Dialog.DialogResult = DialogResult.Yes, Sub() Call New clsHistory(HistoryDb).Dispose())
            Key.SetValue("History Database", HistoryDb)
            Key.Flush()
            SaveDefinition(Name, Archive, Output, IndexFile, SaveRule())

            ' Main lower-cases the arguments: the definition and the log folder are still found.
            Assert.True(RunHost("/d:" & Name & " /f:customer=smith* /h:Accounts /l:" & Path.Combine(LogFolder, "Run.log")), "The unattended run did not end.")
            Log1 = File.ReadAllText(Path.Combine(LogFolder, "run.log"))
            ' Run again into a new index file: the history lets no document go twice.
            File.WriteAllLines(Path.Combine(Folder, "definitions", Name & ".dest"), {"::BelmeTec::BasicIndexExport", "1.1.0", "", "0", "0", "1", "1", "(PIPE)", IndexFile & "2", "False"})
            Assert.True(RunHost("/d:" & Name & " /f:customer=smith* /h:Accounts /l:" & Path.Combine(LogFolder, "Again.log")), "The second run did not end.")
            Log2 = File.ReadAllText(Path.Combine(LogFolder, "again.log"))
        Finally
            RemoveDefinition(Name)
            If SavedRules Is Nothing Then File.Delete(RulesFile) Else File.WriteAllBytes(RulesFile, SavedRules)
            If HistoryBefore Is Nothing Then Key.DeleteValue("History Database", False) Else Key.SetValue("History Database", HistoryBefore)
            Key.Flush()
        End Try

        Assert.Contains("Export ended. Documents: 2, pages: 3, errors: 0, skipped via history: 0.", Log1)
        ' Smith (result 1) has two pages, Smithers (result 2) one; Miller is not matched.
        Dim Files = Directory.GetFiles(Output, "*", SearchOption.AllDirectories).Select(Function(F) F.Substring(Output.Length + 1)).OrderBy(Function(F) F).ToArray
        Assert.Equal({"Smith_2_1/1001_001.png", "Smith_2_1/1001_001.txt", "Smith_2_1/1001_002.png", "Smith_2_1/1001_002.txt",
                      "Smithers_1_2/1003_001.png", "Smithers_1_2/1003_001.txt"}, Files)
        ' The OCR text is Windows text: its lines end with CR LF.
        Assert.EndsWith(vbCrLf, File.ReadAllText(Path.Combine(Output, Files(1))))
        ' The rule turned the pages wider than 150 pixels (200 x 50, 300 x 50) only.
        Dim Widths = Files.Where(Function(F) F.EndsWith(".png")).Select(Function(F)
                                      Using Page = Image.FromFile(Path.Combine(Output, F))
                                          Return Page.Width
                                      End Using
                                  End Function)
        Assert.Equal({100, 50, 50}, Widths)
        Dim Lines = File.ReadAllLines(IndexFile)
        Assert.Equal(2, Lines.Length)
        Assert.Equal({"1001", "Smi"}, Lines(0).Split("|"c).Take(2).ToArray)
        Assert.Equal("1001_001.png", Path.GetFileName(Lines(0).Split("|"c)(2).Replace("\", "/")))
        Assert.StartsWith("1003|Smi|", Lines(1))

        Assert.Contains("Export ended. Documents: 0, pages: 0, errors: 0, skipped via history: 2.", Log2)
        Dim History As New clsHistory(HistoryDb)
        Dim Recorded = History.GetHistoryItems().Single(Function(H) H.Name IsNot Nothing)
        History.Dispose()
        Assert.Equal({"accounts", "2", "3", "True"}, {Recorded.Name.Trim, Recorded.totalDocs.ToString, Recorded.TotalPages.ToString, Recorded.Completed.ToString})
    End Sub

    ''' <summary>Removes a test's saved definition (one left behind changes the next wizard's start).</summary>
    Private Shared Sub RemoveDefinition(ByVal Name As String)
        For Each Saved In Directory.GetFiles(Path.Combine(Folder, "definitions"), Name & ".*")
            File.Delete(Saved)
        Next
    End Sub

    ''' <summary>
    ''' A definition made by SaveDefinition on the archive, output in Archive\Out and the index
    ''' file Archive\index.txt; no OCR, rule or history unless Options say otherwise.
    ''' </summary>
    Private Shared Function Define(ByVal Archive As String, ByVal ParamArray Options() As String) As String
        Dim Name = "RunTest" & Guid.NewGuid.ToString("N").Substring(0, 8)
        SaveDefinition(Name, Archive, Path.Combine(Archive, "Out"), Path.Combine(Archive, "index.txt"), Nothing, {"CreateOCR:False", "StoreHistory:False", "EnhancementRules:", "EnhancementRule:"}.Concat(Options).ToArray)
        Return Name
    End Function

    ''' <summary>
    ''' A new wizard, set up as clsStartup.Main sets it, loads the definition (then removed) and
    ''' shows the search frame; Setup does what the user does there, and Finish runs the export
    ''' until it ends. Every message shown is answered OK and returned.
    ''' </summary>
    Private Shared Function RunWizard(ByVal Name As String, ByVal History As clsHistory, ByVal Setup As Action(Of frmWizard)) As List(Of String)
        Dim Wizard = ExportHistoryTests.NewWizard(), Messages As New List(Of String)
        Dim Flags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic
        GetType(clsStartup).GetField("MasterForm", Flags).SetValue(Nothing, Wizard)
        If GetType(clsStartup).GetField("myGc", Flags).GetValue(Nothing) Is Nothing Then GetType(clsStartup).GetField("myGc", Flags).SetValue(Nothing, New GarbageCollector.GarbageCollector(Path.Combine(Folder, "temp"), 90))
        GetType(frmWizard).GetProperty("DocHistory", Flags).SetValue(Wizard, History, Nothing)
        Wizard.Show()
        Dim Reply = Sub(Dialog As Form) Dialog.Invoke(Sub() Messages.Add(WizardPagesTests.Answer(Dialog, DialogResult.OK)))
        Try
            WizardPagesTests.Answering(Reply, Sub() Assert.True(Wizard.LoadExportDefinition(Name)))
        Finally
            RemoveDefinition(Name)
        End Try
        GetType(frmWizard).GetField("CurrentFrame", Flags).SetValue(Wizard, 11S)
        GetType(frmWizard).GetMethod("ShowFrame", Flags).Invoke(Wizard, Nothing)
        Setup(Wizard)
        WizardPagesTests.Answering(Reply, Sub()
                                              WizardPagesTests.Click(Wizard, "btnFinish")
                                              Dim Run = CType(WizardPagesTests.Part(Wizard, "ConversionThread"), Threading.Thread)
                                              Do While Run.IsAlive
                                                  Application.DoEvents()
                                                  Threading.Thread.Sleep(5)
                                              Loop
                                          End Sub)
        Wizard.Close()
        Return Messages
    End Function

    ''' <summary>The files under a folder, as relative paths with "/".</summary>
    Private Shared Function Listed(ByVal Root As String) As String()
        Return Directory.GetFiles(Root, "*", SearchOption.AllDirectories).Select(Function(F) F.Substring(Root.Length + 1)).OrderBy(Function(F) F).ToArray
    End Function

    Private Shared Function FirstValues(ByVal IndexFile As String) As String()
        Return File.ReadAllLines(IndexFile).Where(Function(L) L.Length > 0).Select(Function(L) L.Split("|"c)(0)).ToArray
    End Function

    ''' <summary>
    ''' Media folders of the smallest size (10 MB) over a list file mapped to Invoice and queried
    ''' two items a batch: Smith's 10 MB page fills Disc 001, so the next documents go to Disc 002,
    ''' and the index file with them, also for Miller, who has no page to make the folder.
    ''' </summary>
    <Fact>
    Public Sub MediaFoldersFillUpWhileAListFileIsQueriedBatchByBatch()
        Dim Archive = ScanFileSourceTests.MakeArchive()
        Using Page As New Bitmap(1900, 1900, PixelFormat.Format24bppRgb)
            Dim Bits = Page.LockBits(New Rectangle(0, 0, 1900, 1900), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb)
            Dim Noise(Bits.Stride * 1900 - 1) As Byte
            Call New Random(1).NextBytes(Noise)
            Runtime.InteropServices.Marshal.Copy(Noise, 0, Bits.Scan0, Noise.Length)
            Page.UnlockBits(Bits)
            Page.Save(Directory.GetFiles(Archive, "00000007.tif", SearchOption.AllDirectories)(0), ImageFormat.Tiff)
        End Using
        Dim ListFile = Path.Combine(Archive, "ids.txt")
        File.WriteAllLines(ListFile, {"1003", "1001", "", "1002"})
        RunWizard(Define(Archive, "ConverterOption:", "CreateMediaFolders:True", "MediaFolderSize:10"), Nothing,
                  Sub(Wizard) WizardPagesTests.Answering(Sub(Dialog)
                                                             WizardPagesTests.Part(Dialog, "txtFilename").Text = ListFile
                                                             WizardPagesTests.Part(Dialog, "txtFieldName").Text = "Invoice"
                                                             WizardPagesTests.Part(Dialog, "txtBatchSize").Value = 2D
                                                             Dialog.DialogResult = DialogResult.OK
                                                         End Sub, Sub() WizardPagesTests.Click(Wizard, "cmdMapListFile")))

        ' Batch 1 (1003, 1001) finds Smith and Smithers, result 2; batch 2 (1002) Miller.
        Dim Output = Path.Combine(Archive, "Out")
        Assert.Equal({"Disc 001/Smith_2_1/1001_001.tif", "Disc 001/Smith_2_1/1001_002.tif", "Disc 002/index.txt", "Disc 002/Smithers_1_2/1003_001.tif"}, Listed(Output))
        Assert.Equal({"1001"}, FirstValues(Path.Combine(Archive, "index.txt")))
        Assert.Equal({"1003", "1002"}, FirstValues(Path.Combine(Output, "Disc 002", "index.txt")))
    End Sub

    ''' <summary>
    ''' The ApplicationXtender source keeps pages as object files (.bin): exported by a list of
    ''' unique document IDs, in its order, the TIFF pages are converted to PNG and named as such.
    ''' </summary>
    <Fact>
    Public Sub ObjectFilePagesAreConvertedAndNamedAsImagesInAUniqueIdRun()
        Dim Objects As String = Nothing, Panel As Panel = Nothing
        Dim Db = ApplicationXtenderSourceTests.MakeDatabase(Objects)
        Dim Root = Path.GetDirectoryName(Db)
        Dim Name = Define(Root, "SourceModel:ApplicationXtender-Database Direct", "ExportField:Name", "ExportField:Number", "ExportFieldFormat:",
            "NamingPartCount:2", "NamingPart:0|Type|3", "NamingPart:0|FieldID|Source: Number", "NamingPart:0|FormatString|",
            "NamingPart:1|Type|1", "NamingPart:1|Format|1", "NamingPart:1|FormatString|_0",
            "FolderPartCount:2", "FolderPart:0|Type|3", "FolderPart:0|FieldID|Source: Name", "FolderPart:0|FormatString|Instr(1,R,AC)",
            "FolderPart:1|Type|3", "FolderPart:1|FieldID|Source: Region", "FolderPart:1|FormatString|")
        Dim Source = ApplicationXtenderSourceTests.ConnectDirect(Db, Panel)
        Assert.True(Source.SaveSettings(Path.Combine(Folder, "definitions", Name & ".source")))
        Source.Disconnet()
        RunWizard(Name, Nothing, Sub(Wizard)
                                     WizardPagesTests.Click(Wizard, "cmdSwitchToUniqueIDSearch")
                                     Dim Ids = CType(WizardPagesTests.Part(Wizard, "lstUniqueDocIDsToProcess"), MigrationMaster.SmartListbox)
                                     Ids.Add("APP1:1:3")
                                     Ids.Add("APP1:1:1")
                                 End Sub)
        ' The folder is what follows "AC" in the name, or the whole name without it; the part of a
        ' field the source doesn't have adds nothing.
        Assert.Equal({"Cog/2003_1.png", "Cog/2003_2.png", "ME/1001_1.png"}, Listed(Path.Combine(Root, "Out")))
        Assert.Equal({"Cog|2003", "ACME|1001"}, File.ReadAllLines(Path.Combine(Root, "index.txt")).Where(Function(L) L.Length > 0))
    End Sub

    ''' <summary>
    ''' Smith's two TIFF pages, named alike, go into one file, whose OCR text, Unicode, is made anew
    ''' over the text file an earlier run left, its pages all in the one encoding.
    ''' </summary>
    <Fact>
    Public Sub MultiPageFileGetsNewOcrTextInOneEncoding()
        Dim Archive = ScanFileSourceTests.MakeArchive()
        Dim Name = "RunTest" & Guid.NewGuid.ToString("N").Substring(0, 8)
        SaveDefinition(Name, Archive, Path.Combine(Archive, "Out"), Path.Combine(Archive, "index.txt"), Nothing, "StoreHistory:False", "EnhancementRules:", "EnhancementRule:",
            "ConverterOption:", "OCRExportFormat:Text - Unicode", "NamingPartCount:1", "NamingPart:0|Type|3", "NamingPart:0|FieldID|Source: Invoice", "NamingPart:0|FormatString|")
        Dim OcrText = Path.Combine(Directory.CreateDirectory(Path.Combine(Archive, "Out", "Smith_2_1")).FullName, "1001.txt")
        File.WriteAllText(OcrText, "STALE")
        RunWizard(Name, Nothing, Sub(Wizard)
                                 End Sub)
        Assert.Equal(2, PixTools.PixImaging.PixImageStorage.Open(Path.ChangeExtension(OcrText, "tif")).Images.Count)
        Dim Bytes = File.ReadAllBytes(OcrText)
        Assert.Equal({&HFF, &HFE}, Bytes.Take(2).Select(Function(B) CInt(B)))
        Dim Read = System.Text.Encoding.Unicode.GetString(Bytes, 2, Bytes.Length - 2)
        Assert.DoesNotContain("STALE", Read)
        Assert.True(Read.All(Function(C) AscW(C) < 128), Read)
    End Sub

    ''' <summary>
    ''' Rules ticked in a definition come back in the order they were saved in, which is the order
    ''' the run applies them, whatever their order in the rule file.
    ''' </summary>
    <Fact>
    Public Sub LoadedDefinitionKeepsTheOrderOfItsEnhancementRules()
        Dim RulesFile = Path.Combine(Folder, "enhancements.data")
        Dim SavedRules = If(File.Exists(RulesFile), File.ReadAllBytes(RulesFile), Nothing)
        modImageConversionAndEnhancements.TotalRules = 0
        Dim Engine As New ImageEnhancementEngine("")
        For Width = 1001 To 1004
            Engine.AddRule(New EnhancementRule With {.Focus = BelmeTec.RuleFocus.Width, .Reason = BelmeTec.CheckReason.MoreThan, .Value = Width, .bIsActive = True})
        Next
        Engine.SaveRules(RulesFile)
        Dim Order = {3, 0, 1, 2}
        Dim Name = Define(ScanFileSourceTests.MakeArchive(), {"EnhancementRules:4"}.Concat(Order.Select(Function(R) "EnhancementRule:" & R & ":" & Engine.CreateDescription(CShort(R)))).ToArray)
        Dim Wizard = ExportHistoryTests.NewWizard()
        Try
            Wizard.Show()
            WizardPagesTests.Answering(Sub(Dialog) Dialog.DialogResult = DialogResult.OK, Sub() Assert.True(Wizard.LoadExportDefinition(Name)))
            Assert.Equal(Order, CType(WizardPagesTests.Part(Wizard, "lstEnhancementRules"), ListView).CheckedItems.Cast(Of ListViewItem).Select(Function(I) CInt(I.Tag)))
        Finally
            Wizard.Close()
            RemoveDefinition(Name)
            If SavedRules Is Nothing Then File.Delete(RulesFile) Else File.WriteAllBytes(RulesFile, SavedRules)
        End Try
    End Sub

    ''' <summary>
    ''' The program as started is not registered (the licence server refuses): of 101 documents
    ''' the run exports 100, and its log says the evaluation stopped it there.
    ''' </summary>
    <Fact>
    Public Sub UnregisteredRunExportsAtMostAHundredDocuments()
        Dim Archive = ScanFileSourceTests.MakeArchive()
        Dim Con As New ADODB.Connection
        Con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(Archive, "Accounts.scf", "scfdata.mdb"))
        For Document = 4 To 101
            Con.Execute("insert into Search (Field1,Field2) values ('" & (2000 + Document).ToString & "','Doe')")
            Con.Execute("insert into Images values (" & Document.ToString & ", 8)")
        Next
        Con.Close()
        Dim Log = Path.Combine(Archive, "run.log"), Name = Define(Archive, "ConverterOption:")
        Try
            Assert.True(RunHost("/d:" & Name & " /l:" & Log), "The unattended run did not end.")
        Finally
            RemoveDefinition(Name)
        End Try
        Assert.Contains("This evaluation version exports up to 100 documents at a time.", File.ReadAllText(Log))
        Assert.Contains("Export ended. Documents: 100,", File.ReadAllText(Log))
        Assert.Equal(100, FirstValues(Path.Combine(Archive, "index.txt")).Length)
    End Sub

    ''' <summary>
    ''' Exports unattended (/d:) an ApplicationXtender database in Root holding one document a page
    ''' file (Number its place, from 1) into Root\Out, pages named Number_page, with Define's
    ''' definition and the Options; the TIFF printer is set up for the program. Returns the run's log.
    ''' </summary>
    Friend Shared Function ExportAxPages(ByVal Root As String, ByVal Pages() As String, ByVal ParamArray Options() As String) As String
        Dim Db = Path.Combine(Root, "ax.mdb"), Log = Path.Combine(Root, "run.log"), Panel As Panel = Nothing
        AxDatabase.Create(Db, "APP1", {"Name", "Number"})
        For i = 0 To Pages.Length - 1
            AxDatabase.AddDocument(Db, Path.Combine(Root, "objects"), "APP1", {Path.GetFileName(Pages(i)), (i + 1).ToString}, {Pages(i)})
        Next
        Dim Name = Define(Root, {"SourceModel:ApplicationXtender-Database Direct", "ExportField:Name", "ExportField:Number", "ExportFieldFormat:", "ConverterOption:",
            "NamingPartCount:2", "NamingPart:0|Type|3", "NamingPart:0|FieldID|Source: Number", "NamingPart:0|FormatString|",
            "NamingPart:1|Type|1", "NamingPart:1|Format|1", "NamingPart:1|FormatString|_0", "FolderPartCount:", "FolderPart:"}.Concat(Options).ToArray)
        Try
            Dim Source = ApplicationXtenderSourceTests.ConnectDirect(Db, Panel)
            Assert.True(Source.SaveSettings(Path.Combine(Folder, "definitions", Name & ".source")))
            Source.Disconnet()
            StartHost("/install", "TiffImagePrinter.exe").WaitForExit()
            Assert.True(RunHost("/d:" & Name & " /l:" & Log), "The unattended run did not end.")
        Finally
            RemoveDefinition(Name)
        End Try
        Return File.ReadAllText(Log)
    End Function

    ''' <summary>
    ''' The other flags: /s: fills the search grid's rows from a list file's lines, /c:pages=true
    ''' re-exports a document whose page count changed since its history, /pid: gives the run its
    ''' number and with it its ThisRun log, and /? stops at the help before any later argument.
    ''' </summary>
    <Fact>
    Public Sub CommandLineTakesListFileHistoryChecksProcessNumberAndHelp()
        Dim Archive = ScanFileSourceTests.MakeArchive()
        Dim Name = "FlagTest" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim ListFile = Path.Combine(Archive, "List.txt")
        Dim Number = New Random().Next(20000, 30000).ToString
        Dim ThisRun = Path.Combine(Folder, "ThisRun-" & Number & ".txt")
        Dim Key = Registry.LocalMachine.OpenSubKey("Software", True).CreateSubKey("BelmeTec\\Migration Master Premium")
        Dim HistoryBefore = Key.GetValue("History Database")
        Dim HistoryDb = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(Archive, "history.mdb") & ";"
        Dim Log1 As String, Log2 As String, Log3 As String = ""
        Try
            WizardPagesTests.Answering(Sub(Dialog) Dialog.DialogResult = DialogResult.Yes, Sub() Call New clsHistory(HistoryDb).Dispose())
            Key.SetValue("History Database", HistoryDb)
            Key.Flush()
            SaveDefinition(Name, Archive, Path.Combine(Archive, "Out"), Path.Combine(Archive, "index.txt"), "")
            Dim Main = Path.Combine(Folder, "definitions", Name & ".main")
            File.WriteAllLines(Main, File.ReadAllLines(Main).Where(Function(L) Not L.StartsWith("EnhancementRule")).Select(Function(L) If(L = "CreateOCR:True", "CreateOCR:False", If(L = "History_Reexport:None", "History_Reexport:Modified", L))))
            File.WriteAllLines(ListFile, {"1003"})

            Assert.True(RunHost("/d:" & Name & " /s:" & ListFile & " /h:accounts /l:" & Path.Combine(Archive, "1.log")))
            Log1 = File.ReadAllText(Path.Combine(Archive, "1.log"))
            ' Smithers gets a second page.
            Dim Con As New ADODB.Connection
            Con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(Archive, "Accounts.scf", "scfdata.mdb"))
            Con.Execute("insert into Images values (3, 9)")
            Con.Close()
            File.Copy(Path.Combine(Archive, "Accounts.scf", "00", "00", "00", "00000008.tif"), Path.Combine(Archive, "Accounts.scf", "00", "00", "00", "00000009.tif"))
            File.WriteAllLines(Path.Combine(Folder, "definitions", Name & ".dest"), {"::BelmeTec::BasicIndexExport", "1.1.0", "", "0", "0", "1", "1", "(PIPE)", Path.Combine(Archive, "index2.txt"), "False"})
            Assert.True(RunHost("/pid:" & Number & " /d:" & Name & " /s:" & ListFile & " /c:pages=true /h:accounts"))
            Log2 = File.ReadAllText(ThisRun)

            Using Help = StartHost("/l:" & Path.Combine(Archive, "3.log") & " /? /d:" & Name)
                Dim Limit = Date.Now.AddSeconds(60)
                Do Until Log3.Contains("argument passed: /?") OrElse Date.Now > Limit
                    Threading.Thread.Sleep(250)
                    If File.Exists(Path.Combine(Archive, "3.log")) Then Log3 = File.ReadAllText(Path.Combine(Archive, "3.log"))
                Loop
                Threading.Thread.Sleep(3000)
                Assert.False(Help.HasExited)
                Help.Kill()
            End Using
            Log3 = File.ReadAllText(Path.Combine(Archive, "3.log"))
        Finally
            For Each Saved In Directory.GetFiles(Path.Combine(Folder, "definitions"), Name & ".*").Concat({ThisRun, Path.Combine(Folder, "LastRun-" & Number & ".txt")})
                File.Delete(Saved)
            Next
            If HistoryBefore Is Nothing Then Key.DeleteValue("History Database", False) Else Key.SetValue("History Database", HistoryBefore)
            Key.Flush()
        End Try

        Assert.Contains("Export ended. Documents: 1, pages: 1, errors: 0, skipped via history: 0.", Log1)
        Assert.Contains("Process ID changed via command line argument.", Log2)
        Assert.Contains("Export ended. Documents: 1, pages: 2, errors: 0, skipped via history: 0.", Log2)
        Assert.Contains("argument passed: /?", Log3)
        Assert.DoesNotContain("Loading definition", Log3)
    End Sub

End Class
