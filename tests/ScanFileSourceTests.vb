Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports MigrationMaster
Imports MigrationMaster.Objects
Imports Xunit

''' <summary>
''' A minimal host that gives the plug-in what it calls:
''' SplitImage (one file per TIFF page) and AddFileToGC.
''' </summary>
Public Class TestHost
    Implements HostInterface
    Public ReadOnly Property TempFolder As String Implements HostInterface.TempFolder
        Get
            Return Path.GetTempPath()
        End Get
    End Property
    Public Function HostVersion() As String Implements HostInterface.HostVersion
        Return "test"
    End Function
    Public Function GetTempFile(Optional CreateFile As Boolean = False) As String Implements HostInterface.GetTempFile
        Return Path.GetTempFileName()
    End Function
    Public Function SplitImage(InFilename As String, ByRef PageFilenames() As String, FileFormat As HostInterface.FileFormat) As Boolean Implements HostInterface.SplitImage
        Using Img = Image.FromFile(InFilename)
            Dim Pages = Img.GetFrameCount(FrameDimension.Page)
            ReDim PageFilenames(Pages - 1)
            For i = 0 To Pages - 1
                Img.SelectActiveFrame(FrameDimension.Page, i)
                PageFilenames(i) = Path.GetTempFileName()
                Img.Save(PageFilenames(i), ImageFormat.Tiff)
            Next
        End Using
        Return True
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

