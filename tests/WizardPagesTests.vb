Imports System.IO
Imports System.Reflection
Imports Container
Imports Xunit

''' <summary>
''' The wizard's pages as the program builds them: frmWizard with the plug-ins PluginServices finds
''' beside the program, the ScanFile source (App) over a made archive and the text export (BasicIndexExport).
''' </summary>
Public Class WizardPagesTests

    Private Const ScanFile As String = "BelmeTec - ScanFile 2000\2003 Interface."

    Private Shared Function NewWizard() As frmWizard
        Dim Dir = AppDomain.CurrentDomain.BaseDirectory
        Dim Find = Function(Folder As String, Name As String) PluginServices.FindPlugins(Path.Combine(Dir, Folder), Name, False)
        Dim Splash = Activator.CreateInstance(GetType(frmWizard).Assembly.GetType("Container.frmSplash"), True)
        Dim Wizard = CType(Activator.CreateInstance(GetType(frmWizard), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing,
            {Find("plugins", "MigrationMaster.SourceModel"), Find("plugins", "MigrationMaster.ExportModel"), Find("converters", "MigrationMaster.Converter_Interface"), Splash}, Nothing), frmWizard)
        Wizard.Show()
        Return Wizard
    End Function

    ''' <summary>A control or field of the wizard (or of a form or module), Friend or Private.</summary>
    Friend Shared Function Part(Owner As Object, Name As String) As Object
        Dim T = If(TypeOf Owner Is Type, CType(Owner, Type), Owner.GetType)
        Dim Flags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim Prop = T.GetProperty(Name, Flags)
        If Prop IsNot Nothing Then Return Prop.GetValue(If(TypeOf Owner Is Type, Nothing, Owner), Nothing)
        Return T.GetField(Name, Flags).GetValue(If(TypeOf Owner Is Type, Nothing, Owner))
    End Function

    ''' <summary>A click on a link, button or menu item of the wizard, as the user makes it.</summary>
    Friend Shared Sub Click(Owner As Object, Name As String)
        Dim Target = Part(Owner, Name)
        If TypeOf Target Is LinkLabel Then
            GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, {New LinkLabelLinkClickedEventArgs(CType(Target, LinkLabel).Links(0))})
        ElseIf TypeOf Target Is ToolStripItem Then
            CType(Target, ToolStripItem).PerformClick()
        Else
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, {EventArgs.Empty})
        End If
    End Sub

    ''' <summary>While Job runs, each dialog the program opens is handed once to Answer.</summary>
    Friend Shared Sub Answering(Answer As Action(Of Form), Job As Action)
        Dim Seen As New HashSet(Of Form)
        Dim Clock As New Timer With {.Interval = 200}
        AddHandler Clock.Tick, Sub()
                                   For Each Dialog In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal AndAlso Seen.Add(F)).ToList
                                       Answer(Dialog)
                                   Next
                               End Sub
        Clock.Start()
        Try
            Job()
        Finally
            Clock.Stop()
        End Try
    End Sub

    ''' <summary>The text of a message box, answered with Result.</summary>
    Friend Shared Function Answer(Dialog As Form, Result As DialogResult) As String
        Dialog.DialogResult = Result
        Dim Text = Dialog.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If Text IsNot Nothing Then Return CStr(Text.GetValue(Dialog))
        Return String.Join(" ", Dialog.Controls.Cast(Of Control).Select(Function(C) C.Text))
    End Function

    Private Shared Sub GoTo_(Wizard As frmWizard, Frame As Short)
        Do While CShort(Part(Wizard, "CurrentFrame")) < Frame
            Click(Wizard, "btnNext")
        Loop
        Assert.Equal(Frame, Part(Wizard, "CurrentFrame"))
    End Sub

    ''' <summary>
    ''' A new wizard with the ScanFile archive chosen and connected (frame 2) and the export chosen
    ''' in its settings panel and connected (frame 3).
    ''' </summary>
    Private Shared Function Connected(Root As String, Optional Export As String = "BelmeTec - Text File Export") As frmWizard
        Dim Wizard = NewWizard()
        GoTo_(Wizard, 1)
        Dim Sources = Part(Wizard, "lstSourceSystem")
        Sources.SelectedIndex = Sources.FindStringExact(ScanFile)
        Dim Panel = CType(Part(Wizard, "frmSystemConnection"), Control).Controls(0)
        CallByName(Panel, "RefreshScanFileFolders", CallType.Method, Root)
        CType(Panel.Controls.Find("lstFolders", True)(0), ListView).Items(0).Selected = True
        CType(Panel.Controls.Find("optAlwaysUseThisFolder", True)(0), CheckBox).Checked = True
        GoTo_(Wizard, 2)
        Dim Exports = Part(Wizard, "lstExportModel")
        Exports.SelectedIndex = Exports.FindStringExact(Export)
        Dim Settings = CType(Part(Wizard, "frmIndexExportSettings"), Control).Controls(0)
        For Each Setting In {"txtSingleIndex_FileName=" & Path.Combine(Root, "index.txt"), "optSingleIndex_Delimited=True", "optSingleIndex_AddQuotes=True", "txtFrameNumber=1", "txtRollNumber=R1", "txtRollLength=100"}
            Dim Found = Settings.Controls.Find(Setting.Split("="c)(0), True)
            If Found.Length = 0 Then Continue For
            If TypeOf Found(0) Is RadioButton Then CType(Found(0), RadioButton).Checked = True Else Found(0).Text = Setting.Split("="c)(1)
        Next
        GoTo_(Wizard, 3)
        Return Wizard
    End Function

    ''' <summary>The connected wizard with a file-naming part added and Invoice ticked for export, so that frames past 5 open.</summary>
    Private Shared Function Named(Root As String, Optional Export As String = "BelmeTec - Text File Export") As frmWizard
        Dim Wizard = Connected(Root, Export)
        GoTo_(Wizard, 4)
        Click(Wizard, "lnkAddImageNamePart")
        CType(Part(Wizard, "lstExportFields"), CheckedListBox).SetItemChecked(0, True)
        Return Wizard
    End Function

    Private Shared Function Items(List As Object) As String()
        If TypeOf List Is ListView Then Return CType(List, ListView).Items.Cast(Of ListViewItem).Select(Function(I) String.Join("|", I.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(S) S.Text))).ToArray
        Return CType(List, ListBox).Items.Cast(Of Object).Select(Function(I) I.ToString).ToArray
    End Function

    <Fact>
    Public Sub DefinitionIsSavedListedLoadedWithItsOptionsAndDeleted()
        Dim Root = ScanFileSourceTests.MakeArchive()
        Dim Name = "wizard" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim Messages As New List(Of String)
        Dim Wizard = Connected(Root)
        ' The source and export choices showed their plug-ins' panels.
        Assert.Contains("lstFolders", CType(Part(Wizard, "frmSystemConnection"), Control).Controls(0).Controls.Cast(Of Control).Select(Function(C) C.Name))
        Assert.NotEmpty(CType(Part(Wizard, "frmIndexExportSettings"), Control).Controls(0).Controls.Find("txtSingleIndex_FileName", True))

        ' Options stored under keys the loader reads: folder-part padding, OCR images, re-export.
        Click(Wizard, "lnkAddFolderNamingPart")
        Part(Wizard, "optFolderNaming_Pad").Checked = True
        Part(Wizard, "txtFolderNaming_PadNumber").Text = "5"
        Click(Wizard, "lnkFolderNaming_UpdatePart")
        Part(Wizard, "optOcr_KeepImages").Checked = True
        Part(Wizard, "optReexport_Modified").Checked = True
        Part(Wizard, "optReexport_Pages").Checked = True
        Part(Wizard, "lstSaveDefinitionName").Text = Name
        Answering(Sub(Dialog) Messages.Add(Answer(Dialog, DialogResult.OK)), Sub() Click(Wizard, "btnSaveDefinition"))
        Assert.Contains("Settings have been saved.", Messages.Single)
        ' The new definition is listed on frame 0 at once, above the "New Definition" entry.
        Assert.Equal({Name, vbTab & "- New Definition -"}, Items(Part(Wizard, "lstExportDefinitions")).Skip(Items(Part(Wizard, "lstExportDefinitions")).Length - 2))
        Wizard.Close()

        ' At the next start, choosing it loads every option and goes on to the search frame.
        Wizard = NewWizard()
        Dim Definitions = Part(Wizard, "lstExportDefinitions")
        Definitions.SelectedItem = Name
        Messages.Clear()
        Answering(Sub(Dialog) Messages.Add(Answer(Dialog, DialogResult.OK)), Sub() Click(Wizard, "btnNext"))
        Assert.Empty(Messages)
        Assert.Equal(11S, Part(Wizard, "CurrentFrame"))
        Assert.Equal(5S, modFileFolderField_Formats.FolderNames(0).intPaddingLength)
        Assert.True(Part(Wizard, "optOcr_KeepImages").Checked)
        Assert.False(Part(Wizard, "optOcr_DontKeepImages").Checked)
        Assert.True(Part(Wizard, "optReexport_Pages").Checked)

        ' Frame 0: "New Definition" can't be removed; a saved one is, after asking.
        Messages.Clear()
        Definitions.SelectedIndex = Definitions.Items.Count - 1
        Answering(Sub(Dialog) Messages.Add(Answer(Dialog, DialogResult.OK)), Sub() Click(Wizard, "lnkDeleteExportDefinition"))
        Definitions.SelectedItem = Name
        Answering(Sub(Dialog) Messages.Add(Answer(Dialog, DialogResult.Yes)), Sub() Click(Wizard, "lnkDeleteExportDefinition"))
        Assert.Contains("You must select a saved export definition", Messages(0))
        Assert.Contains(Name, Messages(1))
        Assert.DoesNotContain(Name, Items(Definitions))
        Assert.DoesNotContain(Name, CType(Part(Wizard, "lstSaveDefinitionName"), ComboBox).Items.Cast(Of String))
        Assert.Empty(Directory.GetFiles(Path.Combine(Path.GetDirectoryName(GetType(frmWizard).Assembly.Location), "definitions"), Name & ".*"))
        Wizard.Close()
    End Sub


    <Fact>
    Public Sub FileAndFolderNamingPartsAreAddedMovedAndRemoved()
        Dim Wizard = Connected(ScanFileSourceTests.MakeArchive())
        GoTo_(Wizard, 4)
        Dim Parts = Part(Wizard, "lstImageNameParts")
        For Each Value In {"A", "B", "C"}
            Click(Wizard, "lnkAddImageNamePart")
            Part(Wizard, "optImageNamePart_Fixed").Checked = True
            Part(Wizard, "txtImageNamePart_FixedValue").Text = Value
            Click(Wizard, "lnkUpdateNamePart")
        Next
        ' The last part can't move down; the first one can.
        Parts.SelectedIndex = 2
        Click(Wizard, "lnkMoveImageNamePartDown")
        Parts.SelectedIndex = 0
        Click(Wizard, "lnkMoveImageNamePartDown")
        Assert.Equal({"Static: [B]", "Static: [A]", "Static: [C]"}, Items(Parts))
        ' Remove takes the selected part, and nothing when none is selected.
        Click(Wizard, "lnkRemoveImageNamePart")
        Parts.SelectedIndex = -1
        Click(Wizard, "lnkRemoveImageNamePart")
        Assert.Equal({"Static: [B]", "Static: [C]"}, Items(Parts))
        Assert.Equal({"B", "C"}, modFileFolderField_Formats.FileNames.Take(modFileFolderField_Formats.FileNames_Count).Select(Function(P) P.strValue))

        GoTo_(Wizard, 5)
        Dim Folders = Part(Wizard, "lstFolderNamingParts")
        For Each Value In {"X", "Y"}
            Click(Wizard, "lnkAddFolderNamingPart")
            Part(Wizard, "txtFolderNaming_CustomValue").Text = Value
            Click(Wizard, "lnkFolderNaming_UpdatePart")
        Next
        ' Number boxes cleared to type a new value read as 0.
        For Each Box In {"txtFolderNaming_PadNumber", "txtFolderNaming_LTrimValue", "txtFolderNaming_RtrimValue"}
            Part(Wizard, Box).Text = ""
        Next
        Folders.SelectedIndex = 1
        Click(Wizard, "lnkMoveFolderNamingPartDown")
        Assert.Equal({"Fixed Value: X", "Fixed Value: Y"}, Items(Folders))
        Folders.SelectedIndex = 0
        Click(Wizard, "lnkMoveFolderNamingPartDown")
        Assert.Equal({"Fixed Value: Y", "Fixed Value: X"}, Items(Folders))
        Click(Wizard, "lnkRemoveFolderNamingPart")
        Assert.Equal({"Fixed Value: Y"}, Items(Folders))

        ' Back on the first frame only Next leads on.
        Do
            Click(Wizard, "cmdBack")
        Loop Until CShort(Part(Wizard, "CurrentFrame")) = 0
        Assert.False(Part(Wizard, "btnFinish").Enabled)
        Wizard.Close()
    End Sub

    <Fact>
    Public Sub ExportFieldsTakeStaticValuesOrderAndFormats()
        Dim Wizard = Named(ScanFileSourceTests.MakeArchive())
        GoTo_(Wizard, 9)
        Dim Fields = CType(Part(Wizard, "lstExportFields"), CheckedListBox)
        Answering(Sub(Dialog)
                      Part(Dialog, "TextBox1").Text = "X"
                      Dialog.DialogResult = DialogResult.OK
                  End Sub, Sub() Click(Wizard, "lnkAddStaticField"))
        ' The static value moves up with its tick; Invoice moves down with its own.
        Click(Wizard, "lnkMoveExportField_Up")
        Fields.SelectedIndex = 0
        Click(Wizard, "lnkMoveExportField_Down")
        Assert.Equal({"Customer", "Invoice", "ScanDateTime", "User Name", Chr(250) & "StaticValue:5:X", "Modified Date"}, Fields.Items.Cast(Of String))
        Assert.Equal({"Invoice", Chr(250) & "StaticValue:5:X"}, Fields.CheckedItems.Cast(Of String))

        ' Each format option but "don't format" shows the format string; Apply keeps it for the field.
        Fields.SelectedIndex = 2
        For Each Choice In {"optFormatField_Number", "optFormatField_Text", "optFormatField_Date"}
            Part(Wizard, "optDontFormatField").Checked = True
            Assert.False(Part(Wizard, "pnlFieldFormatting").Visible)
            Part(Wizard, Choice).Checked = True
            Assert.True(Part(Wizard, "pnlFieldFormatting").Visible, Choice)
        Next
        Part(Wizard, "txtFieldFormatString").Text = "yyyy"
        Click(Wizard, "lnkSaveFieldFormatting")
        Dim Saved = CType(Part(Wizard, "colFieldFormatting"), Microsoft.VisualBasic.Collection)("ScanDateTime")
        Assert.Equal({"3", "yyyy"}, {CStr(Saved.intFormat), Saved.FormatString})
        Wizard.Close()
    End Sub

    ''' <summary>Links need an export with fields of its own: the microfilm export (KodakArchiveWriterExport) has three.</summary>
    <Fact>
    Public Sub FieldLinksAreAddedEditedAndRemoved()
        Dim Wizard = Named(ScanFileSourceTests.MakeArchive(), "BelmeTec - Kodak Archive Writer Interface")
        GoTo_(Wizard, 10)
        Dim Links = CType(Part(Wizard, "lstFieldLinks"), ListView)
        For Each Link In {"Invoice>Roll", "Customer>Frame", "{%NOW%}>Roll"}
            Click(Wizard, "cmdAddFieldLink")
            Part(Wizard, "lstFieldLinks_SourceFields").Text = Link.Split(">"c)(0)
            Part(Wizard, "lstFieldLinks_DestinationFields").Text = Link.Split(">"c)(1)
            Click(Wizard, "cmdApplyFieldLinkProperties")
        Next
        ' Removing the first link, then editing the last listed one, changes that one.
        Links.Items(0).Selected = True
        Answering(Sub(Dialog) Dialog.DialogResult = DialogResult.Yes, Sub() Click(Wizard, "cmdRemoveFieldLink"))
        Links.Items(1).Selected = True
        Part(Wizard, "txtFieldLinks_FormatString").Text = "MM/dd"
        Click(Wizard, "cmdApplyFieldLinkProperties")
        Assert.Equal({"Customer|Frame|", "{%NOW%}|Roll|MM/dd"}, Items(Links))
        ' Add starts an empty link even while another is selected.
        Links.Items(0).Selected = True
        Click(Wizard, "cmdAddFieldLink")
        Assert.Equal("", Part(Wizard, "txtFieldLinks_FormatString").Text)
        Part(Wizard, "lstFieldLinks_SourceFields").Text = "Invoice"
        Part(Wizard, "lstFieldLinks_DestinationFields").Text = "Frame"
        Click(Wizard, "cmdApplyFieldLinkProperties")
        Assert.Equal({"Customer|Frame|", "{%NOW%}|Roll|MM/dd", "Invoice|Frame|"}, Items(Links))
        Wizard.Close()
    End Sub

    <Fact>
    Public Sub SortFieldsAreAddedMovedAndRemoved()
        Dim Wizard = Named(ScanFileSourceTests.MakeArchive())
        GoTo_(Wizard, 11)
        ' ScanFile doesn't sort: the panel is shown as for a source with multi-field sorting.
        Part(Wizard, "pnlSorting").Visible = True
        Dim Sorts = CType(Part(Wizard, "lstSortFields"), ListView)
        For Each Sort In {"Invoice", "Customer"}
            Click(Wizard, "cmdAddSort")
            Part(Wizard, "txtSortFieldName").Text = Sort
            Part(Wizard, If(Sort = "Invoice", "optSortAscending", "optSortDescending")).Checked = True
            Click(Wizard, "cmdApplySortProperties")
        Next
        Sorts.Items(1).Selected = True
        Assert.True(Part(Wizard, "cmdMoveSortUp").Enabled)
        Assert.False(Part(Wizard, "cmdMoveSortDown").Enabled)
        Click(Wizard, "cmdMoveSortUp")
        Assert.Equal({"Customer|Descending", "Invoice|Ascending"}, Items(Sorts))
        Assert.True(Sorts.Items(0).Selected)
        Click(Wizard, "cmdMoveSortDown")
        Assert.Equal({"Invoice|Ascending", "Customer|Descending"}, Items(Sorts))
        Answering(Sub(Dialog) Dialog.DialogResult = DialogResult.Yes, Sub() Click(Wizard, "cmdRemoveSort"))
        Assert.Equal({"Invoice|Ascending"}, Items(Sorts))
        Wizard.Close()
    End Sub

    <Fact>
    Public Sub SearchGridTakesExactListAndRangeCriteria()
        Dim Root = ScanFileSourceTests.MakeArchive()
        Dim Wizard = Named(Root)
        GoTo_(Wizard, 11)
        Dim Grid = CType(Part(Wizard, "DataGridView1"), DataGridView)
        Assert.Equal({"Invoice", "Customer"}, Grid.Rows.Cast(Of DataGridViewRow).Select(Function(R) R.Cells(0).Value))
        Assert.False(Part(Wizard, "cmdSwitchToUniqueIDSearch").Enabled)
        Dim Messages As New List(Of String)
        Dim Count = Function() As String
                        Messages.Clear()
                        Answering(Sub(Dialog) Messages.Add(Answer(Dialog, DialogResult.OK)), Sub() Click(Wizard, "cmdGetResultCount"))
                        Return Messages.Single
                    End Function
        Grid.Rows(0).Cells(1).Value = "1001"
        Grid.CurrentCell = Grid.Rows(0).Cells(1)
        Grid.Rows(1).Cells(1).Value = ""
        Assert.Contains("There where 1 results", Count())

        ' The link offers the current field's search menu: a list, a range, its properties.
        Click(Wizard, "lnkRangeList_Search")
        Assert.True(Part(Wizard, "mnuSearch_List").Enabled)
        Part(Wizard, "mnuSearchPopup").Close()
        Answering(Sub(Dialog)
                      Dialog.Controls.OfType(Of TextBox).Single.Text = "1001, 1003"
                      Dialog.DialogResult = DialogResult.OK
                  End Sub, Sub() Click(Wizard, "mnuSearch_List"))
        Assert.Equal("List:1001" & Chr(166) & "1003", Grid.Rows(0).Cells(1).Value)
        Assert.Contains("There where 2 results", Count())
        Answering(Sub(Dialog)
                      Part(Dialog, "optBetween").Checked = True
                      Part(Dialog, "txtMin").Text = "1002"
                      Part(Dialog, "txtMax").Text = "1003"
                      Dialog.DialogResult = DialogResult.OK
                  End Sub, Sub() Click(Wizard, "mnuSearch_Range"))
        Assert.Equal("Range:1002" & Chr(166) & "1003", Grid.Rows(0).Cells(1).Value)
        Assert.Contains("There where 2 results", Count())
        Answering(Sub(Dialog)
                      Part(Dialog, "optLessThan").Checked = True
                      Part(Dialog, "txtMin").Text = "1002"
                      Dialog.DialogResult = DialogResult.OK
                  End Sub, Sub() Click(Wizard, "mnuSearch_Range"))
        Assert.Contains("There where 1 results", Count())
        Messages.Clear()
        Answering(Sub(Dialog) Messages.Add(Answer(Dialog, DialogResult.OK)), Sub() Click(Wizard, "mnuSearch_FieldProps"))
        Assert.Contains("Name: Invoice", Messages.Single)

        ' Preview lists the matching documents with their values and page counts.
        Click(Wizard, "lnkPreviewSearch")
        Dim Preview = Application.OpenForms.OfType(Of frmSearchResults).Single
        Dim Results = CType(Part(Preview, "ListView1"), ListView)
        Assert.Equal({"ID", "Invoice", "Customer", "ScanDateTime", "User Name", "Modified Date", "Pages"}, Results.Columns.Cast(Of ColumnHeader).Select(Function(C) C.Text))
        Assert.Equal({"0|1001|Smith|2"}, Items(Results).Select(Function(R) String.Join("|", R.Split("|"c).Take(3)) & "|" & R.Split("|"c).Last))
        Preview.Close()

        ' A mapped list file takes the grid's place until it is unmapped.
        Dim ListFile = Path.Combine(Root, "ids.txt")
        File.WriteAllLines(ListFile, {"1001", "1003"})
        Answering(Sub(Dialog)
                      Part(Dialog, "txtFilename").Text = ListFile
                      Part(Dialog, "txtFieldName").Text = "Invoice"
                      Dialog.DialogResult = DialogResult.OK
                  End Sub, Sub() Click(Wizard, "cmdMapListFile"))
        Assert.False(Grid.Enabled)
        Assert.Equal("Unmap list file", Part(Wizard, "cmdMapListFile").Text)
        Click(Wizard, "cmdMapListFile")
        Assert.True(Grid.Enabled)
        Wizard.Close()
    End Sub

    ''' <summary>
    ''' Frame 8: a conversion's properties open its converter's panel, whose Apply stores the
    ''' settings and closes it; the closed panel's Apply, pressed again, reaches the wizard no more.
    ''' </summary>
    <Fact>
    Public Sub ConverterPanelStoresItsSettingsAndClosesForGood()
        Dim Wizard = NewWizard()
        Dim Tree = CType(Part(Wizard, "tvConverters"), TreeView)
        Tree.SelectedNode = Tree.Nodes.Cast(Of TreeNode).Single(Function(N) N.Text = "BelmeTec - Text to Image Converter").Nodes(0)
        Click(Wizard, "cmdConverterProperties")
        Dim Container = CType(Part(Wizard, "pnlConversionOptionsContainer"), Control), Panel = Container.Controls(0)
        Click(Panel, "cmdSave")
        Assert.Empty(Container.Controls)
        Click(Panel, "cmdSave")
        Assert.Contains("DPI=200|", CStr(CType(Part(Wizard, "ConversionOptions"), Collection)("BELMETEC - TEXT TO IMAGE CONVERTER:TXT:TIF")))
        Assert.True(Tree.Enabled)
        Wizard.Close()
    End Sub

    <Fact>
    Public Sub PluginLogLinesGoIntoTheProgramLog()
        Dim LogPath = Path.Combine(Path.GetTempPath(), "log" & Guid.NewGuid.ToString("N") & ".txt")
        Dim LogField = GetType(clsStartup).GetField("_LogFilePath", BindingFlags.Static Or BindingFlags.NonPublic)
        Dim Before = LogField.GetValue(Nothing)
        Dim Wizard = Connected(ScanFileSourceTests.MakeArchive())
        Try
            LogField.SetValue(Nothing, LogPath)
            CType(Part(Wizard, "ExportControl"), MigrationMaster.ExportModel).NewMediaFolder(Path.GetTempPath(), 7)
            CType(Part(Wizard, "ImportControl"), MigrationMaster.SourceModel).SetFieldValue("Folder", "x")
        Finally
            LogField.SetValue(Nothing, Before)
            Wizard.Close()
        End Try
        Dim Log = File.ReadAllText(LogPath)
        Assert.Contains("New Media Folder Called. Media ID: 7", Log)
        Assert.Contains("ERROR: Failed to update field value for field 'Folder'", Log)
    End Sub

    ''' <summary>
    ''' Options menu on an export run: Debugging logs the run's file moves, Unit Timing logs their
    ''' timings at the end, the refresh speed sets the status timer, the small status window takes
    ''' the wizard's place while it runs and Restore brings the wizard back; Log Error Messages
    ''' turns the exceptions file on and off.
    ''' </summary>
    <Fact>
    Public Sub OptionsMenuSetsTheRunsLoggingTimingAndStatusWindow()
        Dim Root = ScanFileSourceTests.MakeArchive()
        Dim LogPath = Path.Combine(Root, "run.txt")
        Dim Startup = Function(Name As String) GetType(clsStartup).GetField(Name, BindingFlags.Static Or BindingFlags.NonPublic)
        Dim Before = Startup("_LogFilePath").GetValue(Nothing)
        Dim Exceptions = Path.Combine(Path.GetDirectoryName(GetType(frmWizard).Assembly.Location), "Exceptions-" & Startup("ProcessID").GetValue(Nothing).ToString & ".txt")
        Dim Messages As New List(Of String)
        Dim Wizard = Named(Root)
        Dim Small As frmSmallStatus = Nothing
        Try
            Startup("_LogFilePath").SetValue(Nothing, LogPath)
            Startup("MasterForm").SetValue(Nothing, Wizard)
            Click(Wizard, "SlowToolStripMenuItem")
            Assert.Equal(5000, CType(Part(Wizard, "Timer2"), Timer).Interval)
            Click(Wizard, "QuickToolStripMenuItem")
            Assert.Equal(500, CType(Part(Wizard, "Timer2"), Timer).Interval)
            Click(Wizard, "DebuggingToolStripMenuItem")
            Click(Wizard, "mnuUnitTiming")
            Part(Wizard, "txtOutputFolder").Text = Path.Combine(Root, "Out")
            GoTo_(Wizard, 11)
            CType(Part(Wizard, "DataGridView1"), DataGridView).Rows(0).Cells(1).Value = "1001"
            GoTo_(Wizard, 12)
            Answering(Sub(Dialog) Messages.Add(Answer(Dialog, DialogResult.OK)),
                      Sub()
                          Click(Wizard, "btnFinish")
                          Click(Wizard, "mnuSmallWindow")
                          Small = CType(Part(Wizard, "frmSmallWindow"), frmSmallStatus)
                          Assert.True(Small.Visible)
                          Assert.False(Wizard.Visible)
                          Dim Limit = Date.Now.AddSeconds(60)
                          Do Until Part(Wizard, "btnFinish").Text = "Start Export" OrElse Date.Now > Limit
                              Application.DoEvents()
                          Loop
                      End Sub)
            Assert.Equal({"Export has finished."}, Messages)
            Assert.NotNull(CType(Part(Small, "PictureBox1"), PictureBox).Image)
            Click(Small, "Button2")
            Assert.True(Wizard.Visible)
            Assert.False(Small.Visible)

            Dim Length = Function() If(File.Exists(Exceptions), New FileInfo(Exceptions).Length, 0L)
            Dim Start = Length()
            Dim LogException = GetType(frmWizard).GetMethod("LogException", BindingFlags.Instance Or BindingFlags.NonPublic)
            Click(Wizard, "LogErrorMessagesToolStripMenuItem")
            LogException.Invoke(Wizard, {"Test", "not written"})
            Assert.Equal(Start, Length())
            Click(Wizard, "LogErrorMessagesToolStripMenuItem")
            LogException.Invoke(Wizard, {"Test", "written"})
            Assert.True(Length() > Start)
        Finally
            Click(Wizard, "StandardToolStripMenuItem")
            Startup("_LogFilePath").SetValue(Nothing, Before)
            Startup("MasterForm").SetValue(Nothing, Nothing)
            Wizard.Close()
        End Try
        Dim Log = File.ReadAllText(LogPath)
        Assert.Contains("SafeRename called.", Log)
        Assert.Matches("Unit timing: renamefile x2, min [0-9:.]+, max [0-9:.]+, average [0-9:.]+, total [0-9:.]+", Log)
    End Sub

    ''' <summary>
    ''' Help menu: this run's and the last run's logs are found under this process's number, and
    ''' Licensing, About and Contents open the licence dialog, the splash (closed by a click) and
    ''' the help file.
    ''' </summary>
    <Fact>
    Public Sub HelpMenuOpensTheLogsLicensingAboutAndHelp()
        Dim Folder = Path.GetDirectoryName(GetType(frmWizard).Assembly.Location)
        Dim Number = GetType(clsStartup).GetField("ProcessID", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing).ToString
        Dim Logs = {"ThisRun-", "LastRun-"}.Select(Function(N) Path.Combine(Folder, N & Number & ".txt")).Where(Function(F) Not File.Exists(F)).ToList
        Dim Licence = GetType(clsStartup).GetField("_LicenseControl", BindingFlags.Static Or BindingFlags.NonPublic)
        Dim Product = "TEST_" & Guid.NewGuid.ToString("N")
        Dim Messages As New List(Of String)
        Logs.ForEach(Sub(F) File.WriteAllText(F, "log"))
        Dim Wizard = NewWizard()
        Try
            Licence.SetValue(Nothing, New BelmeTecLicensing.LicensingClient(Product, 30, False))
            Answering(Sub(Dialog)
                          If Dialog.Name = "frmSplash" Then
                              Messages.Add("About " & Dialog.FormBorderStyle.ToString)
                              GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Dialog, {EventArgs.Empty})
                              If Dialog.Visible Then Messages.Add("not closed by a click") : Dialog.Close()
                          ElseIf Dialog.Name = "frmLicense" Then
                              Messages.Add("Licence " & Dialog.Controls("txtMachineID").Text.Length.ToString)
                              Dialog.Close()
                          Else
                              Messages.Add(Answer(Dialog, DialogResult.OK))
                          End If
                      End Sub,
                      Sub()
                          For Each Item In {"ToolStripMenuItem5", "ToolStripMenuItem2", "ToolStripMenuItem3", "AboutToolStripMenuItem", "ToolStripMenuItem6"}
                              Click(Wizard, Item)
                          Next
                      End Sub)
        Finally
            Logs.ForEach(Sub(F) File.Delete(F))
            CType(Licence.GetValue(Nothing), IDisposable).Dispose()
            Licence.SetValue(Nothing, Nothing)
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\BelmeTec\Licensing\" & Product, False)
            Wizard.Close()
        End Try
        ' A log found is handed to the program the system gives .txt files (here Mono reports none).
        Assert.Equal(5, Messages.Count)
        Assert.All(Messages.Take(2), Sub(M) Assert.DoesNotContain("does not currently exist", M))
        Assert.Matches("^Licence [1-9]", Messages(2))
        Assert.Equal("About FixedDialog", Messages(3))
        Assert.Contains("Migration Master Premium.chm]. Description: File not found.", Messages(4))
    End Sub

End Class
