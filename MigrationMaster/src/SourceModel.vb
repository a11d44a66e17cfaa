Imports MigrationMaster.Objects.FieldFormat
Imports MigrationMaster.Objects.QueryData
Imports MigrationMaster.Objects.FieldSort
Imports MigrationMaster.Objects.SortDirection
Imports MigrationMaster.Objects.FileType

Imports System.Windows.Forms

''' <summary>
''' Every source add-in implements all of these members, so adding or changing one breaks each
''' existing implementation.
''' </summary>
Public Interface SourceModel

#Region " Properties "
    ' Source format/system identifying information
    ReadOnly Property Name() As String
    ReadOnly Property Author() As String
    ReadOnly Property Version() As String
    ReadOnly Property CurrentStats() As String
    ReadOnly Property LastError() As String

    ' Source system data searching and sorting capabilities
    ReadOnly Property SupportsSearches() As Boolean
    ReadOnly Property SupportsSorting() As Boolean
    ReadOnly Property SupportsMultiFieldSorting() As Boolean

    ' Source system annotation and multi-version capabilities
    ReadOnly Property SupportsMultipleIndexes() As Boolean
    ReadOnly Property HasImages() As Boolean
    ReadOnly Property SupportsAnnotations() As Boolean

    ' Allowed file types from the system
    ReadOnly Property SupportsColdExportAsText() As Boolean
    ReadOnly Property SupportsColdExportAsImages() As Boolean

    ' Unique Doc ID retreiving functions
    ReadOnly Property GetDocUniqueID() As String
    ReadOnly Property AllowUniqueDocIDExporting() As Boolean
#End Region

#Region " Methods "
    ' Migration Master Initialization Code
    Sub AddHost(ByRef HostProcess As MigrationMaster.HostInterface)

    ' Methods to Connect and Disconnect from the source system
    Function Connect() As Boolean
    Function Disconnet() As Boolean

    ' Search for records according to an array of Queries
    Function Query(ByRef FieldVals() As Objects.QueryData) As Boolean

    ' Sort records by an array if fields
    Function Sort(ByRef SortFields() As Objects.FieldSort) As Boolean
    ''' <summary>
    ''' This overloads the array form for a single field. FieldName is ByRef, so the implementation
    ''' may change the caller's string.
    ''' </summary>
    Function Sort(ByRef FieldName As String, ByVal Direction As Objects.SortDirection) As Boolean

    ' Methods to get Result Count, RecordIDs and the Field Values
    Function GetResultCount() As Long
    Function GetRecordID(ByVal ResultID As Long) As Long
    ''' <summary>
    ''' Field counts and field ids are Short, so ids above 32767 cannot be passed, while result
    ''' counts and ids are Long.
    ''' </summary>
    Function GetFieldCount() As Short
    Function GetFieldProperties(ByVal FieldId As Short) As Objects.FieldFormat

    ' Methods to Get Index Version Values
    Function GetIndexVersionCount() As Integer
    ''' <summary>
    ''' An omitted VersionID defaults to 1 here but to 0 in the page and copy methods below. Callers
    ''' that leave it out get different defaults.
    ''' </summary>
    Function GetIndexValues(Optional ByVal VersionID As Long = 1) As String()


    ' Method to set a specific field value
    Function SetFieldValue(ByVal FieldName As String, ByVal FieldValue As String) As Boolean

    ' Methods to get the versions and number of pages in one version
    Function GetVersionCount() As Long
    Function GetPageCount(ByVal VersionID As Long) As Long
    Function GetSourceSubpageNumber(ByVal PageNum As Long, Optional ByVal VersionID As Long = 0) As Long

    ' Methods used to open one result of the saved query
    Function ConnectToDocument(ByVal UniqueDocID As String) As Boolean
    Function OpenResult(ByVal ResultID As Long) As Boolean
    Function CloseResult() As Boolean

    ' Determines whether a document is one page per image or mult-page per image
    Function IsDocOneFile() As Boolean

    ' Method to Copy the entire loaded document to a file
    Function CopyEntireDocument(ByVal OutFilePath As String) As Boolean

    ' Methods to copy one page of the loaded document
    Function CopyResultImage(ByVal PageNum As Long, ByRef OutFilePath As String, ByVal WantedType As Objects.FileType, Optional ByVal VersionID As Long = 0) As Boolean
    ''' <summary>
    ''' As in CopyResultImage, OutFilePath is ByRef, so the implementation may replace the path the
    ''' caller holds.
    ''' </summary>
    Function CopyResultText(ByVal PageNum As Long, ByRef OutFilePath As String, ByVal WantedType As Objects.FileType, Optional ByVal VersionID As Long = 0, Optional ByVal WithAnnnos As Boolean = False) As Boolean

    ' Methods to get the filename of one page (if applicable)
    Function GetSourceFilename(ByVal PageNum As Long, ByVal WantedType As Objects.FileType) As String

    'Settings Code
    Function SaveSettings(ByVal SettingsName As String) As Boolean
    Function LoadSettings(ByVal SettingsName As String) As Boolean
    ''' <summary>
    ''' Container is ByRef, so the implementation may replace the caller's Panel reference.
    ''' </summary>
    Sub ShowInterface(ByRef Container As System.Windows.Forms.Panel)

#End Region

#Region " Events "
    ' Methods to Interigate Host Process
    Event LogEvent(ByRef Message As String)

#End Region
End Interface
