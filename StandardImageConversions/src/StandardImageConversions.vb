Imports System.Windows.Forms
Imports MigrationMaster
Imports PixTools
Imports PixTools.PixImaging
''' <summary>
''' Converter from image files to image files through PixTools: each page is written in the chosen
''' colour mode and compression, or as it was read ("Dont Convert Color or Compression"). Settings
''' are "key=value" pairs separated by "|", as produced by SaveChanges, for example
''' "Color=BW|Compression=4|DontConvert=False|". Compression is the number before the "-" of the
''' panel's compression list. Modes and compressions that PixTools can't write in the output type
''' come out in the nearest it can.
''' </summary>
Public Class StandardImageConversions
    Implements MigrationMaster.Converter_Interface
    Public Event CancelSettingsChange() Implements MigrationMaster.Converter_Interface.CancelSettingsChange
    Public Event SaveSettingsChange(ByVal InFormat As String, ByVal OutFormat As String, ByVal Settings As String) Implements MigrationMaster.Converter_Interface.SaveSettingsChange
    Private _HostProcess As HostInterface
    Private _InFormat As String
    Private _OutFormat As String
    Private _LastError As String
    Private _Settings As New Specialized.NameValueCollection

    ReadOnly Property Name() As String Implements MigrationMaster.Converter_Interface.Name
        Get
            Return "BelmeTec - Standard Image Conversions"
        End Get
    End Property

    ReadOnly Property Version() As String Implements MigrationMaster.Converter_Interface.Version
        Get
            Return "1.0"
        End Get
    End Property

    ReadOnly Property LastError() As String Implements MigrationMaster.Converter_Interface.LastError
        Get
            Return _LastError
        End Get
    End Property

    ReadOnly Property InputFormats() As String() Implements MigrationMaster.Converter_Interface.InputFormats
        Get
            Return New String() {"TIF", "JPG", "BMP", "PNG", "GIF"}
        End Get
    End Property

    ReadOnly Property OutputFormats() As String() Implements MigrationMaster.Converter_Interface.OutputFormats
        Get
            Return New String() {"TIF", "JPG", "BMP", "PNG"}
        End Get
    End Property

    ReadOnly Property SourceFileType() As Objects.ConverterInterface_SourceFileType Implements MigrationMaster.Converter_Interface.SourceFileType
        Get
            Return Objects.ConverterInterface_SourceFileType.ImageFile
        End Get
    End Property

    Public Sub AddHost(ByRef HostProcess As HostInterface) Implements MigrationMaster.Converter_Interface.AddHost
        _HostProcess = HostProcess
    End Sub

    Public Sub SetSettings(ByVal Settings As String) Implements MigrationMaster.Converter_Interface.SetSettings
        _Settings.Clear()
        For Each pair As String In Settings.Split("|")
            If pair.Contains("=") Then
                Dim keyValue() As String = pair.Split("=".ToCharArray, 2)
                _Settings(keyValue(0)) = keyValue(1)
            End If
        Next
    End Sub

    Public Sub ResetSettings() Implements MigrationMaster.Converter_Interface.ResetSettings
        _Settings.Clear()
    End Sub

    ''' <summary>
    ''' Writes the input's pages into OutFilename: a SubPageNumber above zero writes that page
    ''' alone, else every page goes into a TIF, and the first page into the one-page types.
    ''' </summary>
    Public Function ConvertFile(ByVal InFilename As String, ByVal SubPageNumber As Long, ByVal OutFilename As String, ByVal OutFormat As String) As Boolean Implements MigrationMaster.Converter_Interface.ConvertFile
        Try
            Dim OutType As PixFileType
            Select Case OutFormat.ToUpper
                Case "TIF"
                    OutType = PixFileType.PIXTYPE_TIF
                Case "JPG"
                    OutType = PixFileType.PIXTYPE_JPG
                Case "BMP"
                    OutType = PixFileType.PIXTYPE_BMP
                Case "PNG"
                    OutType = PixFileType.PIXTYPE_PNG
                Case Else
                    _LastError = "Unsupported output format: " & OutFormat
                    Return False
            End Select

            Using Storage As PixImageStorage = PixImageStorage.Open(InFilename)
                Dim Pages As List(Of PixImage) = Storage.Images
                If SubPageNumber > Pages.Count Then
                    _LastError = "The image file has no page " & SubPageNumber.ToString & "."
                    Return False
                End If
                If SubPageNumber > 0 Then
                    Pages = Pages.GetRange(CInt(SubPageNumber) - 1, 1)
                ElseIf OutType <> PixFileType.PIXTYPE_TIF Then
                    Pages = Pages.GetRange(0, 1)
                End If

                Dim Mode As OpenFileMode = OpenFileMode.Write
                For Each Page As PixImage In Pages
                    Dim PageSettings As PixCompressionSettings = Page.StorageInformation.OriginalCompressionSettings
                    If _Settings("DontConvert") Is Nothing OrElse Not CBool(_Settings("DontConvert")) Then
                        PageSettings = New PixCompressionSettings(ColorMode(), CompressionMode())
                    End If
                    PixImageStorage.Save(Page, OutType, OutFilename, PageSettings, Mode)
                    Mode = OpenFileMode.Append
                Next
            End Using
            _LastError = ""
            Return True
        Catch ex As Exception
            _LastError = (ex.Message & vbNewLine & ex.StackTrace)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The colour mode setting as a PixTools colour format; black and white when none is stored.
    ''' </summary>
    Private Function ColorMode() As ColorFormat
        Select Case (_Settings("Color") & "").ToUpper
            Case "GRAY2", "GRAY4", "GRAY8"
                Return ColorFormat.Gray8
            Case "16COLOR", "256COLOR"
                Return ColorFormat.Palette8
            Case "TRUECOLOR"
                Return ColorFormat.RGB24
            Case Else
                Return ColorFormat.BlackWhite
        End Select
    End Function

    ''' <summary>
    ''' The compression number as a PixTools compression; CCITT Group 4 when none is stored.
    ''' </summary>
    Private Function CompressionMode() As PixCompression
        Select Case Val(_Settings("Compression") & "")
            Case 0, 4
                Return PixCompression.CcittGroup4
            Case 1, 50001, 50006
                Return PixCompression.None
            Case 2
                Return PixCompression.CcittHuffman
            Case 3
                Return PixCompression.CcittGroup3
            Case 5
                Return PixCompression.LZW
            Case 6, 7, 50014
                Return PixCompression.Jpeg
            Case 32773
                Return PixCompression.PackBits
            Case 50016
                Return PixCompression.Jpeg2000
            Case Else
                Return PixCompression.Other
        End Select
    End Function

    Public Sub ShowOptions(ByRef Container As Panel, ByVal InFormat As String, ByVal OutFormat As String, Optional ByVal OldSettings As String = Nothing) Implements MigrationMaster.Converter_Interface.ShowOptions
        _InFormat = InFormat
        _OutFormat = OutFormat
        Dim ctlSettingsControl As New Settings
        ctlSettingsControl.Parent = Container
        ctlSettingsControl.rootClass = Me
        ctlSettingsControl.Dock = DockStyle.Fill
        ctlSettingsControl.txtOutputFormat.Text = OutFormat

        If OldSettings IsNot Nothing AndAlso OldSettings.Length > 0 Then
            SetSettings(OldSettings)
            For Each Key As String In _Settings.Keys
                Dim Value As String = _Settings(Key)
                Select Case Key.ToUpper
                    Case "COLOR"
                        Select Case Value.ToUpper
                            Case "BW"
                                ctlSettingsControl.optColor_BW.Checked = True
                            Case "GRAY2"
                                ctlSettingsControl.optColor_Grayscale_2bit.Checked = True
                            Case "GRAY4"
                                ctlSettingsControl.optColor_Grayscale_4bit.Checked = True
                            Case "GRAY8"
                                ctlSettingsControl.optColor_Grayscale_8bit.Checked = True
                            Case "16COLOR"
                                ctlSettingsControl.optColor_16Color.Checked = True
                            Case "256COLOR"
                                ctlSettingsControl.optColor_256Color.Checked = True
                            Case "TRUECOLOR"
                                ctlSettingsControl.optColor_TrueColor.Checked = True
                        End Select
                    Case "COMPRESSION"
                        For Each Item As String In ctlSettingsControl.txtCompression.Items
                            If Item.StartsWith(Value & "-") Then ctlSettingsControl.txtCompression.SelectedItem = Item
                        Next
                    Case "DONTCONVERT"
                        ctlSettingsControl.optDontConvertColorOrCompression.Checked = CBool(Value)
                End Select
            Next
        End If

        ctlSettingsControl.Show()
    End Sub

    Friend Sub CancelSettings()
        RaiseEvent CancelSettingsChange()
    End Sub

    Friend Sub SaveChanges(ByRef SettingsForm As Settings)
        _Settings.Clear()
        If SettingsForm.optColor_Grayscale_2bit.Checked Then _Settings("Color") = "GRAY2"
        If SettingsForm.optColor_Grayscale_4bit.Checked Then _Settings("Color") = "GRAY4"
        If SettingsForm.optColor_Grayscale_8bit.Checked Then _Settings("Color") = "GRAY8"
        If SettingsForm.optColor_16Color.Checked Then _Settings("Color") = "16COLOR"
        If SettingsForm.optColor_256Color.Checked Then _Settings("Color") = "256COLOR"
        If SettingsForm.optColor_TrueColor.Checked Then _Settings("Color") = "TRUECOLOR"
        If SettingsForm.optColor_BW.Checked Then _Settings("Color") = "BW"
        If SettingsForm.txtCompression.SelectedItem IsNot Nothing Then
            _Settings("Compression") = CStr(SettingsForm.txtCompression.SelectedItem).Split("-"c)(0)
        End If
        _Settings("DontConvert") = SettingsForm.optDontConvertColorOrCompression.Checked.ToString

        Dim saveString As String = ""
        For Each item As String In _Settings.Keys
            saveString &= item & "=" & _Settings(item) & "|"
        Next
        RaiseEvent SaveSettingsChange(_InFormat, _OutFormat, saveString)
    End Sub

End Class
