Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports MigrationMaster
Imports PixTools
Imports PixTools.PixImaging
Imports PixTools.PixScan
''' <summary>
''' Converter that draws text (print/COLD) files as page images. Pages are split on form feeds,
''' every N lines, or before or after a line holding a marker; each is drawn in the chosen font on
''' a page of the chosen size, DPI and background colour, over an optional form overlay image.
''' Settings are "key=value" pairs separated by "|", as produced by SaveChanges.
''' </summary>
Public Class TextToImageConverter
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
            Return "BelmeTec - Text to Image Converter"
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
            Return New String() {"TXT", "PRN"}
        End Get
    End Property

    ReadOnly Property OutputFormats() As String() Implements MigrationMaster.Converter_Interface.OutputFormats
        Get
            Return New String() {"TIF", "BMP", "EMF", "EXIF", "GIF", "JPG", "PNG"}
        End Get
    End Property

    ReadOnly Property SourceFileType() As Objects.ConverterInterface_SourceFileType Implements MigrationMaster.Converter_Interface.SourceFileType
        Get
            Return Objects.ConverterInterface_SourceFileType.TextFile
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
    ''' The stored value of a setting, or its default when it is not stored.
    ''' </summary>
    Private Function Setting(ByVal Key As String, ByVal DefaultValue As String) As String
        If _Settings(Key) Is Nothing Then Return DefaultValue
        Return _Settings(Key)
    End Function

    ''' <summary>
    ''' The compressions each output format offers. TIF pages are written through PixTools, in black
    ''' and white for the compressions only that can hold, else in true colour.
    ''' </summary>
    Friend Shared Function CompressionNames(ByVal OutFormat As String) As String()
        Select Case OutFormat.ToUpper
            Case "TIF"
                Return WriteFileDriver.SupportedCompressions(PixFileType.PIXTYPE_TIF, ColorFormat.BlackWhite).Values.Union(
                    WriteFileDriver.SupportedCompressions(PixFileType.PIXTYPE_TIF, ColorFormat.RGB24).Values).ToArray
            Case "JPG"
                Return New String() {"JPEG"}
            Case "PNG"
                Return New String() {"Deflate"}
            Case "GIF"
                Return New String() {"LZW"}
            Case Else
                Return New String() {"None"}
        End Select
    End Function

