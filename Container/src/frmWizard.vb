' Declares the instance state of the wizard form, kept apart from its logic in this partial class.
' That state covers the designer controls bound WithEvents, run counters and throughput figures,
' plugin, export and converter lists, naming-schema parts, query, sort and search inputs, and
' index and log paths with their handles. No code runs here, and every field starts at its type
' default (0, False or Nothing), so other parts of the class must allocate arrays and lists before
' reading any element. Only CurrentPageThreadData is Shared, which makes it the one piece of state
' common to every instance of the form.
Imports MigrationMaster
Imports MigrationMaster.Objects
Imports MigrationMaster.Utilities
Imports MigrationMaster.FileTools
Imports BelmeTec.ImageConversionAndEnhancements
Imports RTBExVB

Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports ADODB
Imports BelmeTec.MgmtFunctions

Imports MigrationMaster.FolderStructure
Imports MigrationMaster.ObjectDefs

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

#Region " Variable Declarations "
    ''' <summary>
    ''' Both window references start as Nothing, so code that shows or updates these windows must
    ''' create them first.
    ''' </summary>
    Private SplashForm As frmSplash
    Private frmSmallWindow As frmSmallStatus
    Private _CurrentStage As String
    Private _RecordLength As Long
    ''' <summary>
    ''' Single fields hold fractional rates and averages and start at 0 until set.
    ''' </summary>
    Private _AvgExportTime As Single
    Private _DocsPerMin As Single
    Private _LastPages As Long
    Private _PagesPerMin As Single
    ''' <summary>
    ''' Typed as the converter interface rather than a concrete class, so any object implementing it
    ''' can be held here; it is Nothing until assigned.
    ''' </summary>
    Private tmpConverterDLL As MigrationMaster.Converter_Interface

    ''' <summary>
    ''' These Integer counters overflow past 2,147,483,647, which raises OverflowException under
    ''' Visual Basic's default overflow checking, unlike the Long totals further down.
    ''' </summary>
    Private _NonImageConverted As Integer
    Private _PagesConverted As Integer
    Private _PagesEnhanced As Integer
    Private _TotalEnhancements As Integer
    Private _DocsSkippedViaHistory As Integer
    Private _DocsSkippedViaError As Integer
    Private UsingUniqueIdList As Boolean

    ''' <summary>
    ''' Starts False, so nothing counts as a good query until code sets it.
    ''' </summary>
    Private QueryWasGood As Boolean
    Private QueryData() As QueryData
    Private SortData() As FieldSort

    Private HasMappedListFile As Boolean
    Private MappedListFileName As String
    Private MappedListFileField As String
    ''' <summary>
    ''' Starts as Nothing and must be created with New before Add or Count is used, while
    ''' HasMappedListFile simply starts False.
    ''' </summary>
    Private MappedListFileItems As List(Of String)

    ''' <summary>
    ''' A class-level Dim is Private, just like the Private declarations above; both arrays are
    ''' Nothing until ReDim or assignment, so reading their Length or an element first throws
    ''' NullReferenceException.
    ''' </summary>
    Dim objActiveEnhancements() As modImageConversionAndEnhancements.EnhancementRule
    Dim intActiveEnhancements() As Integer
    Private LastExportTimePos As Integer
    ''' <summary>
    ''' Paired with LastExportTimePos, an Integer index that starts at 0; the array itself must be
    ''' sized before that index is used on it.
    ''' </summary>
    Private LastExportTimes() As System.TimeSpan
    ''' <summary>
    ''' WithEvents lets Handles clauses in other parts of this partial class bind to these controls'
    ''' events, and assigning a different control to one of these fields moves its handlers to the
    ''' new control.
    ''' </summary>
    Friend WithEvents optTrimRightOfCharacter As System.Windows.Forms.RadioButton
    Friend WithEvents optTrimLeftOfCharacter As System.Windows.Forms.RadioButton
    Friend WithEvents pnlIndexTrimCharacter As System.Windows.Forms.Panel
    Friend WithEvents txtIndexTrimCharacter As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents optIncludeTrimCharacter As System.Windows.Forms.CheckBox
    Friend WithEvents myPix As PixTools.WinControls.PixView
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErrorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StandardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebuggingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlConverters As System.Windows.Forms.Panel
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlConverterDetails As System.Windows.Forms.GroupBox
    Friend WithEvents txtConverterVersion As System.Windows.Forms.TextBox
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents txtConverterName As System.Windows.Forms.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents lstConverterOutputFormats As System.Windows.Forms.ListBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents lstConvertSourceFormats As System.Windows.Forms.ListBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents tvConverters As System.Windows.Forms.TreeView
    Friend WithEvents pnlConversionOptions As System.Windows.Forms.GroupBox
    Friend WithEvents pnlConversionOptionsContainer As System.Windows.Forms.Panel
    Friend WithEvents cmdConverterProperties As System.Windows.Forms.Button
    Friend WithEvents optNonImagePrinting_AllowColor As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents optSkipConverterOnImageFiles As System.Windows.Forms.CheckBox
    Friend WithEvents ExportStatus1 As ExportStatus
    Friend WithEvents pnlSorting As System.Windows.Forms.GroupBox
    Friend WithEvents cmdAddSort As System.Windows.Forms.Button
    Friend WithEvents lstSortFields As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdRemoveSort As System.Windows.Forms.Button
    Friend WithEvents pnlSortProperties As System.Windows.Forms.GroupBox
    Friend WithEvents cmdApplySortProperties As System.Windows.Forms.LinkLabel
    Friend WithEvents optSortDescending As System.Windows.Forms.RadioButton
    Friend WithEvents optSortAscending As System.Windows.Forms.RadioButton
    Friend WithEvents txtSortFieldName As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents optApplySingleSort As System.Windows.Forms.CheckBox
    Friend WithEvents cmdMoveSortDown As System.Windows.Forms.Button
    Friend WithEvents cmdMoveSortUp As System.Windows.Forms.Button
    Friend WithEvents optHandleUnknownTypesAsText As System.Windows.Forms.CheckBox
    Friend WithEvents txtPeerNetINIFilename As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Private SearchData() As String
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SlowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Friend, so code elsewhere in the assembly can reach this thread object; it is Nothing until
    ''' a thread is created and assigned.
    ''' </summary>
    Friend ConversionThread As System.Threading.Thread
