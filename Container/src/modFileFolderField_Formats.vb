''' <summary>
''' The naming parts of exported file names and folders. A class rather than a Module, so that its
''' FieldFormat doesn't hide MigrationMaster.Objects.FieldFormat; the project imports it, so the
''' arrays and counts are used unqualified.
''' </summary>
Public Class modFileFolderField_Formats

    ''' <summary>
    ''' One naming part. intType: 0 sequential, 1 page number, 2 page count, 3 field, 4 fixed value,
    ''' 5 format extension, 6 record number, 7 duplicate file counter.
    ''' </summary>
    Public Structure NamingSchema
        Public intType As Short
        Public strField As String
        Public strValue As String
        Public strPrefix As String
        Public strSuffix As String
        Public bPad As Boolean
        Public strPaddingChar As String
        Public intPaddingLength As Short
        Public intFormat As Short
        Public FormatString As String
        Public intLTrim As Short
        Public intRtrim As Short
    End Structure

    ''' <summary>
    ''' The formatting of one exported index field, as a definition stores it.
    ''' </summary>
    Public Structure FieldFormat
        Public FieldName As String
        Public intFormat As Integer
        Public FormatString As String
        Public intTrimField As Integer
        Public intTrimStart As Integer
        Public intTrimLength As Integer
    End Structure

    ''' <summary>
    ''' Room for the 64 parts the wizard allows; the counts tell how many are in use.
    ''' </summary>
    Public Shared FileNames(63) As NamingSchema
    Public Shared FolderNames(63) As NamingSchema
    Public Shared FileNames_Count As Short
    Public Shared FolderNames_Count As Short

End Class

Partial Public Class frmWizard
    ''' <summary>
    ''' Lets the wizard's "With modFileFolderField_Formats" blocks reach the shared naming arrays.
    ''' </summary>
    Private ReadOnly modFileFolderField_Formats As New modFileFolderField_Formats
End Class
