Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility.VB6
Public Class FileHandler
    Protected FileHandle As Long
    Protected FileName As String

End Class
Public Module FileHelpers

    ''' <summary>
    ''' Both declarations bind the ANSI entry points, so path characters outside the current code
    ''' page do not pass through unchanged.
    ''' </summary>
    Public Declare Function RemoveDirectory Lib "kernel32" Alias "RemoveDirectoryA" (ByVal lpPathName As String) As Integer
    Private Declare Function apiGetShortPathName Lib "kernel32" _
            Alias "GetShortPathNameA" _
            (ByVal lpszLongPath As String, ByVal lpszShortPath As String, _
             ByVal cchBuffer As Integer) As Integer

    Public Function Make8dot3(ByVal LongName As String) As String
        ' does what it says - Vista disables them for newly created paths,
        ' this function tries to convert files to shortnames to avoid creating paths
        ' longer than MAX_PATH
On Error GoTo OnError
        Dim ShortName As String
        Dim ReturnValue As Integer
        ' 260 characters matches MAX_PATH. A nonzero return is the short path length, used below
        ' to cut off the trailing null padding.
        ShortName = New String(vbNullChar, 260)
        ReturnValue = apiGetShortPathName(LongName, ShortName, Len(ShortName))
        If ReturnValue = 0 Then
            'Error condition, returned short path is empty string.
            Make8dot3 = LongName
        Else
            Make8dot3 = Left$(ShortName, ReturnValue)
        End If


OnError:
        Debug.WriteLine(Err.Number & vbTab & Err.Description)
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Any error from GetAttr, such as a missing path, yields False instead of raising.
    ''' </summary>
    Function IsDirectory(ByVal sFile As String) As Boolean
        On Error Resume Next
        Dim nAttrib As Short, nError As Short

        nAttrib = GetAttr(sFile)
        nError = Err.Number
        On Error GoTo 0
        IsDirectory = (nError = 0& And (nAttrib And _
                vbDirectory) = vbDirectory)
    End Function


    ''' <summary>
    ''' Errors are swallowed. Local paths use MkDir, which creates only the last level, so the
    ''' parent must exist. UNC paths go through Scripting.FileSystemObject: for \\h\s\new the parent
    ''' \\h\s is opened and new is added as a subfolder.
    ''' </summary>
    Public Sub MakeDirectory(ByVal sDir As String)
        Dim oFSO As Object
        Dim oBase As Object