#Region " Conversion "
    ''' <summary>
    ''' Draws the text file's pages into OutFilename: a SubPageNumber above zero draws that page
    ''' alone, else every page goes into a TIF, and the first page into the one-page formats.
    ''' </summary>
    Public Function ConvertFile(ByVal InFilename As String, ByVal SubPageNumber As Long, ByVal OutFilename As String, ByVal OutFormat As String) As Boolean Implements MigrationMaster.Converter_Interface.ConvertFile
        Try
            Dim Pages As List(Of List(Of String)) = SplitPages(IO.File.ReadAllText(InFilename, System.Text.Encoding.Default))
            If SubPageNumber > Pages.Count Then
                _LastError = "The text file has no page " & SubPageNumber.ToString & "."
                Return False
            End If
            If SubPageNumber > 0 Then
                Pages = Pages.GetRange(CInt(SubPageNumber) - 1, 1)
            ElseIf OutFormat.ToUpper <> "TIF" Then
                Pages = Pages.GetRange(0, 1)
            End If
            If IO.File.Exists(OutFilename) Then IO.File.Delete(OutFilename)

            For Each Page As List(Of String) In Pages
                Using PageImage As Bitmap = DrawPage(Page)
                    Select Case OutFormat.ToUpper
                        Case "TIF"
                            SaveTiffPage(PageImage, OutFilename)
                        Case "BMP"
                            PageImage.Save(OutFilename, ImageFormat.Bmp)
                        Case "EMF"
                            PageImage.Save(OutFilename, ImageFormat.Emf)
                        Case "EXIF"
                            PageImage.Save(OutFilename, ImageFormat.Exif)
                        Case "GIF"
                            PageImage.Save(OutFilename, ImageFormat.Gif)
                        Case "JPG"
                            PageImage.Save(OutFilename, ImageFormat.Jpeg)
                        Case "PNG"
                            PageImage.Save(OutFilename, ImageFormat.Png)
                        Case Else
                            _LastError = "Unsupported output format: " & OutFormat
                            Return False
                    End Select
                End Using
            Next
            _LastError = ""
            Return True
        Catch ex As Exception
            _LastError = (ex.Message & vbNewLine & ex.StackTrace)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Splits the text into pages of lines by the separation setting. An empty last page, as left
    ''' by a closing form feed, is dropped.
    ''' </summary>
    Private Function SplitPages(ByVal Text As String) As List(Of List(Of String))
        Dim Pages As New List(Of List(Of String))
        Dim Marker As String = Setting("SeparationString", "")
        Dim NumLines As Integer = CInt(Setting("NumLines", "80"))
        Dim Separation As String = Setting("PageSeparation", "FF").ToUpper
        Dim Current As New List(Of String)
        Pages.Add(Current)
        For Each Line As String In Text.Replace(vbCrLf, vbLf).Split(vbLf)
            Select Case Separation
                Case "FF"
                    Dim Parts() As String = Line.Split(Chr(12))
                    Current.Add(Parts(0))
                    For i As Integer = 1 To Parts.Length - 1
                        Current = New List(Of String)
                        Pages.Add(Current)
                        Current.Add(Parts(i))
                    Next
                    Continue For
                Case "LINES"
                    If Current.Count = NumLines Then Current = Nothing
                Case "BEFORE"
                    If Current.Count > 0 AndAlso Marker <> "" AndAlso Line.Contains(Marker) Then Current = Nothing
                Case "AFTER"
                    If Current.Count > 0 AndAlso Marker <> "" AndAlso Current(Current.Count - 1).Contains(Marker) Then Current = Nothing
            End Select
            If Current Is Nothing Then
                Current = New List(Of String)
                Pages.Add(Current)
            End If
            Current.Add(Line)
        Next
        If Pages.Count > 1 AndAlso String.Join("", Current.ToArray).Trim = "" Then Pages.Remove(Current)
        Return Pages
    End Function

    ''' <summary>
    ''' One page: the background colour, the form overlay at its offsets, and the lines from the top
    ''' left corner, each the font's height plus the line spacing (in points) below the last.
    ''' </summary>
    Private Function DrawPage(ByVal Lines As List(Of String)) As Bitmap
        Dim Dpi As Integer = CInt(Setting("DPI", "200"))
        Dim PageImage As New Bitmap(CInt(Val(Setting("PageWidth", "11")) * Dpi), CInt(Val(Setting("PageHeight", "8.5")) * Dpi), PixelFormat.Format24bppRgb)
        PageImage.SetResolution(Dpi, Dpi)
        Using PageGraphics As Graphics = Graphics.FromImage(PageImage),
              TextFont As Font = CType(New FontConverter().ConvertFromInvariantString(Setting("Font", "Courier New, 9.75pt")), Font)
            PageGraphics.Clear(Color.FromArgb(CInt(Setting("BackColor", Color.White.ToArgb.ToString))))
            Dim Overlay As String = Setting("FormOverlay", "")
            If Overlay <> "" Then
                Using OverlayImage As Image = Image.FromFile(Overlay)
                    PageGraphics.DrawImage(OverlayImage, CInt(Setting("LeftOffset", "10")), CInt(Setting("TopOffset", "10")))
                End Using
            End If
            Dim LineHeight As Single = TextFont.GetHeight(PageGraphics) + CSng(Setting("LineSpacing", "4")) * Dpi / 72
            Dim Y As Single = 0
            For Each Line As String In Lines
                PageGraphics.DrawString(Line, TextFont, Brushes.Black, 0, Y)
                Y += LineHeight
            Next
        End Using
        Return PageImage
    End Function

    ''' <summary>
    ''' Adds the page to the TIF through PixTools in the chosen compression, by way of an
    ''' uncompressed TIFF; the page's resolution is set on it, as Bitmap.Save may not keep it.
    ''' </summary>
    Private Sub SaveTiffPage(ByVal PageImage As Bitmap, ByVal OutFilename As String)
        Dim Compression As PixCompression = PixCompression.CcittGroup4
        For Each Choice As KeyValuePair(Of PixCompression, String) In WriteFileDriver.SupportedCompressions(PixFileType.PIXTYPE_TIF, ColorFormat.BlackWhite).Concat(
            WriteFileDriver.SupportedCompressions(PixFileType.PIXTYPE_TIF, ColorFormat.RGB24))
            If Choice.Value = Setting("Compression", "") Then Compression = Choice.Key
        Next
        Dim PageColor As ColorFormat = ColorFormat.RGB24
        If Not WriteFileDriver.SupportedCompressions(PixFileType.PIXTYPE_TIF, ColorFormat.RGB24).ContainsKey(Compression) Then PageColor = ColorFormat.BlackWhite
        Dim TempFile As String = IO.Path.GetTempFileName
        Try
            PageImage.Save(TempFile, ImageFormat.Tiff)
            Using Storage As PixImageStorage = PixImageStorage.Open(TempFile)
                Storage.Images(0).XResolution = New PixCore.Rational(CInt(PageImage.HorizontalResolution), 1)
                Storage.Images(0).YResolution = New PixCore.Rational(CInt(PageImage.VerticalResolution), 1)
                PixImageStorage.Save(Storage.Images(0), PixFileType.PIXTYPE_TIF, OutFilename, New PixCompressionSettings(PageColor, Compression), OpenFileMode.Append)
            End Using
        Finally
            IO.File.Delete(TempFile)
        End Try
    End Sub
