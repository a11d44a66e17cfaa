Imports System.IO
Imports BelmeTec
Imports BelmeTec.ImageConversionAndEnhancements
Imports BelmeTec.ImageConversionAndEnhancements.modImageConversionAndEnhancements
Imports Xunit
Imports LibTiff = BitMiracle.LibTiff.Classic

''' <summary>
''' Image-enhancement rules through ImageEnhancementEngine as the host's wizard and export run use
''' it: the rule dialog, the rule file, checking a page against a rule, and applying the rule.
''' The rules are the module's, which a wizard loading a definition fills too, so these run apart
''' from the export-run tests.
''' </summary>
<Collection("Export run")>
Public Class ImageEnhancementTests
    Private ReadOnly Root As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ie" & Guid.NewGuid.ToString("N"))).FullName
    Private ReadOnly ProgramFolder As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly Engine As ImageEnhancementEngine

    Public Sub New()
        ' The rules live in the module, as the host's single engine keeps them.
        TotalRules = 0
        Engine = New ImageEnhancementEngine("")
        Engine.LoadDataFiles(ProgramFolder)
    End Sub

    <Fact>
    Public Sub RulesAreCreatedEditedSavedLoadedAndDeleted()
        FillRuleDialog(Sub(F)
                           Pick(F, "optItem1", "Image Width") : Pick(F, "lstCheckType1", "More Than") : Box(F, "txtMinValue1").Text = "150"
                           Pick(F, "optStepTwo", "And") : Pick(F, "optItem2", "DPI") : Pick(F, "lstCheckType2", "Equal To") : Box(F, "txtMinValue2").Text = "200"
                           Check(F, "optRotate") : Check(F, "optRotate90") : Check(F, "optResizePercent")
                           CType(Box(F, "txtResizePercent"), NumericUpDown).Value = 50
                           CType(Box(F, "optMirrorImage"), CheckBox).Checked = True
                       End Sub)
        Engine.CreateNewRule()
        Assert.Equal(1, Engine.RuleCount)
        Assert.Equal("Width> 150px  AND DPI= 200 then Resize to 50%, Rotate 90 and Mirror", Engine.CreateDescription(0))

        ' The dialog opens with the rule; it becomes a conversion from the PixTools writer's lists.
        Dim Shown As String = Nothing
        FillRuleDialog(Sub(F)
                           Shown = Box(F, "optItem1").Text & "|" & Box(F, "txtMinValue2").Text & "|" & CType(Box(F, "optRotate90"), RadioButton).Checked
                           Check(F, "optConvert")
                           Pick(F, "txtConvert_ImageFormat", "TIFF") : Pick(F, "txtConvert_Colors", "Black and White") : Pick(F, "txtConvert_Compression", "CCITT Group 4")
                       End Sub)
        Engine.EditRule(0)
        Assert.Equal("Image Width|200|True", Shown)
        Dim Converting = "Width> 150px  AND DPI= 200 then convert to TIFF, Black and White, CCITT Group 4"
        Assert.Equal(Converting, Engine.CreateDescription(0))
        FillRuleDialog(Sub(F) Pick(F, "optItem1", "File Size"), "cmdCancel")
        Engine.EditRule(0)
        Assert.Equal(Converting, Engine.CreateDescription(0))

        ' The rule file the wizard keeps beside the exe, read back by a new engine.
        Dim RulesFile = Path.Combine(Root, "enhancements.data")
        Engine.SaveRules(Path.Combine(Root, "missing", "enhancements.data"))
        Assert.True(Engine.HasUnsavedChanges)
        Engine.SaveRules(RulesFile)
        Assert.False(Engine.HasUnsavedChanges)
        Engine.RemoveRule(0)
        Assert.Equal(0, Engine.RuleCount)
        ' A tag rule is described with the tag's name and value label from tags.dat beside the program,
        ' whose every entry is a tag of the file.
        Assert.All(Tags.Cast(Of TagData), Sub(T) Assert.NotEmpty(T.TagName))
        Dim TagRule = Rule(RuleFocus.Tag, CheckReason.Equals, 4)
        TagRule.TagId1 = 259
        Engine.AddRule(TagRule)
        Assert.Equal("Tag Compression= CCITT Group 4 then enhance with {No File Selected!}", Engine.CreateDescription(0))
        Dim Reloaded As New ImageEnhancementEngine(RulesFile)
        Assert.Equal(1, Reloaded.RuleCount)
        Assert.Equal(Converting, Reloaded.CreateDescription(0))
        Assert.True(Reloaded.IsRuleActive(0))
    End Sub

    <Fact>
    Public Sub FilesAreCheckedByEachMeasure()
        ' 300 x 150 pixels at 100 dpi: 3 x 1.5 inches, 76.2 x 38.1 mm.
        Dim Page = Tiff("page.tif", 300, 150, 100, 1)
        Assert.True(Matches(Page, Rule(RuleFocus.FileSize, CheckReason.MoreThan, 0)))
        Assert.False(Matches(Page, Rule(RuleFocus.FileSize, CheckReason.LessThan, 0)))
        Assert.True(Matches(Page, Rule(RuleFocus.Width, CheckReason.Between, 299, 301)))
        Assert.False(Matches(Page, Rule(RuleFocus.Width, CheckReason.Between, 300, 301)))
        Assert.True(Matches(Page, Rule(RuleFocus.Width, CheckReason.Equals, 3, Units:=SizeType.Inches)))
        Assert.True(Matches(Page, Rule(RuleFocus.Height, CheckReason.MoreThan, 38, Units:=SizeType.Millimeters)))
        Assert.False(Matches(Page, Rule(RuleFocus.Height, CheckReason.MoreThan, 39, Units:=SizeType.Millimeters)))
        Assert.True(Matches(Page, Rule(RuleFocus.DPI, CheckReason.Equals, 100)))
        Assert.False(Matches(Page, Rule(RuleFocus.DPI, CheckReason.NotEqual, 100)))
        Dim WidthTag = Rule(RuleFocus.Tag, CheckReason.Equals, 300)
        WidthTag.TagId1 = 256
        Assert.True(Matches(Page, WidthTag))
        Assert.True(Matches(Page, Rule(RuleFocus.Format, CheckReason.Equals, "pixtype_tif")))
        Assert.False(Matches(Page, Rule(RuleFocus.Format, CheckReason.NotEqual, "PIXTYPE_TIF")))
        Assert.True(Matches(Page, Rule(RuleFocus.ColorFormat, CheckReason.Equals, "RGB24")))
        Assert.True(Matches(Page, Rule(RuleFocus.Compression, CheckReason.Equals, "LZW")))
        Assert.False(Matches(Path.Combine(Root, "missing.tif"), Rule(RuleFocus.FileSize, CheckReason.MoreThan, 0)))
    End Sub

    <Fact>
    Public Sub SecondConditionJoinsWithAndOrUnless()
        Dim Page = Tiff("page.tif", 300, 150, 100, 1)
        Dim Wide = Rule(RuleFocus.Width, CheckReason.MoreThan, 200), Narrow = Rule(RuleFocus.Width, CheckReason.LessThan, 200)
        Assert.True(Matches(Page, Join(Wide, 1, RuleFocus.Format, CheckReason.Equals, "PIXTYPE_TIF")))
        Assert.False(Matches(Page, Join(Wide, 1, RuleFocus.Height, CheckReason.MoreThan, 200)))
        Assert.True(Matches(Page, Join(Narrow, 2, RuleFocus.Height, CheckReason.LessThan, 200)))
        Assert.False(Matches(Page, Join(Narrow, 2, RuleFocus.Height, CheckReason.MoreThan, 200)))
        Assert.False(Matches(Page, Join(Wide, 3, RuleFocus.DPI, CheckReason.Equals, 100)))
        Assert.True(Matches(Page, Join(Wide, 3, RuleFocus.DPI, CheckReason.Equals, 200)))
    End Sub

    <Fact>
    Public Sub ScanFixRuleCleansThePageInPlace()
        Dim Page = Tiff("page.tif", 300, 150, 100, 2)
        Dim Settings = Path.Combine(Root, "cleanup.sfx")
        File.WriteAllText(Settings, "")
        Assert.True(Engine.EnhanceImage(Page, New EnhancementRule With {.RuleType = RuleType.FileEnhancement, .FileName = Settings}))
        Assert.True(Matches(Page, Rule(RuleFocus.Width, CheckReason.Equals, 300)))
    End Sub

    <Fact>
    Public Sub ExternalProgramRuleRunsOnACopyWithItsArguments()
        Dim Page = Tiff("page.tif", 300, 150, 100, 1), Replacement = Tiff("other.tif", 40, 20, 100, 1)
        ' The program is given its arguments, then the copy of the page, which replaces the page.
        Dim Program = Path.Combine(Root, "fix page.sh")
        File.WriteAllText(Program, "#!/bin/sh" & vbLf & "cp ""$1"" ""$2""" & vbLf)
        Process.Start("chmod", "+x """ & Program & """").WaitForExit()
        Dim Run As New EnhancementRule With {.RuleType = RuleType.ApplicationRun, .FileName = Program & vbTab & """" & Replacement & """"}
        Assert.True(Engine.EnhanceImage(Page, Run))
        Assert.Equal(File.ReadAllBytes(Replacement), File.ReadAllBytes(Page))
    End Sub

    <Fact>
    Public Sub FormatRuleConvertsFormatColorAndCompression()
        Dim Page = Tiff("page.tif", 300, 150, 100, 2)
        Assert.True(Engine.EnhanceImage(Page, New EnhancementRule With {.RuleType = RuleType.FormatChange, .NewFormat = "TIFF|Black and White|CCITT Group 4"}))
        Assert.Equal(2, PixTools.PixImaging.PixImageStorage.Open(Page).Images.Count)
        Assert.True(Matches(Page, Rule(RuleFocus.ColorFormat, CheckReason.Equals, "BlackWhite")))
        Assert.True(Matches(Page, Rule(RuleFocus.Compression, CheckReason.Equals, "CcittGroup4")))
        Assert.True(Engine.EnhanceImage(Page, New EnhancementRule With {.RuleType = RuleType.FormatChange, .NewFormat = "PNG|24-bit Color|Deflate"}))
        Assert.True(Matches(Page, Rule(RuleFocus.Format, CheckReason.Equals, "PIXTYPE_PNG")))
        Assert.False(Engine.EnhanceImage(Page, New EnhancementRule With {.RuleType = RuleType.FormatChange, .NewFormat = "TIFF|Black and White|Group 5"}))
    End Sub

    <Fact>
    Public Sub TransformRuleTurnsScalesAndInvertsEveryPage()
        Dim Page = Tiff("page.tif", 200, 100, 100, 2)
        Dim Turn As New EnhancementRule With {.RuleType = RuleType.ImageTransform, .Rotation = 90, .ResizeType = 2, .ResizeWidth = 50, .ResizeHeight = 50, .bInvert = True}
        Assert.True(Engine.EnhanceImage(Page, Turn))
        ' Turned clockwise the black left half is on top; inverted it is white, and the bottom black.
        Using Result = LibTiff.Tiff.Open(Page, "r")
            Assert.Equal(2, Result.NumberOfDirectories)
            For PageNumber As Short = 0 To 1
                Result.SetDirectory(PageNumber)
                Assert.Equal(50, Result.GetField(LibTiff.TiffTag.IMAGEWIDTH)(0).ToInt)
                Assert.Equal(100, Result.GetField(LibTiff.TiffTag.IMAGELENGTH)(0).ToInt)
                Dim Raster(50 * 100 - 1) As Integer
                Result.ReadRGBAImageOriented(50, 100, Raster, LibTiff.Orientation.TOPLEFT)
                Assert.Equal(255, LibTiff.Tiff.GetR(Raster(10 * 50 + 25)))
                Assert.Equal(0, LibTiff.Tiff.GetR(Raster(90 * 50 + 25)))
            Next
        End Using
        ' Mirrored without a turn, the page is flipped top to bottom; a fixed size divides each side.
        Dim Flip As New EnhancementRule With {.RuleType = RuleType.ImageTransform, .bMirror = True, .ResizeType = 1, .ResizeWidth = 25, .ResizeHeight = 50}
        Assert.True(Engine.EnhanceImage(Page, Flip))
        Assert.True(Matches(Page, Join(Rule(RuleFocus.Width, CheckReason.Equals, 25), 1, RuleFocus.Height, CheckReason.Equals, 50)))
        ' A fixed size larger than a side keeps that side.
        Assert.True(Engine.EnhanceImage(Page, New EnhancementRule With {.RuleType = RuleType.ImageTransform, .ResizeType = 1, .ResizeWidth = 100, .ResizeHeight = 25}))
        Assert.True(Matches(Page, Join(Rule(RuleFocus.Width, CheckReason.Equals, 25), 1, RuleFocus.Height, CheckReason.Equals, 25)))
    End Sub

    Private Function Matches(ByVal FileName As String, ByVal Condition As EnhancementRule) As Boolean
        Engine.AddRule(Condition)
        Return Engine.CheckFileToRule(FileName, Engine.RuleCount - 1)
    End Function

    Private Shared Function Rule(ByVal Focus As RuleFocus, ByVal Reason As CheckReason, ByVal Value As Object, Optional ByVal MaxValue As Double = 0, Optional ByVal Units As SizeType = SizeType.Pixels) As EnhancementRule
        Dim R As New EnhancementRule With {.Focus = Focus, .Reason = Reason, .MaxValue = MaxValue, .SizeType1 = Units, .bIsActive = True}
        If TypeOf Value Is String Then R.strValue = Value Else R.Value = Value
        Return R
    End Function

    Private Shared Function Join(ByVal First As EnhancementRule, ByVal AndOr As Short, ByVal Focus As RuleFocus, ByVal Reason As CheckReason, ByVal Value As Object) As EnhancementRule
        Dim Second = Rule(Focus, Reason, Value)
        First.AndOr = AndOr : First.Focus2 = Focus : First.Reason2 = Reason
        First.Value2 = Second.Value : First.strValue2 = Second.strValue : First.SizeType2 = SizeType.Pixels
        Return First
    End Function

    ''' <summary>An LZW-compressed RGB TIFF whose pages are white with the left half black.</summary>
    Private Function Tiff(ByVal Name As String, ByVal Width As Integer, ByVal Height As Integer, ByVal Dpi As Integer, ByVal PageCount As Integer) As String
        Dim FileName = Path.Combine(Root, Name)
        Using T = LibTiff.Tiff.Open(FileName, "w")
            For PageNumber = 1 To PageCount
                T.SetField(LibTiff.TiffTag.IMAGEWIDTH, Width) : T.SetField(LibTiff.TiffTag.IMAGELENGTH, Height)
                T.SetField(LibTiff.TiffTag.BITSPERSAMPLE, 8) : T.SetField(LibTiff.TiffTag.SAMPLESPERPIXEL, 3)
                T.SetField(LibTiff.TiffTag.PHOTOMETRIC, LibTiff.Photometric.RGB) : T.SetField(LibTiff.TiffTag.COMPRESSION, LibTiff.Compression.LZW)
                T.SetField(LibTiff.TiffTag.PLANARCONFIG, LibTiff.PlanarConfig.CONTIG) : T.SetField(LibTiff.TiffTag.ROWSPERSTRIP, Height)
                T.SetField(LibTiff.TiffTag.RESOLUTIONUNIT, LibTiff.ResUnit.INCH)
                T.SetField(LibTiff.TiffTag.XRESOLUTION, CDbl(Dpi)) : T.SetField(LibTiff.TiffTag.YRESOLUTION, CDbl(Dpi))
                Dim Row(Width * 3 - 1) As Byte
                For x = (Width \ 2) * 3 To Row.Length - 1
                    Row(x) = 255
                Next
                For y = 0 To Height - 1
                    T.WriteScanline(Row, y)
                Next
                T.WriteDirectory()
            Next
        End Using
        Return FileName
    End Function

    ''' <summary>Answers the next rule dialog: fills it, then presses OK (or the given button).</summary>
    Private Shared Sub FillRuleDialog(ByVal Fill As Action(Of Form), Optional ByVal Button As String = "cmdOK")
        Dim Clock As New Timer With {.Interval = 50}
        AddHandler Clock.Tick, Sub()
                                   Dim Dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Name = "frmEnhancementRule" AndAlso F.Visible)
                                   If Dialog Is Nothing Then Return
                                   Clock.Stop()
                                   Fill(Dialog)
                                   CType(Box(Dialog, Button), Button).PerformClick()
                               End Sub
        Clock.Start()
    End Sub

    Private Shared Function Box(ByVal F As Form, ByVal Name As String) As Control
        Return F.Controls.Find(Name, True)(0)
    End Function

    Private Shared Sub Pick(ByVal F As Form, ByVal Name As String, ByVal Item As String)
        Dim List = CType(Box(F, Name), ComboBox)
        List.SelectedIndex = List.Items.IndexOf(Item)
    End Sub

    Private Shared Sub Check(ByVal F As Form, ByVal Name As String)
        CType(Box(F, Name), RadioButton).Checked = True
    End Sub
End Class
