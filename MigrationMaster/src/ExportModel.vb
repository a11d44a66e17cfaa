Imports MigrationMaster.Objects.FieldFormat
Imports MigrationMaster.Objects.FileType

Imports System.Windows.Forms

''' <summary>
''' Every export add-in implements all of these members, so adding or changing one breaks each
''' existing implementation.
''' </summary>
Public Interface ExportModel

#Region " Properties "

    ' Export format/system identifying information
    ReadOnly Property Name() As String
    ReadOnly Property Author() As String
    ReadOnly Property Version() As String
    ReadOnly Property CurrentStats() As String
    ReadOnly Property LastError() As String

    ' Export system data management capabilities
    ReadOnly Property SupportIndexExport() As Boolean
    ReadOnly Property RequiresIndexExport() As Boolean
    ReadOnly Property SupportsMultipageImage() As Boolean
    ReadOnly Property SupportsMultipleIndexes() As Boolean
    ReadOnly Property SupportsDocVersions() As Boolean
    ReadOnly Property UsesTempImages() As Boolean
    ReadOnly Property ShouldGCImages() As Boolean
    ReadOnly Property GCImageTimespan() As System.TimeSpan

    ' Export folder management methods
    ReadOnly Property SupportsMediaFolders() As Boolean
    ReadOnly Property SupportsFolderCreation() As Boolean

    ' Information regarding the export system's indexes
    ReadOnly Property FieldCount() As Integer
    ReadOnly Property AvailableFields() As Objects.FieldFormat()
    ''' <summary>
    ''' This is the default property, so an instance can be indexed as model(n) in place of
    ''' model.FieldInfo(n).
    ''' </summary>
    Default ReadOnly Property FieldInfo(ByVal FieldNumber As Integer) As Objects.FieldFormat
    ReadOnly Property FieldValue(ByVal FieldNumber As Integer) As Object
    ReadOnly Property SupportFileType(ByVal _FileType As Objects.FileType) As Boolean

#End Region

#Region " Methods "
    ' Interigator Initialization Code
    Sub AddHost(ByRef HostProcess As MigrationMaster.HostInterface)

    ' Methods to Connect and Disconnect from export system
    Function Connect() As Boolean
    Function Disconnect() As Boolean

    ' Methods to Start and End document processing
    Function StartProcessing() As Boolean
    Function EndProcessing() As Boolean

    ' Export a document to the export system
    Function ExportDocument(ByRef Indexes() As Objects.FieldFormat, ByRef DocPages() As Objects.File, Optional ByVal Folders() As String = Nothing) As Boolean

    ' Methods to Update data for an existing record
    Function AttachIndex(ByRef Indexes() As Objects.FieldFormat) As Boolean
    ''' <summary>
    ''' DocPages is ByRef, so the implementation can replace the caller's whole array, not only its
    ''' elements.
    ''' </summary>
    Function AttachDocVersion(ByRef DocPages() As Objects.File) As Boolean

    ' Commit a new media set -- ie. tape, cart, disk
    Function NewMediaFolder(ByVal FolderPath As String, ByVal MediaID As Integer) As Boolean

    'Settings Code
    Function SaveSettings(ByVal SettingsName As String) As Boolean
    Function LoadSettings(ByVal SettingsName As String) As Boolean
    ''' <summary>
    ''' Container is ByRef, so the implementation may swap the caller's Panel reference as well as
    ''' fill the panel.
    ''' </summary>
    Sub ShowInterface(ByRef Container As System.Windows.Forms.Panel)    'Export interface

#End Region

#Region " Events "
    ' Methods to Interigate Host Process
    Sub SetSourceFields(ByVal Fields() As Objects.FieldFormat)

    ''' <summary>
    ''' SetSourceFields above is a method that callers invoke. Only the three members below are
    ''' events, and the implementation raises them.
    ''' </summary>
    Event UpdateIndex(ByVal FieldName As String, ByVal NewValue As Object)
    Event CancelExport(ByVal Reason As String)
    Event LogEvent(ByVal Message As String)

#End Region
End Interface
