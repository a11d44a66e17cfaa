Imports System.Drawing.Imaging
Imports System.IO
Imports BelmeTec
Imports BelmeTec.ImageConversionAndEnhancements
Imports BelmeTec.ImageConversionAndEnhancements.modImageConversionAndEnhancements
Imports Xunit

''' <summary>
''' Image-enhancement rules through ImageEnhancementEngine as the host's wizard and export run use
''' it: the rule dialog, the rule file, checking a page against a rule, and applying the rule.
''' </summary>
Public Class ImageEnhancementTests
    Private ReadOnly Root As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ie" & Guid.NewGuid.ToString("N"))).FullName
    Private ReadOnly ProgramFolder As String = Path.GetDirectoryName(GetType(ImageEnhancementEngine).Assembly.Location)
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
        Engine.SaveRules(RulesFile)
        Engine.RemoveRule(0)
        Assert.Equal(0, Engine.RuleCount)
        Dim Reloaded As New ImageEnhancementEngine(RulesFile)
        Assert.Equal(1, Reloaded.RuleCount)
        Assert.Equal(Converting, Reloaded.CreateDescription(0))
        Assert.True(Reloaded.IsRuleActive(0))
    End Sub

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
