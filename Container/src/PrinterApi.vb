Imports System.Runtime.InteropServices

''' <summary>
''' The Windows print-spooler calls that NonImagePrinting uses to read a printer's queue.
''' </summary>
Public Class WINAPI
    <DllImport("winspool.drv", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function OpenPrinter(ByVal pPrinterName As String, ByRef phPrinter As IntPtr, ByRef pDefault As PRINTER_DEFAULTS) As Integer
    End Function

    <DllImport("winspool.drv", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function GetPrinter(ByVal hPrinter As IntPtr, ByVal Level As Integer, ByRef pPrinter As Byte, ByVal cbBuf As Integer, ByRef pcbNeeded As Integer) As Integer
    End Function

    <DllImport("winspool.drv", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function EnumJobs(ByVal hPrinter As IntPtr, ByVal FirstJob As Integer, ByVal NoJobs As Integer, ByVal Level As Integer, ByVal pJob() As Byte, ByVal cbBuf As Integer, ByRef pcbNeeded As Integer, ByRef pcReturned As Integer) As Integer
    End Function

    <DllImport("winspool.drv", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function StartDocPrinter(ByVal hPrinter As IntPtr, ByVal Level As Integer, ByRef pDocInfo As DOC_INFO_1) As Integer
    End Function

    <DllImport("winspool.drv", SetLastError:=True)>
    Public Shared Function WritePrinter(ByVal hPrinter As IntPtr, ByVal pBuf() As Byte, ByVal cbBuf As Integer, ByRef pcWritten As Integer) As Integer
    End Function

    <DllImport("winspool.drv", SetLastError:=True)>
    Public Shared Function EndDocPrinter(ByVal hPrinter As IntPtr) As Integer
    End Function

    <DllImport("winspool.drv", SetLastError:=True)>
    Public Shared Function ClosePrinter(ByVal hPrinter As IntPtr) As Integer
    End Function
End Class

<StructLayout(LayoutKind.Sequential)>
Public Structure PRINTER_DEFAULTS
    Public pDatatype As IntPtr
    Public pDevMode As IntPtr
    Public DesiredAccess As Integer
End Structure

<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
Public Structure DOC_INFO_1
    Public pDocName As String
    Public pOutputFile As String
    Public pDatatype As String
End Structure

<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
Public Structure PRINTER_INFO_2
    Public pServerName As String
    Public pPrinterName As String
    Public pShareName As String
    Public pPortName As String
    Public pDriverName As String
    Public pComment As String
    Public pLocation As String
    Public pDevMode As IntPtr
    Public pSepFile As String
    Public pPrintProcessor As String
    Public pDatatype As String
    Public pParameters As String
    Public pSecurityDescriptor As IntPtr
    Public Attributes As Integer
    Public Priority As Integer
    Public DefaultPriority As Integer
    Public StartTime As Integer
    Public UntilTime As Integer
    Public Status As Integer
    Public cJobs As Integer
    Public AveragePPM As Integer
End Structure

Module PrinterApi

    ''' <summary>
    ''' Reads the Index-th (from 1) structure of StructType out of the bytes a spooler call filled.
    ''' </summary>
    Public Function DatatoDeserial(ByVal RawData() As Byte, ByVal StructType As Type, ByVal Index As Integer) As Object
        Dim Handle As GCHandle = GCHandle.Alloc(RawData, GCHandleType.Pinned)
        Try
            Return Marshal.PtrToStructure(Handle.AddrOfPinnedObject + (Index - 1) * Marshal.SizeOf(StructType), StructType)
        Finally
            Handle.Free()
        End Try
    End Function

    ''' <summary>
    ''' Sends a document as it is (RAW) to the user's default printer, the one the "Device" value
    ''' under HKCU\Software\Microsoft\Windows NT\CurrentVersion\Windows names (see SetPrinter).
    ''' </summary>
    Public Sub PrintToDefaultPrinter(ByVal DocName As String, ByVal Data() As Byte)
        Dim Device As String = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows NT\CurrentVersion\Windows", "Device", ""))
        Dim hPrinter As IntPtr, Defaults As PRINTER_DEFAULTS, Written As Integer
        Dim Info As New DOC_INFO_1 With {.pDocName = DocName, .pDatatype = "RAW"}
        If WINAPI.OpenPrinter(Device.Split(","c)(0), hPrinter, Defaults) = 0 Then Throw New ComponentModel.Win32Exception
        Try
            If WINAPI.StartDocPrinter(hPrinter, 1, Info) = 0 Then Throw New ComponentModel.Win32Exception
            WINAPI.WritePrinter(hPrinter, Data, Data.Length, Written)
            If WINAPI.EndDocPrinter(hPrinter) = 0 Then Throw New ComponentModel.Win32Exception
        Finally
            WINAPI.ClosePrinter(hPrinter)
        End Try
    End Sub

    ''' <summary>
    ''' The printers installed for the user: the printing system's (under Mono, CUPS's) and those Windows
    ''' lists under HKCU\Software\Microsoft\Windows NT\CurrentVersion\Devices, where a printer's setup
    ''' registers it.
    ''' </summary>
    Public Function InstalledPrinters() As List(Of String)
        Dim Printers As New List(Of String)(Printing.PrinterSettings.InstalledPrinters.Cast(Of String))
        Using Devices As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows NT\CurrentVersion\Devices")
            If Devices IsNot Nothing Then Printers.AddRange(Devices.GetValueNames.Except(Printers))
        End Using
        Return Printers
    End Function

    Private ReadOnly StatusNames As New SortedList(Of Integer, String) From {
        {&H1, "Paused"}, {&H2, "Error"}, {&H4, "Pending Deletion"}, {&H8, "Paper Jam"}, {&H10, "Paper Out"},
        {&H20, "Manual Feed"}, {&H40, "Paper Problem"}, {&H80, "Offline"}, {&H100, "IO Active"}, {&H200, "Busy"},
        {&H400, "Printing"}, {&H800, "Output Bin Full"}, {&H1000, "Not Available"}, {&H2000, "Waiting"},
        {&H4000, "Processing"}, {&H8000, "Initializing"}, {&H10000, "Warming Up"}, {&H20000, "Toner Low"},
        {&H40000, "No Toner"}, {&H80000, "Page Punt"}, {&H100000, "User Intervention"}, {&H200000, "Out Of Memory"},
        {&H400000, "Door Open"}, {&H800000, "Server Unknown"}, {&H1000000, "Power Save"}}

    ''' <summary>
    ''' The printer status flags as text, e.g. "Paused, Paper Out"; "Ready" when none is set.
    ''' </summary>
    Public Function CheckPrinterStatus(ByVal Status As Integer) As String
        Dim Names As New List(Of String)
        For Each Flag As KeyValuePair(Of Integer, String) In StatusNames
            If (Status And Flag.Key) <> 0 Then Names.Add(Flag.Value)
        Next
        If Names.Count = 0 Then Return "Ready"
        Return String.Join(", ", Names)
    End Function

End Module

''' <summary>
''' A rich text box that prints its contents to the default printer. The spooler gets the document
''' as RTF, which the printer lays out: Mono's PrintDocument reaches only CUPS printers.
''' </summary>
Public Class RichTextBoxEx
    Inherits RichTextBox

    Public Sub PrintRTF()
        PrintToDefaultPrinter("document.rtf", System.Text.Encoding.Default.GetBytes(Me.Rtf))
    End Sub

End Class

''' <summary>
''' A web browser that prints the page it was sent to, as it is, to the default printer: Mono's
''' WebBrowser has no engine to print with.
''' </summary>
Public Class WebBrowserEx
    Inherits WebBrowser

    Private _Page As String

    Public Shadows Sub Navigate(ByVal urlString As String)
        _Page = urlString
        MyBase.Navigate(urlString)
    End Sub

    Public Shadows Sub Print()
        PrintToDefaultPrinter(IO.Path.GetFileName(_Page.Replace("\", "/")), IO.File.ReadAllBytes(_Page))
    End Sub

End Class
