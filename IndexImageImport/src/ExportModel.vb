' Implements the host's export plugin by appending one text record per document to an index import
' file. ShowInterface must run first, because Connect, LoadSettings, SaveSettings and
' ExportDocument read their choices from the settings form it creates. Connect checks the file
' name and format choice, probes the file once by opening it for append and closing it, and stores
' the path in the shared strLastFileName; NewMediaFolder can then point that path into another
' folder. ExportDocument builds each record in memory and appends it with a new StreamWriter, so
' no file stays open between calls. Disconnect clears the path and the host reference.
Imports System.IO
Imports System.Text
Imports MigrationMaster

Public Class ExportModel
    Implements MigrationMaster.ExportModel

    ''' <summary>
    ''' First line of every settings file; SaveSettings writes it and LoadSettings rejects a file
    ''' whose first line is anything else.
    ''' </summary>
    Private Const FileHandle As String = "::BelmeTec::IndexImageImport-Export"

    Private frmSettings As frmSettings

    ''' <summary>
    ''' File number taken by Connect for its probe only; the file is closed right after, so the
    ''' number is not kept open.
    ''' </summary>
    Dim intOutHandle As Integer
    ''' <summary>
    ''' True once Connect has probed the current file name, letting later Connect calls with the
    ''' same name skip the probe. No file is actually held open; EndProcessing, Disconnect and a
    ''' failing NewMediaFolder set it back to False.
    ''' </summary>
    Dim bFileOpen As Boolean = False
    ''' <summary>
    ''' Set only by NewMediaFolder and ExportDocument when they return False, so the host can read
    ''' the reason through LastError.
    ''' </summary>
    Dim _LastError As String

    Public Event CancelExport(ByVal Reason As String) Implements MigrationMaster.ExportModel.CancelExport
    Public Event UpdateIndex(ByVal FieldName As String, ByVal NewValue As Object) Implements MigrationMaster.ExportModel.UpdateIndex
    Public Event LogEvent(ByVal Message As String) Implements MigrationMaster.ExportModel.LogEvent

    Private _HostProcess As HostInterface
    ''' <summary>
    ''' This is Shared, so every instance writes to the same import file. It holds the
    ''' path from Connect or the one NewMediaFolder builds, and ExportDocument appends to it.
    ''' </summary>
    Private Shared strLastFileName As String = ""

    Public ReadOnly Property GCImageTimespan As TimeSpan Implements MigrationMaster.ExportModel.GCImageTimespan
        Get

        End Get
    End Property

    Public ReadOnly Property ShouldGCImages As Boolean Implements MigrationMaster.ExportModel.ShouldGCImages
        Get
            Return False
        End Get
    End Property

    Public Sub AddHost(ByRef HostProcess As HostInterface) Implements MigrationMaster.ExportModel.AddHost

        '***************************
        ' Add reference to Host ability (can be nothing)
        _HostProcess = HostProcess


    End Sub
    Public ReadOnly Property SupportsMediaFolders As Boolean Implements MigrationMaster.ExportModel.SupportsMediaFolders
        Get
            Return True
        End Get
    End Property
    Public ReadOnly Property LastError As String Implements MigrationMaster.ExportModel.LastError
        Get
            Return _LastError

        End Get
    End Property
    Public ReadOnly Property RequiresIndexExport As Boolean Implements MigrationMaster.ExportModel.RequiresIndexExport
        Get

            '***************************
            ' This exporter requires Indexes be exported seperately

            Return True

        End Get
    End Property
    Public Function StartProcessing() As Boolean Implements MigrationMaster.ExportModel.StartProcessing

        '***************************
        ' Good to go
        Return True

    End Function
    ''' <summary>
    ''' Keeps strLastFileName but clears bFileOpen, so the next Connect probes the file again.
    ''' </summary>
    Public Function EndProcessing() As Boolean Implements MigrationMaster.ExportModel.EndProcessing
        bFileOpen = False
        Return True
    End Function
    Public ReadOnly Property CurrentStats As String Implements MigrationMaster.ExportModel.CurrentStats
        Get
            Return ""
        End Get
    End Property
    Public ReadOnly Property SupportsDocVersions As Boolean Implements MigrationMaster.ExportModel.SupportsDocVersions
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property SupportsMultipleIndexes As Boolean Implements MigrationMaster.ExportModel.SupportsMultipleIndexes
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property FieldCount As Integer Implements MigrationMaster.ExportModel.FieldCount
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property AvailableFields As Objects.FieldFormat() Implements MigrationMaster.ExportModel.AvailableFields
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property FieldValue(ByVal FieldNumber As Integer) As Object Implements MigrationMaster.ExportModel.FieldValue
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property SupportsFolderCreation As Boolean Implements MigrationMaster.ExportModel.SupportsFolderCreation
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property FieldInfo(ByVal FieldNumber As Integer) As Objects.FieldFormat Implements MigrationMaster.ExportModel.FieldInfo
        Get

        End Get
    End Property


    ''' <summary>
    ''' Returns False without a message when the file name is blank, when neither fixed width nor
    ''' delimited is chosen, or when the user declines to overwrite. Answering Yes keeps existing
    ''' content, because the probe opens in Append mode and ExportDocument also appends.
    ''' </summary>
    Public Function Connect() As Boolean Implements MigrationMaster.ExportModel.Connect

        With frmSettings

            'Check to make sure we have the basics - Filename.
            If .txtSingleIndex_FileName.Text = "" Then
                Return False
            End If

            ' FileExists reports False for a zero-length file, so an existing empty file raises no
            ' prompt.
            If FileExists(.txtSingleIndex_FileName.Text) Then
                Select Case MsgBox("The file you selected already exists, do you wish to overwrite?", MsgBoxStyle.YesNo)
                    Case vbNo
                        Return False
                End Select
            End If

            ' Check for Delimiter and Width from Screen!
            If Not (.optSingeIndex_FixedWidth.Checked) And Not (.optSingleIndex_Delimited.Checked) Then
                Return False
            End If

            'If a different file or session is required, close the other one.
            If strLastFileName <> .txtSingleIndex_FileName.Text And bFileOpen Then bFileOpen = False

            'This is the filename to open.
            strLastFileName = .txtSingleIndex_FileName.Text

            'If the file isn't already open, open it.
            If Not (bFileOpen) Then
                ' Opening in Append mode creates a missing file and fails if the path is invalid
                ' or the file cannot be opened for writing; the handle is closed at once because
                ' ExportDocument opens its own writer for every record.
                Try
                    intOutHandle = FreeFile()

                    FileOpen(intOutHandle, _
                    .txtSingleIndex_FileName.Text, _
                    OpenMode.Append, _
                    OpenAccess.Write, _
                    OpenShare.LockWrite)
                    FileClose(intOutHandle)
                    ' Marks this file name as probed; the Else branch below then returns True for
                    ' repeat calls with the same name.
                    bFileOpen = True
                    Return True
                Catch ex As Exception
                    MsgBox("Failed to open index file." & vbNewLine & "Error: " & ex.Message)
                    bFileOpen = False
                    Return False
                End Try
            Else
                Return True
            End If

        End With

    End Function


    ''' <summary>
    ''' strLastFileName is Shared, so clearing it affects every instance; until Connect runs again,
    ''' NewMediaFolder fails and ExportDocument cannot write.
    ''' </summary>
    Public Function Disconnect() As Boolean Implements MigrationMaster.ExportModel.Disconnect

        Try
            bFileOpen = False
            strLastFileName = ""
            _HostProcess = Nothing
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Reads back the six lines in the order SaveSettings writes them, fills the form, then returns
    ''' Connect's result, so loading can show the overwrite prompt. Any read or conversion error,
    ''' including a file with too few lines, lands in the Catch and returns False.
    ''' </summary>
    Public Function LoadSettings(ByVal FileName As String) As Boolean Implements MigrationMaster.ExportModel.LoadSettings

        Dim varInFile As Integer = FreeFile()
        Dim strData As String
        Try

            FileOpen(varInFile, FileName, OpenMode.Input, OpenAccess.Read, OpenShare.LockReadWrite)

            strData = LineInput(varInFile)
            If strData <> FileHandle Then     'First line must contain file handle
                FileClose(varInFile)
                Return False
            End If

            strData = LineInput(varInFile)
            ' A string comparison, not a numeric one: with Version "1.0.0", a stored "1.0.0"
            ' passes and "1.1.0" is rejected.
            If strData > Version Then  'If the Version stored is Greater than the program version then continue will be problematic
                FileClose(varInFile)
                Return False
            End If

            With frmSettings
                strData = LineInput(varInFile)
                ' The stored "1" or "0" converts implicitly to True or False; text that is neither
                ' a number nor True/False throws and ends in the Catch.
                .optSingeIndex_FixedWidth.Checked = strData

                strData = LineInput(varInFile)
                .optSingleIndex_Delimited.Checked = strData
                strData = LineInput(varInFile)
                .txtSingeIndex_Delimiter.Text = strData
                strData = LineInput(varInFile)
                .txtSingleIndex_FileName.Text = strData
            End With

            FileClose(varInFile)

            Return Me.Connect

        Catch ex As Exception
            FileClose(varInFile)
            Return False
        End Try

    End Function
    Public ReadOnly Property Name As String Implements MigrationMaster.ExportModel.Name
        Get
            Return "BelmeTec - AX Index Image Import Format"
        End Get
    End Property
    Public Function SaveSettings(ByVal FileName As String) As Boolean Implements MigrationMaster.ExportModel.SaveSettings

        Dim varOutFile As Integer = FreeFile()
        Try

            ' Output mode replaces any existing settings file; the flags are written as "1" or "0"
            ' so LoadSettings can convert them back.
            FileOpen(varOutFile, FileName, OpenMode.Output, OpenAccess.Write, OpenShare.LockReadWrite)

            Print(varOutFile, FileHandle & vbNewLine)  'Save File Handle
            Print(varOutFile, Version & vbNewLine)  'Save Current Version


            With frmSettings
                Print(varOutFile, IIf(.optSingeIndex_FixedWidth.Checked, "1", "0") & vbNewLine)

                Print(varOutFile, IIf(.optSingleIndex_Delimited.Checked, "1", "0") & vbNewLine)
                Print(varOutFile, .txtSingeIndex_Delimiter.Text & vbNewLine)
                Print(varOutFile, .txtSingleIndex_FileName.Text & vbNewLine)
            End With


            FileClose(varOutFile)
            Return True

        Catch ex As Exception
            FileClose(varOutFile)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Creates a new settings form on every call and docks it in the host's panel; earlier form
    ''' values are dropped, and until this runs frmSettings is Nothing, so the other methods that
    ''' read it would throw.
    ''' </summary>
    Public Sub ShowInterface(ByRef Container As System.Windows.Forms.Panel) Implements MigrationMaster.ExportModel.ShowInterface

        frmSettings = New frmSettings
        frmSettings.Parent = Container
        frmSettings.Dock = System.Windows.Forms.DockStyle.Fill
        frmSettings.Show()

    End Sub

    Public ReadOnly Property SupportIndexExport As Boolean Implements MigrationMaster.ExportModel.SupportIndexExport
        Get
            Return True
        End Get
    End Property
    Public ReadOnly Property SupportsMultipageImage As Boolean Implements MigrationMaster.ExportModel.SupportsMultipageImage
        Get
            Return True
        End Get
    End Property
    Public ReadOnly Property UsesTempImages As Boolean Implements MigrationMaster.ExportModel.UsesTempImages
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property Version As String Implements MigrationMaster.ExportModel.Version
        Get
            Return "1.0.0"
        End Get
    End Property

    Public ReadOnly Property SupportFileType(ByVal _FileType As Objects.FileType) As Boolean Implements MigrationMaster.ExportModel.SupportFileType
        Get

            'Supports all types
            Return True

        End Get
    End Property

#Region " Placeholders "

    Public Function NewMediaFolder(ByVal FolderPath As String,
                                   ByVal MediaID As Integer) As Boolean Implements MigrationMaster.ExportModel.NewMediaFolder
        Try
            ' Only the path used for later appends changes. No file is moved, and lines already
            ' written stay where they were. The kept name includes its leading separator ("\" or
            ' this system's "/"). A stored path with no separator, such as the empty one left by
            ' Disconnect, makes Substring(-1) throw, so this returns False.
            strLastFileName = strLastFileName.Substring(strLastFileName.LastIndexOfAny("\/".ToCharArray))
            ' Example: with "C:\out\index.txt" stored and FolderPath "D:\media\", the kept part is
            ' "\index.txt" and the new path is "D:\media\\index.txt". No folder is created here,
            ' so ExportDocument fails if it does not exist.
            strLastFileName = FolderPath.TrimEnd("\") & "\" & strLastFileName
            Return True
        Catch ex As Exception

            ' Clearing bFileOpen makes the next Connect probe the file again.
            If bFileOpen Then
                bFileOpen = False
            End If

            _LastError = "Failed to move index to NewMediaFolder. Error: " & ex.Message
            Return False
        End Try
    End Function

    Public Function ExportDocument(ByRef Indexes() As Objects.FieldFormat,
                                   ByRef DocPages() As Objects.File,
                                   Optional Folders() As String = Nothing) As Boolean Implements MigrationMaster.ExportModel.ExportDocument

        ' Runs before the Try, so a Nothing Indexes array throws to the caller instead of setting
        ' LastError.
        Dim sbIndexString As StringBuilder = New StringBuilder(Indexes.Length * 2)
        Dim Index As Objects.FieldFormat
        Dim LastFileName As String = ""
        Dim HasFile As Boolean = False

        Try


            Dim i As Integer

            If frmSettings.optSingeIndex_FixedWidth.Checked Then

                ' The loop starts at 1, so Indexes(0) is never written. Fixed width adds no
                ' padding or separator; each Value goes out as it is.
                For i = 1 To Indexes.Length - 1
                    Index = Indexes(i)
                    sbIndexString.Append(Index.Value)
                Next

            Else

                For i = 1 To Indexes.Length - 1
                    Index = Indexes(i)
                    sbIndexString.Append(Index.Value)

                    ' The four named tokens match in any case and map to one character; any other
                    ' text, even several characters, is used literally.
                    Select Case frmSettings.txtSingeIndex_Delimiter.Text.ToUpper
                        Case "(COMMA)"
                            sbIndexString.Append(",")
                        Case "(PIPE)"
                            sbIndexString.Append("|")
                        Case "(TAB)"
                            sbIndexString.Append(ControlChars.Tab)
                        Case "(CARET)"
                            sbIndexString.Append("^")
                        Case Else
                            sbIndexString.Append(frmSettings.txtSingeIndex_Delimiter.Text)
                    End Select
                Next

                ' Removes the delimiter added after the last value, so "A|B|" becomes "A|B". With
                ' fewer than two Indexes nothing was added, so any non-empty delimiter makes
                ' Remove start below zero; that throws and the Catch returns False.
                Select Case frmSettings.txtSingeIndex_Delimiter.Text.ToUpper
                    Case "(COMMA)", "(PIPE)", "(TAB)", "(CARET)"
                        sbIndexString = sbIndexString.Remove(sbIndexString.Length - 1, 1)
                    Case Else
                        sbIndexString = sbIndexString.Remove(sbIndexString.Length - frmSettings.txtSingeIndex_Delimiter.Text.Length, frmSettings.txtSingeIndex_Delimiter.Text.Length)
                End Select

            End If

            ' Ends the index line; the "@@" file lines follow it.
            sbIndexString.Append(ControlChars.CrLf)

            ' A Nothing DocPages throws here inside the Try, so the call returns False with the
            ' message in LastError.
            RaiseEvent LogEvent("Exporting " & DocPages.Length.ToString & " pages.")
            If DocPages.Length > 0 Then

                For Each File As Objects.File In DocPages

                    RaiseEvent LogEvent("  Page File: " & File.ImageFileName & "  - sub page # " & File.SubPage.ToString)

                    ' Branches are tried in order. This one lists a page of a multi-page document
                    ' only if its image exists, and consecutive pages sharing one image file give
                    ' a single line: pages a.tif, a.tif, b.tif list a.tif and b.tif.
                    If DocPages.Length > 1 AndAlso My.Computer.FileSystem.FileExists(File.ImageFileName) Then            'Multiple pages
                        HasFile = True
                        If LastFileName <> File.ImageFileName Then
                            LastFileName = File.ImageFileName
                            sbIndexString.Append("@@" & File.ImageFileName.Trim & ControlChars.CrLf)
                        End If

                    ElseIf (DocPages.Length = 1 And (Not My.Computer.FileSystem.FileExists(File.ImageFileName) AndAlso My.Computer.FileSystem.FileExists(File.TextFileName))) Then 'Single page doc w/ no images but does have text
                        HasFile = True
                        If LastFileName <> File.TextFileName Then
                            LastFileName = File.TextFileName
                            sbIndexString.Append("@@" & File.TextFileName.Trim & ControlChars.CrLf)
                        End If

                    ElseIf File.ImageFileName IsNot Nothing AndAlso File.ImageFileName.Trim.Length > 0 AndAlso LastFileName <> File.ImageFileName Then       'Single page doc w/ an image
                        HasFile = True
                        LastFileName = File.ImageFileName
                        sbIndexString.Append("@@" & File.ImageFileName.TrimEnd & ControlChars.CrLf)

                    ElseIf File.TextFileName IsNot Nothing AndAlso File.TextFileName.Trim.Length > 0 Then            'Single page But only has text data

                        ' Used when the image name is blank or repeats the last listed name;
                        ' unlike the branches above, it lists the text file without comparing it
                        ' to LastFileName.
                        HasFile = True

                        If LastFileName.Length <> 0 Then LastFileName = File.TextFileName
                        sbIndexString.Append("@@" & File.TextFileName.Trim & ControlChars.CrLf)

                    End If

                Next

                ' HasFile is set by any branch that added a line; if every page has blank image
                ' and text names, nothing is written and the call fails.
                If HasFile Then

                    ' Append mode creates the file if needed; a new writer per record leaves
                    ' nothing open between calls and picks up any path change made by
                    ' NewMediaFolder. An empty shared path makes the constructor throw, which the
                    ' Catch turns into False.
                    Using sw As StreamWriter = New StreamWriter(strLastFileName, True)

                        ' The record already ends in CrLf, so WriteLine leaves a blank line after
                        ' each record.
                        sw.WriteLine(sbIndexString.ToString)
                        sw.Flush()
                        sw.Close()

                    End Using

                    Return True

                Else

                    _LastError = "No files found in document."
                    Return False

                End If

            Else

                ' Reached only when DocPages is empty, so there is no file to write.
                If DocPages.Length > 0 AndAlso My.Computer.FileSystem.FileExists(DocPages(0).ImageFileName) Then

                    sbIndexString.Append(DocPages(0).ImageFileName & ControlChars.CrLf)

                    Using sw As StreamWriter = New StreamWriter(strLastFileName, True)


                        sw.WriteLine(sbIndexString.ToString)
                        sw.Flush()
                        sw.Close()

                    End Using

                    sbIndexString = Nothing

                    Return True

                Else

                    _LastError = "No files found in document."
                    sbIndexString = Nothing
                    Return False

                End If

            End If

        Catch ex As Exception

            sbIndexString = Nothing

            _LastError = ex.Message & " - Stack: " & ex.StackTrace
            Return False

        End Try

    End Function

    Public Function AttachIndex(ByRef Indexes() As Objects.FieldFormat) As Boolean Implements MigrationMaster.ExportModel.AttachIndex

        Return False

    End Function

    Public Function AttachDocVersion(ByRef DocPages() As Objects.File) As Boolean Implements MigrationMaster.ExportModel.AttachDocVersion

        Return False

    End Function

    Public Sub SetSourceFields(ByVal Fields() As Objects.FieldFormat) Implements MigrationMaster.ExportModel.SetSourceFields

    End Sub

    Public ReadOnly Property Author As String Implements MigrationMaster.ExportModel.Author
        Get
            Return "BelmeTec" & vbCrLf & "www.BelmeTec.net"
        End Get
    End Property


#End Region

End Class
