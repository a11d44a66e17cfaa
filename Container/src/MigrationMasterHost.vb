Imports MigrationMaster

''' <summary>
''' The host object handed to every plug-in (AddHost): its temp folder and files, splitting and
''' combining multi-page images, and the temp-file garbage collector.
''' </summary>
Public Class MigrationMasterHost
    Implements MigrationMaster.HostInterface, IDisposable

    ''' <summary>
    ''' Built with the system's separator: plug-ins hand these paths to native libraries too.
    ''' </summary>
    Private ReadOnly _TempFolder As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "temp") & IO.Path.DirectorySeparatorChar

    Public ReadOnly Property TempFolder() As String Implements HostInterface.TempFolder
        Get
            If Not IO.Directory.Exists(_TempFolder) Then IO.Directory.CreateDirectory(_TempFolder)
            Return _TempFolder
        End Get
    End Property

    Public Function HostVersion() As String Implements HostInterface.HostVersion
        Return My.Application.Info.Version.ToString
    End Function

    ''' <summary>
    ''' A new, unused file name in the temp folder; the garbage collector removes the file later.
    ''' </summary>
    Public Function GetTempFile(Optional ByVal CreateFile As Boolean = False) As String Implements HostInterface.GetTempFile
        Dim Filename As String = TempFolder & clsStartup.ProcessID.ToString & "." & Guid.NewGuid.ToString("N") & ".tmp"
        If CreateFile Then
            IO.File.Create(Filename).Close()
            AddFileToGC(Filename)
        End If
        Return Filename
    End Function

    ''' <summary>
    ''' Writes each page of InFilename to a file of its own in the temp folder.
    ''' </summary>
    Public Function SplitImage(ByVal InFilename As String, ByRef PageFilenames() As String, ByVal FileFormat As HostInterface.FileFormat) As Boolean Implements HostInterface.SplitImage
        Try
            Using Source As PixTools.PixImaging.PixImageStorage = PixTools.PixImaging.PixImageStorage.Open(InFilename)
                ReDim PageFilenames(Source.Images.Count - 1)
                For Page As Integer = 0 To Source.Images.Count - 1
                    PageFilenames(Page) = GetTempFile() & Extension(FileFormat)
                    SavePage(Source.Images(Page), PageFilenames(Page), FileFormat, False)
                    AddFileToGC(PageFilenames(Page))
                Next
            End Using
            Return True
        Catch ex As Exception
            clsStartup.LogEvent("ERROR: Failed to split image '" & InFilename & "'. " & ex.Message, clsStartup.LogLevel.ErrorOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the pages of every file, in order, into OutFilename.
    ''' </summary>
    Public Function CombineImages(ByVal PageFilenames() As String, ByRef OutFilename As String, ByVal FileFormat As HostInterface.FileFormat) As Boolean Implements HostInterface.CombineImages
        Try
            If IO.File.Exists(OutFilename) Then IO.File.Delete(OutFilename)
            For Each PageFile As String In PageFilenames
                Using Source As PixTools.PixImaging.PixImageStorage = PixTools.PixImaging.PixImageStorage.Open(PageFile)
                    For Page As Integer = 0 To Source.Images.Count - 1
                        SavePage(Source.Images(Page), OutFilename, FileFormat, IO.File.Exists(OutFilename))
                    Next
                End Using
            Next
            Return True
        Catch ex As Exception
            clsStartup.LogEvent("ERROR: Failed to combine images into '" & OutFilename & "'. " & ex.Message, clsStartup.LogLevel.ErrorOnly)
            Return False
        End Try
    End Function

    Public Function GetImagePageCount(ByVal ImageFilename As String) As Integer Implements HostInterface.GetImagePageCount
        Using Source As PixTools.PixImaging.PixImageStorage = PixTools.PixImaging.PixImageStorage.Open(ImageFilename)
            Return Source.Images.Count
        End Using
    End Function

    Public Sub AddFileToGC(ByVal Filename As String) Implements HostInterface.AddFileToGC
        clsStartup.myGc.AddFile(Filename)
    End Sub

    Public Sub PingGCFile(ByVal Filename As String) Implements HostInterface.PingGCFile
        clsStartup.myGc.PingFile(Filename)
    End Sub

    ''' <summary>
    ''' The host holds nothing to release; its temp files stay with the garbage collector.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    Private Shared Function Extension(ByVal FileFormat As HostInterface.FileFormat) As String
        Select Case FileFormat
            Case HostInterface.FileFormat.Jpg : Return ".jpg"
            Case HostInterface.FileFormat.Bmp : Return ".bmp"
            Case Else : Return ".tif"
        End Select
    End Function

    ''' <summary>
    ''' Saves one page in the wanted format; with Append it is added as a further TIFF page.
    ''' </summary>
    Private Shared Sub SavePage(ByVal Image As PixTools.PixImage, ByVal Filename As String, ByVal FileFormat As HostInterface.FileFormat, ByVal Append As Boolean)
        Select Case FileFormat
            Case HostInterface.FileFormat.Jpg
                PixTools.PixImaging.PixImageStorage.Save(Image, PixTools.PixFileType.PIXTYPE_JPG, Filename, PixTools.PixImaging.PixCompressionSettings.Jpeg)
            Case HostInterface.FileFormat.Bmp
                PixTools.PixImaging.PixImageStorage.Save(Image, PixTools.PixFileType.PIXTYPE_BMP, Filename, Image.StorageInformation.OriginalCompressionSettings)
            Case Else
                Dim Compression As PixTools.PixImaging.PixCompressionSettings = Image.StorageInformation.OriginalCompressionSettings
                If FileFormat = HostInterface.FileFormat.TiffUncompressed Then Compression = New PixTools.PixImaging.PixCompressionSettings(Compression.ColorFormat, PixTools.PixCompression.None)
                PixTools.PixImaging.PixImageStorage.Save(Image, PixTools.PixFileType.PIXTYPE_TIF, Filename, Compression, If(Append, PixTools.OpenFileMode.Append, PixTools.OpenFileMode.Write))
        End Select
    End Sub

End Class
