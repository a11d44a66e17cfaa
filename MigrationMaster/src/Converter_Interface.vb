' Defines what a format converter plugin provides: its identity, last error text, and the input
' and output formats it accepts. It receives the host through AddHost and converts one subpage of
' an input file into a named output file and format. ShowOptions draws settings controls into a
' host panel, and the plugin answers by raising SaveSettingsChange or CancelSettingsChange.
Imports MigrationMaster.Objects.ConverterInterface_SourceFileType

Public Interface Converter_Interface

#Region " Properties "
    ReadOnly Property Name() As String
    ReadOnly Property Version() As String
    ReadOnly Property LastError() As String
    ReadOnly Property InputFormats() As String()
    ReadOnly Property OutputFormats() As String()
    ReadOnly Property SourceFileType() As Objects.ConverterInterface_SourceFileType
#End Region

#Region " Methods "
    Sub AddHost(ByRef HostProcess As MigrationMaster.HostInterface)

    'Conversion related methods
    Function ConvertFile(ByVal InFilename As String, ByVal SubPageNumber As Long, ByVal OutFilename As String, ByVal OutFormat As String) As Boolean
    ''' <summary>
    ''' Callers may leave out OldSettings, in which case it is Nothing.
    ''' </summary>
    Sub ShowOptions(ByRef Container As System.Windows.Forms.Panel, ByVal InFormat As String, ByVal OutFormat As String, Optional ByVal OldSettings As String = Nothing)
    Sub SetSettings(ByVal Settings As String)
    Sub ResetSettings()
#End Region

#Region " Events "
    Event SaveSettingsChange(ByVal InFormat As String, ByVal OutFormat As String, ByVal Settings As String)
    Event CancelSettingsChange()
#End Region
End Interface
