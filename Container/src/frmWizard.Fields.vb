Imports MigrationMaster
Imports MigrationMaster.Objects

Partial Public Class frmWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values a field link may take in place of a source field; they are linked with SourceFieldID -1.
    ''' </summary>
    Private Shared ReadOnly LinkTokens() As String = {"{%NOW%}", "{%JULIANDATE%}", "{%USERNAME%}", "{%COMPUTERNAME%}"}

    ''' <summary>
    ''' Reads the connected source's fields into SourceFields and lists them for sorting, and as
    ''' "Source: " naming parts for file and folder names.
    ''' </summary>
    Private Sub SetupSourceControlProperties()
        ReDim SourceFields(ImportControl.GetFieldCount() - 1)
        For intIndex As Integer = 0 To SourceFields.Length - 1
            SourceFields(intIndex) = ImportControl.GetFieldProperties(CShort(intIndex))
        Next

        txtSortFieldName.Items.Clear()
        lstImageNamePart_Field.Items.Clear()
        lstFolderNaming_Field.Items.Clear()
        For Each Field As FieldFormat In SourceFields
            txtSortFieldName.Items.Add(Field.Name)
            lstImageNamePart_Field.Items.Add("Source: " & Field.Name)
            lstFolderNaming_Field.Items.Add("Source: " & Field.Name)
        Next
    End Sub

    ''' <summary>
    ''' Reads the connected export's own fields (numbered from 1) into DestFields and adds them as
    ''' "Dest: " naming parts. Lists the source's index fields as the fields the export may write,
    ''' keeping the ticks and the ticked static values already listed.
    ''' </summary>
    Private Sub LoadDestinationFields()
        Dim Checked As New List(Of String)
        For Each Item As Object In lstExportFields.CheckedItems
            Checked.Add(Item.ToString)
        Next

        lstExportFields.Items.Clear()
        For Each Field As FieldFormat In SourceFields
            lstExportFields.Items.Add(Field.Name, Checked.Contains(Field.Name))
        Next

        ReDim DestFields(ExportControl.FieldCount - 1)
        For intIndex As Integer = 1 To ExportControl.FieldCount
            DestFields(intIndex - 1) = ExportControl.FieldInfo(intIndex)
            Dim Name As String = DestFields(intIndex - 1).Name
            lstImageNamePart_Field.Items.Remove("Dest: " & Name)
            lstImageNamePart_Field.Items.Add("Dest: " & Name)
            lstFolderNaming_Field.Items.Remove("Dest: " & Name)
            lstFolderNaming_Field.Items.Add("Dest: " & Name)
        Next
        For Each Name As String In Checked
            If Name.StartsWith(Chr(250)) Then lstExportFields.Items.Add(Name, True)
        Next
    End Sub

    ''' <summary>
    ''' Fills the link editor: the source fields in their order, then the values that need no
    ''' source field, and the export fields in their order (a link stores position + 1 of each).
    ''' </summary>
    Private Sub LoadFieldLinkingFields()
        lstFieldLinks_SourceFields.Items.Clear()
        For Each Field As FieldFormat In SourceFields
            lstFieldLinks_SourceFields.Items.Add(Field.Name)
        Next
        lstFieldLinks_SourceFields.Items.AddRange(LinkTokens)

        lstFieldLinks_DestinationFields.Items.Clear()
        For Each Field As FieldFormat In DestFields
            lstFieldLinks_DestinationFields.Items.Add(Field.Name)
        Next
        UpdateFieldLinkList()
    End Sub

    ''' <summary>
    ''' Empties the file naming parts.
    ''' </summary>
    Private Sub ClearFileNameData()
        ReDim FileNames(63)
        FileNames_Count = 0
        intCurrentFilePart = -1
        lstImageNameParts.Items.Clear()
    End Sub

    ''' <summary>
    ''' Empties the folder naming parts.
    ''' </summary>
    Private Sub ClearFolderNameData()
        ReDim FolderNames(63)
        FolderNames_Count = 0
        intCurrentFolderPart = -1
        lstFolderNamingParts.Items.Clear()
    End Sub

End Class
