''' <summary>
''' Tells an image file from other files by its first bytes, whatever its name or extension says.
''' </summary>
Public Class FileInspector

    ''' <summary>
    ''' What the last inspection found.
    ''' </summary>
    Public Class FileInfo
        Public Filename As String
        ''' <summary>
        ''' TIFF, JPEG, PNG, GIF, BMP or JPEG2000 for an image; empty for any other file.
        ''' </summary>
        Public ImageFormat As String = ""
        Public ReadOnly Property IsImageFile() As Boolean
            Get
                Return ImageFormat.Length > 0
            End Get
        End Property
    End Class

    Private _LastFile As New FileInfo

    ''' <summary>
    ''' True when the last file inspected holds an image.
    ''' </summary>
    Public ReadOnly Property IsImageFile() As Boolean
        Get
            Return _LastFile.IsImageFile
        End Get
    End Property

    ''' <summary>
    ''' Reads the start of the file. A file that can't be read counts as no image, unless
    ''' ThrowOnError asks for the error.
    ''' </summary>
    Public Function InspectFile(ByVal Filename As String, ByVal ThrowOnError As Boolean) As FileInfo
        _LastFile = New FileInfo
        _LastFile.Filename = Filename
        Dim Head(11) As Byte
        Try
            Using Stream As New IO.FileStream(Filename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                ReDim Preserve Head(Stream.Read(Head, 0, Head.Length) - 1)
            End Using
        Catch ex As Exception
            If ThrowOnError Then Throw
            Return _LastFile
        End Try
        _LastFile.ImageFormat = ImageFormat(Head)
        Return _LastFile
    End Function

    Private Shared Function ImageFormat(ByVal Head() As Byte) As String
        Dim Signatures(,) As Object = {
            {"TIFF", New Byte() {&H49, &H49, &H2A, 0}}, {"TIFF", New Byte() {&H4D, &H4D, 0, &H2A}},
            {"JPEG", New Byte() {&HFF, &HD8, &HFF}}, {"PNG", New Byte() {&H89, &H50, &H4E, &H47}},
            {"GIF", New Byte() {&H47, &H49, &H46, &H38}}, {"BMP", New Byte() {&H42, &H4D}},
            {"JPEG2000", New Byte() {0, 0, 0, &HC, &H6A, &H50, &H20, &H20}}, {"JPEG2000", New Byte() {&HFF, &H4F, &HFF, &H51}}}
        For Row As Integer = 0 To Signatures.GetUpperBound(0)
            Dim Signature() As Byte = CType(Signatures(Row, 1), Byte())
            If Head.Length >= Signature.Length AndAlso Head.Take(Signature.Length).SequenceEqual(Signature) Then Return CStr(Signatures(Row, 0))
        Next
        Return ""
    End Function

End Class