#End Region


#Region " Designer "

    ''' <summary>
    ''' Container used by the Windows Forms designer pattern for the form's non-visual components.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

#Region " General Variable Declarations "

    Dim FieldLinks() As FieldLink                        'Field links for destination summary
    ''' <summary>
    ''' Kept as a field of its own, so this count and the FieldLinks array bound are separate
    ''' values; they start as 0 and Nothing.
    ''' </summary>
    Dim FieldLinkCount As Integer
    Dim SourceFields() As FieldFormat                    'source fields for import systems
    Dim DestFields() As FieldFormat                      'available fields for selected export system

    Dim boolNavigationControl As Boolean                 'Is the forward/backward navigation enabled?
    Dim bIsProcessing As Boolean                         'is the migrator migrating?
    Friend WithEvents DocHistory As clsHistory              'document history dll

    Dim OutputDirectory As String                        'directory where the exported files are located
    Dim IndexExportFormat As Short                       'current output format order (1) index = image   (0) image = index
    Dim _SecondsTillUpdate As Integer ' Seconds to update
    Dim Plugins() As PluginServices.AvailablePlugin
    Dim Exports() As PluginServices.AvailablePlugin
    Dim Converters() As PluginServices.AvailablePlugin
    Dim CurrentFieldFormat As modFileFolderField_Formats.FieldFormat

    ''' <summary>
    ''' Nothing until assigned, so members reached through it need that assignment first.
    ''' </summary>
    Private _HostInterface As MigrationMasterHost

#End Region

#Region " Counters / Accumulators "
    Private _SearchFieldProps As FieldFormat             'properties of the selected search field
    ''' <summary>
    ''' Public fields can be read and written by any code holding the form; ImageCount and the
    ''' totals are Long (64-bit), while SequentialCounter, DocPages and CurrentPage are Int32.
    ''' </summary>
    Public ImageCount As Long
    Public TotalErrors As Long
    Public TotalInvalids As Long
    Public TotalConverted As Long
    Public TotalEnhanced As Long
    Public StartTime As Date
    Public SequentialCounter As Int32
    Public DocPages As Int32
    Public CurrentPage As Int32
    Public FileExtension As String

    Private IndexFilePath As String
    ''' <summary>
    ''' Each handle is an Int64 kept next to its path; before assignment the handles are 0 and the
    ''' paths Nothing.
    ''' </summary>
    Private IndexFileHandle As Int64
    Private LogFilePath As String
    Private LogFileHandle As Int64

    Dim _EnhancementEngine As ImageEnhancementEngine
#End Region

#Region " Naming Schema Variables "
    ''' <summary>
    ''' The Short indices go with the current file and folder parts; nsFileParts stays Nothing until
    ''' allocated.
    ''' </summary>
    Dim nsFileParts() As NamingSchema
    Dim nsCurrentFilePart As NamingSchema
    Dim intCurrentFilePart As Short

    Dim nsCurrentFolderPart As NamingSchema
    Dim intCurrentFolderPart As Short
#End Region

#Region "Error Handling variables"
    ''' <summary>
    ''' Long, so it counts far past the Int32 range before overflowing.
    ''' </summary>
    Dim ExceptionCount As Long
#End Region


#Region "Search Variables"

    ''' <summary>
    ''' A NameValueCollection can hold several values under one key, and its default comparer
    ''' ignores case, so criteria whose names differ only in case land in the same entry.
    ''' </summary>
    Dim objSearchCriteria As System.Collections.Specialized.NameValueCollection

#End Region

#Region " Variable Property Defs "

    ''' <summary>
    ''' Shared, so one value exists for the whole type: every frmWizard instance and every thread
    ''' reads and overwrites the same slot, and no lock is declared with it.
    ''' </summary>
    Private Shared CurrentPageThreadData As CopySourceObjectData

#End Region

End Class
