''' <summary>
''' Declares the services the host offers to plugins through AddHost. These include a temp folder
''' and temp file names, splitting an image into per-page files and combining them again, and page
''' counts. Temp files can also be registered for garbage collection.
''' </summary>
Public Interface HostInterface

#Region " Enums "
    Enum FileFormat As Integer
        TiffCompressed = 0
        TiffUncompressed = 1
        Jpg = 2
        Bmp = 3
        ''' <summary>
        ''' Tiff shares the value 0 with TiffCompressed, so the two cannot be told apart at run
        ''' time.
        ''' </summary>
        Tiff = TiffCompressed
    End Enum

#End Region

#Region " Properties "

    ReadOnly Property TempFolder() As String

#End Region

#Region "Methods"

    Function HostVersion() As String                                    'Returns the current build of the host

    'File Manipulation Methods
    Function GetTempFile(Optional ByVal CreateFile As Boolean = False) As String
    ''' <summary>
    ''' PageFilenames is passed ByRef so the method can hand back the array of page files it
    ''' produced.
    ''' </summary>
    Function SplitImage(ByVal InFilename As String, ByRef PageFilenames() As String, ByVal FileFormat As FileFormat) As Boolean
    Function CombineImages(ByVal PageFilenames() As String, ByRef OutFilename As String, ByVal FileFormat As FileFormat) As Boolean
    Function GetImagePageCount(ByVal ImageFilename As String) As Integer

    ' Temporary File Garbage Collection
    Sub AddFileToGC(ByVal Filename As String)
    Sub PingGCFile(ByVal Filename As String)

#End Region

End Interface
