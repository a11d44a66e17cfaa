' Stand-in for AxAEXViewLib.AxAEXView, ApplicationXtender's viewer control (an ActiveX control, which can't
' be hosted here): a plain control that loads a page's object file and saves it as TIF, JPG, text or in its
' own format, through the PixTools stand-in and System.Drawing. A text (COLD) file saved as an image is
' drawn line by line. Annotation and form-overlay settings are kept but draw nothing: the ApplicationXtender
' stand-in holds none, so NeedForm, which asks for a COLD page's form, is not raised.
' Only the members LegatoBridge (MigrationMasterExport, frmAexViewer) uses are here.
Imports System.Drawing
Imports System.Windows.Forms
Imports PixTools.PixImaging

Public Class _DAEXViewEvents_NeedFormEvent
    Inherits EventArgs
    Public formname As String

    Public Sub New(ByVal formname As String)
        Me.formname = formname
    End Sub
End Class

Public Delegate Sub _DAEXViewEvents_NeedFormEventHandler(ByVal sender As Object, ByVal e As _DAEXViewEvents_NeedFormEvent)

Public Class AxAEXView
    Inherits Control
    Implements System.ComponentModel.ISupportInitialize

    Public Event NeedForm As _DAEXViewEvents_NeedFormEventHandler

    Public Property OcxState As AxHost.State
    Public Property AcceptFileDrop As Boolean
    Public Property AllowCopyEmbeddedObject As Boolean
    Public Property AllowOcr As Boolean
    Public Property AllowPrinting As Boolean
    Public Property AutoUsePlugin As Boolean
    Public Property FastDisplay As Boolean
    Public Property [ReadOnly] As Boolean
    Public Property globalPermit As Boolean
    Public Property annoCreatePerm As Boolean
    Public Property annoPermit As Boolean
    Public Property AnnoRedactionMode As Boolean
    Public Property redactCreatePerm As Boolean
    Public Property redactionPermit As Boolean
    Public Property AnnoShow As Boolean
    Public Property PageNumber As Short
    Public Property PageNumberEx As Integer
    Public Property TextFormView As Short
    ''' <summary>0 after a save that worked, else 1.</summary>
    Public ReadOnly Property LastErrorCode As Integer

    Private _File As String
    Private _Page As Integer
    Private _Type As Integer = -1

    ''' <summary>A path, with ";n" for page n of a multi-page file.</summary>
    Public Sub DisplayImageFile(ByVal FileSpec As String)
        Dim Parts() As String = FileSpec.Split(";"c)
        ' System.Drawing opens files natively, so Windows separators become this system's.
        _File = Parts(0).Replace("\"c, IO.Path.DirectorySeparatorChar)
        _Page = If(Parts.Length > 1, CInt(Parts(1)), 1)
        Try
            Using Storage = PixImageStorage.Open(_File)
                Select Case Storage.FileType
                    Case PixTools.PixFileType.PIXTYPE_TIF : _Type = 12288
                    Case PixTools.PixFileType.PIXTYPE_JPG : _Type = 32768
                    Case PixTools.PixFileType.PIXTYPE_BMP : _Type = 4096
                    Case PixTools.PixFileType.PIXTYPE_GIF : _Type = 24576
                    Case PixTools.PixFileType.PIXTYPE_OLE : _Type = 2
                    Case Else : _Type = 1
                End Select
            End Using
        Catch ex As NotSupportedException
            ' Not an image: text (a COLD page) when it holds no NUL byte, else a foreign file.
            _Type = If(IO.File.ReadAllBytes(_File).Contains(0), 1, 0)
        End Try
    End Sub

    ''' <summary>-1 with no page, 0 text (COLD), 1 foreign file, 2 OLE, 4096 BMP, 12288 TIFF, 24576 GIF, 32768 JPEG.</summary>
    Public Function GetImageType() As Integer
        Return _Type
    End Function

    Public Sub AnnoLoad(ByVal AnnotationFile As String)
    End Sub

    Public Sub TextSetAsciiForm(ByVal FormFile As String, ByVal Rotation As Short, ByVal LeftOffset As Integer, ByVal TopOffset As Integer)
    End Sub

    Public Sub TextSetImageForm2(ByVal FormFile As String, ByVal LeftOffset As Integer, ByVal TopOffset As Integer, ByVal CPI As Single, ByVal LPI As Single, ByVal Unit As Short, ByVal RatioX As Single, ByVal RatioY As Single)
    End Sub

    Public Sub RefreshControl()
        Invalidate()
    End Sub

    Public Sub ClearImage()
        _File = Nothing
        _Type = -1
    End Sub

    ''' <summary>Format 0 TIF (Options 1 compressed, 0 not), 3 JPG (Options the quality), 4 text, 5 native;
    ''' 8 added asks for annotations.</summary>
    Public Function SaveImage(ByVal OutFile As String, ByVal Format As Short, ByVal Options As Short) As Boolean
        _LastErrorCode = 1
        If _Type < 0 Then Return False
        Try
            Select Case Format Mod 8
                Case 5
                    IO.File.Copy(_File, OutFile, True)
                Case 4
                    If _Type <> 0 Then Return False
                    IO.File.Copy(_File, OutFile, True)
                Case 3
                    Using Page As Bitmap = PageImage()
                        Dim Jpeg = Imaging.ImageCodecInfo.GetImageEncoders.First(Function(C) C.FormatID = Imaging.ImageFormat.Jpeg.Guid)
                        Dim Quality As New Imaging.EncoderParameters(1)
                        Quality.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.Quality, CLng(Options))
                        Page.Save(OutFile, Jpeg, Quality)
                    End Using
                Case 0
                    If _Type = 0 Then
                        Using Page As Bitmap = PageImage()
                            Page.Save(OutFile, Imaging.ImageFormat.Tiff)
                        End Using
                    Else
                        Using Storage = PixImageStorage.Open(_File)
                            Dim Page As PixTools.PixImage = Storage.Images(Math.Min(_Page, Storage.Images.Count) - 1)
                            Dim Settings = If(Options = 0, New PixCompressionSettings(Page.ColorFormat, PixTools.PixCompression.None), Page.StorageInformation.OriginalCompressionSettings)
                            PixImageStorage.Save(Page, PixTools.PixFileType.PIXTYPE_TIF, OutFile, Settings, PixTools.OpenFileMode.Write)
                        End Using
                    End If
                Case Else
                    Return False
            End Select
            _LastErrorCode = 0
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>The page shown: a frame of the image file, or the text drawn on a white page.</summary>
    Private Function PageImage() As Bitmap
        If _Type = 0 Then
            Dim Lines() As String = IO.File.ReadAllLines(_File)
            Dim Page As New Bitmap(850, Math.Max(1100, 20 + Lines.Length * 14))
            Using G As Graphics = Graphics.FromImage(Page), Font As New Font(FontFamily.GenericMonospace, 9)
                G.Clear(Color.White)
                For i As Integer = 0 To Lines.Length - 1
                    G.DrawString(Lines(i), Font, Brushes.Black, 10, 10 + i * 14)
                Next
            End Using
            Return Page
        End If
        Using Picture As Image = Image.FromFile(_File)
            If Picture.GetFrameCount(Imaging.FrameDimension.Page) > 1 Then Picture.SelectActiveFrame(Imaging.FrameDimension.Page, _Page - 1)
            Return New Bitmap(Picture)
        End Using
    End Function

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
End Class