Public Class ScanFileSourceTests

    ''' <summary>An archive root with one ScanFile folder: ini, database (Jet SQL through ADO) and page TIFFs.</summary>
    Friend Shared Function MakeArchive() As String
        Dim Root = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "scf" & Guid.NewGuid.ToString("N"))).FullName
        Dim Scf = Directory.CreateDirectory(Path.Combine(Root, "Accounts.scf")).FullName
        IO.File.WriteAllLines(Path.Combine(Scf, "scfdata.ini"), {"[General]", "Longname=Accounts", "Used Size=4096",
            "Name Field0=Invoice", "Length Field0=10", "Attribut Field0=0", "MustExist Field0=1", "Name Field1=Customer", "Length Field1=30", "Attribut Field1=0", "MustExist Field1=0"})
        Dim Con As New ADODB.Connection
        Con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Scf & "\scfdata.mdb")
        Con.Execute("CREATE TABLE Search ([Connect] COUNTER CONSTRAINT PrimaryKey PRIMARY KEY, Field1 text(10), Field2 text(30), ScanDateTime datetime, UserName text(30), LastChangeDateTime datetime)")
        Con.Execute("CREATE TABLE Images ([Connect] long, ImageFile long)")
        Con.Execute("insert into Search (Field1,Field2,ScanDateTime,UserName) values ('1001','Smith',#03/04/2009 10:20:30#,'anna')")
        Con.Execute("insert into Search (Field1,Field2,ScanDateTime,UserName) values ('1002','Miller',#03/05/2009 08:00:00#,'ben')")
        Con.Execute("insert into Search (Field1,Field2,ScanDateTime,UserName) values ('1003','Smithers',#03/06/2009 08:00:00#,'ben')")
        ' Pages: document 1 has images 7 and 1000305, document 3 image 8; each page has its own width.
        Dim Pages = {({1, 7, 100}), ({1, 1000305, 200}), ({3, 8, 300})}
        For Each P In Pages
            Con.Execute("insert into Images values (" & P(0) & "," & P(1) & ")")
            Dim Tif = Path.Combine(Scf, (P(1) \ 1000000 Mod 100).ToString("00"), (P(1) \ 10000 Mod 100).ToString("00"), (P(1) \ 100 Mod 100).ToString("00"), P(1).ToString("00000000") & ".tif")
            Directory.CreateDirectory(Path.GetDirectoryName(Tif))
            Using Bmp As New Bitmap(P(2), 50)
                Bmp.Save(Tif, ImageFormat.Tiff)
            End Using
        Next
        Con.Close()
        Return Root
    End Function

    ''' <summary>The plug-in as the host finds it: by interface in plugins\ beside the program.</summary>
    Private Shared Function LoadSource() As SourceModel
        Dim Dll = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "plugins", "App.dll")
        Dim T = Assembly.LoadFrom(Dll).GetTypes().First(Function(X) GetType(SourceModel).IsAssignableFrom(X))
        Dim Source = CType(Activator.CreateInstance(T), SourceModel)
        Source.AddHost(New TestHost)
        Return Source
    End Function

    Private Shared Function Criterion(FieldID As Integer, Type As QueryType, ParamArray Values() As Object) As QueryData
        Return New QueryData With {.FieldID = FieldID, .Type = Type, .QueryData = Values}
    End Function

    <Fact>
    Public Sub ScanFileArchiveGivesDocumentsPagesAndValues()
        Dim Root = MakeArchive()
        Dim Definition = Path.Combine(Root, "def.source")

        ' The connect panel: list the archives under the root, pick one, always use it; save.
        Dim Source = LoadSource()
        Dim Wizard As New Form, Panel As New Panel
        Wizard.Controls.Add(Panel)
        Wizard.Show()
        Source.ShowInterface(Panel)
        Dim Settings = Panel.Controls(0)
        CallByName(Settings, "RefreshScanFileFolders", CallType.Method, Root)
        Dim Folders = CType(Settings.Controls.Find("lstFolders", True)(0), ListView)
        Assert.Equal("Accounts", Folders.Items(0).Text)
        Folders.Items(0).Selected = True
        CType(Settings.Controls.Find("optAlwaysUseThisFolder", True)(0), CheckBox).Checked = True
        Assert.True(Source.SaveSettings(Definition))
        Source.Disconnet()

        ' A saved definition loads without asking for the folder again (a dialog would be closed, and fail).
        Source = LoadSource()
        Panel = New Panel
        Wizard.Controls.Add(Panel)
        Source.ShowInterface(Panel)
        Dim Guard As New Timer With {.Interval = 3000}
        AddHandler Guard.Tick, Sub() Application.OpenForms.Cast(Of Form).ToList.ForEach(Sub(F) F.Close())
        Guard.Start()
        Assert.True(Source.LoadSettings(Definition))
        Guard.Stop()
        Assert.True(Source.Connect(), Source.LastError)
        Assert.Equal(5, Source.GetFieldCount)
        Assert.Equal("Customer", Source.GetFieldProperties(1).Name)
        ' Invoice must exist, so only Customer allows nulls.
        Assert.Equal({False, True}, {Source.GetFieldProperties(0).AllowsNulls, Source.GetFieldProperties(1).AllowsNulls})

        ' Criteria on a field go to that field's column: Customer like Smith*, Invoice from 1001 to 1002.
        Dim Criteria = {Criterion(1, QueryType.IsExactly, "Smith*"), Criterion(0, QueryType.RangeExcusive, "1001", "1002")}
        Assert.True(Source.Query(Criteria), Source.LastError)
        Assert.Equal(1L, Source.GetResultCount)
        Criteria = {Criterion(0, QueryType.IsOneOf, "1003", "1002"), Criterion(1, QueryType.IsGreaterThan, "N")}
        Assert.True(Source.Query(Criteria), Source.LastError)
        Assert.Equal({3L}, {Source.GetRecordID(0)})
        Assert.True(Source.Query({Criterion(0, QueryType.IsLessThan, "1002")}))
        Assert.True(Source.OpenResult(1))

        Dim Values = Source.GetIndexValues()
        Assert.Equal({"1001", "Smith", "anna"}, {Values(0), Values(1), Values(3)})
        Assert.Equal(New Date(2009, 3, 4, 10, 20, 30), CDate(Values(2)))
        Assert.Equal(2L, Source.GetPageCount(1))
        Dim Copy = Path.Combine(Root, "page2.tif")
        Assert.True(Source.CopyResultImage(2, Copy, FileType.Image))
        Using Img = Image.FromFile(Copy)
            Assert.Equal(200, Img.Width)
        End Using

        ' A value set by field name lands in the document's row.
        Assert.True(Source.SetFieldValue("Customer", "Jones"))
        Assert.True(Source.OpenResult(1))
        Assert.Equal("Jones", Source.GetIndexValues()(1))

        ' An empty (NULL) value reads as "" and keeps the values after it.
        Dim Con As New ADODB.Connection
        Con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Root & "\Accounts.scf\scfdata.mdb")
        Con.Execute("update Search set Field2 = NULL")
        Con.Close()
        Assert.True(Source.OpenResult(1))
        Assert.Equal({"1001", "", "anna", ""}, Source.GetIndexValues().Where(Function(V, I) I <> 2))
        Source.Disconnet()
        Wizard.Close()
    End Sub

End Class