On Error GoTo OnError
        ' The trailing backslash is stripped first so the last segment is the new folder name, not
        ' an empty string.
        If Right$(sDir, 1) = "\" Then sDir = Left$(sDir, Len(sDir) - 1)
        If Left$(sDir, 2) <> "\\" Then
            MkDir(sDir)
        Else

            oFSO = CreateObject("Scripting.FileSystemObject")

            oBase = oFSO.getfolder(Left(sDir, sDir.LastIndexOf("\")))

            oBase.subfolders.Add(Right$(sDir, Len(sDir) - sDir.LastIndexOf("\") - 1))

            oBase = Nothing
            oFSO = Nothing
        End If
OnError:
    End Sub

    ''' <summary>
    ''' Splits on a one-character delimiter, since each search resumes one character past the match.
    ''' Text after the last delimiter becomes the last field, and a trailing delimiter adds no empty
    ''' field. Example: C:\a\b.txt split on \ gives {C:, a, b.txt}. An empty input gives a single
    ''' Nothing element. On any error, such as a position beyond the Short range, the result is
    ''' Nothing.
    ''' </summary>
    Public Function ParseDelimitedString(ByVal InString As String, ByVal Delimiter As String, Optional ByVal MaxFields As Short = 1024) As String()
        Dim OutString(64) As String
        Dim FieldCount As Short
        Dim Start As Short
        Dim StartChar As Short
        ' takes a string made up of field items separated by delimiters
        ' and returns the items in a string array.
On Error GoTo OnError
        Start = 1
        StartChar = InStr(InString, Delimiter)
        While StartChar > 0 And MaxFields > FieldCount
            OutString(FieldCount) = Mid$(InString, Start, StartChar - Start)
            FieldCount = FieldCount + 1
            ' The array starts with 65 slots and grows by 32 whenever the count reaches its upper
            ' bound, leaving room for the trailing field.
            If FieldCount = UBound(OutString) Then
                ReDim Preserve OutString(FieldCount + 32)
            End If
            Start = StartChar + 1
            StartChar = InStr((StartChar + 1), InString, Delimiter)
            ' DoEvents runs pending UI messages on every field, so event handlers can run in the
            ' middle of a parse.
            System.Windows.Forms.Application.DoEvents()
        End While
        If Start <= Len(InString) Then
            OutString(FieldCount) = Right$(InString, Len(InString) - Start + 1)
            FieldCount = FieldCount + 1
        End If
        If FieldCount > 0 Then
            ReDim Preserve OutString(FieldCount - 1)
        Else
            ReDim Preserve OutString(0)
        End If
        ParseDelimitedString = OutString.Clone()

        ReDim OutString(0)
        Exit Function
OnError:
        Debug.WriteLine(Err.Number & vbTab & Err.Description)
        Exit Function
        Resume
    End Function

    Public Function ParseDosString(ByVal InString As String) As String
        ' takes an acronym/complete string combination and returns the DOS equivalent for processing
        Return InString
    End Function


    ''' <summary>
    ''' True only for a file longer than zero bytes. A zero-length file or any error, such as a
    ''' missing path, gives False.
    ''' </summary>
    Public Function FileExists(ByVal filepath As String) As Boolean
        ' checks the length of your file
        Dim FileLength As Integer
On Error Resume Next ' put in case of failure, means it doesn't exist
        FileLength = FileLen(filepath)
        If FileLength > 0 Then
            FileExists = True
        Else
            FileExists = False
        End If
    End Function

    ''' <summary>
    ''' Any failure to open or close jumps past the Return, leaving the default False.
    ''' </summary>
    Public Function CanOpenFile(ByVal filepath As String) As Boolean
On Error GoTo OnError
        Dim fHandle As Integer

        fHandle = FreeFile()
        FileOpen(fHandle, filepath, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        FileClose(fHandle)

        Return True
OnError:
        Exit Function
        Resume

    End Function

    ''' <summary>
    ''' Retries in a tight loop without sleeping until one open succeeds or about 100 ms pass.
    ''' </summary>
    Public Function CheckIfCanOpen(ByVal filepath As String) As Boolean
On Error GoTo OnError
        ' brute force code to try to solve the problem of trying to open a file
        ' keeps trying for 100 milliseconds before saying we can't open it

        Dim CanOpen As Boolean, Deadline As Single
        Deadline = Environment.TickCount + 100
        CanOpen = CanOpenFile(filepath)
        While Deadline > Environment.TickCount And CanOpen = False
            CanOpen = CanOpenFile(filepath)
        End While
        CheckIfCanOpen = CanOpen

OnError:
        Debug.WriteLine(Err.Number & vbTab & Err.Description)
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Creates each missing folder of the destination one level at a time, in order, since MkDir
    ''' makes only one level. The first part is taken as the drive, or \\server\share for a network
    ''' path, and the last as the file name. Example: D:\out\x\f.tif creates D:\out and D:\out\x,
    ''' then copies. An error while creating folders or copying is logged and raised to the
    ''' caller, and after a folder error the copy is not attempted.
    ''' </summary>
    Public Sub CopyFile(ByVal SourceFile As String, ByVal DestFile As String)
On Error GoTo OnError
        ' will do what it says - Copy a file from Point A to Point B and creates the folder
        ' if it doesn't exist
        Dim ParsedFile() As String
        Dim FolderString As String
        Dim sX As Short
        Dim FirstFolder As Short = 1

        ParsedFile = ParseDelimitedString(DestFile, "\")

        FolderString = ParsedFile(0) ' the drive
        If Left(DestFile, 2) = "\\" Then
            FolderString = "\\" & ParsedFile(2) & "\" & ParsedFile(3) ' the share
            FirstFolder = 4
        End If

        For sX = FirstFolder To UBound(ParsedFile) - 1 Step 1
            FolderString &= "\" & ParsedFile(sX)
            If Not IsDirectory(FolderString) Then
                MkDir(FolderString)
            End If
        Next

        FileCopy(SourceFile, DestFile)


OnError:
        Debug.WriteLine(Err.Number & vbTab & Err.Description)
        If Err.Number <> 0 Then Err.Raise(Err.Number, Err.Source, Err.Description)
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Because FileExists reports zero-length files as missing, such files are left in place.
    ''' </summary>
    Public Sub DeleteFile(ByVal Filename As String)
On Error GoTo OnError
        If FileExists(Filename) Then
            Kill(Filename)
        End If
        Exit Sub

OnError:
        Debug.WriteLine(Err.Number & vbTab & Err.Description)
        Exit Sub
        Resume
    End Sub


End Module
