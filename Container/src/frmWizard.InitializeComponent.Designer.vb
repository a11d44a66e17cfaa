Partial Class frmWizard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWizard))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmdBack = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnFinish = New System.Windows.Forms.Button()
        Me.mnuSearchPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSearch_List = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearch_Range = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSearch_FieldProps = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel()
        Me.pnlFolderCreation = New System.Windows.Forms.Panel()
        Me.cmdBrowse_PrimaryExportFolder = New System.Windows.Forms.Button()
        Me.txtOutputFolder = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lstFolderNamingParts = New System.Windows.Forms.ListBox()
        Me.lnkMoveFolderNamingPartDown = New System.Windows.Forms.LinkLabel()
        Me.lnkMoveFolderNamingPartUp = New System.Windows.Forms.LinkLabel()
        Me.lnkRemoveFolderNamingPart = New System.Windows.Forms.LinkLabel()
        Me.lnkAddFolderNamingPart = New System.Windows.Forms.LinkLabel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.boxMediaFolders = New System.Windows.Forms.GroupBox()
        Me.txtMediaFolderSize = New System.Windows.Forms.NumericUpDown()
        Me.lblMediaFolderSize = New System.Windows.Forms.Label()
        Me.optCreateMediaFolders = New System.Windows.Forms.RadioButton()
        Me.optDontCreateMediaFolders = New System.Windows.Forms.RadioButton()
        Me.pnlFolderPart_Options = New System.Windows.Forms.GroupBox()
        Me.lstFolderNaming_Field = New System.Windows.Forms.ComboBox()
        Me.optFolderNaming_Field = New System.Windows.Forms.RadioButton()
        Me.optFolderNaming_RecNumber = New System.Windows.Forms.RadioButton()
        Me.lnkFolderNaming_UpdatePart = New System.Windows.Forms.LinkLabel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdHelp_FolderNamingFormatString = New System.Windows.Forms.Button()
        Me.cmdTestFormatString_FolderNaming = New System.Windows.Forms.Button()
        Me.txtFormatString_FolderPart = New System.Windows.Forms.TextBox()
        Me.txtFolderNaming_LTrimValue = New System.Windows.Forms.NumericUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtFolderNaming_RtrimValue = New System.Windows.Forms.NumericUpDown()
        Me.lblFolderNaming_LTrim = New System.Windows.Forms.Label()
        Me.optFolderNaming_LTrim = New System.Windows.Forms.CheckBox()
        Me.lblFolderNaming_RTrim = New System.Windows.Forms.Label()
        Me.optFolderNaming_RTrim = New System.Windows.Forms.CheckBox()
        Me.optFolderNaming_Pad = New System.Windows.Forms.CheckBox()
        Me.pnlFolderNaming_Pad = New System.Windows.Forms.GroupBox()
        Me.txtFolderNaming_PadNumber = New System.Windows.Forms.NumericUpDown()
        Me.txtFolderNaming_PadChar = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.optFolderNaming_FormatExtension = New System.Windows.Forms.RadioButton()
        Me.txtFolderNaming_CustomValue = New System.Windows.Forms.TextBox()
        Me.optFolderNaming_Custom = New System.Windows.Forms.RadioButton()
        Me.optFolderNaming_NumberPages = New System.Windows.Forms.RadioButton()
        Me.optFolderNaming_PageNumber = New System.Windows.Forms.RadioButton()
        Me.optFolderNaming_Sequential = New System.Windows.Forms.RadioButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.pnlImageFileNaming = New System.Windows.Forms.Panel()
        Me.txtInvalidFilenameChar = New System.Windows.Forms.ComboBox()
        Me.optReplaceInvalidChars = New System.Windows.Forms.RadioButton()
        Me.optRemoveInvalidChars = New System.Windows.Forms.RadioButton()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.lstImageNameParts = New System.Windows.Forms.ListBox()
        Me.lnkMoveImageNamePartDown = New System.Windows.Forms.LinkLabel()
        Me.lnkMoveImageNamePartUp = New System.Windows.Forms.LinkLabel()
        Me.lnkRemoveImageNamePart = New System.Windows.Forms.LinkLabel()
        Me.lnkAddImageNamePart = New System.Windows.Forms.LinkLabel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.boxImageNamePartProperties = New System.Windows.Forms.GroupBox()
        Me.optImageNamePart_DuplicateCount = New System.Windows.Forms.RadioButton()
        Me.lstImageNamePart_Field = New System.Windows.Forms.ComboBox()
        Me.optImageNamePart_RecNumber = New System.Windows.Forms.RadioButton()
        Me.lnkUpdateNamePart = New System.Windows.Forms.LinkLabel()
        Me.boxImageNamePartFormat = New System.Windows.Forms.GroupBox()
        Me.txtImageNamePartLTrim = New System.Windows.Forms.NumericUpDown()
        Me.txtImageNamePartRTrim = New System.Windows.Forms.NumericUpDown()
        Me.cmdHelp_FilenameFormatString = New System.Windows.Forms.Button()
        Me.cmdPreviewFilenameFormatString = New System.Windows.Forms.Button()
        Me.txtFormatString_FilenamePart = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.optImageNamePartLTrim = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.optImageNamePartRTrim = New System.Windows.Forms.CheckBox()
        Me.optImageNamePart_Format_Pad = New System.Windows.Forms.CheckBox()
        Me.boxImageNamePartPad = New System.Windows.Forms.GroupBox()
        Me.txtImageNamePartPadWidth = New System.Windows.Forms.NumericUpDown()
        Me.txtImageNamePartPadChar = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.optImageNamePart_FormatExtension = New System.Windows.Forms.RadioButton()
        Me.txtImageNamePart_FixedValue = New System.Windows.Forms.TextBox()
        Me.optImageNamePart_Fixed = New System.Windows.Forms.RadioButton()
        Me.optImageNamePart_Field = New System.Windows.Forms.RadioButton()
        Me.optImageNamePart_PageCount = New System.Windows.Forms.RadioButton()
        Me.optImageNamePart_PageNumber = New System.Windows.Forms.RadioButton()
        Me.optImageNamePart_Sequential = New System.Windows.Forms.RadioButton()
        Me.pnlFieldFormating = New System.Windows.Forms.Panel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lnkAddStaticField = New System.Windows.Forms.LinkLabel()
        Me.lnkMoveExportField_Down = New System.Windows.Forms.LinkLabel()
        Me.lnkMoveExportField_Up = New System.Windows.Forms.LinkLabel()
        Me.lstExportFields = New System.Windows.Forms.CheckedListBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.boxFieldFormat = New System.Windows.Forms.GroupBox()
        Me.optFormatField_Date = New System.Windows.Forms.RadioButton()
        Me.optFormatField_Text = New System.Windows.Forms.RadioButton()
        Me.lnkSaveFieldFormatting = New System.Windows.Forms.LinkLabel()
        Me.pnlFieldFormatting = New System.Windows.Forms.Panel()
        Me.cmdTestIndexFormatting = New System.Windows.Forms.Button()
        Me.cmdHelpWithFormatting = New System.Windows.Forms.Button()
        Me.txtFieldFormatString = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.optFormatField_Number = New System.Windows.Forms.RadioButton()
        Me.optDontFormatField = New System.Windows.Forms.RadioButton()
        Me.pnlFieldTrimming = New System.Windows.Forms.Panel()
        Me.pnlIndexTrimCharacter = New System.Windows.Forms.Panel()
        Me.optIncludeTrimCharacter = New System.Windows.Forms.CheckBox()
        Me.txtIndexTrimCharacter = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.optTrimRightOfCharacter = New System.Windows.Forms.RadioButton()
        Me.optTrimLeftOfCharacter = New System.Windows.Forms.RadioButton()
        Me.pnlFieldTrim = New System.Windows.Forms.Panel()
        Me.txtFieldTrim = New System.Windows.Forms.NumericUpDown()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.pnlFieldTrimming_Middle = New System.Windows.Forms.Panel()
        Me.txtMiddleTrim_NumChars = New System.Windows.Forms.NumericUpDown()
        Me.txtMiddleTrim_StartPos = New System.Windows.Forms.NumericUpDown()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.optMiddleTrimField = New System.Windows.Forms.RadioButton()
        Me.optLeftTrimField = New System.Windows.Forms.RadioButton()
        Me.optRightTrimField = New System.Windows.Forms.RadioButton()
        Me.optDontTrimField = New System.Windows.Forms.RadioButton()
        Me.pnlImageEnhancements = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lstEnhancementRules = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lnkAddRule = New System.Windows.Forms.LinkLabel()
        Me.lnkDeleteRule = New System.Windows.Forms.LinkLabel()
        Me.lnkModifyRule = New System.Windows.Forms.LinkLabel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.pnlOcrCreation = New System.Windows.Forms.Panel()
        Me.optHandleUnknownTypesAsText = New System.Windows.Forms.CheckBox()
        Me.optConvertNonImageFiles = New System.Windows.Forms.CheckBox()
        Me.pnlConvertDocsToTiff = New System.Windows.Forms.GroupBox()
        Me.txtPeerNetINIFilename = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.optNonImagePrinting_AllowColor = New System.Windows.Forms.CheckBox()
        Me.optExportImageFormatOfFiles = New System.Windows.Forms.CheckBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txtTiffPrinter_PageHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtTiffPrinter_PageWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtTiffPrinter = New System.Windows.Forms.ComboBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.optCreateOCR = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.boxOcrProperties = New System.Windows.Forms.GroupBox()
        Me.txtOcrExtension = New System.Windows.Forms.TextBox()
        Me.optOnlyReleaseOcrVersion = New System.Windows.Forms.CheckBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtOcr_OutputFormat = New System.Windows.Forms.ComboBox()
        Me.txtOcr_SourceFormat = New System.Windows.Forms.ComboBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtOcr_Language = New System.Windows.Forms.ComboBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.optOcr_DontKeepImages = New System.Windows.Forms.RadioButton()
        Me.optOcr_KeepImages = New System.Windows.Forms.RadioButton()
        Me.pnlSelectExportType = New System.Windows.Forms.Panel()
        Me.frmIndexExportSettings = New System.Windows.Forms.Panel()
        Me.lstExportModel = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.pnlSaveSettings = New System.Windows.Forms.Panel()
        Me.optContinueOnErrors = New System.Windows.Forms.CheckBox()
        Me.optSkipSinglePageDocuments = New System.Windows.Forms.CheckBox()
        Me.optCheckForDuplicateDocIds = New System.Windows.Forms.CheckBox()
        Me.pnlHistory = New System.Windows.Forms.GroupBox()
        Me.txtHistoryName = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.pnlReexport = New System.Windows.Forms.Panel()
        Me.optReexport_Pages = New System.Windows.Forms.CheckBox()
        Me.optReexport_Indexes = New System.Windows.Forms.CheckBox()
        Me.optReexport_Versions = New System.Windows.Forms.CheckBox()
        Me.optReexport_Any = New System.Windows.Forms.RadioButton()
        Me.optReexport_None = New System.Windows.Forms.RadioButton()
        Me.optReexport_Modified = New System.Windows.Forms.RadioButton()
        Me.optStoreHistory = New System.Windows.Forms.CheckBox()
        Me.optExportEachIndexSeperatly = New System.Windows.Forms.CheckBox()
        Me.optExportEachVersionSeperate = New System.Windows.Forms.CheckBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.btnSaveDefinition = New System.Windows.Forms.Button()
        Me.lstSaveDefinitionName = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.pnlSelectStoredSettings = New System.Windows.Forms.Panel()
        Me.lnkDeleteExportDefinition = New System.Windows.Forms.LinkLabel()
        Me.lstExportDefinitions = New System.Windows.Forms.ListBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.pnlSearchCriteria = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.cmdSwitchToUniqueIDSearch = New System.Windows.Forms.LinkLabel()
        Me.cmdMapListFile = New System.Windows.Forms.LinkLabel()
        Me.cmdGetResultCount = New System.Windows.Forms.LinkLabel()
        Me.lnkRangeList_Search = New System.Windows.Forms.LinkLabel()
        Me.pnlSearchFields = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.lnkPreviewSearch = New System.Windows.Forms.LinkLabel()
        Me.pnlSorting = New System.Windows.Forms.GroupBox()
        Me.cmdMoveSortDown = New System.Windows.Forms.Button()
        Me.cmdMoveSortUp = New System.Windows.Forms.Button()
        Me.cmdRemoveSort = New System.Windows.Forms.Button()
        Me.cmdAddSort = New System.Windows.Forms.Button()
        Me.lstSortFields = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlSortProperties = New System.Windows.Forms.GroupBox()
        Me.cmdApplySortProperties = New System.Windows.Forms.LinkLabel()
        Me.optSortDescending = New System.Windows.Forms.RadioButton()
        Me.optSortAscending = New System.Windows.Forms.RadioButton()
        Me.txtSortFieldName = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.optApplySingleSort = New System.Windows.Forms.CheckBox()
        Me.pnlSelectImportSource = New System.Windows.Forms.Panel()
        Me.frmSystemConnection = New System.Windows.Forms.Panel()
        Me.lstSourceSystem = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.pnlFieldLinks = New System.Windows.Forms.Panel()
        Me.cmdAddFieldLink = New System.Windows.Forms.Button()
        Me.cmdRemoveFieldLink = New System.Windows.Forms.Button()
        Me.lstFieldLinks = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pnlFieldLinkProps = New System.Windows.Forms.GroupBox()
        Me.cmdCancelFieldLink = New System.Windows.Forms.Button()
        Me.cmdApplyFieldLinkProperties = New System.Windows.Forms.Button()
        Me.txtFieldLinks_FormatString = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lstFieldLinks_DestinationFields = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.lstFieldLinks_SourceFields = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.pnlStatus = New System.Windows.Forms.Panel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.GoBackToSearchAfterExportCompletesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErrorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StandardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebuggingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.LogErrorMessagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnitTiming = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuickToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SlowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSmallWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpeionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManageHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetHistoryConnectionStringToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlConverters = New System.Windows.Forms.Panel()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optSkipConverterOnImageFiles = New System.Windows.Forms.CheckBox()
        Me.cmdConverterProperties = New System.Windows.Forms.Button()
        Me.tvConverters = New System.Windows.Forms.TreeView()
        Me.pnlConversionOptions = New System.Windows.Forms.GroupBox()
        Me.pnlConversionOptionsContainer = New System.Windows.Forms.Panel()
        Me.pnlConverterDetails = New System.Windows.Forms.GroupBox()
        Me.lstConverterOutputFormats = New System.Windows.Forms.ListBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.lstConvertSourceFormats = New System.Windows.Forms.ListBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.txtConverterVersion = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.txtConverterName = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.pnlUniqueDocIDList = New System.Windows.Forms.Panel()
        Me.cmdSwitchToIndexSearching = New System.Windows.Forms.LinkLabel()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.lstUniqueDocIDsToProcess = New MigrationMaster.SmartListbox()
        Me.ExportStatus1 = New ExportStatus()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.mnuSearchPopup.SuspendLayout()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFolderCreation.SuspendLayout()
        Me.boxMediaFolders.SuspendLayout()
        CType(Me.txtMediaFolderSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFolderPart_Options.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.txtFolderNaming_LTrimValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFolderNaming_RtrimValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFolderNaming_Pad.SuspendLayout()
        CType(Me.txtFolderNaming_PadNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlImageFileNaming.SuspendLayout()
        Me.boxImageNamePartProperties.SuspendLayout()
        Me.boxImageNamePartFormat.SuspendLayout()
        CType(Me.txtImageNamePartLTrim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtImageNamePartRTrim, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.boxImageNamePartPad.SuspendLayout()
        CType(Me.txtImageNamePartPadWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFieldFormating.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.boxFieldFormat.SuspendLayout()
        Me.pnlFieldFormatting.SuspendLayout()
        Me.pnlFieldTrimming.SuspendLayout()
        Me.pnlIndexTrimCharacter.SuspendLayout()
        Me.pnlFieldTrim.SuspendLayout()
        CType(Me.txtFieldTrim, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFieldTrimming_Middle.SuspendLayout()
        CType(Me.txtMiddleTrim_NumChars, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMiddleTrim_StartPos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlImageEnhancements.SuspendLayout()
        Me.pnlOcrCreation.SuspendLayout()
        Me.pnlConvertDocsToTiff.SuspendLayout()
        CType(Me.txtTiffPrinter_PageHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTiffPrinter_PageWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.boxOcrProperties.SuspendLayout()
        Me.pnlSelectExportType.SuspendLayout()
        Me.pnlSaveSettings.SuspendLayout()
        Me.pnlHistory.SuspendLayout()
        Me.pnlReexport.SuspendLayout()
        Me.pnlSelectStoredSettings.SuspendLayout()
        Me.pnlSearchCriteria.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.pnlSearchFields.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSorting.SuspendLayout()
        Me.pnlSortProperties.SuspendLayout()
        Me.pnlSelectImportSource.SuspendLayout()
        Me.pnlFieldLinks.SuspendLayout()
        Me.pnlFieldLinkProps.SuspendLayout()
        Me.pnlStatus.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.pnlConverters.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlConversionOptions.SuspendLayout()
        Me.pnlConverterDetails.SuspendLayout()
        Me.pnlUniqueDocIDList.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdBack
        '
        Me.cmdBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdBack.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBack.Location = New System.Drawing.Point(21, 668)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(208, 45)
        Me.cmdBack.TabIndex = 3
        Me.cmdBack.Text = "Back"
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNext.Location = New System.Drawing.Point(416, 668)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(208, 45)
        Me.btnNext.TabIndex = 4
        Me.btnNext.Text = "Next"
        '
        'btnFinish
        '
        Me.btnFinish.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFinish.Enabled = False
        Me.btnFinish.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnFinish.Location = New System.Drawing.Point(696, 668)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(248, 45)
        Me.btnFinish.TabIndex = 5
        Me.btnFinish.Text = "Start Export"
        '
        'mnuSearchPopup
        '
        Me.mnuSearchPopup.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.mnuSearchPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSearch_List, Me.mnuSearch_Range, Me.MenuItem2, Me.mnuSearch_FieldProps, Me.ToolStripMenuItem8, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem})
        Me.mnuSearchPopup.Name = "mnuSearchPopup"
        Me.mnuSearchPopup.Size = New System.Drawing.Size(256, 232)
        '
        'mnuSearch_List
        '
        Me.mnuSearch_List.MergeIndex = 0
        Me.mnuSearch_List.Name = "mnuSearch_List"
        Me.mnuSearch_List.Size = New System.Drawing.Size(255, 36)
        Me.mnuSearch_List.Text = "&List Search"
        '
        'mnuSearch_Range
        '
        Me.mnuSearch_Range.MergeIndex = 1
        Me.mnuSearch_Range.Name = "mnuSearch_Range"
        Me.mnuSearch_Range.Size = New System.Drawing.Size(255, 36)
        Me.mnuSearch_Range.Text = "&Range Search"
        '
        'MenuItem2
        '
        Me.MenuItem2.MergeIndex = 2
        Me.MenuItem2.Name = "MenuItem2"
        Me.MenuItem2.Size = New System.Drawing.Size(252, 6)
        '
        'mnuSearch_FieldProps
        '
        Me.mnuSearch_FieldProps.MergeIndex = 3
        Me.mnuSearch_FieldProps.Name = "mnuSearch_FieldProps"
        Me.mnuSearch_FieldProps.Size = New System.Drawing.Size(255, 36)
        Me.mnuSearch_FieldProps.Text = "Field Properties"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(252, 6)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(255, 36)
        Me.CutToolStripMenuItem.Text = "&Cut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(255, 36)
        Me.CopyToolStripMenuItem.Text = "C&opy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(255, 36)
        Me.PasteToolStripMenuItem.Text = "&Paste"
        '
        'StatusBar1
        '
        Me.StatusBar1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.StatusBar1.Location = New System.Drawing.Point(0, 722)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpStatus})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(1294, 41)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 14
        Me.StatusBar1.Text = "StatusBar1"
        '
        'sbpStatus
        '
        Me.sbpStatus.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpStatus.Name = "sbpStatus"
        Me.sbpStatus.Text = "Not Active"
        Me.sbpStatus.Width = 1294
        '
        'pnlFolderCreation
        '
        Me.pnlFolderCreation.Controls.Add(Me.cmdBrowse_PrimaryExportFolder)
        Me.pnlFolderCreation.Controls.Add(Me.txtOutputFolder)
        Me.pnlFolderCreation.Controls.Add(Me.Label3)
        Me.pnlFolderCreation.Controls.Add(Me.lstFolderNamingParts)
        Me.pnlFolderCreation.Controls.Add(Me.lnkMoveFolderNamingPartDown)
        Me.pnlFolderCreation.Controls.Add(Me.lnkMoveFolderNamingPartUp)
        Me.pnlFolderCreation.Controls.Add(Me.lnkRemoveFolderNamingPart)
        Me.pnlFolderCreation.Controls.Add(Me.lnkAddFolderNamingPart)
        Me.pnlFolderCreation.Controls.Add(Me.Label21)
        Me.pnlFolderCreation.Controls.Add(Me.boxMediaFolders)
        Me.pnlFolderCreation.Controls.Add(Me.pnlFolderPart_Options)
        Me.pnlFolderCreation.Controls.Add(Me.Label15)
        Me.pnlFolderCreation.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pnlFolderCreation.Location = New System.Drawing.Point(0, 50)
        Me.pnlFolderCreation.Name = "pnlFolderCreation"
        Me.pnlFolderCreation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlFolderCreation.Size = New System.Drawing.Size(1284, 600)
        Me.pnlFolderCreation.TabIndex = 0
        Me.pnlFolderCreation.Visible = False
        '
        'cmdBrowse_PrimaryExportFolder
        '
        Me.cmdBrowse_PrimaryExportFolder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowse_PrimaryExportFolder.Location = New System.Drawing.Point(1208, 44)
        Me.cmdBrowse_PrimaryExportFolder.Name = "cmdBrowse_PrimaryExportFolder"
        Me.cmdBrowse_PrimaryExportFolder.Size = New System.Drawing.Size(56, 37)
        Me.cmdBrowse_PrimaryExportFolder.TabIndex = 18
        Me.cmdBrowse_PrimaryExportFolder.Text = "..."
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtOutputFolder.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
        Me.txtOutputFolder.Location = New System.Drawing.Point(194, 44)
        Me.txtOutputFolder.MaxLength = 250
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(1012, 31)
        Me.txtOutputFolder.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(16, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(178, 29)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Output Folder:"
        '
        'lstFolderNamingParts
        '
        Me.lstFolderNamingParts.ItemHeight = 25
        Me.lstFolderNamingParts.Location = New System.Drawing.Point(16, 236)
        Me.lstFolderNamingParts.Name = "lstFolderNamingParts"
        Me.lstFolderNamingParts.Size = New System.Drawing.Size(608, 279)
        Me.lstFolderNamingParts.TabIndex = 15
        '
        'lnkMoveFolderNamingPartDown
        '
        Me.lnkMoveFolderNamingPartDown.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkMoveFolderNamingPartDown.LinkArea = New System.Windows.Forms.LinkArea(0, 9)
        Me.lnkMoveFolderNamingPartDown.Location = New System.Drawing.Point(134, 548)
        Me.lnkMoveFolderNamingPartDown.Name = "lnkMoveFolderNamingPartDown"
        Me.lnkMoveFolderNamingPartDown.Size = New System.Drawing.Size(136, 30)
        Me.lnkMoveFolderNamingPartDown.TabIndex = 13
        Me.lnkMoveFolderNamingPartDown.TabStop = True
        Me.lnkMoveFolderNamingPartDown.Text = "Move Down"
        '
        'lnkMoveFolderNamingPartUp
        '
        Me.lnkMoveFolderNamingPartUp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkMoveFolderNamingPartUp.LinkArea = New System.Windows.Forms.LinkArea(0, 8)
        Me.lnkMoveFolderNamingPartUp.Location = New System.Drawing.Point(14, 548)
        Me.lnkMoveFolderNamingPartUp.Name = "lnkMoveFolderNamingPartUp"
        Me.lnkMoveFolderNamingPartUp.Size = New System.Drawing.Size(120, 30)
        Me.lnkMoveFolderNamingPartUp.TabIndex = 12
        Me.lnkMoveFolderNamingPartUp.TabStop = True
        Me.lnkMoveFolderNamingPartUp.Text = "Move Up"
        Me.lnkMoveFolderNamingPartUp.UseCompatibleTextRendering = True
        '
        'lnkRemoveFolderNamingPart
        '
        Me.lnkRemoveFolderNamingPart.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkRemoveFolderNamingPart.LinkArea = New System.Windows.Forms.LinkArea(0, 11)
        Me.lnkRemoveFolderNamingPart.Location = New System.Drawing.Point(302, 548)
        Me.lnkRemoveFolderNamingPart.Name = "lnkRemoveFolderNamingPart"
        Me.lnkRemoveFolderNamingPart.Size = New System.Drawing.Size(168, 30)
        Me.lnkRemoveFolderNamingPart.TabIndex = 11
        Me.lnkRemoveFolderNamingPart.TabStop = True
        Me.lnkRemoveFolderNamingPart.Text = "Remove Part"
        '
        'lnkAddFolderNamingPart
        '
        Me.lnkAddFolderNamingPart.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkAddFolderNamingPart.LinkArea = New System.Windows.Forms.LinkArea(0, 8)
        Me.lnkAddFolderNamingPart.Location = New System.Drawing.Point(494, 548)
        Me.lnkAddFolderNamingPart.Name = "lnkAddFolderNamingPart"
        Me.lnkAddFolderNamingPart.Size = New System.Drawing.Size(120, 30)
        Me.lnkAddFolderNamingPart.TabIndex = 10
        Me.lnkAddFolderNamingPart.TabStop = True
        Me.lnkAddFolderNamingPart.Text = "Add Part"
        '
        'Label21
        '
        Me.Label21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label21.Location = New System.Drawing.Point(16, 207)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(272, 29)
        Me.Label21.TabIndex = 9
        Me.Label21.Text = "Folder Naming Scheme:"
        '
        'boxMediaFolders
        '
        Me.boxMediaFolders.Controls.Add(Me.txtMediaFolderSize)
        Me.boxMediaFolders.Controls.Add(Me.lblMediaFolderSize)
        Me.boxMediaFolders.Controls.Add(Me.optCreateMediaFolders)
        Me.boxMediaFolders.Controls.Add(Me.optDontCreateMediaFolders)
        Me.boxMediaFolders.Location = New System.Drawing.Point(16, 89)
        Me.boxMediaFolders.Name = "boxMediaFolders"
        Me.boxMediaFolders.Size = New System.Drawing.Size(608, 103)
        Me.boxMediaFolders.TabIndex = 1
        Me.boxMediaFolders.TabStop = False
        Me.boxMediaFolders.Text = "Media Folders:"
        '
        'txtMediaFolderSize
        '
        Me.txtMediaFolderSize.Location = New System.Drawing.Point(328, 52)
        Me.txtMediaFolderSize.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.txtMediaFolderSize.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.txtMediaFolderSize.Name = "txtMediaFolderSize"
        Me.txtMediaFolderSize.Size = New System.Drawing.Size(136, 31)
        Me.txtMediaFolderSize.TabIndex = 3
        Me.txtMediaFolderSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMediaFolderSize.Value = New Decimal(New Integer() {640, 0, 0, 0})
        Me.txtMediaFolderSize.Visible = False
        '
        'lblMediaFolderSize
        '
        Me.lblMediaFolderSize.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMediaFolderSize.Location = New System.Drawing.Point(472, 59)
        Me.lblMediaFolderSize.Name = "lblMediaFolderSize"
        Me.lblMediaFolderSize.Size = New System.Drawing.Size(120, 30)
        Me.lblMediaFolderSize.TabIndex = 2
        Me.lblMediaFolderSize.Text = "MBytes"
        Me.lblMediaFolderSize.Visible = False
        '
        'optCreateMediaFolders
        '
        Me.optCreateMediaFolders.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optCreateMediaFolders.Location = New System.Drawing.Point(16, 59)
        Me.optCreateMediaFolders.Name = "optCreateMediaFolders"
        Me.optCreateMediaFolders.Size = New System.Drawing.Size(264, 30)
        Me.optCreateMediaFolders.TabIndex = 1
        Me.optCreateMediaFolders.Text = "Create Media Folders"
        '
        'optDontCreateMediaFolders
        '
        Me.optDontCreateMediaFolders.Checked = True
        Me.optDontCreateMediaFolders.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optDontCreateMediaFolders.Location = New System.Drawing.Point(16, 30)
        Me.optDontCreateMediaFolders.Name = "optDontCreateMediaFolders"
        Me.optDontCreateMediaFolders.Size = New System.Drawing.Size(336, 29)
        Me.optDontCreateMediaFolders.TabIndex = 0
        Me.optDontCreateMediaFolders.TabStop = True
        Me.optDontCreateMediaFolders.Text = "Don't Create Media Folders"
        '
        'pnlFolderPart_Options
        '
        Me.pnlFolderPart_Options.Controls.Add(Me.lstFolderNaming_Field)
        Me.pnlFolderPart_Options.Controls.Add(Me.optFolderNaming_Field)
        Me.pnlFolderPart_Options.Controls.Add(Me.optFolderNaming_RecNumber)
        Me.pnlFolderPart_Options.Controls.Add(Me.lnkFolderNaming_UpdatePart)
        Me.pnlFolderPart_Options.Controls.Add(Me.GroupBox2)
        Me.pnlFolderPart_Options.Controls.Add(Me.optFolderNaming_FormatExtension)
        Me.pnlFolderPart_Options.Controls.Add(Me.txtFolderNaming_CustomValue)
        Me.pnlFolderPart_Options.Controls.Add(Me.optFolderNaming_Custom)
        Me.pnlFolderPart_Options.Controls.Add(Me.optFolderNaming_NumberPages)
        Me.pnlFolderPart_Options.Controls.Add(Me.optFolderNaming_PageNumber)
        Me.pnlFolderPart_Options.Controls.Add(Me.optFolderNaming_Sequential)
        Me.pnlFolderPart_Options.Location = New System.Drawing.Point(650, 89)
        Me.pnlFolderPart_Options.Name = "pnlFolderPart_Options"
        Me.pnlFolderPart_Options.Size = New System.Drawing.Size(614, 507)
        Me.pnlFolderPart_Options.TabIndex = 14
        Me.pnlFolderPart_Options.TabStop = False
        Me.pnlFolderPart_Options.Text = "Folder Scheme: Item Properties:"
        Me.pnlFolderPart_Options.Visible = False
        '
        'lstFolderNaming_Field
        '
        Me.lstFolderNaming_Field.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstFolderNaming_Field.ItemHeight = 25
        Me.lstFolderNaming_Field.Location = New System.Drawing.Point(194, 131)
        Me.lstFolderNaming_Field.Name = "lstFolderNaming_Field"
        Me.lstFolderNaming_Field.Size = New System.Drawing.Size(382, 33)
        Me.lstFolderNaming_Field.TabIndex = 4
        Me.lstFolderNaming_Field.Visible = False
        '
        'optFolderNaming_Field
        '
        Me.optFolderNaming_Field.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFolderNaming_Field.Location = New System.Drawing.Point(16, 133)
        Me.optFolderNaming_Field.Name = "optFolderNaming_Field"
        Me.optFolderNaming_Field.Size = New System.Drawing.Size(192, 29)
        Me.optFolderNaming_Field.TabIndex = 3
        Me.optFolderNaming_Field.Text = "Use Field:"
        '
        'optFolderNaming_RecNumber
        '
        Me.optFolderNaming_RecNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFolderNaming_RecNumber.Location = New System.Drawing.Point(16, 92)
        Me.optFolderNaming_RecNumber.Name = "optFolderNaming_RecNumber"
        Me.optFolderNaming_RecNumber.Size = New System.Drawing.Size(288, 37)
        Me.optFolderNaming_RecNumber.TabIndex = 10
        Me.optFolderNaming_RecNumber.Text = "Record Number"
        '
        'lnkFolderNaming_UpdatePart
        '
        Me.lnkFolderNaming_UpdatePart.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkFolderNaming_UpdatePart.LinkArea = New System.Windows.Forms.LinkArea(0, 6)
        Me.lnkFolderNaming_UpdatePart.Location = New System.Drawing.Point(502, 473)
        Me.lnkFolderNaming_UpdatePart.Name = "lnkFolderNaming_UpdatePart"
        Me.lnkFolderNaming_UpdatePart.Size = New System.Drawing.Size(104, 29)
        Me.lnkFolderNaming_UpdatePart.TabIndex = 9
        Me.lnkFolderNaming_UpdatePart.TabStop = True
        Me.lnkFolderNaming_UpdatePart.Text = "Update"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdHelp_FolderNamingFormatString)
        Me.GroupBox2.Controls.Add(Me.cmdTestFormatString_FolderNaming)
        Me.GroupBox2.Controls.Add(Me.txtFormatString_FolderPart)
        Me.GroupBox2.Controls.Add(Me.txtFolderNaming_LTrimValue)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.txtFolderNaming_RtrimValue)
        Me.GroupBox2.Controls.Add(Me.lblFolderNaming_LTrim)
        Me.GroupBox2.Controls.Add(Me.optFolderNaming_LTrim)
        Me.GroupBox2.Controls.Add(Me.lblFolderNaming_RTrim)
        Me.GroupBox2.Controls.Add(Me.optFolderNaming_RTrim)
        Me.GroupBox2.Controls.Add(Me.optFolderNaming_Pad)
        Me.GroupBox2.Controls.Add(Me.pnlFolderNaming_Pad)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 212)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(584, 257)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Part Formatting:"
        '
        'cmdHelp_FolderNamingFormatString
        '
        Me.cmdHelp_FolderNamingFormatString.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdHelp_FolderNamingFormatString.Location = New System.Drawing.Point(494, 116)
        Me.cmdHelp_FolderNamingFormatString.Name = "cmdHelp_FolderNamingFormatString"
        Me.cmdHelp_FolderNamingFormatString.Size = New System.Drawing.Size(40, 37)
        Me.cmdHelp_FolderNamingFormatString.TabIndex = 11
        Me.cmdHelp_FolderNamingFormatString.Text = "?"
        '
        'cmdTestFormatString_FolderNaming
        '
        Me.cmdTestFormatString_FolderNaming.Location = New System.Drawing.Point(538, 116)
        Me.cmdTestFormatString_FolderNaming.Name = "cmdTestFormatString_FolderNaming"
        Me.cmdTestFormatString_FolderNaming.Size = New System.Drawing.Size(36, 37)
        Me.cmdTestFormatString_FolderNaming.TabIndex = 10
        Me.cmdTestFormatString_FolderNaming.Text = "!"
        Me.cmdTestFormatString_FolderNaming.UseVisualStyleBackColor = True
        '
        'txtFormatString_FolderPart
        '
        Me.txtFormatString_FolderPart.Location = New System.Drawing.Point(174, 116)
        Me.txtFormatString_FolderPart.MaxLength = 1024
        Me.txtFormatString_FolderPart.Name = "txtFormatString_FolderPart"
        Me.txtFormatString_FolderPart.Size = New System.Drawing.Size(320, 31)
        Me.txtFormatString_FolderPart.TabIndex = 6
        '
        'txtFolderNaming_LTrimValue
        '
        Me.txtFolderNaming_LTrimValue.Location = New System.Drawing.Point(204, 205)
        Me.txtFolderNaming_LTrimValue.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.txtFolderNaming_LTrimValue.Name = "txtFolderNaming_LTrimValue"
        Me.txtFolderNaming_LTrimValue.Size = New System.Drawing.Size(104, 31)
        Me.txtFolderNaming_LTrimValue.TabIndex = 9
        Me.txtFolderNaming_LTrimValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(14, 122)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(178, 29)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "Format String:"
        '
        'txtFolderNaming_RtrimValue
        '
        Me.txtFolderNaming_RtrimValue.Location = New System.Drawing.Point(204, 161)
        Me.txtFolderNaming_RtrimValue.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.txtFolderNaming_RtrimValue.Name = "txtFolderNaming_RtrimValue"
        Me.txtFolderNaming_RtrimValue.Size = New System.Drawing.Size(104, 31)
        Me.txtFolderNaming_RtrimValue.TabIndex = 8
        Me.txtFolderNaming_RtrimValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblFolderNaming_LTrim
        '
        Me.lblFolderNaming_LTrim.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFolderNaming_LTrim.Location = New System.Drawing.Point(308, 212)
        Me.lblFolderNaming_LTrim.Name = "lblFolderNaming_LTrim"
        Me.lblFolderNaming_LTrim.Size = New System.Drawing.Size(136, 30)
        Me.lblFolderNaming_LTrim.TabIndex = 7
        Me.lblFolderNaming_LTrim.Text = "Characters"
        Me.lblFolderNaming_LTrim.Visible = False
        '
        'optFolderNaming_LTrim
        '
        Me.optFolderNaming_LTrim.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFolderNaming_LTrim.Location = New System.Drawing.Point(12, 212)
        Me.optFolderNaming_LTrim.Name = "optFolderNaming_LTrim"
        Me.optFolderNaming_LTrim.Size = New System.Drawing.Size(192, 30)
        Me.optFolderNaming_LTrim.TabIndex = 5
        Me.optFolderNaming_LTrim.Text = "LTrim Value"
        '
        'lblFolderNaming_RTrim
        '
        Me.lblFolderNaming_RTrim.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFolderNaming_RTrim.Location = New System.Drawing.Point(308, 168)
        Me.lblFolderNaming_RTrim.Name = "lblFolderNaming_RTrim"
        Me.lblFolderNaming_RTrim.Size = New System.Drawing.Size(136, 30)
        Me.lblFolderNaming_RTrim.TabIndex = 4
        Me.lblFolderNaming_RTrim.Text = "Characters"
        Me.lblFolderNaming_RTrim.Visible = False
        '
        'optFolderNaming_RTrim
        '
        Me.optFolderNaming_RTrim.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFolderNaming_RTrim.Location = New System.Drawing.Point(12, 168)
        Me.optFolderNaming_RTrim.Name = "optFolderNaming_RTrim"
        Me.optFolderNaming_RTrim.Size = New System.Drawing.Size(192, 30)
        Me.optFolderNaming_RTrim.TabIndex = 2
        Me.optFolderNaming_RTrim.Text = "RTrim Value"
        '
        'optFolderNaming_Pad
        '
        Me.optFolderNaming_Pad.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFolderNaming_Pad.Location = New System.Drawing.Point(28, 26)
        Me.optFolderNaming_Pad.Name = "optFolderNaming_Pad"
        Me.optFolderNaming_Pad.Size = New System.Drawing.Size(104, 29)
        Me.optFolderNaming_Pad.TabIndex = 0
        Me.optFolderNaming_Pad.Text = "Pad"
        '
        'pnlFolderNaming_Pad
        '
        Me.pnlFolderNaming_Pad.Controls.Add(Me.txtFolderNaming_PadNumber)
        Me.pnlFolderNaming_Pad.Controls.Add(Me.txtFolderNaming_PadChar)
        Me.pnlFolderNaming_Pad.Controls.Add(Me.Label19)
        Me.pnlFolderNaming_Pad.Controls.Add(Me.Label20)
        Me.pnlFolderNaming_Pad.Location = New System.Drawing.Point(12, 26)
        Me.pnlFolderNaming_Pad.Name = "pnlFolderNaming_Pad"
        Me.pnlFolderNaming_Pad.Size = New System.Drawing.Size(540, 81)
        Me.pnlFolderNaming_Pad.TabIndex = 1
        Me.pnlFolderNaming_Pad.TabStop = False
        Me.pnlFolderNaming_Pad.Visible = False
        '
        'txtFolderNaming_PadNumber
        '
        Me.txtFolderNaming_PadNumber.Location = New System.Drawing.Point(136, 30)
        Me.txtFolderNaming_PadNumber.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.txtFolderNaming_PadNumber.Name = "txtFolderNaming_PadNumber"
        Me.txtFolderNaming_PadNumber.Size = New System.Drawing.Size(120, 31)
        Me.txtFolderNaming_PadNumber.TabIndex = 4
        Me.txtFolderNaming_PadNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFolderNaming_PadChar
        '
        Me.txtFolderNaming_PadChar.Location = New System.Drawing.Point(384, 30)
        Me.txtFolderNaming_PadChar.MaxLength = 1
        Me.txtFolderNaming_PadChar.Name = "txtFolderNaming_PadChar"
        Me.txtFolderNaming_PadChar.Size = New System.Drawing.Size(96, 31)
        Me.txtFolderNaming_PadChar.TabIndex = 3
        Me.txtFolderNaming_PadChar.Text = "0"
        '
        'Label19
        '
        Me.Label19.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label19.Location = New System.Drawing.Point(276, 35)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(104, 30)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Char:"
        '
        'Label20
        '
        Me.Label20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label20.Location = New System.Drawing.Point(8, 37)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(128, 29)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "# Chars:"
        '
        'optFolderNaming_FormatExtension
        '
        Me.optFolderNaming_FormatExtension.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFolderNaming_FormatExtension.Location = New System.Drawing.Point(300, 28)
        Me.optFolderNaming_FormatExtension.Name = "optFolderNaming_FormatExtension"
        Me.optFolderNaming_FormatExtension.Size = New System.Drawing.Size(240, 29)
        Me.optFolderNaming_FormatExtension.TabIndex = 7
        Me.optFolderNaming_FormatExtension.Text = "Format Extension"
        '
        'txtFolderNaming_CustomValue
        '
        Me.txtFolderNaming_CustomValue.Location = New System.Drawing.Point(194, 172)
        Me.txtFolderNaming_CustomValue.Name = "txtFolderNaming_CustomValue"
        Me.txtFolderNaming_CustomValue.Size = New System.Drawing.Size(382, 31)
        Me.txtFolderNaming_CustomValue.TabIndex = 6
        Me.txtFolderNaming_CustomValue.Visible = False
        '
        'optFolderNaming_Custom
        '
        Me.optFolderNaming_Custom.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFolderNaming_Custom.Location = New System.Drawing.Point(16, 174)
        Me.optFolderNaming_Custom.Name = "optFolderNaming_Custom"
        Me.optFolderNaming_Custom.Size = New System.Drawing.Size(176, 29)
        Me.optFolderNaming_Custom.TabIndex = 5
        Me.optFolderNaming_Custom.Text = "Fixed Value:"
        '
        'optFolderNaming_NumberPages
        '
        Me.optFolderNaming_NumberPages.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFolderNaming_NumberPages.Location = New System.Drawing.Point(300, 61)
        Me.optFolderNaming_NumberPages.Name = "optFolderNaming_NumberPages"
        Me.optFolderNaming_NumberPages.Size = New System.Drawing.Size(296, 37)
        Me.optFolderNaming_NumberPages.TabIndex = 2
        Me.optFolderNaming_NumberPages.Text = "Number Pages"
        '
        'optFolderNaming_PageNumber
        '
        Me.optFolderNaming_PageNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFolderNaming_PageNumber.Location = New System.Drawing.Point(16, 61)
        Me.optFolderNaming_PageNumber.Name = "optFolderNaming_PageNumber"
        Me.optFolderNaming_PageNumber.Size = New System.Drawing.Size(288, 37)
        Me.optFolderNaming_PageNumber.TabIndex = 1
        Me.optFolderNaming_PageNumber.Text = "Page Number"
        '
        'optFolderNaming_Sequential
        '
        Me.optFolderNaming_Sequential.Checked = True
        Me.optFolderNaming_Sequential.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFolderNaming_Sequential.Location = New System.Drawing.Point(16, 30)
        Me.optFolderNaming_Sequential.Name = "optFolderNaming_Sequential"
        Me.optFolderNaming_Sequential.Size = New System.Drawing.Size(288, 29)
        Me.optFolderNaming_Sequential.TabIndex = 0
        Me.optFolderNaming_Sequential.TabStop = True
        Me.optFolderNaming_Sequential.Text = "Sequential Number"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(8, 2)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(1256, 37)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Please select the output folder and any sub-folder creation you would like to per" &
    "form"
        '
        'pnlImageFileNaming
        '
        Me.pnlImageFileNaming.Controls.Add(Me.txtInvalidFilenameChar)
        Me.pnlImageFileNaming.Controls.Add(Me.optReplaceInvalidChars)
        Me.pnlImageFileNaming.Controls.Add(Me.optRemoveInvalidChars)
        Me.pnlImageFileNaming.Controls.Add(Me.Label58)
        Me.pnlImageFileNaming.Controls.Add(Me.lstImageNameParts)
        Me.pnlImageFileNaming.Controls.Add(Me.lnkMoveImageNamePartDown)
        Me.pnlImageFileNaming.Controls.Add(Me.lnkMoveImageNamePartUp)
        Me.pnlImageFileNaming.Controls.Add(Me.lnkRemoveImageNamePart)
        Me.pnlImageFileNaming.Controls.Add(Me.lnkAddImageNamePart)
        Me.pnlImageFileNaming.Controls.Add(Me.Label10)
        Me.pnlImageFileNaming.Controls.Add(Me.Label9)
        Me.pnlImageFileNaming.Controls.Add(Me.boxImageNamePartProperties)
        Me.pnlImageFileNaming.Location = New System.Drawing.Point(3, 50)
        Me.pnlImageFileNaming.Name = "pnlImageFileNaming"
        Me.pnlImageFileNaming.Size = New System.Drawing.Size(1281, 600)
        Me.pnlImageFileNaming.TabIndex = 9
        '
        'txtInvalidFilenameChar
        '
        Me.txtInvalidFilenameChar.FormattingEnabled = True
        Me.txtInvalidFilenameChar.Items.AddRange(New Object() {"_", "-", "~", ".", "^"})
        Me.txtInvalidFilenameChar.Location = New System.Drawing.Point(494, 556)
        Me.txtInvalidFilenameChar.Name = "txtInvalidFilenameChar"
        Me.txtInvalidFilenameChar.Size = New System.Drawing.Size(138, 33)
        Me.txtInvalidFilenameChar.TabIndex = 12
        Me.txtInvalidFilenameChar.Text = "~"
        Me.txtInvalidFilenameChar.Visible = False
        '
        'optReplaceInvalidChars
        '
        Me.optReplaceInvalidChars.AutoSize = True
        Me.optReplaceInvalidChars.Location = New System.Drawing.Point(284, 563)
        Me.optReplaceInvalidChars.Name = "optReplaceInvalidChars"
        Me.optReplaceInvalidChars.Size = New System.Drawing.Size(177, 29)
        Me.optReplaceInvalidChars.TabIndex = 11
        Me.optReplaceInvalidChars.TabStop = True
        Me.optReplaceInvalidChars.Text = "Replace With:"
        Me.optReplaceInvalidChars.UseVisualStyleBackColor = True
        '
        'optRemoveInvalidChars
        '
        Me.optRemoveInvalidChars.AutoSize = True
        Me.optRemoveInvalidChars.Checked = True
        Me.optRemoveInvalidChars.Location = New System.Drawing.Point(20, 563)
        Me.optRemoveInvalidChars.Name = "optRemoveInvalidChars"
        Me.optRemoveInvalidChars.Size = New System.Drawing.Size(233, 29)
        Me.optRemoveInvalidChars.TabIndex = 10
        Me.optRemoveInvalidChars.TabStop = True
        Me.optRemoveInvalidChars.Text = "Remove Characters"
        Me.optRemoveInvalidChars.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(14, 535)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(265, 25)
        Me.Label58.TabIndex = 9
        Me.Label58.Text = "Invalid Filename Handling:"
        '
        'lstImageNameParts
        '
        Me.lstImageNameParts.IntegralHeight = False
        Me.lstImageNameParts.ItemHeight = 25
        Me.lstImageNameParts.Location = New System.Drawing.Point(16, 81)
        Me.lstImageNameParts.Name = "lstImageNameParts"
        Me.lstImageNameParts.Size = New System.Drawing.Size(616, 404)
        Me.lstImageNameParts.TabIndex = 8
        '
        'lnkMoveImageNamePartDown
        '
        Me.lnkMoveImageNamePartDown.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkMoveImageNamePartDown.LinkArea = New System.Windows.Forms.LinkArea(0, 9)
        Me.lnkMoveImageNamePartDown.Location = New System.Drawing.Point(134, 502)
        Me.lnkMoveImageNamePartDown.Name = "lnkMoveImageNamePartDown"
        Me.lnkMoveImageNamePartDown.Size = New System.Drawing.Size(136, 37)
        Me.lnkMoveImageNamePartDown.TabIndex = 6
        Me.lnkMoveImageNamePartDown.TabStop = True
        Me.lnkMoveImageNamePartDown.Text = "Move Down"
        '
        'lnkMoveImageNamePartUp
        '
        Me.lnkMoveImageNamePartUp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkMoveImageNamePartUp.LinkArea = New System.Windows.Forms.LinkArea(0, 8)
        Me.lnkMoveImageNamePartUp.Location = New System.Drawing.Point(14, 502)
        Me.lnkMoveImageNamePartUp.Name = "lnkMoveImageNamePartUp"
        Me.lnkMoveImageNamePartUp.Size = New System.Drawing.Size(120, 30)
        Me.lnkMoveImageNamePartUp.TabIndex = 5
        Me.lnkMoveImageNamePartUp.TabStop = True
        Me.lnkMoveImageNamePartUp.Text = "Move Up"
        Me.lnkMoveImageNamePartUp.UseCompatibleTextRendering = True
        '
        'lnkRemoveImageNamePart
        '
        Me.lnkRemoveImageNamePart.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkRemoveImageNamePart.LinkArea = New System.Windows.Forms.LinkArea(0, 11)
        Me.lnkRemoveImageNamePart.Location = New System.Drawing.Point(294, 502)
        Me.lnkRemoveImageNamePart.Name = "lnkRemoveImageNamePart"
        Me.lnkRemoveImageNamePart.Size = New System.Drawing.Size(160, 30)
        Me.lnkRemoveImageNamePart.TabIndex = 4
        Me.lnkRemoveImageNamePart.TabStop = True
        Me.lnkRemoveImageNamePart.Text = "Remove Part"
        '
        'lnkAddImageNamePart
        '
        Me.lnkAddImageNamePart.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkAddImageNamePart.LinkArea = New System.Windows.Forms.LinkArea(0, 8)
        Me.lnkAddImageNamePart.Location = New System.Drawing.Point(494, 502)
        Me.lnkAddImageNamePart.Name = "lnkAddImageNamePart"
        Me.lnkAddImageNamePart.Size = New System.Drawing.Size(120, 30)
        Me.lnkAddImageNamePart.TabIndex = 3
        Me.lnkAddImageNamePart.TabStop = True
        Me.lnkAddImageNamePart.Text = "Add Part"
        '
        'Label10
        '
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(16, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(272, 29)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Naming Scheme Parts:"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(8, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(1008, 37)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Please select how to name the image files when they are exported:"
        '
        'boxImageNamePartProperties
        '
        Me.boxImageNamePartProperties.Controls.Add(Me.optImageNamePart_DuplicateCount)
        Me.boxImageNamePartProperties.Controls.Add(Me.lstImageNamePart_Field)
        Me.boxImageNamePartProperties.Controls.Add(Me.optImageNamePart_RecNumber)
        Me.boxImageNamePartProperties.Controls.Add(Me.lnkUpdateNamePart)
        Me.boxImageNamePartProperties.Controls.Add(Me.boxImageNamePartFormat)
        Me.boxImageNamePartProperties.Controls.Add(Me.optImageNamePart_FormatExtension)
        Me.boxImageNamePartProperties.Controls.Add(Me.txtImageNamePart_FixedValue)
        Me.boxImageNamePartProperties.Controls.Add(Me.optImageNamePart_Fixed)
        Me.boxImageNamePartProperties.Controls.Add(Me.optImageNamePart_Field)
        Me.boxImageNamePartProperties.Controls.Add(Me.optImageNamePart_PageCount)
        Me.boxImageNamePartProperties.Controls.Add(Me.optImageNamePart_PageNumber)
        Me.boxImageNamePartProperties.Controls.Add(Me.optImageNamePart_Sequential)
        Me.boxImageNamePartProperties.Location = New System.Drawing.Point(652, 44)
        Me.boxImageNamePartProperties.Name = "boxImageNamePartProperties"
        Me.boxImageNamePartProperties.Size = New System.Drawing.Size(616, 541)
        Me.boxImageNamePartProperties.TabIndex = 7
        Me.boxImageNamePartProperties.TabStop = False
        Me.boxImageNamePartProperties.Text = "Part Properties:"
        Me.boxImageNamePartProperties.Visible = False
        '
        'optImageNamePart_DuplicateCount
        '
        Me.optImageNamePart_DuplicateCount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optImageNamePart_DuplicateCount.Location = New System.Drawing.Point(304, 98)
        Me.optImageNamePart_DuplicateCount.Name = "optImageNamePart_DuplicateCount"
        Me.optImageNamePart_DuplicateCount.Size = New System.Drawing.Size(288, 37)
        Me.optImageNamePart_DuplicateCount.TabIndex = 12
        Me.optImageNamePart_DuplicateCount.Text = "Duplicate File Counter"
        '
        'lstImageNamePart_Field
        '
        Me.lstImageNamePart_Field.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstImageNamePart_Field.ItemHeight = 25
        Me.lstImageNamePart_Field.Location = New System.Drawing.Point(192, 137)
        Me.lstImageNamePart_Field.Name = "lstImageNamePart_Field"
        Me.lstImageNamePart_Field.Size = New System.Drawing.Size(320, 33)
        Me.lstImageNamePart_Field.TabIndex = 4
        Me.lstImageNamePart_Field.Visible = False
        '
        'optImageNamePart_RecNumber
        '
        Me.optImageNamePart_RecNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optImageNamePart_RecNumber.Location = New System.Drawing.Point(16, 102)
        Me.optImageNamePart_RecNumber.Name = "optImageNamePart_RecNumber"
        Me.optImageNamePart_RecNumber.Size = New System.Drawing.Size(288, 36)
        Me.optImageNamePart_RecNumber.TabIndex = 11
        Me.optImageNamePart_RecNumber.Text = "Record Number"
        '
        'lnkUpdateNamePart
        '
        Me.lnkUpdateNamePart.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkUpdateNamePart.LinkArea = New System.Windows.Forms.LinkArea(0, 8)
        Me.lnkUpdateNamePart.Location = New System.Drawing.Point(476, 502)
        Me.lnkUpdateNamePart.Name = "lnkUpdateNamePart"
        Me.lnkUpdateNamePart.Size = New System.Drawing.Size(120, 30)
        Me.lnkUpdateNamePart.TabIndex = 9
        Me.lnkUpdateNamePart.TabStop = True
        Me.lnkUpdateNamePart.Text = "Update"
        Me.lnkUpdateNamePart.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lnkUpdateNamePart.UseCompatibleTextRendering = True
        '
        'boxImageNamePartFormat
        '
        Me.boxImageNamePartFormat.Controls.Add(Me.txtImageNamePartLTrim)
        Me.boxImageNamePartFormat.Controls.Add(Me.txtImageNamePartRTrim)
        Me.boxImageNamePartFormat.Controls.Add(Me.cmdHelp_FilenameFormatString)
        Me.boxImageNamePartFormat.Controls.Add(Me.cmdPreviewFilenameFormatString)
        Me.boxImageNamePartFormat.Controls.Add(Me.txtFormatString_FilenamePart)
        Me.boxImageNamePartFormat.Controls.Add(Me.Label27)
        Me.boxImageNamePartFormat.Controls.Add(Me.Label14)
        Me.boxImageNamePartFormat.Controls.Add(Me.optImageNamePartLTrim)
        Me.boxImageNamePartFormat.Controls.Add(Me.Label13)
        Me.boxImageNamePartFormat.Controls.Add(Me.optImageNamePartRTrim)
        Me.boxImageNamePartFormat.Controls.Add(Me.optImageNamePart_Format_Pad)
        Me.boxImageNamePartFormat.Controls.Add(Me.boxImageNamePartPad)
        Me.boxImageNamePartFormat.Location = New System.Drawing.Point(18, 227)
        Me.boxImageNamePartFormat.Name = "boxImageNamePartFormat"
        Me.boxImageNamePartFormat.Size = New System.Drawing.Size(586, 262)
        Me.boxImageNamePartFormat.TabIndex = 8
        Me.boxImageNamePartFormat.TabStop = False
        Me.boxImageNamePartFormat.Text = "Part Formatting:"
        '
        'txtImageNamePartLTrim
        '
        Me.txtImageNamePartLTrim.Location = New System.Drawing.Point(204, 212)
        Me.txtImageNamePartLTrim.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.txtImageNamePartLTrim.Name = "txtImageNamePartLTrim"
        Me.txtImageNamePartLTrim.Size = New System.Drawing.Size(128, 31)
        Me.txtImageNamePartLTrim.TabIndex = 16
        '
        'txtImageNamePartRTrim
        '
        Me.txtImageNamePartRTrim.Location = New System.Drawing.Point(204, 168)
        Me.txtImageNamePartRTrim.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.txtImageNamePartRTrim.Name = "txtImageNamePartRTrim"
        Me.txtImageNamePartRTrim.Size = New System.Drawing.Size(128, 31)
        Me.txtImageNamePartRTrim.TabIndex = 15
        '
        'cmdHelp_FilenameFormatString
        '
        Me.cmdHelp_FilenameFormatString.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdHelp_FilenameFormatString.Location = New System.Drawing.Point(488, 118)
        Me.cmdHelp_FilenameFormatString.Name = "cmdHelp_FilenameFormatString"
        Me.cmdHelp_FilenameFormatString.Size = New System.Drawing.Size(40, 37)
        Me.cmdHelp_FilenameFormatString.TabIndex = 14
        Me.cmdHelp_FilenameFormatString.Text = "?"
        '
        'cmdPreviewFilenameFormatString
        '
        Me.cmdPreviewFilenameFormatString.Location = New System.Drawing.Point(528, 118)
        Me.cmdPreviewFilenameFormatString.Name = "cmdPreviewFilenameFormatString"
        Me.cmdPreviewFilenameFormatString.Size = New System.Drawing.Size(36, 37)
        Me.cmdPreviewFilenameFormatString.TabIndex = 13
        Me.cmdPreviewFilenameFormatString.Text = "!"
        Me.cmdPreviewFilenameFormatString.UseVisualStyleBackColor = True
        '
        'txtFormatString_FilenamePart
        '
        Me.txtFormatString_FilenamePart.Location = New System.Drawing.Point(166, 118)
        Me.txtFormatString_FilenamePart.MaxLength = 1024
        Me.txtFormatString_FilenamePart.Name = "txtFormatString_FilenamePart"
        Me.txtFormatString_FilenamePart.Size = New System.Drawing.Size(320, 31)
        Me.txtFormatString_FilenamePart.TabIndex = 12
        '
        'Label27
        '
        Me.Label27.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label27.Location = New System.Drawing.Point(12, 124)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(178, 29)
        Me.Label27.TabIndex = 11
        Me.Label27.Text = "Format String:"
        '
        'Label14
        '
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(344, 222)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(136, 22)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "Characters"
        '
        'optImageNamePartLTrim
        '
        Me.optImageNamePartLTrim.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optImageNamePartLTrim.Location = New System.Drawing.Point(12, 220)
        Me.optImageNamePartLTrim.Name = "optImageNamePartLTrim"
        Me.optImageNamePartLTrim.Size = New System.Drawing.Size(192, 29)
        Me.optImageNamePartLTrim.TabIndex = 5
        Me.optImageNamePartLTrim.Text = "RTrim Value"
        '
        'Label13
        '
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(344, 177)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(136, 22)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Characters"
        '
        'optImageNamePartRTrim
        '
        Me.optImageNamePartRTrim.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optImageNamePartRTrim.Location = New System.Drawing.Point(12, 170)
        Me.optImageNamePartRTrim.Name = "optImageNamePartRTrim"
        Me.optImageNamePartRTrim.Size = New System.Drawing.Size(192, 29)
        Me.optImageNamePartRTrim.TabIndex = 2
        Me.optImageNamePartRTrim.Text = "LTrim Value"
        '
        'optImageNamePart_Format_Pad
        '
        Me.optImageNamePart_Format_Pad.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optImageNamePart_Format_Pad.Location = New System.Drawing.Point(32, 30)
        Me.optImageNamePart_Format_Pad.Name = "optImageNamePart_Format_Pad"
        Me.optImageNamePart_Format_Pad.Size = New System.Drawing.Size(104, 29)
        Me.optImageNamePart_Format_Pad.TabIndex = 0
        Me.optImageNamePart_Format_Pad.Text = "Pad"
        '
        'boxImageNamePartPad
        '
        Me.boxImageNamePartPad.Controls.Add(Me.txtImageNamePartPadWidth)
        Me.boxImageNamePartPad.Controls.Add(Me.txtImageNamePartPadChar)
        Me.boxImageNamePartPad.Controls.Add(Me.Label12)
        Me.boxImageNamePartPad.Controls.Add(Me.Label11)
        Me.boxImageNamePartPad.Location = New System.Drawing.Point(16, 30)
        Me.boxImageNamePartPad.Name = "boxImageNamePartPad"
        Me.boxImageNamePartPad.Size = New System.Drawing.Size(548, 81)
        Me.boxImageNamePartPad.TabIndex = 1
        Me.boxImageNamePartPad.TabStop = False
        Me.boxImageNamePartPad.Visible = False
        '
        'txtImageNamePartPadWidth
        '
        Me.txtImageNamePartPadWidth.Location = New System.Drawing.Point(126, 30)
        Me.txtImageNamePartPadWidth.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.txtImageNamePartPadWidth.Name = "txtImageNamePartPadWidth"
        Me.txtImageNamePartPadWidth.Size = New System.Drawing.Size(128, 31)
        Me.txtImageNamePartPadWidth.TabIndex = 16
        '
        'txtImageNamePartPadChar
        '
        Me.txtImageNamePartPadChar.Location = New System.Drawing.Point(358, 30)
        Me.txtImageNamePartPadChar.MaxLength = 1
        Me.txtImageNamePartPadChar.Name = "txtImageNamePartPadChar"
        Me.txtImageNamePartPadChar.Size = New System.Drawing.Size(96, 31)
        Me.txtImageNamePartPadChar.TabIndex = 3
        Me.txtImageNamePartPadChar.Text = "0"
        '
        'Label12
        '
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(280, 37)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(104, 29)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Char:"
        '
        'Label11
        '
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(8, 37)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(128, 29)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "# Chars:"
        '
        'optImageNamePart_FormatExtension
        '
        Me.optImageNamePart_FormatExtension.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optImageNamePart_FormatExtension.Location = New System.Drawing.Point(304, 30)
        Me.optImageNamePart_FormatExtension.Name = "optImageNamePart_FormatExtension"
        Me.optImageNamePart_FormatExtension.Size = New System.Drawing.Size(240, 29)
        Me.optImageNamePart_FormatExtension.TabIndex = 7
        Me.optImageNamePart_FormatExtension.Text = "Format Extension"
        '
        'txtImageNamePart_FixedValue
        '
        Me.txtImageNamePart_FixedValue.Location = New System.Drawing.Point(192, 177)
        Me.txtImageNamePart_FixedValue.Name = "txtImageNamePart_FixedValue"
        Me.txtImageNamePart_FixedValue.Size = New System.Drawing.Size(320, 31)
        Me.txtImageNamePart_FixedValue.TabIndex = 6
        Me.txtImageNamePart_FixedValue.Visible = False
        '
        'optImageNamePart_Fixed
        '
        Me.optImageNamePart_Fixed.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optImageNamePart_Fixed.Location = New System.Drawing.Point(16, 181)
        Me.optImageNamePart_Fixed.Name = "optImageNamePart_Fixed"
        Me.optImageNamePart_Fixed.Size = New System.Drawing.Size(176, 29)
        Me.optImageNamePart_Fixed.TabIndex = 5
        Me.optImageNamePart_Fixed.Text = "Fixed Value:"
        '
        'optImageNamePart_Field
        '
        Me.optImageNamePart_Field.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optImageNamePart_Field.Location = New System.Drawing.Point(16, 140)
        Me.optImageNamePart_Field.Name = "optImageNamePart_Field"
        Me.optImageNamePart_Field.Size = New System.Drawing.Size(192, 30)
        Me.optImageNamePart_Field.TabIndex = 3
        Me.optImageNamePart_Field.Text = "Use Field:"
        '
        'optImageNamePart_PageCount
        '
        Me.optImageNamePart_PageCount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optImageNamePart_PageCount.Location = New System.Drawing.Point(304, 63)
        Me.optImageNamePart_PageCount.Name = "optImageNamePart_PageCount"
        Me.optImageNamePart_PageCount.Size = New System.Drawing.Size(296, 37)
        Me.optImageNamePart_PageCount.TabIndex = 2
        Me.optImageNamePart_PageCount.Text = "Number Pages"
        '
        'optImageNamePart_PageNumber
        '
        Me.optImageNamePart_PageNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optImageNamePart_PageNumber.Location = New System.Drawing.Point(16, 66)
        Me.optImageNamePart_PageNumber.Name = "optImageNamePart_PageNumber"
        Me.optImageNamePart_PageNumber.Size = New System.Drawing.Size(288, 37)
        Me.optImageNamePart_PageNumber.TabIndex = 1
        Me.optImageNamePart_PageNumber.Text = "Page Number"
        '
        'optImageNamePart_Sequential
        '
        Me.optImageNamePart_Sequential.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optImageNamePart_Sequential.Location = New System.Drawing.Point(16, 30)
        Me.optImageNamePart_Sequential.Name = "optImageNamePart_Sequential"
        Me.optImageNamePart_Sequential.Size = New System.Drawing.Size(288, 29)
        Me.optImageNamePart_Sequential.TabIndex = 0
        Me.optImageNamePart_Sequential.Text = "Sequential Number"
        '
        'pnlFieldFormating
        '
        Me.pnlFieldFormating.Controls.Add(Me.GroupBox5)
        Me.pnlFieldFormating.Controls.Add(Me.Label37)
        Me.pnlFieldFormating.Controls.Add(Me.boxFieldFormat)
        Me.pnlFieldFormating.Location = New System.Drawing.Point(3, 50)
        Me.pnlFieldFormating.Name = "pnlFieldFormating"
        Me.pnlFieldFormating.Size = New System.Drawing.Size(1281, 600)
        Me.pnlFieldFormating.TabIndex = 12
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lnkAddStaticField)
        Me.GroupBox5.Controls.Add(Me.lnkMoveExportField_Down)
        Me.GroupBox5.Controls.Add(Me.lnkMoveExportField_Up)
        Me.GroupBox5.Controls.Add(Me.lstExportFields)
        Me.GroupBox5.Location = New System.Drawing.Point(16, 57)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(526, 525)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Choose Field(s) to Export:"
        '
        'lnkAddStaticField
        '
        Me.lnkAddStaticField.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkAddStaticField.Location = New System.Drawing.Point(292, 486)
        Me.lnkAddStaticField.Name = "lnkAddStaticField"
        Me.lnkAddStaticField.Size = New System.Drawing.Size(208, 29)
        Me.lnkAddStaticField.TabIndex = 3
        Me.lnkAddStaticField.TabStop = True
        Me.lnkAddStaticField.Text = "Add Static Value"
        Me.lnkAddStaticField.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'lnkMoveExportField_Down
        '
        Me.lnkMoveExportField_Down.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkMoveExportField_Down.LinkArea = New System.Windows.Forms.LinkArea(0, 9)
        Me.lnkMoveExportField_Down.Location = New System.Drawing.Point(136, 484)
        Me.lnkMoveExportField_Down.Name = "lnkMoveExportField_Down"
        Me.lnkMoveExportField_Down.Size = New System.Drawing.Size(160, 29)
        Me.lnkMoveExportField_Down.TabIndex = 2
        Me.lnkMoveExportField_Down.TabStop = True
        Me.lnkMoveExportField_Down.Text = "Move Down"
        '
        'lnkMoveExportField_Up
        '
        Me.lnkMoveExportField_Up.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkMoveExportField_Up.LinkArea = New System.Windows.Forms.LinkArea(0, 7)
        Me.lnkMoveExportField_Up.Location = New System.Drawing.Point(10, 486)
        Me.lnkMoveExportField_Up.Name = "lnkMoveExportField_Up"
        Me.lnkMoveExportField_Up.Size = New System.Drawing.Size(136, 29)
        Me.lnkMoveExportField_Up.TabIndex = 1
        Me.lnkMoveExportField_Up.TabStop = True
        Me.lnkMoveExportField_Up.Text = "Move Up"
        '
        'lstExportFields
        '
        Me.lstExportFields.IntegralHeight = False
        Me.lstExportFields.Location = New System.Drawing.Point(8, 30)
        Me.lstExportFields.Name = "lstExportFields"
        Me.lstExportFields.Size = New System.Drawing.Size(496, 450)
        Me.lstExportFields.TabIndex = 0
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.Label37.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label37.Location = New System.Drawing.Point(24, 15)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(1208, 44)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "At this time, you may modify the formatting of the index information as it is mig" &
    "rated."
        '
        'boxFieldFormat
        '
        Me.boxFieldFormat.Controls.Add(Me.optFormatField_Date)
        Me.boxFieldFormat.Controls.Add(Me.optFormatField_Text)
        Me.boxFieldFormat.Controls.Add(Me.lnkSaveFieldFormatting)
        Me.boxFieldFormat.Controls.Add(Me.pnlFieldFormatting)
        Me.boxFieldFormat.Controls.Add(Me.optFormatField_Number)
        Me.boxFieldFormat.Controls.Add(Me.optDontFormatField)
        Me.boxFieldFormat.Controls.Add(Me.pnlFieldTrimming)
        Me.boxFieldFormat.Location = New System.Drawing.Point(554, 57)
        Me.boxFieldFormat.Name = "boxFieldFormat"
        Me.boxFieldFormat.Size = New System.Drawing.Size(704, 525)
        Me.boxFieldFormat.TabIndex = 2
        Me.boxFieldFormat.TabStop = False
        Me.boxFieldFormat.Text = "Format Options:"
        Me.boxFieldFormat.Visible = False
        '
        'optFormatField_Date
        '
        Me.optFormatField_Date.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFormatField_Date.Location = New System.Drawing.Point(356, 90)
        Me.optFormatField_Date.Name = "optFormatField_Date"
        Me.optFormatField_Date.Size = New System.Drawing.Size(344, 32)
        Me.optFormatField_Date.TabIndex = 14
        Me.optFormatField_Date.Text = "Format this Field (as date)"
        '
        'optFormatField_Text
        '
        Me.optFormatField_Text.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFormatField_Text.Location = New System.Drawing.Point(16, 94)
        Me.optFormatField_Text.Name = "optFormatField_Text"
        Me.optFormatField_Text.Size = New System.Drawing.Size(344, 32)
        Me.optFormatField_Text.TabIndex = 13
        Me.optFormatField_Text.Text = "Format this Field (as string)"
        '
        'lnkSaveFieldFormatting
        '
        Me.lnkSaveFieldFormatting.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkSaveFieldFormatting.LinkArea = New System.Windows.Forms.LinkArea(0, 12)
        Me.lnkSaveFieldFormatting.Location = New System.Drawing.Point(526, 486)
        Me.lnkSaveFieldFormatting.Name = "lnkSaveFieldFormatting"
        Me.lnkSaveFieldFormatting.Size = New System.Drawing.Size(168, 29)
        Me.lnkSaveFieldFormatting.TabIndex = 11
        Me.lnkSaveFieldFormatting.TabStop = True
        Me.lnkSaveFieldFormatting.Text = "Apply"
        Me.lnkSaveFieldFormatting.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkSaveFieldFormatting.UseCompatibleTextRendering = True
        '
        'pnlFieldFormatting
        '
        Me.pnlFieldFormatting.Controls.Add(Me.cmdTestIndexFormatting)
        Me.pnlFieldFormatting.Controls.Add(Me.cmdHelpWithFormatting)
        Me.pnlFieldFormatting.Controls.Add(Me.txtFieldFormatString)
        Me.pnlFieldFormatting.Controls.Add(Me.Label39)
        Me.pnlFieldFormatting.Location = New System.Drawing.Point(12, 127)
        Me.pnlFieldFormatting.Name = "pnlFieldFormatting"
        Me.pnlFieldFormatting.Size = New System.Drawing.Size(688, 76)
        Me.pnlFieldFormatting.TabIndex = 2
        '
        'cmdTestIndexFormatting
        '
        Me.cmdTestIndexFormatting.Location = New System.Drawing.Point(646, 30)
        Me.cmdTestIndexFormatting.Name = "cmdTestIndexFormatting"
        Me.cmdTestIndexFormatting.Size = New System.Drawing.Size(36, 36)
        Me.cmdTestIndexFormatting.TabIndex = 14
        Me.cmdTestIndexFormatting.Text = "!"
        Me.cmdTestIndexFormatting.UseVisualStyleBackColor = True
        '
        'cmdHelpWithFormatting
        '
        Me.cmdHelpWithFormatting.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdHelpWithFormatting.Location = New System.Drawing.Point(606, 30)
        Me.cmdHelpWithFormatting.Name = "cmdHelpWithFormatting"
        Me.cmdHelpWithFormatting.Size = New System.Drawing.Size(40, 36)
        Me.cmdHelpWithFormatting.TabIndex = 2
        Me.cmdHelpWithFormatting.Text = "?"
        '
        'txtFieldFormatString
        '
        Me.txtFieldFormatString.Location = New System.Drawing.Point(10, 30)
        Me.txtFieldFormatString.MaxLength = 1024
        Me.txtFieldFormatString.Name = "txtFieldFormatString"
        Me.txtFieldFormatString.Size = New System.Drawing.Size(594, 31)
        Me.txtFieldFormatString.TabIndex = 1
        '
        'Label39
        '
        Me.Label39.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label39.Location = New System.Drawing.Point(10, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(168, 30)
        Me.Label39.TabIndex = 0
        Me.Label39.Text = "Format String:"
        '
        'optFormatField_Number
        '
        Me.optFormatField_Number.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optFormatField_Number.Location = New System.Drawing.Point(16, 59)
        Me.optFormatField_Number.Name = "optFormatField_Number"
        Me.optFormatField_Number.Size = New System.Drawing.Size(344, 37)
        Me.optFormatField_Number.TabIndex = 1
        Me.optFormatField_Number.Text = "Format this Field (as number)"
        '
        'optDontFormatField
        '
        Me.optDontFormatField.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optDontFormatField.Location = New System.Drawing.Point(16, 24)
        Me.optDontFormatField.Name = "optDontFormatField"
        Me.optDontFormatField.Size = New System.Drawing.Size(336, 37)
        Me.optDontFormatField.TabIndex = 0
        Me.optDontFormatField.Text = "Don't Format this Field"
        '
        'pnlFieldTrimming
        '
        Me.pnlFieldTrimming.Controls.Add(Me.pnlIndexTrimCharacter)
        Me.pnlFieldTrimming.Controls.Add(Me.optTrimRightOfCharacter)
        Me.pnlFieldTrimming.Controls.Add(Me.optTrimLeftOfCharacter)
        Me.pnlFieldTrimming.Controls.Add(Me.pnlFieldTrim)
        Me.pnlFieldTrimming.Controls.Add(Me.pnlFieldTrimming_Middle)
        Me.pnlFieldTrimming.Controls.Add(Me.optMiddleTrimField)
        Me.pnlFieldTrimming.Controls.Add(Me.optLeftTrimField)
        Me.pnlFieldTrimming.Controls.Add(Me.optRightTrimField)
        Me.pnlFieldTrimming.Controls.Add(Me.optDontTrimField)
        Me.pnlFieldTrimming.Location = New System.Drawing.Point(8, 214)
        Me.pnlFieldTrimming.Name = "pnlFieldTrimming"
        Me.pnlFieldTrimming.Size = New System.Drawing.Size(688, 264)
        Me.pnlFieldTrimming.TabIndex = 12
        '
        'pnlIndexTrimCharacter
        '
        Me.pnlIndexTrimCharacter.Controls.Add(Me.optIncludeTrimCharacter)
        Me.pnlIndexTrimCharacter.Controls.Add(Me.txtIndexTrimCharacter)
        Me.pnlIndexTrimCharacter.Controls.Add(Me.Label65)
        Me.pnlIndexTrimCharacter.Location = New System.Drawing.Point(340, 170)
        Me.pnlIndexTrimCharacter.Name = "pnlIndexTrimCharacter"
        Me.pnlIndexTrimCharacter.Size = New System.Drawing.Size(330, 74)
        Me.pnlIndexTrimCharacter.TabIndex = 19
        Me.pnlIndexTrimCharacter.Visible = False
        '
        'optIncludeTrimCharacter
        '
        Me.optIncludeTrimCharacter.AutoSize = True
        Me.optIncludeTrimCharacter.Location = New System.Drawing.Point(16, 39)
        Me.optIncludeTrimCharacter.Name = "optIncludeTrimCharacter"
        Me.optIncludeTrimCharacter.Size = New System.Drawing.Size(261, 29)
        Me.optIncludeTrimCharacter.TabIndex = 2
        Me.optIncludeTrimCharacter.Text = "Include Trim Character"
        Me.optIncludeTrimCharacter.UseVisualStyleBackColor = True
        '
        'txtIndexTrimCharacter
        '
        Me.txtIndexTrimCharacter.Location = New System.Drawing.Point(170, 0)
        Me.txtIndexTrimCharacter.Name = "txtIndexTrimCharacter"
        Me.txtIndexTrimCharacter.Size = New System.Drawing.Size(154, 31)
        Me.txtIndexTrimCharacter.TabIndex = 1
        '
        'Label65
        '
        Me.Label65.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label65.Location = New System.Drawing.Point(8, 7)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(120, 23)
        Me.Label65.TabIndex = 0
        Me.Label65.Text = "Character:"
        '
        'optTrimRightOfCharacter
        '
        Me.optTrimRightOfCharacter.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optTrimRightOfCharacter.Location = New System.Drawing.Point(20, 207)
        Me.optTrimRightOfCharacter.Name = "optTrimRightOfCharacter"
        Me.optTrimRightOfCharacter.Size = New System.Drawing.Size(312, 40)
        Me.optTrimRightOfCharacter.TabIndex = 18
        Me.optTrimRightOfCharacter.Text = "Trim Right from Character"
        '
        'optTrimLeftOfCharacter
        '
        Me.optTrimLeftOfCharacter.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optTrimLeftOfCharacter.Location = New System.Drawing.Point(20, 170)
        Me.optTrimLeftOfCharacter.Name = "optTrimLeftOfCharacter"
        Me.optTrimLeftOfCharacter.Size = New System.Drawing.Size(312, 40)
        Me.optTrimLeftOfCharacter.TabIndex = 17
        Me.optTrimLeftOfCharacter.Text = "Trim Left to Character"
        '
        'pnlFieldTrim
        '
        Me.pnlFieldTrim.Controls.Add(Me.txtFieldTrim)
        Me.pnlFieldTrim.Controls.Add(Me.Label42)
        Me.pnlFieldTrim.Location = New System.Drawing.Point(342, 6)
        Me.pnlFieldTrim.Name = "pnlFieldTrim"
        Me.pnlFieldTrim.Size = New System.Drawing.Size(330, 38)
        Me.pnlFieldTrim.TabIndex = 16
        Me.pnlFieldTrim.Visible = False
        '
        'txtFieldTrim
        '
        Me.txtFieldTrim.Location = New System.Drawing.Point(168, 2)
        Me.txtFieldTrim.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.txtFieldTrim.Name = "txtFieldTrim"
        Me.txtFieldTrim.Size = New System.Drawing.Size(148, 31)
        Me.txtFieldTrim.TabIndex = 11
        '
        'Label42
        '
        Me.Label42.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label42.Location = New System.Drawing.Point(8, 7)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(120, 23)
        Me.Label42.TabIndex = 0
        Me.Label42.Text = "# Chars:"
        '
        'pnlFieldTrimming_Middle
        '
        Me.pnlFieldTrimming_Middle.Controls.Add(Me.txtMiddleTrim_NumChars)
        Me.pnlFieldTrimming_Middle.Controls.Add(Me.txtMiddleTrim_StartPos)
        Me.pnlFieldTrimming_Middle.Controls.Add(Me.Label41)
        Me.pnlFieldTrimming_Middle.Controls.Add(Me.Label40)
        Me.pnlFieldTrimming_Middle.Location = New System.Drawing.Point(340, 85)
        Me.pnlFieldTrimming_Middle.Name = "pnlFieldTrimming_Middle"
        Me.pnlFieldTrimming_Middle.Size = New System.Drawing.Size(330, 85)
        Me.pnlFieldTrimming_Middle.TabIndex = 15
        Me.pnlFieldTrimming_Middle.Visible = False
        '
        'txtMiddleTrim_NumChars
        '
        Me.txtMiddleTrim_NumChars.Location = New System.Drawing.Point(208, 41)
        Me.txtMiddleTrim_NumChars.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.txtMiddleTrim_NumChars.Name = "txtMiddleTrim_NumChars"
        Me.txtMiddleTrim_NumChars.Size = New System.Drawing.Size(106, 31)
        Me.txtMiddleTrim_NumChars.TabIndex = 14
        '
        'txtMiddleTrim_StartPos
        '
        Me.txtMiddleTrim_StartPos.Location = New System.Drawing.Point(208, 4)
        Me.txtMiddleTrim_StartPos.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.txtMiddleTrim_StartPos.Name = "txtMiddleTrim_StartPos"
        Me.txtMiddleTrim_StartPos.Size = New System.Drawing.Size(106, 31)
        Me.txtMiddleTrim_StartPos.TabIndex = 13
        '
        'Label41
        '
        Me.Label41.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label41.Location = New System.Drawing.Point(8, 44)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(192, 30)
        Me.Label41.TabIndex = 12
        Me.Label41.Text = "# Chars to Trim:"
        '
        'Label40
        '
        Me.Label40.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label40.Location = New System.Drawing.Point(8, 7)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(120, 30)
        Me.Label40.TabIndex = 10
        Me.Label40.Text = "Start Pos:"
        '
        'optMiddleTrimField
        '
        Me.optMiddleTrimField.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optMiddleTrimField.Location = New System.Drawing.Point(20, 129)
        Me.optMiddleTrimField.Name = "optMiddleTrimField"
        Me.optMiddleTrimField.Size = New System.Drawing.Size(312, 41)
        Me.optMiddleTrimField.TabIndex = 14
        Me.optMiddleTrimField.Text = "Trim from Middle of Field"
        '
        'optLeftTrimField
        '
        Me.optLeftTrimField.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optLeftTrimField.Location = New System.Drawing.Point(20, 87)
        Me.optLeftTrimField.Name = "optLeftTrimField"
        Me.optLeftTrimField.Size = New System.Drawing.Size(272, 39)
        Me.optLeftTrimField.TabIndex = 13
        Me.optLeftTrimField.Text = "Left Trim Field"
        '
        'optRightTrimField
        '
        Me.optRightTrimField.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optRightTrimField.Location = New System.Drawing.Point(20, 48)
        Me.optRightTrimField.Name = "optRightTrimField"
        Me.optRightTrimField.Size = New System.Drawing.Size(272, 41)
        Me.optRightTrimField.TabIndex = 12
        Me.optRightTrimField.Text = "Right Trim Field"
        '
        'optDontTrimField
        '
        Me.optDontTrimField.Checked = True
        Me.optDontTrimField.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optDontTrimField.Location = New System.Drawing.Point(20, 11)
        Me.optDontTrimField.Name = "optDontTrimField"
        Me.optDontTrimField.Size = New System.Drawing.Size(272, 37)
        Me.optDontTrimField.TabIndex = 11
        Me.optDontTrimField.TabStop = True
        Me.optDontTrimField.Text = "Don't Trim this Field"
        '
        'pnlImageEnhancements
        '
        Me.pnlImageEnhancements.Controls.Add(Me.Label4)
        Me.pnlImageEnhancements.Controls.Add(Me.lstEnhancementRules)
        Me.pnlImageEnhancements.Controls.Add(Me.lnkAddRule)
        Me.pnlImageEnhancements.Controls.Add(Me.lnkDeleteRule)
        Me.pnlImageEnhancements.Controls.Add(Me.lnkModifyRule)
        Me.pnlImageEnhancements.Controls.Add(Me.Label7)
        Me.pnlImageEnhancements.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pnlImageEnhancements.Location = New System.Drawing.Point(0, 50)
        Me.pnlImageEnhancements.Name = "pnlImageEnhancements"
        Me.pnlImageEnhancements.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlImageEnhancements.Size = New System.Drawing.Size(1284, 600)
        Me.pnlImageEnhancements.TabIndex = 0
        Me.pnlImageEnhancements.Visible = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(1080, 559)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(182, 26)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Drag to rearrange"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lstEnhancementRules
        '
        Me.lstEnhancementRules.AllowDrop = True
        Me.lstEnhancementRules.CheckBoxes = True
        Me.lstEnhancementRules.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader7})
        Me.lstEnhancementRules.FullRowSelect = True
        Me.lstEnhancementRules.Location = New System.Drawing.Point(22, 81)
        Me.lstEnhancementRules.MultiSelect = False
        Me.lstEnhancementRules.Name = "lstEnhancementRules"
        Me.lstEnhancementRules.ShowGroups = False
        Me.lstEnhancementRules.Size = New System.Drawing.Size(1256, 462)
        Me.lstEnhancementRules.TabIndex = 7
        Me.lstEnhancementRules.UseCompatibleStateImageBehavior = False
        Me.lstEnhancementRules.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Description"
        Me.ColumnHeader1.Width = 550
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "ID"
        '
        'lnkAddRule
        '
        Me.lnkAddRule.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkAddRule.LinkArea = New System.Windows.Forms.LinkArea(0, 12)
        Me.lnkAddRule.Location = New System.Drawing.Point(388, 559)
        Me.lnkAddRule.Name = "lnkAddRule"
        Me.lnkAddRule.Size = New System.Drawing.Size(184, 30)
        Me.lnkAddRule.TabIndex = 6
        Me.lnkAddRule.TabStop = True
        Me.lnkAddRule.Text = "Add New Rule"
        '
        'lnkDeleteRule
        '
        Me.lnkDeleteRule.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkDeleteRule.LinkArea = New System.Windows.Forms.LinkArea(0, 11)
        Me.lnkDeleteRule.Location = New System.Drawing.Point(204, 559)
        Me.lnkDeleteRule.Name = "lnkDeleteRule"
        Me.lnkDeleteRule.Size = New System.Drawing.Size(184, 30)
        Me.lnkDeleteRule.TabIndex = 5
        Me.lnkDeleteRule.TabStop = True
        Me.lnkDeleteRule.Text = "Delete Rule"
        '
        'lnkModifyRule
        '
        Me.lnkModifyRule.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkModifyRule.LinkArea = New System.Windows.Forms.LinkArea(0, 20)
        Me.lnkModifyRule.Location = New System.Drawing.Point(28, 559)
        Me.lnkModifyRule.Name = "lnkModifyRule"
        Me.lnkModifyRule.Size = New System.Drawing.Size(176, 30)
        Me.lnkModifyRule.TabIndex = 2
        Me.lnkModifyRule.TabStop = True
        Me.lnkModifyRule.Text = "Modify Rule"
        Me.lnkModifyRule.UseCompatibleTextRendering = True
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(16, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(1252, 66)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Please Choose any Image Enhancements Rules. Image enhancement rules will allow y" &
    "ou to convert or enhance exported image files based on different image propertie" &
    "s."
        '
        'pnlOcrCreation
        '
        Me.pnlOcrCreation.Controls.Add(Me.optHandleUnknownTypesAsText)
        Me.pnlOcrCreation.Controls.Add(Me.optConvertNonImageFiles)
        Me.pnlOcrCreation.Controls.Add(Me.pnlConvertDocsToTiff)
        Me.pnlOcrCreation.Controls.Add(Me.optCreateOCR)
        Me.pnlOcrCreation.Controls.Add(Me.Label8)
        Me.pnlOcrCreation.Controls.Add(Me.boxOcrProperties)
        Me.pnlOcrCreation.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pnlOcrCreation.Location = New System.Drawing.Point(0, 50)
        Me.pnlOcrCreation.Name = "pnlOcrCreation"
        Me.pnlOcrCreation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlOcrCreation.Size = New System.Drawing.Size(1284, 600)
        Me.pnlOcrCreation.TabIndex = 0
        Me.pnlOcrCreation.Visible = False
        '
        'optHandleUnknownTypesAsText
        '
        Me.optHandleUnknownTypesAsText.AutoSize = True
        Me.optHandleUnknownTypesAsText.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optHandleUnknownTypesAsText.Location = New System.Drawing.Point(26, 500)
        Me.optHandleUnknownTypesAsText.Name = "optHandleUnknownTypesAsText"
        Me.optHandleUnknownTypesAsText.Size = New System.Drawing.Size(401, 29)
        Me.optHandleUnknownTypesAsText.TabIndex = 5
        Me.optHandleUnknownTypesAsText.Text = "Treat Unknown file types as TXT files"
        '
        'optConvertNonImageFiles
        '
        Me.optConvertNonImageFiles.AutoSize = True
        Me.optConvertNonImageFiles.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optConvertNonImageFiles.Location = New System.Drawing.Point(668, 79)
        Me.optConvertNonImageFiles.Name = "optConvertNonImageFiles"
        Me.optConvertNonImageFiles.Size = New System.Drawing.Size(380, 29)
        Me.optConvertNonImageFiles.TabIndex = 4
        Me.optConvertNonImageFiles.Text = "Convert Non-Image Files to Images"
        '
        'pnlConvertDocsToTiff
        '
        Me.pnlConvertDocsToTiff.Controls.Add(Me.txtPeerNetINIFilename)
        Me.pnlConvertDocsToTiff.Controls.Add(Me.Label31)
        Me.pnlConvertDocsToTiff.Controls.Add(Me.optNonImagePrinting_AllowColor)
        Me.pnlConvertDocsToTiff.Controls.Add(Me.optExportImageFormatOfFiles)
        Me.pnlConvertDocsToTiff.Controls.Add(Me.Label53)
        Me.pnlConvertDocsToTiff.Controls.Add(Me.txtTiffPrinter_PageHeight)
        Me.pnlConvertDocsToTiff.Controls.Add(Me.Label54)
        Me.pnlConvertDocsToTiff.Controls.Add(Me.Label52)
        Me.pnlConvertDocsToTiff.Controls.Add(Me.txtTiffPrinter_PageWidth)
        Me.pnlConvertDocsToTiff.Controls.Add(Me.Label51)
        Me.pnlConvertDocsToTiff.Controls.Add(Me.txtTiffPrinter)
        Me.pnlConvertDocsToTiff.Controls.Add(Me.Label50)
        Me.pnlConvertDocsToTiff.Controls.Add(Me.Label49)
        Me.pnlConvertDocsToTiff.Location = New System.Drawing.Point(664, 114)
        Me.pnlConvertDocsToTiff.Name = "pnlConvertDocsToTiff"
        Me.pnlConvertDocsToTiff.Size = New System.Drawing.Size(594, 401)
        Me.pnlConvertDocsToTiff.TabIndex = 3
        Me.pnlConvertDocsToTiff.TabStop = False
        Me.pnlConvertDocsToTiff.Text = "Non-Image Conversion Options:"
        Me.pnlConvertDocsToTiff.Visible = False
        '
        'txtPeerNetINIFilename
        '
        Me.txtPeerNetINIFilename.FormattingEnabled = True
        Me.txtPeerNetINIFilename.Items.AddRange(New Object() {"PNTIF7S.INI", "PNTIF9S.INI", "PNTIF11S.INI"})
        Me.txtPeerNetINIFilename.Location = New System.Drawing.Point(394, 124)
        Me.txtPeerNetINIFilename.Name = "txtPeerNetINIFilename"
        Me.txtPeerNetINIFilename.Size = New System.Drawing.Size(190, 33)
        Me.txtPeerNetINIFilename.TabIndex = 14
        Me.txtPeerNetINIFilename.Text = "PNTIF11S.INI"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(392, 92)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(137, 25)
        Me.Label31.TabIndex = 13
        Me.Label31.Text = "INI Filename:"
        '
        'optNonImagePrinting_AllowColor
        '
        Me.optNonImagePrinting_AllowColor.Checked = True
        Me.optNonImagePrinting_AllowColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.optNonImagePrinting_AllowColor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optNonImagePrinting_AllowColor.Location = New System.Drawing.Point(24, 220)
        Me.optNonImagePrinting_AllowColor.Name = "optNonImagePrinting_AllowColor"
        Me.optNonImagePrinting_AllowColor.Size = New System.Drawing.Size(544, 37)
        Me.optNonImagePrinting_AllowColor.TabIndex = 12
        Me.optNonImagePrinting_AllowColor.Text = "Allow Color"
        '
        'optExportImageFormatOfFiles
        '
        Me.optExportImageFormatOfFiles.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optExportImageFormatOfFiles.Location = New System.Drawing.Point(24, 183)
        Me.optExportImageFormatOfFiles.Name = "optExportImageFormatOfFiles"
        Me.optExportImageFormatOfFiles.Size = New System.Drawing.Size(544, 37)
        Me.optExportImageFormatOfFiles.TabIndex = 11
        Me.optExportImageFormatOfFiles.Text = "Only export image format of files"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(302, 142)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(75, 25)
        Me.Label53.TabIndex = 10
        Me.Label53.Text = "inches"
        '
        'txtTiffPrinter_PageHeight
        '
        Me.txtTiffPrinter_PageHeight.DecimalPlaces = 1
        Me.txtTiffPrinter_PageHeight.Location = New System.Drawing.Point(192, 133)
        Me.txtTiffPrinter_PageHeight.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.txtTiffPrinter_PageHeight.Name = "txtTiffPrinter_PageHeight"
        Me.txtTiffPrinter_PageHeight.Size = New System.Drawing.Size(102, 31)
        Me.txtTiffPrinter_PageHeight.TabIndex = 9
        Me.txtTiffPrinter_PageHeight.Value = New Decimal(New Integer() {11, 0, 0, 0})
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(18, 142)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(136, 25)
        Me.Label54.TabIndex = 8
        Me.Label54.Text = "Page Height:"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(302, 98)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(75, 25)
        Me.Label52.TabIndex = 7
        Me.Label52.Text = "inches"
        '
        'txtTiffPrinter_PageWidth
        '
        Me.txtTiffPrinter_PageWidth.DecimalPlaces = 1
        Me.txtTiffPrinter_PageWidth.Location = New System.Drawing.Point(192, 89)
        Me.txtTiffPrinter_PageWidth.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.txtTiffPrinter_PageWidth.Name = "txtTiffPrinter_PageWidth"
        Me.txtTiffPrinter_PageWidth.Size = New System.Drawing.Size(102, 31)
        Me.txtTiffPrinter_PageWidth.TabIndex = 6
        Me.txtTiffPrinter_PageWidth.Value = New Decimal(New Integer() {85, 0, 0, 65536})
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(18, 98)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(129, 25)
        Me.Label51.TabIndex = 5
        Me.Label51.Text = "Page Width:"
        '
        'txtTiffPrinter
        '
        Me.txtTiffPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtTiffPrinter.FormattingEnabled = True
        Me.txtTiffPrinter.Location = New System.Drawing.Point(192, 37)
        Me.txtTiffPrinter.Name = "txtTiffPrinter"
        Me.txtTiffPrinter.Size = New System.Drawing.Size(376, 33)
        Me.txtTiffPrinter.TabIndex = 4
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(18, 44)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(143, 25)
        Me.Label50.TabIndex = 3
        Me.Label50.Text = "Printer Name:"
        '
        'Label49
        '
        Me.Label49.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.ForeColor = System.Drawing.SystemColors.InfoText
        Me.Label49.Location = New System.Drawing.Point(12, 286)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(572, 102)
        Me.Label49.TabIndex = 0
        Me.Label49.Text = "You will need to optain PeerNet TIFF Image Printer for this functionality.  You c" &
    "an visit http://www.peernet.com for more information on this product."
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optCreateOCR
        '
        Me.optCreateOCR.AutoSize = True
        Me.optCreateOCR.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optCreateOCR.Location = New System.Drawing.Point(28, 81)
        Me.optCreateOCR.Name = "optCreateOCR"
        Me.optCreateOCR.Size = New System.Drawing.Size(233, 29)
        Me.optCreateOCR.TabIndex = 1
        Me.optCreateOCR.Text = "Create OCR Format"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(16, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(1254, 76)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "At this point, you can perform other conversion features for the documents proces" &
    "sed. This includes OCR of image files, or conversion of non-image files to an im" &
    "age format."
        '
        'boxOcrProperties
        '
        Me.boxOcrProperties.Controls.Add(Me.txtOcrExtension)
        Me.boxOcrProperties.Controls.Add(Me.optOnlyReleaseOcrVersion)
        Me.boxOcrProperties.Controls.Add(Me.Label48)
        Me.boxOcrProperties.Controls.Add(Me.txtOcr_OutputFormat)
        Me.boxOcrProperties.Controls.Add(Me.txtOcr_SourceFormat)
        Me.boxOcrProperties.Controls.Add(Me.Label47)
        Me.boxOcrProperties.Controls.Add(Me.Label46)
        Me.boxOcrProperties.Controls.Add(Me.txtOcr_Language)
        Me.boxOcrProperties.Controls.Add(Me.Label45)
        Me.boxOcrProperties.Controls.Add(Me.optOcr_DontKeepImages)
        Me.boxOcrProperties.Controls.Add(Me.optOcr_KeepImages)
        Me.boxOcrProperties.Location = New System.Drawing.Point(28, 114)
        Me.boxOcrProperties.Name = "boxOcrProperties"
        Me.boxOcrProperties.Size = New System.Drawing.Size(592, 338)
        Me.boxOcrProperties.TabIndex = 2
        Me.boxOcrProperties.TabStop = False
        Me.boxOcrProperties.Text = "OCR Options:"
        Me.boxOcrProperties.Visible = False
        '
        'txtOcrExtension
        '
        Me.txtOcrExtension.Location = New System.Drawing.Point(194, 229)
        Me.txtOcrExtension.Name = "txtOcrExtension"
        Me.txtOcrExtension.Size = New System.Drawing.Size(200, 31)
        Me.txtOcrExtension.TabIndex = 11
        '
        'optOnlyReleaseOcrVersion
        '
        Me.optOnlyReleaseOcrVersion.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optOnlyReleaseOcrVersion.Location = New System.Drawing.Point(24, 288)
        Me.optOnlyReleaseOcrVersion.Name = "optOnlyReleaseOcrVersion"
        Me.optOnlyReleaseOcrVersion.Size = New System.Drawing.Size(544, 37)
        Me.optOnlyReleaseOcrVersion.TabIndex = 10
        Me.optOnlyReleaseOcrVersion.Text = "Only export OCR version"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(20, 234)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(154, 25)
        Me.Label48.TabIndex = 8
        Me.Label48.Text = "File Extension:"
        '
        'txtOcr_OutputFormat
        '
        Me.txtOcr_OutputFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtOcr_OutputFormat.FormattingEnabled = True
        Me.txtOcr_OutputFormat.Items.AddRange(New Object() {"BIFF", "CSV", "CSV - DOS", "CSV - Unicode", "DBF", "HTML", "RTF", "Text - DOS", "Text - Windows", "Text - Unicode", "PDF"})
        Me.txtOcr_OutputFormat.Location = New System.Drawing.Point(194, 181)
        Me.txtOcr_OutputFormat.Name = "txtOcr_OutputFormat"
        Me.txtOcr_OutputFormat.Size = New System.Drawing.Size(376, 33)
        Me.txtOcr_OutputFormat.TabIndex = 7
        '
        'txtOcr_SourceFormat
        '
        Me.txtOcr_SourceFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtOcr_SourceFormat.FormattingEnabled = True
        Me.txtOcr_SourceFormat.Items.AddRange(New Object() {"Standard", "Handwritting", "Type-o-writter", "Dot Matrix"})
        Me.txtOcr_SourceFormat.Location = New System.Drawing.Point(194, 131)
        Me.txtOcr_SourceFormat.Name = "txtOcr_SourceFormat"
        Me.txtOcr_SourceFormat.Size = New System.Drawing.Size(376, 33)
        Me.txtOcr_SourceFormat.TabIndex = 6
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(18, 186)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(155, 25)
        Me.Label47.TabIndex = 5
        Me.Label47.Text = "Output Format:"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(20, 138)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(133, 25)
        Me.Label46.TabIndex = 4
        Me.Label46.Text = "Text Format:"
        '
        'txtOcr_Language
        '
        Me.txtOcr_Language.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtOcr_Language.FormattingEnabled = True
        Me.txtOcr_Language.Items.AddRange(New Object() {"0,Albanian", "1,Afrikaans", "10,Danish", "11,Numericals Only", "12,Dutch", "13,Dutch\Belgian", "14,English", "15,Estonain", "16,Fijian", "17,Finnish", "18,French", "19,German", "2,Basque", "20,German - New Spelling", "21,Greek", "22,Hawaiin", "23,Hungarian", "24,Icelandic", "25,Indonesian", "26,Irish", "27,Italian", "28,Kabardian", "29,Latin", "3,Breton", "31,Lithuanian", "32,Macedonian", "33,Maori", "34,Moldavian", "35,Norwegian", "38,Ossetic", "39,Polish", "4,Bulgarian", "40,Portuguese", "43,Romanian", "44,Russian", "45,Russian\Englis", "46,Samoan", "48,Slovak", "49,Slovenian", "5,Byelorussian", "50,Spanish", "52,Swedish", "53,Tagalog", "54,Tatar", "55,Tatar\Crimean", "56,Turkish", "57,Ukrainian", "59,Muliple Languages", "6,Catalan", "7,Chechen", "8,Croatian", "9,Czech"})
        Me.txtOcr_Language.Location = New System.Drawing.Point(194, 81)
        Me.txtOcr_Language.Name = "txtOcr_Language"
        Me.txtOcr_Language.Size = New System.Drawing.Size(376, 33)
        Me.txtOcr_Language.Sorted = True
        Me.txtOcr_Language.TabIndex = 3
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(20, 87)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(114, 25)
        Me.Label45.TabIndex = 2
        Me.Label45.Text = "Language:"
        '
        'optOcr_DontKeepImages
        '
        Me.optOcr_DontKeepImages.Checked = True
        Me.optOcr_DontKeepImages.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optOcr_DontKeepImages.Location = New System.Drawing.Point(280, 37)
        Me.optOcr_DontKeepImages.Name = "optOcr_DontKeepImages"
        Me.optOcr_DontKeepImages.Size = New System.Drawing.Size(304, 37)
        Me.optOcr_DontKeepImages.TabIndex = 1
        Me.optOcr_DontKeepImages.TabStop = True
        Me.optOcr_DontKeepImages.Text = "Do Not Keep Images"
        '
        'optOcr_KeepImages
        '
        Me.optOcr_KeepImages.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optOcr_KeepImages.Location = New System.Drawing.Point(24, 37)
        Me.optOcr_KeepImages.Name = "optOcr_KeepImages"
        Me.optOcr_KeepImages.Size = New System.Drawing.Size(232, 37)
        Me.optOcr_KeepImages.TabIndex = 0
        Me.optOcr_KeepImages.Text = "Keep Images"
        '
        'pnlSelectExportType
        '
        Me.pnlSelectExportType.Controls.Add(Me.frmIndexExportSettings)
        Me.pnlSelectExportType.Controls.Add(Me.lstExportModel)
        Me.pnlSelectExportType.Controls.Add(Me.Label26)
        Me.pnlSelectExportType.Controls.Add(Me.Label22)
        Me.pnlSelectExportType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pnlSelectExportType.Location = New System.Drawing.Point(0, 50)
        Me.pnlSelectExportType.Name = "pnlSelectExportType"
        Me.pnlSelectExportType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlSelectExportType.Size = New System.Drawing.Size(1284, 600)
        Me.pnlSelectExportType.TabIndex = 0
        Me.pnlSelectExportType.Visible = False
        '
        'frmIndexExportSettings
        '
        Me.frmIndexExportSettings.AutoScroll = True
        Me.frmIndexExportSettings.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.frmIndexExportSettings.Location = New System.Drawing.Point(16, 131)
        Me.frmIndexExportSettings.Name = "frmIndexExportSettings"
        Me.frmIndexExportSettings.Size = New System.Drawing.Size(1252, 447)
        Me.frmIndexExportSettings.TabIndex = 5
        '
        'lstExportModel
        '
        Me.lstExportModel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstExportModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstExportModel.ItemHeight = 25
        Me.lstExportModel.Location = New System.Drawing.Point(284, 76)
        Me.lstExportModel.Name = "lstExportModel"
        Me.lstExportModel.Size = New System.Drawing.Size(980, 33)
        Me.lstExportModel.TabIndex = 4
        '
        'Label26
        '
        Me.Label26.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label26.Location = New System.Drawing.Point(18, 81)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(288, 30)
        Me.Label26.TabIndex = 3
        Me.Label26.Text = "Select Export Format:"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.Label22.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label22.Location = New System.Drawing.Point(16, 7)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(1236, 59)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Please select how you would like your documents exported. First select an export " &
    "format from the 'Add Export Format'. Then set the properties for that format"
        '
        'pnlSaveSettings
        '
        Me.pnlSaveSettings.Controls.Add(Me.optContinueOnErrors)
        Me.pnlSaveSettings.Controls.Add(Me.optSkipSinglePageDocuments)
        Me.pnlSaveSettings.Controls.Add(Me.optCheckForDuplicateDocIds)
        Me.pnlSaveSettings.Controls.Add(Me.pnlHistory)
        Me.pnlSaveSettings.Controls.Add(Me.optExportEachIndexSeperatly)
        Me.pnlSaveSettings.Controls.Add(Me.optExportEachVersionSeperate)
        Me.pnlSaveSettings.Controls.Add(Me.Label35)
        Me.pnlSaveSettings.Controls.Add(Me.btnSaveDefinition)
        Me.pnlSaveSettings.Controls.Add(Me.lstSaveDefinitionName)
        Me.pnlSaveSettings.Controls.Add(Me.Label24)
        Me.pnlSaveSettings.Location = New System.Drawing.Point(0, 50)
        Me.pnlSaveSettings.Name = "pnlSaveSettings"
        Me.pnlSaveSettings.Size = New System.Drawing.Size(1284, 600)
        Me.pnlSaveSettings.TabIndex = 10
        '
        'optContinueOnErrors
        '
        Me.optContinueOnErrors.AutoSize = True
        Me.optContinueOnErrors.Location = New System.Drawing.Point(26, 438)
        Me.optContinueOnErrors.Name = "optContinueOnErrors"
        Me.optContinueOnErrors.Size = New System.Drawing.Size(328, 29)
        Me.optContinueOnErrors.TabIndex = 20
        Me.optContinueOnErrors.Text = "Export Documents with Errors"
        Me.optContinueOnErrors.UseVisualStyleBackColor = True
        '
        'optSkipSinglePageDocuments
        '
        Me.optSkipSinglePageDocuments.AutoSize = True
        Me.optSkipSinglePageDocuments.Location = New System.Drawing.Point(26, 480)
        Me.optSkipSinglePageDocuments.Name = "optSkipSinglePageDocuments"
        Me.optSkipSinglePageDocuments.Size = New System.Drawing.Size(322, 29)
        Me.optSkipSinglePageDocuments.TabIndex = 19
        Me.optSkipSinglePageDocuments.Text = "Skip Single Page Documents"
        Me.optSkipSinglePageDocuments.UseVisualStyleBackColor = True
        '
        'optCheckForDuplicateDocIds
        '
        Me.optCheckForDuplicateDocIds.AutoSize = True
        Me.optCheckForDuplicateDocIds.Checked = True
        Me.optCheckForDuplicateDocIds.CheckState = System.Windows.Forms.CheckState.Checked
        Me.optCheckForDuplicateDocIds.Location = New System.Drawing.Point(26, 521)
        Me.optCheckForDuplicateDocIds.Name = "optCheckForDuplicateDocIds"
        Me.optCheckForDuplicateDocIds.Size = New System.Drawing.Size(408, 29)
        Me.optCheckForDuplicateDocIds.TabIndex = 18
        Me.optCheckForDuplicateDocIds.Text = "Don't Re-Export Duplicated UniqueIDs"
        Me.optCheckForDuplicateDocIds.UseVisualStyleBackColor = True
        '
        'pnlHistory
        '
        Me.pnlHistory.Controls.Add(Me.txtHistoryName)
        Me.pnlHistory.Controls.Add(Me.Label36)
        Me.pnlHistory.Controls.Add(Me.pnlReexport)
        Me.pnlHistory.Controls.Add(Me.optReexport_Any)
        Me.pnlHistory.Controls.Add(Me.optReexport_None)
        Me.pnlHistory.Controls.Add(Me.optReexport_Modified)
        Me.pnlHistory.Controls.Add(Me.optStoreHistory)
        Me.pnlHistory.Location = New System.Drawing.Point(652, 185)
        Me.pnlHistory.Name = "pnlHistory"
        Me.pnlHistory.Size = New System.Drawing.Size(586, 395)
        Me.pnlHistory.TabIndex = 17
        Me.pnlHistory.TabStop = False
        Me.pnlHistory.Text = "Export History Options"
        '
        'txtHistoryName
        '
        Me.txtHistoryName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtHistoryName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.txtHistoryName.FormattingEnabled = True
        Me.txtHistoryName.Location = New System.Drawing.Point(188, 68)
        Me.txtHistoryName.Name = "txtHistoryName"
        Me.txtHistoryName.Size = New System.Drawing.Size(378, 33)
        Me.txtHistoryName.TabIndex = 7
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(24, 74)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(147, 25)
        Me.Label36.TabIndex = 6
        Me.Label36.Text = "History Name:"
        '
        'pnlReexport
        '
        Me.pnlReexport.Controls.Add(Me.optReexport_Pages)
        Me.pnlReexport.Controls.Add(Me.optReexport_Indexes)
        Me.pnlReexport.Controls.Add(Me.optReexport_Versions)
        Me.pnlReexport.Enabled = False
        Me.pnlReexport.Location = New System.Drawing.Point(74, 234)
        Me.pnlReexport.Name = "pnlReexport"
        Me.pnlReexport.Size = New System.Drawing.Size(476, 128)
        Me.pnlReexport.TabIndex = 4
        '
        'optReexport_Pages
        '
        Me.optReexport_Pages.AutoSize = True
        Me.optReexport_Pages.Location = New System.Drawing.Point(14, 85)
        Me.optReexport_Pages.Name = "optReexport_Pages"
        Me.optReexport_Pages.Size = New System.Drawing.Size(302, 29)
        Me.optReexport_Pages.TabIndex = 3
        Me.optReexport_Pages.Text = "Include Change in # Pages"
        Me.optReexport_Pages.UseVisualStyleBackColor = True
        '
        'optReexport_Indexes
        '
        Me.optReexport_Indexes.AutoSize = True
        Me.optReexport_Indexes.Location = New System.Drawing.Point(14, 44)
        Me.optReexport_Indexes.Name = "optReexport_Indexes"
        Me.optReexport_Indexes.Size = New System.Drawing.Size(316, 29)
        Me.optReexport_Indexes.TabIndex = 2
        Me.optReexport_Indexes.Text = "Include Change in # Indexes"
        Me.optReexport_Indexes.UseVisualStyleBackColor = True
        '
        'optReexport_Versions
        '
        Me.optReexport_Versions.AutoSize = True
        Me.optReexport_Versions.Location = New System.Drawing.Point(14, 7)
        Me.optReexport_Versions.Name = "optReexport_Versions"
        Me.optReexport_Versions.Size = New System.Drawing.Size(325, 29)
        Me.optReexport_Versions.TabIndex = 1
        Me.optReexport_Versions.Text = "Include Change in # Versions"
        Me.optReexport_Versions.UseVisualStyleBackColor = True
        '
        'optReexport_Any
        '
        Me.optReexport_Any.AutoSize = True
        Me.optReexport_Any.Enabled = False
        Me.optReexport_Any.Location = New System.Drawing.Point(32, 118)
        Me.optReexport_Any.Name = "optReexport_Any"
        Me.optReexport_Any.Size = New System.Drawing.Size(220, 29)
        Me.optReexport_Any.TabIndex = 3
        Me.optReexport_Any.Text = "Reexport Anything"
        Me.optReexport_Any.UseVisualStyleBackColor = True
        '
        'optReexport_None
        '
        Me.optReexport_None.AutoSize = True
        Me.optReexport_None.Enabled = False
        Me.optReexport_None.Location = New System.Drawing.Point(34, 159)
        Me.optReexport_None.Name = "optReexport_None"
        Me.optReexport_None.Size = New System.Drawing.Size(342, 29)
        Me.optReexport_None.TabIndex = 2
        Me.optReexport_None.Text = "Don't Reexport Any Documents"
        Me.optReexport_None.UseVisualStyleBackColor = True
        '
        'optReexport_Modified
        '
        Me.optReexport_Modified.AutoSize = True
        Me.optReexport_Modified.Checked = True
        Me.optReexport_Modified.Enabled = False
        Me.optReexport_Modified.Location = New System.Drawing.Point(34, 199)
        Me.optReexport_Modified.Name = "optReexport_Modified"
        Me.optReexport_Modified.Size = New System.Drawing.Size(332, 29)
        Me.optReexport_Modified.TabIndex = 1
        Me.optReexport_Modified.TabStop = True
        Me.optReexport_Modified.Text = "Reexport Modified Documents"
        Me.optReexport_Modified.UseVisualStyleBackColor = True
        '
        'optStoreHistory
        '
        Me.optStoreHistory.AutoSize = True
        Me.optStoreHistory.Location = New System.Drawing.Point(30, 37)
        Me.optStoreHistory.Name = "optStoreHistory"
        Me.optStoreHistory.Size = New System.Drawing.Size(271, 29)
        Me.optStoreHistory.TabIndex = 0
        Me.optStoreHistory.Text = "Store Document History"
        Me.optStoreHistory.UseVisualStyleBackColor = True
        '
        'optExportEachIndexSeperatly
        '
        Me.optExportEachIndexSeperatly.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optExportEachIndexSeperatly.Location = New System.Drawing.Point(32, 268)
        Me.optExportEachIndexSeperatly.Name = "optExportEachIndexSeperatly"
        Me.optExportEachIndexSeperatly.Size = New System.Drawing.Size(512, 37)
        Me.optExportEachIndexSeperatly.TabIndex = 15
        Me.optExportEachIndexSeperatly.Text = "Export Each Index as Separate Record."
        '
        'optExportEachVersionSeperate
        '
        Me.optExportEachVersionSeperate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optExportEachVersionSeperate.Location = New System.Drawing.Point(32, 216)
        Me.optExportEachVersionSeperate.Name = "optExportEachVersionSeperate"
        Me.optExportEachVersionSeperate.Size = New System.Drawing.Size(606, 37)
        Me.optExportEachVersionSeperate.TabIndex = 16
        Me.optExportEachVersionSeperate.Text = "Export Each Document Version as Separate Record."
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.Label35.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label35.Location = New System.Drawing.Point(8, 7)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(1274, 87)
        Me.Label35.TabIndex = 7
        Me.Label35.Text = resources.GetString("Label35.Text")
        '
        'btnSaveDefinition
        '
        Me.btnSaveDefinition.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSaveDefinition.Location = New System.Drawing.Point(1112, 118)
        Me.btnSaveDefinition.Name = "btnSaveDefinition"
        Me.btnSaveDefinition.Size = New System.Drawing.Size(128, 39)
        Me.btnSaveDefinition.TabIndex = 6
        Me.btnSaveDefinition.Text = "Save"
        '
        'lstSaveDefinitionName
        '
        Me.lstSaveDefinitionName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.lstSaveDefinitionName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.lstSaveDefinitionName.ItemHeight = 25
        Me.lstSaveDefinitionName.Location = New System.Drawing.Point(242, 118)
        Me.lstSaveDefinitionName.Name = "lstSaveDefinitionName"
        Me.lstSaveDefinitionName.Size = New System.Drawing.Size(854, 33)
        Me.lstSaveDefinitionName.TabIndex = 5
        '
        'Label24
        '
        Me.Label24.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label24.Location = New System.Drawing.Point(22, 118)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(248, 37)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "Save Definition As:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSelectStoredSettings
        '
        Me.pnlSelectStoredSettings.Controls.Add(Me.lnkDeleteExportDefinition)
        Me.pnlSelectStoredSettings.Controls.Add(Me.lstExportDefinitions)
        Me.pnlSelectStoredSettings.Controls.Add(Me.Label23)
        Me.pnlSelectStoredSettings.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pnlSelectStoredSettings.Location = New System.Drawing.Point(0, 50)
        Me.pnlSelectStoredSettings.Name = "pnlSelectStoredSettings"
        Me.pnlSelectStoredSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlSelectStoredSettings.Size = New System.Drawing.Size(1284, 600)
        Me.pnlSelectStoredSettings.TabIndex = 0
        Me.pnlSelectStoredSettings.Visible = False
        '
        'lnkDeleteExportDefinition
        '
        Me.lnkDeleteExportDefinition.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkDeleteExportDefinition.LinkArea = New System.Windows.Forms.LinkArea(0, 33)
        Me.lnkDeleteExportDefinition.Location = New System.Drawing.Point(18, 548)
        Me.lnkDeleteExportDefinition.Name = "lnkDeleteExportDefinition"
        Me.lnkDeleteExportDefinition.Size = New System.Drawing.Size(376, 30)
        Me.lnkDeleteExportDefinition.TabIndex = 2
        Me.lnkDeleteExportDefinition.TabStop = True
        Me.lnkDeleteExportDefinition.Text = "Remove selected export definition"
        '
        'lstExportDefinitions
        '
        Me.lstExportDefinitions.IntegralHeight = False
        Me.lstExportDefinitions.ItemHeight = 25
        Me.lstExportDefinitions.Location = New System.Drawing.Point(16, 89)
        Me.lstExportDefinitions.Name = "lstExportDefinitions"
        Me.lstExportDefinitions.Size = New System.Drawing.Size(1254, 440)
        Me.lstExportDefinitions.TabIndex = 1
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.Label23.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label23.Location = New System.Drawing.Point(16, 7)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(1224, 67)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Welcome to Migration Master Premium.  Please select an export definition to use. " &
    "If you do not want to use an existing definition, you may choose Next to continu" &
    "e and create a new definition."
        '
        'pnlSearchCriteria
        '
        Me.pnlSearchCriteria.Controls.Add(Me.Label2)
        Me.pnlSearchCriteria.Controls.Add(Me.GroupBox6)
        Me.pnlSearchCriteria.Controls.Add(Me.pnlSorting)
        Me.pnlSearchCriteria.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pnlSearchCriteria.Location = New System.Drawing.Point(0, 50)
        Me.pnlSearchCriteria.Name = "pnlSearchCriteria"
        Me.pnlSearchCriteria.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlSearchCriteria.Size = New System.Drawing.Size(1284, 600)
        Me.pnlSearchCriteria.TabIndex = 0
        Me.pnlSearchCriteria.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(8, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(1226, 74)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Please enter your search criteria. To access List\Range Search, click in the fiel" &
    "d, then click on the link below. Choose Next to continue."
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cmdSwitchToUniqueIDSearch)
        Me.GroupBox6.Controls.Add(Me.cmdMapListFile)
        Me.GroupBox6.Controls.Add(Me.cmdGetResultCount)
        Me.GroupBox6.Controls.Add(Me.lnkRangeList_Search)
        Me.GroupBox6.Controls.Add(Me.pnlSearchFields)
        Me.GroupBox6.Controls.Add(Me.lnkPreviewSearch)
        Me.GroupBox6.Location = New System.Drawing.Point(14, 81)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(1254, 334)
        Me.GroupBox6.TabIndex = 4
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Search Criteria"
        '
        'cmdSwitchToUniqueIDSearch
        '
        Me.cmdSwitchToUniqueIDSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSwitchToUniqueIDSearch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdSwitchToUniqueIDSearch.LinkArea = New System.Windows.Forms.LinkArea(0, 19)
        Me.cmdSwitchToUniqueIDSearch.Location = New System.Drawing.Point(479, 295)
        Me.cmdSwitchToUniqueIDSearch.Name = "cmdSwitchToUniqueIDSearch"
        Me.cmdSwitchToUniqueIDSearch.Size = New System.Drawing.Size(261, 32)
        Me.cmdSwitchToUniqueIDSearch.TabIndex = 6
        Me.cmdSwitchToUniqueIDSearch.TabStop = True
        Me.cmdSwitchToUniqueIDSearch.Text = "Unique DocID List"
        Me.cmdSwitchToUniqueIDSearch.UseCompatibleTextRendering = True
        '
        'cmdMapListFile
        '
        Me.cmdMapListFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMapListFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdMapListFile.LinkArea = New System.Windows.Forms.LinkArea(0, 19)
        Me.cmdMapListFile.Location = New System.Drawing.Point(268, 296)
        Me.cmdMapListFile.Name = "cmdMapListFile"
        Me.cmdMapListFile.Size = New System.Drawing.Size(198, 32)
        Me.cmdMapListFile.TabIndex = 5
        Me.cmdMapListFile.TabStop = True
        Me.cmdMapListFile.Text = "Map List File"
        Me.cmdMapListFile.UseCompatibleTextRendering = True
        '
        'cmdGetResultCount
        '
        Me.cmdGetResultCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGetResultCount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdGetResultCount.LinkArea = New System.Windows.Forms.LinkArea(0, 19)
        Me.cmdGetResultCount.Location = New System.Drawing.Point(756, 295)
        Me.cmdGetResultCount.Name = "cmdGetResultCount"
        Me.cmdGetResultCount.Size = New System.Drawing.Size(216, 30)
        Me.cmdGetResultCount.TabIndex = 4
        Me.cmdGetResultCount.TabStop = True
        Me.cmdGetResultCount.Text = "Get Result Count"
        Me.cmdGetResultCount.UseCompatibleTextRendering = True
        '
        'lnkRangeList_Search
        '
        Me.lnkRangeList_Search.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkRangeList_Search.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkRangeList_Search.LinkArea = New System.Windows.Forms.LinkArea(0, 19)
        Me.lnkRangeList_Search.Location = New System.Drawing.Point(12, 295)
        Me.lnkRangeList_Search.Name = "lnkRangeList_Search"
        Me.lnkRangeList_Search.Size = New System.Drawing.Size(240, 29)
        Me.lnkRangeList_Search.TabIndex = 3
        Me.lnkRangeList_Search.TabStop = True
        Me.lnkRangeList_Search.Text = "List\Range Search"
        Me.lnkRangeList_Search.UseCompatibleTextRendering = True
        '
        'pnlSearchFields
        '
        Me.pnlSearchFields.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSearchFields.Controls.Add(Me.DataGridView1)
        Me.pnlSearchFields.Location = New System.Drawing.Point(14, 33)
        Me.pnlSearchFields.Name = "pnlSearchFields"
        Me.pnlSearchFields.Size = New System.Drawing.Size(1226, 242)
        Me.pnlSearchFields.TabIndex = 2
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(1226, 242)
        Me.DataGridView1.TabIndex = 0
        '
        'lnkPreviewSearch
        '
        Me.lnkPreviewSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkPreviewSearch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkPreviewSearch.LinkArea = New System.Windows.Forms.LinkArea(0, 19)
        Me.lnkPreviewSearch.Location = New System.Drawing.Point(996, 295)
        Me.lnkPreviewSearch.Name = "lnkPreviewSearch"
        Me.lnkPreviewSearch.Size = New System.Drawing.Size(240, 30)
        Me.lnkPreviewSearch.TabIndex = 1
        Me.lnkPreviewSearch.TabStop = True
        Me.lnkPreviewSearch.Text = "View Search Results"
        '
        'pnlSorting
        '
        Me.pnlSorting.Controls.Add(Me.cmdMoveSortDown)
        Me.pnlSorting.Controls.Add(Me.cmdMoveSortUp)
        Me.pnlSorting.Controls.Add(Me.cmdRemoveSort)
        Me.pnlSorting.Controls.Add(Me.cmdAddSort)
        Me.pnlSorting.Controls.Add(Me.lstSortFields)
        Me.pnlSorting.Controls.Add(Me.pnlSortProperties)
        Me.pnlSorting.Location = New System.Drawing.Point(16, 417)
        Me.pnlSorting.Name = "pnlSorting"
        Me.pnlSorting.Size = New System.Drawing.Size(1254, 172)
        Me.pnlSorting.TabIndex = 5
        Me.pnlSorting.TabStop = False
        Me.pnlSorting.Text = "Sorting"
        '
        'cmdMoveSortDown
        '
        Me.cmdMoveSortDown.Enabled = False
        Me.cmdMoveSortDown.Image = My.Resources.Resources.down
        Me.cmdMoveSortDown.Location = New System.Drawing.Point(586, 105)
        Me.cmdMoveSortDown.Name = "cmdMoveSortDown"
        Me.cmdMoveSortDown.Size = New System.Drawing.Size(48, 45)
        Me.cmdMoveSortDown.TabIndex = 10
        Me.cmdMoveSortDown.UseVisualStyleBackColor = True
        '
        'cmdMoveSortUp
        '
        Me.cmdMoveSortUp.Enabled = False
        Me.cmdMoveSortUp.Image = My.Resources.Resources.up
        Me.cmdMoveSortUp.Location = New System.Drawing.Point(526, 105)
        Me.cmdMoveSortUp.Name = "cmdMoveSortUp"
        Me.cmdMoveSortUp.Size = New System.Drawing.Size(48, 45)
        Me.cmdMoveSortUp.TabIndex = 9
        Me.cmdMoveSortUp.UseVisualStyleBackColor = True
        '
        'cmdRemoveSort
        '
        Me.cmdRemoveSort.Enabled = False
        Me.cmdRemoveSort.Image = My.Resources.Resources.CA3GXRNV
        Me.cmdRemoveSort.Location = New System.Drawing.Point(586, 26)
        Me.cmdRemoveSort.Name = "cmdRemoveSort"
        Me.cmdRemoveSort.Size = New System.Drawing.Size(48, 44)
        Me.cmdRemoveSort.TabIndex = 7
        Me.cmdRemoveSort.UseVisualStyleBackColor = True
        '
        'cmdAddSort
        '
        Me.cmdAddSort.Image = My.Resources.Resources.add
        Me.cmdAddSort.Location = New System.Drawing.Point(526, 26)
        Me.cmdAddSort.Name = "cmdAddSort"
        Me.cmdAddSort.Size = New System.Drawing.Size(48, 44)
        Me.cmdAddSort.TabIndex = 6
        Me.cmdAddSort.UseVisualStyleBackColor = True
        '
        'lstSortFields
        '
        Me.lstSortFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lstSortFields.FullRowSelect = True
        Me.lstSortFields.Location = New System.Drawing.Point(10, 28)
        Me.lstSortFields.MultiSelect = False
        Me.lstSortFields.Name = "lstSortFields"
        Me.lstSortFields.Size = New System.Drawing.Size(504, 128)
        Me.lstSortFields.TabIndex = 5
        Me.lstSortFields.UseCompatibleStateImageBehavior = False
        Me.lstSortFields.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Field"
        Me.ColumnHeader5.Width = 89
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Direction"
        Me.ColumnHeader6.Width = 154
        '
        'pnlSortProperties
        '
        Me.pnlSortProperties.Controls.Add(Me.cmdApplySortProperties)
        Me.pnlSortProperties.Controls.Add(Me.optSortDescending)
        Me.pnlSortProperties.Controls.Add(Me.optSortAscending)
        Me.pnlSortProperties.Controls.Add(Me.txtSortFieldName)
        Me.pnlSortProperties.Controls.Add(Me.Label30)
        Me.pnlSortProperties.Controls.Add(Me.Label16)
        Me.pnlSortProperties.Controls.Add(Me.optApplySingleSort)
        Me.pnlSortProperties.Location = New System.Drawing.Point(684, 22)
        Me.pnlSortProperties.Name = "pnlSortProperties"
        Me.pnlSortProperties.Size = New System.Drawing.Size(568, 140)
        Me.pnlSortProperties.TabIndex = 8
        Me.pnlSortProperties.TabStop = False
        Me.pnlSortProperties.Text = "Sort Properties"
        '
        'cmdApplySortProperties
        '
        Me.cmdApplySortProperties.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApplySortProperties.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdApplySortProperties.LinkArea = New System.Windows.Forms.LinkArea(0, 19)
        Me.cmdApplySortProperties.Location = New System.Drawing.Point(472, 103)
        Me.cmdApplySortProperties.Name = "cmdApplySortProperties"
        Me.cmdApplySortProperties.Size = New System.Drawing.Size(86, 30)
        Me.cmdApplySortProperties.TabIndex = 5
        Me.cmdApplySortProperties.TabStop = True
        Me.cmdApplySortProperties.Text = "Apply"
        Me.cmdApplySortProperties.UseCompatibleTextRendering = True
        '
        'optSortDescending
        '
        Me.optSortDescending.AutoSize = True
        Me.optSortDescending.Location = New System.Drawing.Point(154, 96)
        Me.optSortDescending.Name = "optSortDescending"
        Me.optSortDescending.Size = New System.Drawing.Size(157, 29)
        Me.optSortDescending.TabIndex = 4
        Me.optSortDescending.TabStop = True
        Me.optSortDescending.Text = "Descending"
        Me.optSortDescending.UseVisualStyleBackColor = True
        '
        'optSortAscending
        '
        Me.optSortAscending.AutoSize = True
        Me.optSortAscending.Location = New System.Drawing.Point(154, 66)
        Me.optSortAscending.Name = "optSortAscending"
        Me.optSortAscending.Size = New System.Drawing.Size(144, 29)
        Me.optSortAscending.TabIndex = 3
        Me.optSortAscending.TabStop = True
        Me.optSortAscending.Text = "Ascending"
        Me.optSortAscending.UseVisualStyleBackColor = True
        '
        'txtSortFieldName
        '
        Me.txtSortFieldName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtSortFieldName.FormattingEnabled = True
        Me.txtSortFieldName.Location = New System.Drawing.Point(146, 24)
        Me.txtSortFieldName.Name = "txtSortFieldName"
        Me.txtSortFieldName.Size = New System.Drawing.Size(388, 33)
        Me.txtSortFieldName.TabIndex = 2
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(20, 68)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(103, 25)
        Me.Label30.TabIndex = 1
        Me.Label30.Text = "Direction:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(22, 35)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(65, 25)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Field:"
        '
        'optApplySingleSort
        '
        Me.optApplySingleSort.AutoSize = True
        Me.optApplySingleSort.Location = New System.Drawing.Point(398, 66)
        Me.optApplySingleSort.Name = "optApplySingleSort"
        Me.optApplySingleSort.Size = New System.Drawing.Size(143, 29)
        Me.optApplySingleSort.TabIndex = 6
        Me.optApplySingleSort.Text = "Apply Sort"
        Me.optApplySingleSort.UseVisualStyleBackColor = True
        '
        'pnlSelectImportSource
        '
        Me.pnlSelectImportSource.Controls.Add(Me.lstSourceSystem)
        Me.pnlSelectImportSource.Controls.Add(Me.Label25)
        Me.pnlSelectImportSource.Controls.Add(Me.Label1)
        Me.pnlSelectImportSource.Controls.Add(Me.Panel1)
        Me.pnlSelectImportSource.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pnlSelectImportSource.Location = New System.Drawing.Point(0, 50)
        Me.pnlSelectImportSource.Name = "pnlSelectImportSource"
        Me.pnlSelectImportSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlSelectImportSource.Size = New System.Drawing.Size(1284, 600)
        Me.pnlSelectImportSource.TabIndex = 0
        Me.pnlSelectImportSource.Visible = False
        '
        'frmSystemConnection
        '
        Me.frmSystemConnection.AutoSize = True
        Me.frmSystemConnection.Location = New System.Drawing.Point(3, 8)
        Me.frmSystemConnection.Name = "frmSystemConnection"
        Me.frmSystemConnection.Size = New System.Drawing.Size(1217, 410)
        Me.frmSystemConnection.TabIndex = 7
        '
        'lstSourceSystem
        '
        Me.lstSourceSystem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstSourceSystem.ItemHeight = 25
        Me.lstSourceSystem.Location = New System.Drawing.Point(32, 37)
        Me.lstSourceSystem.Name = "lstSourceSystem"
        Me.lstSourceSystem.Size = New System.Drawing.Size(1236, 33)
        Me.lstSourceSystem.Sorted = True
        Me.lstSourceSystem.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(24, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(672, 37)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Please select the source system for this migration:"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.Label25.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label25.Location = New System.Drawing.Point(26, 78)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(672, 30)
        Me.Label25.TabIndex = 8
        Me.Label25.Text = "Please connect to your data repository:"
        '
        'pnlFieldLinks
        '
        Me.pnlFieldLinks.Controls.Add(Me.cmdAddFieldLink)
        Me.pnlFieldLinks.Controls.Add(Me.cmdRemoveFieldLink)
        Me.pnlFieldLinks.Controls.Add(Me.lstFieldLinks)
        Me.pnlFieldLinks.Controls.Add(Me.Label5)
        Me.pnlFieldLinks.Controls.Add(Me.Label6)
        Me.pnlFieldLinks.Controls.Add(Me.pnlFieldLinkProps)
        Me.pnlFieldLinks.Location = New System.Drawing.Point(0, 50)
        Me.pnlFieldLinks.Name = "pnlFieldLinks"
        Me.pnlFieldLinks.Size = New System.Drawing.Size(1282, 600)
        Me.pnlFieldLinks.TabIndex = 15
        '
        'cmdAddFieldLink
        '
        Me.cmdAddFieldLink.Location = New System.Drawing.Point(978, 303)
        Me.cmdAddFieldLink.Name = "cmdAddFieldLink"
        Me.cmdAddFieldLink.Size = New System.Drawing.Size(272, 42)
        Me.cmdAddFieldLink.TabIndex = 13
        Me.cmdAddFieldLink.Text = "Add Link"
        Me.cmdAddFieldLink.UseVisualStyleBackColor = True
        '
        'cmdRemoveFieldLink
        '
        Me.cmdRemoveFieldLink.Enabled = False
        Me.cmdRemoveFieldLink.Location = New System.Drawing.Point(16, 301)
        Me.cmdRemoveFieldLink.Name = "cmdRemoveFieldLink"
        Me.cmdRemoveFieldLink.Size = New System.Drawing.Size(272, 42)
        Me.cmdRemoveFieldLink.TabIndex = 12
        Me.cmdRemoveFieldLink.Text = "Remove Link"
        Me.cmdRemoveFieldLink.UseVisualStyleBackColor = True
        '
        'lstFieldLinks
        '
        Me.lstFieldLinks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lstFieldLinks.FullRowSelect = True
        Me.lstFieldLinks.Location = New System.Drawing.Point(12, 87)
        Me.lstFieldLinks.MultiSelect = False
        Me.lstFieldLinks.Name = "lstFieldLinks"
        Me.lstFieldLinks.Size = New System.Drawing.Size(1246, 207)
        Me.lstFieldLinks.TabIndex = 11
        Me.lstFieldLinks.UseCompatibleStateImageBehavior = False
        Me.lstFieldLinks.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Destination Field (Source Value)"
        Me.ColumnHeader2.Width = 209
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Source Field (Destination)"
        Me.ColumnHeader3.Width = 185
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Formatting"
        Me.ColumnHeader4.Width = 159
        '
        'Label5
        '
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(14, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(272, 29)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Field Links:"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(6, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(1262, 37)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "At this point, you can update your Source field values with that from the Destina" &
    "tion."
        '
        'pnlFieldLinkProps
        '
        Me.pnlFieldLinkProps.Controls.Add(Me.cmdCancelFieldLink)
        Me.pnlFieldLinkProps.Controls.Add(Me.cmdApplyFieldLinkProperties)
        Me.pnlFieldLinkProps.Controls.Add(Me.txtFieldLinks_FormatString)
        Me.pnlFieldLinkProps.Controls.Add(Me.Label29)
        Me.pnlFieldLinkProps.Controls.Add(Me.lstFieldLinks_DestinationFields)
        Me.pnlFieldLinkProps.Controls.Add(Me.Label28)
        Me.pnlFieldLinkProps.Controls.Add(Me.lstFieldLinks_SourceFields)
        Me.pnlFieldLinkProps.Controls.Add(Me.Label17)
        Me.pnlFieldLinkProps.Location = New System.Drawing.Point(30, 371)
        Me.pnlFieldLinkProps.Name = "pnlFieldLinkProps"
        Me.pnlFieldLinkProps.Size = New System.Drawing.Size(1216, 201)
        Me.pnlFieldLinkProps.TabIndex = 14
        Me.pnlFieldLinkProps.TabStop = False
        Me.pnlFieldLinkProps.Text = "Link Properties:"
        Me.pnlFieldLinkProps.Visible = False
        '
        'cmdCancelFieldLink
        '
        Me.cmdCancelFieldLink.Location = New System.Drawing.Point(1050, 133)
        Me.cmdCancelFieldLink.Name = "cmdCancelFieldLink"
        Me.cmdCancelFieldLink.Size = New System.Drawing.Size(150, 44)
        Me.cmdCancelFieldLink.TabIndex = 7
        Me.cmdCancelFieldLink.Text = "Cancel"
        Me.cmdCancelFieldLink.UseVisualStyleBackColor = True
        '
        'cmdApplyFieldLinkProperties
        '
        Me.cmdApplyFieldLinkProperties.Location = New System.Drawing.Point(1052, 28)
        Me.cmdApplyFieldLinkProperties.Name = "cmdApplyFieldLinkProperties"
        Me.cmdApplyFieldLinkProperties.Size = New System.Drawing.Size(150, 44)
        Me.cmdApplyFieldLinkProperties.TabIndex = 6
        Me.cmdApplyFieldLinkProperties.Text = "Apply"
        Me.cmdApplyFieldLinkProperties.UseVisualStyleBackColor = True
        '
        'txtFieldLinks_FormatString
        '
        Me.txtFieldLinks_FormatString.Location = New System.Drawing.Point(212, 133)
        Me.txtFieldLinks_FormatString.Name = "txtFieldLinks_FormatString"
        Me.txtFieldLinks_FormatString.Size = New System.Drawing.Size(814, 31)
        Me.txtFieldLinks_FormatString.TabIndex = 5
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(14, 140)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(147, 25)
        Me.Label29.TabIndex = 4
        Me.Label29.Text = "Format String:"
        '
        'lstFieldLinks_DestinationFields
        '
        Me.lstFieldLinks_DestinationFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstFieldLinks_DestinationFields.FormattingEnabled = True
        Me.lstFieldLinks_DestinationFields.Location = New System.Drawing.Point(214, 79)
        Me.lstFieldLinks_DestinationFields.Name = "lstFieldLinks_DestinationFields"
        Me.lstFieldLinks_DestinationFields.Size = New System.Drawing.Size(812, 33)
        Me.lstFieldLinks_DestinationFields.TabIndex = 3
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(14, 90)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(179, 25)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Destination Field:"
        '
        'lstFieldLinks_SourceFields
        '
        Me.lstFieldLinks_SourceFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstFieldLinks_SourceFields.FormattingEnabled = True
        Me.lstFieldLinks_SourceFields.Location = New System.Drawing.Point(212, 28)
        Me.lstFieldLinks_SourceFields.Name = "lstFieldLinks_SourceFields"
        Me.lstFieldLinks_SourceFields.Size = New System.Drawing.Size(812, 33)
        Me.lstFieldLinks_SourceFields.TabIndex = 1
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(14, 37)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(139, 25)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Source Field:"
        '
        'pnlStatus
        '
        Me.pnlStatus.AutoScroll = True
        Me.pnlStatus.Controls.Add(Me.ExportStatus1)
        Me.pnlStatus.Location = New System.Drawing.Point(0, 50)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(1282, 600)
        Me.pnlStatus.TabIndex = 16
        Me.pnlStatus.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.OpeionToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1294, 40)
        Me.MenuStrip1.TabIndex = 17
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GoBackToSearchAfterExportCompletesToolStripMenuItem, Me.ToolStripMenuItem7, Me.ToolStripMenuItem9, Me.mnuSmallWindow, Me.ToolStripMenuItem4, Me.ExitToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(111, 36)
        Me.ToolStripMenuItem1.Text = "&Options"
        '
        'GoBackToSearchAfterExportCompletesToolStripMenuItem
        '
        Me.GoBackToSearchAfterExportCompletesToolStripMenuItem.Checked = True
        Me.GoBackToSearchAfterExportCompletesToolStripMenuItem.CheckOnClick = True
        Me.GoBackToSearchAfterExportCompletesToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.GoBackToSearchAfterExportCompletesToolStripMenuItem.Name = "GoBackToSearchAfterExportCompletesToolStripMenuItem"
        Me.GoBackToSearchAfterExportCompletesToolStripMenuItem.Size = New System.Drawing.Size(555, 38)
        Me.GoBackToSearchAfterExportCompletesToolStripMenuItem.Text = "Go back to Search after export completes"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ErrorsToolStripMenuItem, Me.StandardToolStripMenuItem, Me.DebuggingToolStripMenuItem, Me.ToolStripMenuItem10, Me.LogErrorMessagesToolStripMenuItem, Me.mnuUnitTiming})
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(555, 38)
        Me.ToolStripMenuItem7.Text = "Lo&gging Level"
        '
        'ErrorsToolStripMenuItem
        '
        Me.ErrorsToolStripMenuItem.Name = "ErrorsToolStripMenuItem"
        Me.ErrorsToolStripMenuItem.Size = New System.Drawing.Size(321, 38)
        Me.ErrorsToolStripMenuItem.Text = "&Errors"
        '
        'StandardToolStripMenuItem
        '
        Me.StandardToolStripMenuItem.Checked = True
        Me.StandardToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StandardToolStripMenuItem.Name = "StandardToolStripMenuItem"
        Me.StandardToolStripMenuItem.Size = New System.Drawing.Size(321, 38)
        Me.StandardToolStripMenuItem.Text = "&Standard"
        '
        'DebuggingToolStripMenuItem
        '
        Me.DebuggingToolStripMenuItem.Name = "DebuggingToolStripMenuItem"
        Me.DebuggingToolStripMenuItem.Size = New System.Drawing.Size(321, 38)
        Me.DebuggingToolStripMenuItem.Text = "&Debugging"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(318, 6)
        '
        'LogErrorMessagesToolStripMenuItem
        '
        Me.LogErrorMessagesToolStripMenuItem.Checked = True
        Me.LogErrorMessagesToolStripMenuItem.CheckOnClick = True
        Me.LogErrorMessagesToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LogErrorMessagesToolStripMenuItem.Name = "LogErrorMessagesToolStripMenuItem"
        Me.LogErrorMessagesToolStripMenuItem.Size = New System.Drawing.Size(321, 38)
        Me.LogErrorMessagesToolStripMenuItem.Text = "&Log Error Messages"
        '
        'mnuUnitTiming
        '
        Me.mnuUnitTiming.Name = "mnuUnitTiming"
        Me.mnuUnitTiming.Size = New System.Drawing.Size(321, 38)
        Me.mnuUnitTiming.Text = "Enable &Unit Timing"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QuickToolStripMenuItem, Me.SlowToolStripMenuItem})
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(555, 38)
        Me.ToolStripMenuItem9.Text = "&Refresh Speed"
        '
        'QuickToolStripMenuItem
        '
        Me.QuickToolStripMenuItem.Checked = True
        Me.QuickToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.QuickToolStripMenuItem.Name = "QuickToolStripMenuItem"
        Me.QuickToolStripMenuItem.Size = New System.Drawing.Size(339, 38)
        Me.QuickToolStripMenuItem.Text = "&Normal  (1/2 second)"
        '
        'SlowToolStripMenuItem
        '
        Me.SlowToolStripMenuItem.Name = "SlowToolStripMenuItem"
        Me.SlowToolStripMenuItem.Size = New System.Drawing.Size(339, 38)
        Me.SlowToolStripMenuItem.Text = "&Slow  (5 seconds)"
        '
        'mnuSmallWindow
        '
        Me.mnuSmallWindow.Enabled = False
        Me.mnuSmallWindow.Name = "mnuSmallWindow"
        Me.mnuSmallWindow.Size = New System.Drawing.Size(555, 38)
        Me.mnuSmallWindow.Text = "Small Window"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(552, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(555, 38)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'OpeionToolStripMenuItem
        '
        Me.OpeionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManageHistoryToolStripMenuItem, Me.ToolStripSeparator1, Me.SetHistoryConnectionStringToolStripMenuItem})
        Me.OpeionToolStripMenuItem.Name = "OpeionToolStripMenuItem"
        Me.OpeionToolStripMenuItem.Size = New System.Drawing.Size(176, 36)
        Me.OpeionToolStripMenuItem.Text = "Export &History"
        '
        'ManageHistoryToolStripMenuItem
        '
        Me.ManageHistoryToolStripMenuItem.Name = "ManageHistoryToolStripMenuItem"
        Me.ManageHistoryToolStripMenuItem.Size = New System.Drawing.Size(429, 38)
        Me.ManageHistoryToolStripMenuItem.Text = "Manage History"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(426, 6)
        '
        'SetHistoryConnectionStringToolStripMenuItem
        '
        Me.SetHistoryConnectionStringToolStripMenuItem.Name = "SetHistoryConnectionStringToolStripMenuItem"
        Me.SetHistoryConnectionStringToolStripMenuItem.Size = New System.Drawing.Size(429, 38)
        Me.SetHistoryConnectionStringToolStripMenuItem.Text = "Set History Connection String"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem6, Me.ToolStripSeparator3, Me.ToolStripMenuItem5, Me.ToolStripMenuItem2, Me.ToolStripSeparator2, Me.ToolStripMenuItem3, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(77, 36)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(310, 38)
        Me.ToolStripMenuItem6.Text = "&Contents"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(307, 6)
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(310, 38)
        Me.ToolStripMenuItem5.Text = "Show &ThisRun Log"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(310, 38)
        Me.ToolStripMenuItem2.Text = "&Show LastRun Log"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(307, 6)
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(310, 38)
        Me.ToolStripMenuItem3.Text = "&Licensing"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(310, 38)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 500
        '
        'pnlConverters
        '
        Me.pnlConverters.Controls.Add(Me.Label66)
        Me.pnlConverters.Controls.Add(Me.GroupBox1)
        Me.pnlConverters.Location = New System.Drawing.Point(0, 50)
        Me.pnlConverters.Name = "pnlConverters"
        Me.pnlConverters.Size = New System.Drawing.Size(1282, 600)
        Me.pnlConverters.TabIndex = 19
        '
        'Label66
        '
        Me.Label66.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.Label66.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label66.Location = New System.Drawing.Point(8, 9)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(1236, 59)
        Me.Label66.TabIndex = 10
        Me.Label66.Text = "Please specify the prefered output format. You may also enable\disable any file c" &
    "onverter addins for this process."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optSkipConverterOnImageFiles)
        Me.GroupBox1.Controls.Add(Me.cmdConverterProperties)
        Me.GroupBox1.Controls.Add(Me.tvConverters)
        Me.GroupBox1.Controls.Add(Me.pnlConversionOptions)
        Me.GroupBox1.Controls.Add(Me.pnlConverterDetails)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 74)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1256, 515)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Available Converters"
        '
        'optSkipConverterOnImageFiles
        '
        Me.optSkipConverterOnImageFiles.AutoSize = True
        Me.optSkipConverterOnImageFiles.Location = New System.Drawing.Point(10, 430)
        Me.optSkipConverterOnImageFiles.Name = "optSkipConverterOnImageFiles"
        Me.optSkipConverterOnImageFiles.Size = New System.Drawing.Size(383, 29)
        Me.optSkipConverterOnImageFiles.TabIndex = 5
        Me.optSkipConverterOnImageFiles.Text = "Don't Convert Standard Image Files"
        Me.optSkipConverterOnImageFiles.UseVisualStyleBackColor = True
        '
        'cmdConverterProperties
        '
        Me.cmdConverterProperties.Location = New System.Drawing.Point(196, 465)
        Me.cmdConverterProperties.Name = "cmdConverterProperties"
        Me.cmdConverterProperties.Size = New System.Drawing.Size(276, 43)
        Me.cmdConverterProperties.TabIndex = 4
        Me.cmdConverterProperties.Text = "Conversion Properties"
        Me.cmdConverterProperties.UseVisualStyleBackColor = True
        '
        'tvConverters
        '
        Me.tvConverters.CheckBoxes = True
        Me.tvConverters.Location = New System.Drawing.Point(12, 28)
        Me.tvConverters.Name = "tvConverters"
        Me.tvConverters.Size = New System.Drawing.Size(468, 397)
        Me.tvConverters.TabIndex = 3
        '
        'pnlConversionOptions
        '
        Me.pnlConversionOptions.Controls.Add(Me.pnlConversionOptionsContainer)
        Me.pnlConversionOptions.Location = New System.Drawing.Point(492, 20)
        Me.pnlConversionOptions.Name = "pnlConversionOptions"
        Me.pnlConversionOptions.Size = New System.Drawing.Size(752, 484)
        Me.pnlConversionOptions.TabIndex = 2
        Me.pnlConversionOptions.TabStop = False
        Me.pnlConversionOptions.Text = "Conversion Options"
        Me.pnlConversionOptions.Visible = False
        '
        'pnlConversionOptionsContainer
        '
        Me.pnlConversionOptionsContainer.AutoScroll = True
        Me.pnlConversionOptionsContainer.Location = New System.Drawing.Point(12, 31)
        Me.pnlConversionOptionsContainer.Name = "pnlConversionOptionsContainer"
        Me.pnlConversionOptionsContainer.Size = New System.Drawing.Size(726, 441)
        Me.pnlConversionOptionsContainer.TabIndex = 0
        '
        'pnlConverterDetails
        '
        Me.pnlConverterDetails.Controls.Add(Me.lstConverterOutputFormats)
        Me.pnlConverterDetails.Controls.Add(Me.Label70)
        Me.pnlConverterDetails.Controls.Add(Me.lstConvertSourceFormats)
        Me.pnlConverterDetails.Controls.Add(Me.Label69)
        Me.pnlConverterDetails.Controls.Add(Me.txtConverterVersion)
        Me.pnlConverterDetails.Controls.Add(Me.Label68)
        Me.pnlConverterDetails.Controls.Add(Me.txtConverterName)
        Me.pnlConverterDetails.Controls.Add(Me.Label67)
        Me.pnlConverterDetails.Location = New System.Drawing.Point(492, 22)
        Me.pnlConverterDetails.Name = "pnlConverterDetails"
        Me.pnlConverterDetails.Size = New System.Drawing.Size(750, 482)
        Me.pnlConverterDetails.TabIndex = 1
        Me.pnlConverterDetails.TabStop = False
        Me.pnlConverterDetails.Text = "Converter Details"
        Me.pnlConverterDetails.Visible = False
        '
        'lstConverterOutputFormats
        '
        Me.lstConverterOutputFormats.FormattingEnabled = True
        Me.lstConverterOutputFormats.ItemHeight = 25
        Me.lstConverterOutputFormats.Location = New System.Drawing.Point(12, 343)
        Me.lstConverterOutputFormats.MultiColumn = True
        Me.lstConverterOutputFormats.Name = "lstConverterOutputFormats"
        Me.lstConverterOutputFormats.Size = New System.Drawing.Size(726, 79)
        Me.lstConverterOutputFormats.TabIndex = 7
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(10, 318)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(166, 25)
        Me.Label70.TabIndex = 6
        Me.Label70.Text = "Output Formats:"
        '
        'lstConvertSourceFormats
        '
        Me.lstConvertSourceFormats.FormattingEnabled = True
        Me.lstConvertSourceFormats.ItemHeight = 25
        Me.lstConvertSourceFormats.Location = New System.Drawing.Point(12, 175)
        Me.lstConvertSourceFormats.MultiColumn = True
        Me.lstConvertSourceFormats.Name = "lstConvertSourceFormats"
        Me.lstConvertSourceFormats.Size = New System.Drawing.Size(726, 79)
        Me.lstConvertSourceFormats.TabIndex = 5
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(10, 150)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(170, 25)
        Me.Label69.TabIndex = 4
        Me.Label69.Text = "Source Formats:"
        '
        'txtConverterVersion
        '
        Me.txtConverterVersion.Location = New System.Drawing.Point(138, 81)
        Me.txtConverterVersion.Name = "txtConverterVersion"
        Me.txtConverterVersion.ReadOnly = True
        Me.txtConverterVersion.Size = New System.Drawing.Size(580, 31)
        Me.txtConverterVersion.TabIndex = 3
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(12, 87)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(91, 25)
        Me.Label68.TabIndex = 2
        Me.Label68.Text = "Version:"
        '
        'txtConverterName
        '
        Me.txtConverterName.Location = New System.Drawing.Point(138, 31)
        Me.txtConverterName.Name = "txtConverterName"
        Me.txtConverterName.ReadOnly = True
        Me.txtConverterName.Size = New System.Drawing.Size(580, 31)
        Me.txtConverterName.TabIndex = 1
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(12, 37)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(74, 25)
        Me.Label67.TabIndex = 0
        Me.Label67.Text = "Name:"
        '
        'pnlUniqueDocIDList
        '
        Me.pnlUniqueDocIDList.Controls.Add(Me.lstUniqueDocIDsToProcess)
        Me.pnlUniqueDocIDList.Controls.Add(Me.Label32)
        Me.pnlUniqueDocIDList.Controls.Add(Me.cmdSwitchToIndexSearching)
        Me.pnlUniqueDocIDList.Location = New System.Drawing.Point(11, 52)
        Me.pnlUniqueDocIDList.Name = "pnlUniqueDocIDList"
        Me.pnlUniqueDocIDList.Size = New System.Drawing.Size(1273, 598)
        Me.pnlUniqueDocIDList.TabIndex = 20
        '
        'cmdSwitchToIndexSearching
        '
        Me.cmdSwitchToIndexSearching.Location = New System.Drawing.Point(948, 544)
        Me.cmdSwitchToIndexSearching.Name = "cmdSwitchToIndexSearching"
        Me.cmdSwitchToIndexSearching.Size = New System.Drawing.Size(311, 32)
        Me.cmdSwitchToIndexSearching.TabIndex = 0
        Me.cmdSwitchToIndexSearching.TabStop = True
        Me.cmdSwitchToIndexSearching.Text = "Switch to Search Options"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(15, 17)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(1238, 59)
        Me.Label32.TabIndex = 1
        Me.Label32.Text = "Enter the Unique Document IDs you wish to process. They will be done in the order" &
    " you entered here. You can right-click to access import and paste options for th" &
    "is list."
        '
        'lstUniqueDocIDsToProcess
        '
        Me.lstUniqueDocIDsToProcess.Location = New System.Drawing.Point(19, 87)
        Me.lstUniqueDocIDsToProcess.MultiSelect = System.Windows.Forms.SelectionMode.One
        Me.lstUniqueDocIDsToProcess.Name = "lstUniqueDocIDsToProcess"
        Me.lstUniqueDocIDsToProcess.ReadOnly = False
        Me.lstUniqueDocIDsToProcess.ShowCount = True
        Me.lstUniqueDocIDsToProcess.Size = New System.Drawing.Size(1226, 440)
        Me.lstUniqueDocIDsToProcess.Sorted = False
        Me.lstUniqueDocIDsToProcess.TabIndex = 2
        '
        'ExportStatus1
        '
        Me.ExportStatus1.AutoScroll = True
        Me.ExportStatus1.Location = New System.Drawing.Point(0, 4)
        Me.ExportStatus1.Margin = New System.Windows.Forms.Padding(6)
        Me.ExportStatus1.Name = "ExportStatus1"
        Me.ExportStatus1.Size = New System.Drawing.Size(1276, 341)
        Me.ExportStatus1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.frmSystemConnection)
        Me.Panel1.Location = New System.Drawing.Point(26, 114)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1242, 475)
        Me.Panel1.TabIndex = 9
        '
        'frmWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(1294, 763)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.btnFinish)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.pnlSearchCriteria)
        Me.Controls.Add(Me.pnlUniqueDocIDList)
        Me.Controls.Add(Me.pnlSaveSettings)
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.pnlSelectStoredSettings)
        Me.Controls.Add(Me.pnlFolderCreation)
        Me.Controls.Add(Me.pnlSelectImportSource)
        Me.Controls.Add(Me.pnlImageFileNaming)
        Me.Controls.Add(Me.pnlFieldFormating)
        Me.Controls.Add(Me.pnlImageEnhancements)
        Me.Controls.Add(Me.pnlOcrCreation)
        Me.Controls.Add(Me.pnlConverters)
        Me.Controls.Add(Me.pnlFieldLinks)
        Me.Controls.Add(Me.pnlSelectExportType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmWizard"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "BelmeTec - Migration Master Premium"
        Me.mnuSearchPopup.ResumeLayout(False)
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFolderCreation.ResumeLayout(False)
        Me.pnlFolderCreation.PerformLayout()
        Me.boxMediaFolders.ResumeLayout(False)
        CType(Me.txtMediaFolderSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFolderPart_Options.ResumeLayout(False)
        Me.pnlFolderPart_Options.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.txtFolderNaming_LTrimValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFolderNaming_RtrimValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFolderNaming_Pad.ResumeLayout(False)
        Me.pnlFolderNaming_Pad.PerformLayout()
        CType(Me.txtFolderNaming_PadNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlImageFileNaming.ResumeLayout(False)
        Me.pnlImageFileNaming.PerformLayout()
        Me.boxImageNamePartProperties.ResumeLayout(False)
        Me.boxImageNamePartProperties.PerformLayout()
        Me.boxImageNamePartFormat.ResumeLayout(False)
        Me.boxImageNamePartFormat.PerformLayout()
        CType(Me.txtImageNamePartLTrim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtImageNamePartRTrim, System.ComponentModel.ISupportInitialize).EndInit()
        Me.boxImageNamePartPad.ResumeLayout(False)
        Me.boxImageNamePartPad.PerformLayout()
        CType(Me.txtImageNamePartPadWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFieldFormating.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.boxFieldFormat.ResumeLayout(False)
        Me.pnlFieldFormatting.ResumeLayout(False)
        Me.pnlFieldFormatting.PerformLayout()
        Me.pnlFieldTrimming.ResumeLayout(False)
        Me.pnlIndexTrimCharacter.ResumeLayout(False)
        Me.pnlIndexTrimCharacter.PerformLayout()
        Me.pnlFieldTrim.ResumeLayout(False)
        CType(Me.txtFieldTrim, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFieldTrimming_Middle.ResumeLayout(False)
        CType(Me.txtMiddleTrim_NumChars, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMiddleTrim_StartPos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlImageEnhancements.ResumeLayout(False)
        Me.pnlImageEnhancements.PerformLayout()
        Me.pnlOcrCreation.ResumeLayout(False)
        Me.pnlOcrCreation.PerformLayout()
        Me.pnlConvertDocsToTiff.ResumeLayout(False)
        Me.pnlConvertDocsToTiff.PerformLayout()
        CType(Me.txtTiffPrinter_PageHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTiffPrinter_PageWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.boxOcrProperties.ResumeLayout(False)
        Me.boxOcrProperties.PerformLayout()
        Me.pnlSelectExportType.ResumeLayout(False)
        Me.pnlSaveSettings.ResumeLayout(False)
        Me.pnlSaveSettings.PerformLayout()
        Me.pnlHistory.ResumeLayout(False)
        Me.pnlHistory.PerformLayout()
        Me.pnlReexport.ResumeLayout(False)
        Me.pnlReexport.PerformLayout()
        Me.pnlSelectStoredSettings.ResumeLayout(False)
        Me.pnlSearchCriteria.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.pnlSearchFields.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSorting.ResumeLayout(False)
        Me.pnlSortProperties.ResumeLayout(False)
        Me.pnlSortProperties.PerformLayout()
        Me.pnlSelectImportSource.ResumeLayout(False)
        Me.pnlFieldLinks.ResumeLayout(False)
        Me.pnlFieldLinkProps.ResumeLayout(False)
        Me.pnlFieldLinkProps.PerformLayout()
        Me.pnlStatus.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnlConverters.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlConversionOptions.ResumeLayout(False)
        Me.pnlConverterDetails.ResumeLayout(False)
        Me.pnlConverterDetails.PerformLayout()
        Me.pnlUniqueDocIDList.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
