' Stand-in for SumatraPDF, a PDF viewer that can't be had here, with only its command-line printing:
'   sumatrapdf.exe -print-to "printer name" "file.pdf" [-exit-on-print]
' It spools the PDF to the named printer (the TIFF Image Printer stand-in) and exits.

Module SumatraPDF
    Function Main(ByVal args() As String) As Integer
        ' Started as "folder\sumatrapdf.exe", Mono takes the folder for part of the name: the
        ' printer's assembly is found beside this program.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e) Reflection.Assembly.LoadFrom(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(SumatraPDF).Assembly.Location.Replace("\", "/")), New Reflection.AssemblyName(e.Name).Name & ".exe"))
        Return Print(args)
    End Function

    Private Function Print(ByVal args() As String) As Integer
        Dim Printer As String = Nothing, Document As String = Nothing
        For i As Integer = 0 To args.Length - 1
            If args(i).ToLower = "-print-to" AndAlso i + 1 < args.Length Then
                i += 1
                Printer = args(i)
            ElseIf Not args(i).StartsWith("-") Then
                Document = args(i)
            End If
        Next
        If Printer Is Nothing OrElse Document Is Nothing Then
            Console.Error.WriteLine("sumatrapdf -print-to <printer> <file.pdf> [-exit-on-print]")
            Return 1
        End If
        Try
            TiffImagePrinter.Printer.Submit(Printer, Document)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function
End Module
