' Describes a transformation plugin. It names itself, lists the tags it handles, and processes one
' image file through RunImage. It places its controls in a container and reports tag values
' through ValueChanged.
Imports MigrationMaster.Objects.FieldFormat
Imports System.Windows.Forms

Public Interface TransformationInterface

#Region " Properties "
    ' Source format/system identifying information
    ReadOnly Property Name() As String
    ReadOnly Property Version() As String
    ReadOnly Property Author() As String
    ReadOnly Property TagList() As String()
#End Region

#Region " Methods "
    Function RunImage(ByVal FileName As String) As Boolean
    Sub LoadInterface(ByRef Container As ContainerControl)
#End Region

#Region " Events "
    Event ValueChanged(ByVal Tag As String, ByVal Value As Object)
#End Region

End Interface
