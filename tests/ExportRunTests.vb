Imports System.IO
Imports Xunit

''' <summary>
''' The export run as the program does it: Container.exe loads a saved definition through the
''' wizard, Finish starts ProcessConversion, and the pages of a ScanFile archive land named and
''' foldered in the output folder with their index file.
''' </summary>
Public Class ExportRunTests

    Private Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Private Shared ReadOnly Home As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "home" & Guid.NewGuid.ToString("N"))).FullName
    Private Shared Licensed As Boolean

    ''' <summary>
    ''' Writes a definition: the ScanFile source on the archive, the text export into IndexFile,
    ''' files named Invoice_page, folders Customer_pages_record, and TIF pages converted to PNG.
    ''' </summary>
    Private Shared Sub SaveDefinition(ByVal Name As String, ByVal Archive As String, ByVal Output As String, ByVal IndexFile As String)
        Dim Definition = Path.Combine(Folder, "definitions", Name)
        Directory.CreateDirectory(Path.GetDirectoryName(Definition))
        File.WriteAllLines(Definition & ".source", {"::BelmeTec::ScanFile2000\2003::v1.0", "Path:" & Archive, "Always:False", "Folder:" & Directory.GetDirectories(Archive)(0)})
        File.WriteAllLines(Definition & ".dest", {"::BelmeTec::BasicIndexExport", "1.1.0", "", "0", "0", "1", "1", "(PIPE)", IndexFile, "False"})
        Dim Main As New List(Of String) From {"Migration Master Premium Settings File. Version 1.0",
            "SourceModel:BelmeTec - ScanFile 2000\2003 Interface.", "ExportModel:BelmeTec - Text File Export",
            "CreateMediaFolders:False", "ContinueOnErrors: False", "OutputFolder:" & Output,
            "NamingPartCount:3", "NamingPart:0|Type|3", "NamingPart:0|FieldID|Source: Invoice",
            "NamingPart:1|Type|4", "NamingPart:1|Value|_",
            "NamingPart:2|Type|1", "NamingPart:2|Format|1", "NamingPart:2|FormatString|000",
            "NamingPart:0|FormatString|", "NamingPart:1|FormatString|",
            "FolderPartCount:3", "FolderPart:0|Type|3", "FolderPart:0|FieldID|Source: Customer",
            "FolderPart:1|Type|2", "FolderPart:1|Prefix|_", "FolderPart:2|Type|6", "FolderPart:2|Prefix|_",
            "FolderPart:0|FormatString|", "FolderPart:1|FormatString|", "FolderPart:2|FormatString|",
            "ConverterOption:BELMETEC - STANDARD IMAGE CONVERSIONS:TIF:PNG:DontConvert=True",
            "ExportField:Invoice", "ExportField:Customer", "ExportField:" & Chr(250) & "StaticValue:5:{%FILENAME%}",
            "ExportFieldFormat:Customer|Trimming|1", "ExportFieldFormat:Customer|TrimLength|3",
            "StoreHistory:False"}
        File.WriteAllLines(Definition & ".main", Main)
    End Sub

    ''' <summary>
    ''' Runs Container.exe with the arguments and waits for it to end. The first start of a fresh
    ''' profile stops at the evaluation notice; it is ended once the licence record is made.
    ''' </summary>
    Private Shared Function RunHost(ByVal Arguments As String) As Boolean
        If Not Licensed Then
            Using First = StartHost("")
                Dim Limit = Date.Now.AddSeconds(90)
                Do Until Directory.GetFiles(Home, "values.xml", SearchOption.AllDirectories).Length > 0 OrElse Date.Now > Limit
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

    Private Shared Function StartHost(ByVal Arguments As String) As Process
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(Folder, "Container.exe") & """ " & Arguments)
        Info.UseShellExecute = False
        Info.WorkingDirectory = Folder
        Info.EnvironmentVariables("HOME") = Home
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(Info)
    End Function

    <Fact>
    Public Sub CommandLineExportsEveryMatchingDocumentNamedAndFoldered()
        Dim Archive = ScanFileSourceTests.MakeArchive()
        Dim Output = Path.Combine(Archive, "Out")
        Dim IndexFile = Path.Combine(Archive, "index.txt")
        Dim Name = "RunTest" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim LogFolder = Directory.CreateDirectory(Path.Combine(Archive, "RunLog")).FullName
        SaveDefinition(Name, Archive, Output, IndexFile)
        Try
            ' Main lower-cases the arguments: the definition and the log folder are still found.
            Assert.True(RunHost("/d:" & Name & " /f:customer=smith* /l:" & Path.Combine(LogFolder, "Run.log")), "The unattended run did not end.")
        Finally
            For Each Saved In Directory.GetFiles(Path.Combine(Folder, "definitions"), Name & ".*")
                File.Delete(Saved)
            Next
        End Try

        Dim Log = File.ReadAllText(Path.Combine(LogFolder, "run.log"))
        Assert.Contains("Export ended. Documents: 2, pages: 3, errors: 0", Log)
        ' Smith (result 1) has two pages, Smithers (result 2) one; Miller is not matched.
        Dim Files = Directory.GetFiles(Output, "*", SearchOption.AllDirectories).Select(Function(F) F.Substring(Output.Length + 1)).OrderBy(Function(F) F).ToArray
        Assert.Equal({"Smith_2_1/1001_001.png", "Smith_2_1/1001_002.png", "Smithers_1_2/1003_001.png"}, Files)
        Using Page = Image.FromFile(Path.Combine(Output, "Smith_2_1", "1001_002.png"))
            Assert.Equal(200, Page.Width)
        End Using
        Dim Lines = File.ReadAllLines(IndexFile)
        Assert.Equal(2, Lines.Length)
        Assert.Equal({"1001", "Smi"}, Lines(0).Split("|"c).Take(2).ToArray)
        Assert.Equal("1001_001.png", Path.GetFileName(Lines(0).Split("|"c)(2).Replace("\", "/")))
        Assert.StartsWith("1003|Smi|", Lines(1))
    End Sub

End Class
