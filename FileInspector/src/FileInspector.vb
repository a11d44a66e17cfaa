''' <summary>
''' Tells an image file from other files, and the kind of a document, by its content, whatever its
''' name or extension says.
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
        ''' <summary>
        ''' For a file that holds no image, the kind of document it is, named by its usual extension:
        ''' PDF, RTF, HTML, DOCX, XLSX, DOC, XLS, MSG or TXT (plain text); empty for any other file.
        ''' </summary>
        Public DocumentFormat As String = ""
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
        Dim Head(4095) As Byte
        Try
            Using Stream As New IO.FileStream(Filename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                ReDim Preserve Head(Stream.Read(Head, 0, Head.Length) - 1)
            End Using
        Catch ex As Exception
            If ThrowOnError Then Throw
            Return _LastFile
        End Try
        _LastFile.ImageFormat = ImageFormat(Head)
        If Not _LastFile.IsImageFile Then _LastFile.DocumentFormat = DocumentFormat(Filename, Head)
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

    ''' <summary>
    ''' Office files (zip packages, compound files) are told by the names of the parts they hold,
    ''' other documents by their start; plain text has no control characters but tabs and breaks.
    ''' </summary>
    Private Shared Function DocumentFormat(ByVal Filename As String, ByVal Head() As Byte) As String
        Dim Start As String = Text.Encoding.UTF8.GetString(Head).TrimStart(ChrW(&HFEFF)).TrimStart()
        If Start.StartsWith("%PDF") Then Return "PDF"
        If Start.StartsWith("{\rtf") Then Return "RTF"
        If Start.StartsWith("<") AndAlso Start.ToLower.Contains("<html") Then Return "HTML"
        If Start.StartsWith("PK" & Chr(3) & Chr(4)) OrElse Head.Take(8).SequenceEqual(New Byte() {&HD0, &HCF, &H11, &HE0, &HA1, &HB1, &H1A, &HE1}) Then
            Dim All() As Byte = IO.File.ReadAllBytes(Filename)
            Dim Parts As String = Text.Encoding.ASCII.GetString(All) & Text.Encoding.Unicode.GetString(All)
            For Each Kind() As String In {({"__substg1.0_", "MSG"}), ({"word/document", "DOCX"}), ({"xl/workbook", "XLSX"}), ({"WordDocument", "DOC"}), ({"Workbook", "XLS"})}
                If Parts.Contains(Kind(0)) Then Return Kind(1)
            Next
            Return ""
        End If
        If Head.Length > 0 AndAlso Head.All(Function(B) B >= 32 OrElse B = 9 OrElse B = 10 OrElse B = 12 OrElse B = 13) Then Return "TXT"
        Return ""
    End Function

End Class
