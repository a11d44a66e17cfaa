' Stand-ins for the automation servers of Microsoft Word, Excel and Outlook, which can't be had here,
' with only the members the program calls. CreateObject("Word.Application") and the others find
' them by their ProgId attributes. They print a document by spooling it to the printer (the TIFF
' Image Printer stand-in renders it); Outlook's item is first written out as text or HTML, with its
' headers, through the MsgReader package.

''' <summary>The user's default printer, as Windows keeps it: "name,driver,port" under the Windows key.</summary>
Friend Module DefaultPrinter
    Public Function Name() As String
        Using Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows NT\CurrentVersion\Windows")
            If Key Is Nothing Then Return ""
            Return CStr(Key.GetValue("Device", "")).Split(","c)(0)
        End Using
    End Function
End Module

Namespace Word
    <ProgId("Word.Application")>
    Public Class Application
        Public ReadOnly Property Documents As Documents
        Public Property ActivePrinter As String = DefaultPrinter.Name()

        Public Sub New()
            Documents = New Documents(Me)
        End Sub

        ''' <summary>Prints the active (last opened) document on the active printer.</summary>
        Public Sub PrintOut(Optional ByVal Background As Object = Nothing)
            Documents(Documents.Count - 1).PrintOut()
        End Sub

        Public Sub Quit(Optional ByVal SaveChanges As Object = Nothing)
            Documents.Clear()
        End Sub
    End Class

    Public Class Documents
        Inherits List(Of Document)
        Private ReadOnly _Application As Application

        Friend Sub New(ByVal Application As Application)
            _Application = Application
        End Sub

        Public Function Open(ByVal FileName As String, Optional ByVal ConfirmConversions As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing) As Document
            If Not File.Exists(FileName) Then Throw New FileNotFoundException("Word cannot open the document.", FileName)
            Dim Doc As New Document(_Application, FileName)
            Add(Doc)
            Return Doc
        End Function
    End Class

    Public Class Document
        Private ReadOnly _Application As Application
        Public ReadOnly Property FullName As String

        Friend Sub New(ByVal Application As Application, ByVal FullName As String)
            _Application = Application
            Me.FullName = FullName
        End Sub

        Public Sub PrintOut(Optional ByVal Background As Object = Nothing)
            TiffImagePrinter.Printer.Submit(_Application.ActivePrinter, FullName)
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            _Application.Documents.Remove(Me)
        End Sub
    End Class
End Namespace

Namespace Excel
    <ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks
        Public Property ActivePrinter As String = DefaultPrinter.Name()

        Public Sub Quit()
            Workbooks.Clear()
        End Sub
    End Class

    Public Class Workbooks
        Inherits List(Of Workbook)

        Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing) As Workbook
            If Not File.Exists(Filename) Then Throw New FileNotFoundException("Excel cannot find the workbook.", Filename)
            Dim Book As New Workbook(Me, Filename)
            Add(Book)
            Return Book
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly _Workbooks As Workbooks
        Public ReadOnly Property FullName As String
        Public Property ActivePrinter As String = DefaultPrinter.Name()

        Friend Sub New(ByVal Workbooks As Workbooks, ByVal FullName As String)
            _Workbooks = Workbooks
            Me.FullName = FullName
        End Sub

        Public Sub PrintOut(Optional ByVal From As Object = Nothing)
            TiffImagePrinter.Printer.Submit(ActivePrinter, FullName)
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            _Workbooks.Remove(Me)
        End Sub
    End Class
End Namespace

Namespace Outlook
    <ProgId("Outlook.Application")>
    Public Class Application
        ''' <summary>Opens a saved item (.msg or .oft).</summary>
        Public Function CreateItemFromTemplate(ByVal TemplatePath As String) As MailItem
            If Not File.Exists(TemplatePath) Then Throw New FileNotFoundException("Cannot open file.", TemplatePath)
            Return New MailItem(TemplatePath)
        End Function

        Public Sub Quit()
        End Sub
    End Class

    Public Class MailItem
        Private ReadOnly _Path As String

        Friend Sub New(ByVal Path As String)
            _Path = Path
        End Sub

        ''' <summary>Prints the item, its headers above its body, on the default printer.</summary>
        Public Sub PrintOut()
            Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
            Directory.CreateDirectory(Folder)
            Try
                Dim Files() As String = New MsgReader.Reader().ExtractToFolder(_Path, Folder)
                TiffImagePrinter.Printer.Submit(DefaultPrinter.Name(), Files(0))
            Finally
                Directory.Delete(Folder, True)
            End Try
        End Sub

        Public Sub Close(Optional ByVal SaveMode As Integer = 1)
        End Sub
    End Class
End Namespace
