' Converts a PDF file into an image file through a native conversion library, and offers a
' settings panel where the conversion options can be edited. AddHost must supply the host before
' ConvertFile runs, because the host's GetTempFile gives the scratch directory and file prefix.
' Settings are kept in one shared name/value collection. SetSettings fills it from a
' pipe-delimited "key=value" string, ShowOptions fills it from an earlier string, and SaveChanges
' rebuilds it from the panel. ConvertFile opens the document, sets output location, resolution,
' colour depth, compression and image type, converts one page or the whole document, closes the
' handle and copies the scratch ".tif" to the requested name. Failures return False and leave a
' message in LastError, and panel outcomes are reported to the host through the SaveSettingsChange
' and CancelSettingsChange events.
Imports System.Windows.Forms
Imports MigrationMaster
''' <summary>
''' The instance keeps its settings between calls, so each ConvertFile uses whatever SetSettings,
''' ShowOptions or SaveChanges stored last.
''' </summary>
Public Class Pdf2Image_Converter
    Implements MigrationMaster.Converter_Interface
    Public Event CancelSettingsChange() Implements MigrationMaster.Converter_Interface.CancelSettingsChange
    ''' <summary>
    ''' Carries the formats recorded by the latest ShowOptions together with the serialized settings
    ''' built in SaveChanges.
    ''' </summary>
    Public Event SaveSettingsChange(ByVal InFormat As String, ByVal OutFormat As String, ByVal Settings As String) Implements MigrationMaster.Converter_Interface.SaveSettingsChange
    ''' <summary>
    ''' Set only through AddHost. ConvertFile calls GetTempFile on it, so with no host that call
    ''' throws and the outer catch turns it into a False result with a message.
    ''' </summary>
    Private _HostProcess As HostInterface
    ''' <summary>
    ''' Recorded by ShowOptions and used only as arguments when SaveSettingsChange is raised.
    ''' </summary>
    Private _InFormat As String
    Private _OutFormat As String
    ''' <summary>
    ''' ConvertFile writes this on every outcome: an empty string after success, a fixed message for
    ''' a known library code, or message plus stack trace after an exception.
    ''' </summary>
    Private _LastError As String
    ''' <summary>
    ''' Stays Nothing until SetSettings, ShowOptions with settings, or SaveChanges creates it.
    ''' ConvertFile reads the keys DPI_X, DPI_Y, Color and Compression. NameValueCollection matches
    ''' keys without regard to case, and adding a key twice makes the indexer return both values
    ''' joined by a comma. For example, DPI_X "200" plus "300" reads as "200,300", which fails
    ''' Integer.Parse and falls back to 200.
    ''' </summary>
    Private _Settings As Specialized.NameValueCollection

    ''' <summary>
    ''' Property indexes passed as nIndex to apSetProperty and apGetProperty.
    ''' </summary>
    Private Const AP_PROP_OUTDIR = 1
    Private Const AP_PROP_PREFIX = 2
    Private Const AP_PROP_PAGEZOOM = 3
    Private Const AP_PROP_BGCOLOR = 4
    Private Const AP_PROP_IMAGETYPE = 5
    Private Const AP_PROP_BITCOUNT = 6
    Private Const AP_PROP_XDPI = 7
    Private Const AP_PROP_YDPI = 8
    Private Const AP_PROP_QUALITY = 9
    Private Const AP_PROP_COMPRESSION = 10
    Private Const AP_PROP_MULTIPAGES = 11
    Private Const AP_PROP_GRAYSCALE = 12
    Private Const AP_PROP_XDIMENSIONS = 13
    Private Const AP_PROP_YDIMENSIONS = 14
    Private Const AP_PROP_PAGECOUNT = 20
    Private Const AP_PROP_PAGEHEIGHT = 21
    Private Const AP_PROP_PAGEWIDTH = 22
    ''' <summary>
    ''' Values passed in nValue with AP_PROP_COMPRESSION. ConvertFile chooses one from the
    ''' Compression setting.
    ''' </summary>
    Private Const AP_TIFF_COMPRESSION_NONE = 0
    Private Const AP_TIFF_COMPRESSION_LZW = 1
    Private Const AP_TIFF_COMPRESSION_JPEG = 2
    Private Const AP_TIFF_COMPRESSION_PACKBITS = 3
    Private Const AP_TIFF_COMPRESSION_CCITTG4 = 4
    Private Const AP_TIFF_COMPRESSION_CCITTG3 = 5
    Private Const AP_TIFF_COMPRESSION_RLE = 6
    ''' <summary>
    ''' Values passed in nValue with AP_PROP_IMAGETYPE. The JPEG and TIFF names are aliases with the
    ''' same values as JPG and TIF.
    ''' </summary>
    Private Const AP_IMAGE_BMP = 1
    Private Const AP_IMAGE_EMF = 2
    Private Const AP_IMAGE_WMF = 3
    Private Const AP_IMAGE_JPG = 4
    Private Const AP_IMAGE_PNG = 5
    Private Const AP_IMAGE_GIF = 6
    Private Const AP_IMAGE_TIF = 7
    Private Const AP_IMAGE_PCX = 8
    Private Const AP_IMAGE_JPEG = AP_IMAGE_JPG
    Private Const AP_IMAGE_TIFF = AP_IMAGE_TIF

    ''' <summary>
    ''' apOpen returns either a handle or one of these negative codes. apConvert and apConvertPage
    ''' return RTN_OK or a negative code, and ConvertFile maps these codes to LastError messages.
    ''' </summary>
    Private Const RTN_OK = 1
    Private Const ERR_UNKNOWN = -99
    Private Const ERR_OVER_MAXTHREADS = -1
    Private Const ERR_FILE_UNEXIST = -2
    Private Const ERR_FILE_DAMAGED = -3
    Private Const ERR_FILE_RESTRICTED = -4
    Private Const ERR_INVALID_PAGE = -5
    Private Const ERR_CONVERT_FAILURE = -8
    Private Const ERR_INVALID_STREAM = -9
    Private Const ERR_INVALID_HANDLE = -10
    Private Const OFS_MAXPATHNAME = 128


    ''' <summary>
    ''' ConvertFile always passes empty owner and user passwords.
    ''' </summary>
    Private Declare Function apOpen Lib "pdf2tiff.dll" (ByVal lpFileName As String, ByVal lpOwnerPw As String, ByVal lpUserPw As String) As Integer
    Private Declare Function apClose Lib "pdf2tiff.dll" (ByVal nHandle As Integer) As Integer
    Private Declare Function apConvert Lib "pdf2tiff.dll" (ByVal nHandle As Integer) As Integer
    Private Declare Function apConvertPage Lib "pdf2tiff.dll" (ByVal nHandle As Integer, ByVal nPageNo As Integer) As Integer
    Private Declare Function apConvertPageToStream Lib "pdf2tiff.dll" (ByVal nHandle As Integer, ByVal nPageNo As Integer, ByRef pImageStream As Integer, ByRef nSize As Integer) As Integer
    ''' <summary>
    ''' String properties are passed in lpValue with nValue 0. Numeric properties pass "" and put
    ''' the number in nValue, and ConvertFile leaves nOther at 0.
    ''' </summary>
    Private Declare Function apSetProperty Lib "pdf2tiff.dll" (ByVal nHandle As Integer, ByVal nIndex As Integer, ByVal lpValue As String, ByVal nValue As Integer, ByVal nOther As Integer) As Integer
    Private Declare Function apGetProperty Lib "pdf2tiff.dll" (ByVal nHandle As Integer, ByVal nIndex As Integer, ByRef lpValue As String, ByRef nValue As Integer) As Integer

    Private Declare Function GetTickCount Lib "kernel32" () As Integer
    Private Declare Function GetCurrentProcess Lib "kernel32" () As Integer
    Private Declare Function ReadProcessMemory Lib "kernel32" (ByVal hProcess As Integer, ByVal lpBaseAddress As Integer, ByVal lpBuffer() As Byte, ByVal nSize As Integer, ByRef lpNumberOfBytesWritten As Integer) As Integer


    ''' <summary>
    ''' Only drops the host reference. No library handle is held between calls, because ConvertFile
    ''' closes its own.
    ''' </summary>
    Private Sub Dispose()
        _HostProcess = Nothing
    End Sub


    ReadOnly Property SourceFileType() As Objects.ConverterInterface_SourceFileType Implements MigrationMaster.Converter_Interface.SourceFileType
        Get
            Return Objects.ConverterInterface_SourceFileType.NativeFile
        End Get
    End Property

    ReadOnly Property LastError() As String Implements MigrationMaster.Converter_Interface.LastError
        Get
            Return _LastError
        End Get
    End Property
    ''' <summary>
    ''' The collection is emptied but kept, so ConvertFile still enters its settings branch. Every
    ''' lookup then returns Nothing, and the code falls back to 200 DPI, 1-bit colour and G4.
    ''' </summary>
    Public Sub ResetSettings() Implements MigrationMaster.Converter_Interface.ResetSettings
        If _Settings IsNot Nothing Then
            _Settings.Clear()
        End If
    End Sub
    Public Sub AddHost(ByRef HostInterface As HostInterface) Implements MigrationMaster.Converter_Interface.AddHost
        _HostProcess = HostInterface
    End Sub

    ''' <summary>
    ''' Replaces the whole collection from a string such as
    ''' "DPI_X=300|DPI_Y=300|Color=BW|Compression=G4|". Segments without "=" are skipped, including
    ''' the empty segment after a trailing pipe. If Settings is Nothing, the Split call throws to
    ''' the caller after the old entries have already been cleared.
    ''' </summary>
    Public Sub SetSettings(ByVal Settings As String) Implements MigrationMaster.Converter_Interface.SetSettings
        If _Settings Is Nothing Then
            _Settings = New Specialized.NameValueCollection
        Else
            _Settings.Clear()
        End If
        Dim SettingStrings() As String = Settings.Split("|")
        For Each pair As String In SettingStrings
            If pair.Contains("=") Then
                ' The limit of 2 splits only at the first "=", so "a=b=c" gives key "a" and value
                ' "b=c".
                Dim keyValue() As String = pair.Split("=".ToCharArray, 2)
                ' Add does not replace an existing key. A key repeated in the string builds up
                ' comma-joined values.
                _Settings.Add(keyValue(0), keyValue(1))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies a string one character at a time into a new array. An empty string gives a
    ''' zero-length array because the upper bound is -1.
    ''' </summary>
    Private Function GetChars(ByVal inString As String) As Char()
        Dim thisArray(inString.Length - 1) As Char
        Dim i As Integer
        For i = 0 To inString.Length - 1
            thisArray(i) = inString(i)
        Next
        Return thisArray
    End Function
    ''' <summary>
    ''' A SubPageNumber above 0 converts that page only, while 0 or less converts the whole
    ''' document. Returns True only when the library reports RTN_OK and the scratch file has been
    ''' copied to OutFilename.
    ''' </summary>
    Public Function ConvertFile(ByVal InFilename As String, ByVal SubPageNumber As Long, ByVal OutFilename As String, ByVal OutFormat As String) As Boolean Implements MigrationMaster.Converter_Interface.ConvertFile
        ' Declared outside the Try so the Finally block can see it. It is set back to 0 after the
        ' normal close so Finally does not close it a second time.
        Dim hDoc As Long
        Try
            Dim cRtn As Integer
            Dim strOwnerPw As String
            Dim strUserPw As String

            Dim cOutDir As Char()
            Dim cOutFile As Char()
            Dim cOutputFile As Char()

            Dim tmpApDir As String
            Dim tmpApFile As String


            ' Defaults used when there are no settings or when a setting cannot be read: 200x200
            ' DPI, 1-bit, not grayscale, G4 compression, TIFF output.
            Dim XDPI As Integer = 200
            Dim YDPI As Integer = 200
            Dim BitCount As Integer = 1
            Dim bGrayscale As Boolean = False
            Dim Compression As Integer = AP_TIFF_COMPRESSION_CCITTG4
            Dim nImageType As Integer = AP_IMAGE_TIFF
            Dim TempFilename As String

            strUserPw = ""
            strOwnerPw = ""

            ' Each of the four codes checked below returns False before any file or directory is
            ' touched.
            hDoc = apOpen(InFilename, strOwnerPw, strUserPw)
            If hDoc = ERR_OVER_MAXTHREADS Then
                _LastError = "Over the limit amount of threads, please retry later."
                Return False
            ElseIf hDoc = ERR_FILE_UNEXIST Then
                _LastError = "Source pdf file does not exist."
                Return False
            ElseIf hDoc = ERR_FILE_DAMAGED Then
                _LastError = "Source pdf file is damaged or corrupted."
                Return False
            ElseIf hDoc = ERR_FILE_RESTRICTED Then
                _LastError = "Source pdf file is restricted."
                Return False
            End If


            ' Only the path of this name is used, as the output directory and prefix for the
            ' library. The file itself is not opened.
            TempFilename = _HostProcess.GetTempFile(False)

            ' The host temp file name is split at its last separator ("\" or this system's "/")
            ' into a directory and a bare name. Those become the library's output directory and
            ' file prefix. For "C:\Temp\abc" that gives "C:\Temp" and "abc".
            tmpApDir = TempFilename.Substring(0, TempFilename.LastIndexOfAny("\/".ToCharArray))
            ' Takes off backslashes left before the name. For "C:\Temp\\abc" the substring is
            ' "C:\Temp\", which becomes "C:\Temp".
            tmpApDir = tmpApDir.TrimEnd("\")

            tmpApFile = TempFilename.Substring(TempFilename.LastIndexOfAny("\/".ToCharArray) + 1)

            cOutDir = GetChars(tmpApDir.Replace("\", "/"))
            cOutFile = GetChars(InFilename)
            cOutputFile = GetChars(OutFilename)

            ' The directory must exist before the library writes into it.
            If Not IO.Directory.Exists(tmpApDir) Then IO.Directory.CreateDirectory(tmpApDir)
            If My.Computer.FileSystem.FileExists(OutFilename) Then My.Computer.FileSystem.DeleteFile(OutFilename)
            ' Removing stale files first means a ".tif" left by an earlier run cannot be copied as
            ' this run's output.
            If My.Computer.FileSystem.FileExists(tmpApDir & "\" & tmpApFile & ".tif") Then My.Computer.FileSystem.DeleteFile(tmpApDir & "\" & tmpApFile & ".tif")

            ' The RTN_OK branch expects the result at this directory plus the prefix plus ".tif".
            apSetProperty(hDoc, AP_PROP_OUTDIR, tmpApDir.Replace("\", "/"), 0, 0)
            apSetProperty(hDoc, AP_PROP_PREFIX, tmpApFile, 0, 0)
            ' The RTN_OK branch copies exactly one scratch file, whatever number of pages is
            ' converted.
            apSetProperty(hDoc, AP_PROP_MULTIPAGES, "", 1, 0)


            ' OutFormat is mapped only inside this branch. With no settings collection, an
            ' OutFormat of "PNG" still leaves nImageType at TIFF.
            If _Settings IsNot Nothing Then
                Try
                    ' A missing value or one that cannot be converted to Integer throws and resets
                    ' both axes to 200. A bad DPI_Y therefore also discards a valid DPI_X.
                    XDPI = Integer.Parse(_Settings("DPI_X"))
                    ' Example: "DPI_X=300|DPI_Y=abc" gives 200 on both axes.
                    YDPI = Integer.Parse(_Settings("DPI_Y"))
                Catch ex As Exception
                    XDPI = 200
                    YDPI = 200
                End Try

                Try
                    ' A missing Color key returns Nothing, its ToUpper throws, and the catch
                    ' chooses 1-bit. An unrecognised value keeps the defaults. The upper-casing
                    ' lets "4bit" and "TrueColor" written by SaveChanges match.
                    Select Case _Settings("Color").ToUpper
                        Case "BW"
                            BitCount = 1
                            bGrayscale = False
                        Case "4BIT"
                            BitCount = 4
                            bGrayscale = False
                        Case "8BIT"
                            BitCount = 8
                            bGrayscale = False
                        Case "TRUECOLOR"
                            BitCount = 24
                            bGrayscale = False
                        Case "GRAYSCALE"
                            BitCount = 8
                            bGrayscale = True
                    End Select
                Catch ex As Exception
                    bGrayscale = False
                    BitCount = 1
                End Try

                Try
                    ' A missing Compression key throws here, so the G4 default set above is
                    ' kept. An unrecognised value also keeps G4.
                    Select Case _Settings("Compression").ToUpper
                        Case "NONE"
                            Compression = AP_TIFF_COMPRESSION_NONE
                        Case "LZW"
                            Compression = AP_TIFF_COMPRESSION_LZW
                        Case "JPG"
                            Compression = AP_TIFF_COMPRESSION_JPEG
                        Case "PACKBITS"
                            Compression = AP_TIFF_COMPRESSION_PACKBITS
                        Case "G3"
                            Compression = AP_TIFF_COMPRESSION_CCITTG3
                        Case "G4"
                            Compression = AP_TIFF_COMPRESSION_CCITTG4
                        Case "RLE"
                            Compression = AP_TIFF_COMPRESSION_RLE
                    End Select
                Catch ex As Exception
                    bGrayscale = False
                    BitCount = 1
                End Try

                Try
                    ' Matched without regard to case. Any name not listed, "TIF" included, gives
                    ' TIFF. A Nothing OutFormat throws and also ends in TIFF.
                    Select Case OutFormat.ToUpper
                        Case "EMF"
                            nImageType = AP_IMAGE_EMF
                        Case "WMF"
                            nImageType = AP_IMAGE_WMF
                        Case "JPG"
                            nImageType = AP_IMAGE_JPG
                        Case "PNG"
                            nImageType = AP_IMAGE_PNG
                        Case "GIF"
                            nImageType = AP_IMAGE_GIF
                        Case "PCX"
                            nImageType = AP_IMAGE_PCX
                        Case Else
                            nImageType = AP_IMAGE_TIFF
                    End Select

                Catch ex As Exception
                    nImageType = AP_IMAGE_TIFF
                End Try

            End If

            ' All six numeric properties are set on every call, whether they came from settings or
            ' defaults.
            apSetProperty(hDoc, AP_PROP_XDPI, "", XDPI, 0)
            apSetProperty(hDoc, AP_PROP_YDPI, "", YDPI, 0)
            apSetProperty(hDoc, AP_PROP_IMAGETYPE, "", nImageType, 0)
            ' In VB, CInt(True) is -1, so the library receives -1 for grayscale and 0 otherwise.
            apSetProperty(hDoc, AP_PROP_GRAYSCALE, "", CInt(bGrayscale), 0)
            apSetProperty(hDoc, AP_PROP_BITCOUNT, "", BitCount, 0)
            apSetProperty(hDoc, AP_PROP_COMPRESSION, "", Compression, 0)

            If SubPageNumber > 0 Then
                cRtn = apConvertPage(hDoc, SubPageNumber)
            Else
                cRtn = apConvert(hDoc)
            End If

            ' If the library rejects the requested page with ERR_INVALID_PAGE, the whole document
            ' is converted instead. An invalid-page message is therefore shown only when the full
            ' conversion also returns that code.
            If cRtn = ERR_INVALID_PAGE AndAlso SubPageNumber > 0 Then
                cRtn = apConvert(hDoc)
            End If

            ' The handle is closed before the result is examined. Setting hDoc to 0 tells Finally
            ' it is already closed.
            apClose(hDoc)
            hDoc = 0

            ' Only RTN_OK leads to True. Each other code sets a message and returns False.
            Select Case cRtn
                Case ERR_UNKNOWN
                    _LastError = "Unknown conversion error."
                    Return False
                Case ERR_FILE_DAMAGED
                    _LastError = "PDF File appears damaged."
                    Return False
                Case ERR_FILE_RESTRICTED
                    _LastError = "PDF file is restricted."
                    Return False
                Case ERR_FILE_UNEXIST
                    _LastError = "PDF file does not exist."
                    Return False
                Case ERR_INVALID_HANDLE
                    _LastError = "The handle of conversion object is invalid."
                    Return False
                Case ERR_INVALID_PAGE
                    _LastError = "Invalid page specified."
                    Return False
                Case ERR_INVALID_STREAM
                    _LastError = "Invalid stream."
                    Return False
                Case ERR_OVER_MAXTHREADS
                    _LastError = "Max conversion threads already in use."
                    Return False
                Case RTN_OK
                    _LastError = ""
                    ' The file is deleted again because CopyFile without overwrite throws when the
                    ' target already exists.
                    If My.Computer.FileSystem.FileExists(OutFilename) Then My.Computer.FileSystem.DeleteFile(OutFilename)
                    ' If the copy fails it throws into the outer catch, so the call returns False
                    ' and the scratch file is not deleted.
                    My.Computer.FileSystem.CopyFile(tmpApDir & "\" & tmpApFile & ".tif", OutFilename)
                    My.Computer.FileSystem.DeleteFile(tmpApDir & "\" & tmpApFile & ".tif")
                    Return True
                Case Else
                    ' Codes with no case of their own, such as ERR_CONVERT_FAILURE, are reported
                    ' by their number.
                    _LastError = "PDF Converter returned: " & cRtn.ToString()
                    Return False
            End Select


        Catch ex As Exception
            ' The stack trace is included so the host's message shows where the failure happened.
            _LastError = (ex.Message & vbNewLine & ex.StackTrace)
            Return False
        Finally
            ' Runs on every exit. After the normal close hDoc is 0, so this close is skipped.
            If hDoc <> 0 Then apClose(hDoc)
        End Try
    End Function

    ''' <summary>
    ''' The host is told PDF is the only input.
    ''' </summary>
    ReadOnly Property InputFormats() As String() Implements MigrationMaster.Converter_Interface.InputFormats
        Get
            Return New String() {"PDF"}
        End Get
    End Property

    ReadOnly Property Name() As String Implements MigrationMaster.Converter_Interface.Name
        Get
            Return "BelmeTec - PDF to TIFF Converter"
        End Get
    End Property

    ''' <summary>
    ''' Only TIF is advertised, though ConvertFile and ShowOptions also recognise the names EMF,
    ''' WMF, JPG, PNG, GIF and PCX.
    ''' </summary>
    ReadOnly Property OutputFormats() As String() Implements MigrationMaster.Converter_Interface.OutputFormats
        Get
            Return New String() {"TIF"}
        End Get
    End Property

    ReadOnly Property Version() As String Implements MigrationMaster.Converter_Interface.Version
        Get
            Return "1.2"
        End Get
    End Property

    ''' <summary>
    ''' Records the formats for SaveSettingsChange and docks a new Settings control in Container. It
    ''' then enables the compression options that fit OutFormat, and finally loads OldSettings into
    ''' both the collection and the controls.
    ''' </summary>
    Public Sub ShowOptions(ByRef Container As Panel, ByVal InFormat As String, ByVal OutFormat As String, Optional ByVal OldSettings As String = Nothing) Implements MigrationMaster.Converter_Interface.ShowOptions
        _InFormat = InFormat
        _OutFormat = OutFormat
        Dim ctlSettingsControl As New Settings
        ctlSettingsControl.Parent = Container
        ctlSettingsControl.rootClass = Me
        ctlSettingsControl.Dock = DockStyle.Fill

        ' EMF, WMF, PNG, GIF and PCX allow only None, and JPG allows only JPG. Any other format
        ' enables every option with G4 checked, which matches the default in ConvertFile. The
        ' panel has no RLE option, so RLE reaches ConvertFile only through SetSettings.
        Select Case OutFormat.ToUpper
            Case "EMF"
                ctlSettingsControl.optCompression_None.Enabled = True
                ctlSettingsControl.optCompression_G3.Enabled = False
                ctlSettingsControl.optCompression_G4.Enabled = False
                ctlSettingsControl.optCompression_JPG.Enabled = False
                ctlSettingsControl.optCompression_LZW.Enabled = False
                ctlSettingsControl.optCompression_Packbits.Enabled = False
                ctlSettingsControl.optCompression_None.Checked = True
                ctlSettingsControl.optColor_TrueColor.Enabled = True
            Case "WMF"
                ctlSettingsControl.optCompression_None.Enabled = True
                ctlSettingsControl.optCompression_G3.Enabled = False
                ctlSettingsControl.optCompression_G4.Enabled = False
                ctlSettingsControl.optCompression_JPG.Enabled = False
                ctlSettingsControl.optCompression_LZW.Enabled = False
                ctlSettingsControl.optCompression_Packbits.Enabled = False
                ctlSettingsControl.optCompression_None.Checked = True
                ctlSettingsControl.optColor_TrueColor.Enabled = True
            Case "JPG"
                ctlSettingsControl.optCompression_None.Enabled = False
                ctlSettingsControl.optCompression_G3.Enabled = False
                ctlSettingsControl.optCompression_G4.Enabled = False
                ctlSettingsControl.optCompression_JPG.Enabled = True
                ctlSettingsControl.optCompression_LZW.Enabled = False
                ctlSettingsControl.optCompression_Packbits.Enabled = False
                ctlSettingsControl.optCompression_JPG.Checked = True
                ctlSettingsControl.optColor_TrueColor.Enabled = True

            Case "PNG"
                ctlSettingsControl.optCompression_None.Enabled = True
                ctlSettingsControl.optCompression_G3.Enabled = False
                ctlSettingsControl.optCompression_G4.Enabled = False
                ctlSettingsControl.optCompression_JPG.Enabled = False
                ctlSettingsControl.optCompression_LZW.Enabled = False
                ctlSettingsControl.optCompression_Packbits.Enabled = False
                ctlSettingsControl.optCompression_None.Checked = True
                ctlSettingsControl.optColor_TrueColor.Enabled = True
            Case "GIF"
                ctlSettingsControl.optCompression_None.Enabled = True
                ctlSettingsControl.optCompression_G3.Enabled = False
                ctlSettingsControl.optCompression_G4.Enabled = False
                ctlSettingsControl.optCompression_JPG.Enabled = False
                ctlSettingsControl.optCompression_LZW.Enabled = False
                ctlSettingsControl.optCompression_Packbits.Enabled = False
                ctlSettingsControl.optCompression_None.Checked = True
                ' GIF is the only format for which true colour is disabled.
                ctlSettingsControl.optColor_TrueColor.Enabled = False
            Case "PCX"
                ctlSettingsControl.optCompression_None.Enabled = True
                ctlSettingsControl.optCompression_G3.Enabled = False
                ctlSettingsControl.optCompression_G4.Enabled = False
                ctlSettingsControl.optCompression_JPG.Enabled = False
                ctlSettingsControl.optCompression_LZW.Enabled = False
                ctlSettingsControl.optCompression_Packbits.Enabled = False
                ctlSettingsControl.optCompression_None.Checked = True
                ctlSettingsControl.optColor_TrueColor.Enabled = True
            Case Else
                ctlSettingsControl.optCompression_None.Enabled = True
                ctlSettingsControl.optCompression_G3.Enabled = True
                ctlSettingsControl.optCompression_G4.Enabled = True
                ctlSettingsControl.optCompression_JPG.Enabled = True
                ctlSettingsControl.optCompression_LZW.Enabled = True
                ctlSettingsControl.optCompression_Packbits.Enabled = True
                ctlSettingsControl.optCompression_G4.Checked = True
                ctlSettingsControl.optColor_TrueColor.Enabled = True

        End Select


        ' These values are applied after the format defaults, so a saved Compression or Color
        ' replaces the option checked above. With no OldSettings, the existing collection is left
        ' untouched.
        If OldSettings IsNot Nothing AndAlso OldSettings.Length > 0 Then
            If _Settings IsNot Nothing Then
                _Settings.Clear()
            Else
                _Settings = New Specialized.NameValueCollection
            End If
            Dim SettingStrings() As String = OldSettings.Split("|")
            For Each pair As String In SettingStrings
                If pair.Contains("=") Then
                    Dim keyValue() As String = pair.Split("=".ToCharArray, 2)
                    _Settings.Add(keyValue(0), keyValue(1))
                    ' Keys and values are compared in upper case, so "4bit" and "TrueColor" saved
                    ' by SaveChanges select their buttons.
                    Select Case keyValue(0).ToUpper
                        Case "DPI_X"
                            ctlSettingsControl.txtDpi_X.Value = keyValue(1)
                        Case "DPI_Y"
                            ctlSettingsControl.txtDpi_Y.Value = keyValue(1)
                        Case "COMPRESSION"
                            Select Case keyValue(1).ToUpper
                                Case "LZW"
                                    ctlSettingsControl.optCompression_LZW.Checked = True
                                Case "G3"
                                    ctlSettingsControl.optCompression_G3.Checked = True
                                Case "G4"
                                    ctlSettingsControl.optCompression_G4.Checked = True
                                Case "NONE"
                                    ctlSettingsControl.optCompression_None.Checked = True
                                Case "PACKBITS"
                                    ctlSettingsControl.optCompression_Packbits.Checked = True
                                Case "JPG"
                                    ctlSettingsControl.optCompression_JPG.Checked = True
                            End Select
                        Case "COLOR"
                            Select Case keyValue(1).ToUpper
                                Case "BW"
                                    ctlSettingsControl.optColor_BW.Checked = True
                                Case "4BIT"
                                    ctlSettingsControl.optColor_16Color.Checked = True
                                Case "8BIT"
                                    ctlSettingsControl.optColor_256Color.Checked = True
                                Case "TRUECOLOR"
                                    ctlSettingsControl.optColor_TrueColor.Checked = True
                                Case "GRAYSCALE"
                                    ctlSettingsControl.optColor_Grayscale.Checked = True
                            End Select

                    End Select
                    keyValue = Nothing
                End If
            Next
            SettingStrings = Nothing

        End If

        ctlSettingsControl.Show()

    End Sub
    ''' <summary>
    ''' Raises the event and leaves the stored settings as they were.
    ''' </summary>
    Friend Sub CancelSettings()
        RaiseEvent CancelSettingsChange()
    End Sub

    ''' <summary>
    ''' Rebuilds the collection from the panel and serializes it one "key=value|" per key. For
    ''' example, "DPI_X=200|DPI_Y=200|Color=BW|Compression=G4|" can be read back by SetSettings,
    ''' which skips the empty trailing segment.
    ''' </summary>
    Friend Sub SaveChanges(ByRef SettingsForm As Settings)
        Dim saveString As String = ""
        If _Settings IsNot Nothing Then
            _Settings.Clear()
        Else
            _Settings = New Specialized.NameValueCollection
        End If
        _Settings.Add("DPI_X", SettingsForm.txtDpi_X.Value)
        _Settings.Add("DPI_Y", SettingsForm.txtDpi_Y.Value)

        ' Colour values are written in mixed case. ConvertFile and ShowOptions upper-case them
        ' before comparing.
        If SettingsForm.optColor_Grayscale.Checked Then
            _Settings.Add("Color", "GRAYSCALE")
        End If
        If SettingsForm.optColor_16Color.Checked Then
            _Settings.Add("Color", "4bit")
        End If
        If SettingsForm.optColor_256Color.Checked Then
            _Settings.Add("Color", "8bit")
        End If
        If SettingsForm.optColor_BW.Checked Then
            _Settings.Add("Color", "BW")
        End If
        If SettingsForm.optColor_TrueColor.Checked Then
            _Settings.Add("Color", "TrueColor")
        End If

        ' With no compression option checked, no Compression key is written, and ConvertFile
        ' uses G4.
        If SettingsForm.optCompression_G3.Checked Then
            _Settings.Add("Compression", "G3")
        End If
        If SettingsForm.optCompression_G4.Checked Then
            _Settings.Add("Compression", "G4")
        End If
        If SettingsForm.optCompression_JPG.Checked Then
            _Settings.Add("Compression", "JPG")
        End If
        If SettingsForm.optCompression_LZW.Checked Then
            _Settings.Add("Compression", "LZW")
        End If
        If SettingsForm.optCompression_None.Checked Then
            _Settings.Add("Compression", "None")
        End If
        If SettingsForm.optCompression_Packbits.Checked Then
            _Settings.Add("Compression", "Packbits")
        End If
        If _Settings IsNot Nothing Then
            Dim item As String
            For Each item In _Settings.Keys
                ' Keys appear in the order they were first added, and a key added twice gives its
                ' values joined by a comma.
                saveString &= item & "=" & _Settings(item) & "|"
            Next
        End If

        ' If ShowOptions has not run on this instance, both format arguments are Nothing.
        RaiseEvent SaveSettingsChange(_InFormat, _OutFormat, saveString)
    End Sub

End Class