#End Region

#Region " Options panel "
    Public Sub ShowOptions(ByRef Container As Panel, ByVal InFormat As String, ByVal OutFormat As String, Optional ByVal OldSettings As String = Nothing) Implements MigrationMaster.Converter_Interface.ShowOptions
        _InFormat = InFormat
        _OutFormat = OutFormat
        Dim ctlSettingsControl As New Settings
        ctlSettingsControl.Parent = Container
        ctlSettingsControl.RootClass = Me
        ctlSettingsControl.Dock = DockStyle.Fill

        ctlSettingsControl.txtImageFormat.SelectedItem = OutFormat.ToUpper
        ctlSettingsControl.txtCompression.Items.AddRange(CompressionNames(OutFormat))
        ctlSettingsControl.txtCompression.SelectedIndex = 0

        If OldSettings IsNot Nothing AndAlso OldSettings.Length > 0 Then
            SetSettings(OldSettings)
            For Each Key As String In _Settings.Keys
                Dim Value As String = _Settings(Key)
                Select Case Key.ToUpper
                    Case "PAGESEPARATION"
                        Select Case Value.ToUpper
                            Case "LINES"
                                ctlSettingsControl.optPageSeperation_NumLines.Checked = True
                            Case "BEFORE"
                                ctlSettingsControl.optPageSeperation_BeforeString.Checked = True
                            Case "AFTER"
                                ctlSettingsControl.optPageSeperation_AfterString.Checked = True
                            Case Else
                                ctlSettingsControl.optPageSeperation_FF.Checked = True
                        End Select
                    Case "NUMLINES"
                        ctlSettingsControl.txtNumLines.Value = CDec(Value)
                    Case "SEPARATIONSTRING"
                        ctlSettingsControl.txtSeperationString.Text = Value
                    Case "PAGEWIDTH"
                        ctlSettingsControl.txtPageWidth.Text = Value
                    Case "PAGEHEIGHT"
                        ctlSettingsControl.txtPageHeight.Text = Value
                    Case "DPI"
                        ctlSettingsControl.txtDpi.Value = CDec(Value)
                    Case "LINESPACING"
                        ctlSettingsControl.txtLineSpacing.Value = CDec(Value)
                    Case "FONT"
                        ctlSettingsControl.txtPreview.Font = CType(New FontConverter().ConvertFromInvariantString(Value), Font)
                    Case "BACKCOLOR"
                        ctlSettingsControl.picBackColor.BackColor = Color.FromArgb(CInt(Value))
                    Case "COMPRESSION"
                        If ctlSettingsControl.txtCompression.Items.Contains(Value) Then ctlSettingsControl.txtCompression.SelectedItem = Value
                    Case "FORMOVERLAY"
                        ctlSettingsControl.txtFormOverlay.Text = Value
                    Case "TOPOFFSET"
                        ctlSettingsControl.txtTopOffset.Value = CDec(Value)
                    Case "LEFTOFFSET"
                        ctlSettingsControl.txtLeftOffset.Value = CDec(Value)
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
        If SettingsForm.optPageSeperation_NumLines.Checked Then
            _Settings("PageSeparation") = "LINES"
        ElseIf SettingsForm.optPageSeperation_BeforeString.Checked Then
            _Settings("PageSeparation") = "BEFORE"
        ElseIf SettingsForm.optPageSeperation_AfterString.Checked Then
            _Settings("PageSeparation") = "AFTER"
        Else
            _Settings("PageSeparation") = "FF"
        End If
        _Settings("NumLines") = SettingsForm.txtNumLines.Value.ToString
        _Settings("SeparationString") = SettingsForm.txtSeperationString.Text
        _Settings("PageWidth") = SettingsForm.txtPageWidth.Text
        _Settings("PageHeight") = SettingsForm.txtPageHeight.Text
        _Settings("DPI") = SettingsForm.txtDpi.Value.ToString
        _Settings("LineSpacing") = SettingsForm.txtLineSpacing.Value.ToString
        _Settings("Font") = New FontConverter().ConvertToInvariantString(SettingsForm.txtPreview.Font)
        _Settings("BackColor") = SettingsForm.picBackColor.BackColor.ToArgb.ToString
        _Settings("Compression") = CStr(SettingsForm.txtCompression.SelectedItem)
        _Settings("FormOverlay") = SettingsForm.txtFormOverlay.Text
        _Settings("TopOffset") = SettingsForm.txtTopOffset.Value.ToString
        _Settings("LeftOffset") = SettingsForm.txtLeftOffset.Value.ToString

        Dim saveString As String = ""
        For Each item As String In _Settings.Keys
            saveString &= item & "=" & _Settings(item) & "|"
        Next
        RaiseEvent SaveSettingsChange(_InFormat, _OutFormat, saveString)
    End Sub
#End Region

End Class
