Partial Class frmWizard
    Inherits System.Windows.Forms.Form

    Friend WithEvents optReexport_None As System.Windows.Forms.RadioButton
    Friend WithEvents optReexport_Modified As System.Windows.Forms.RadioButton
    Friend WithEvents optStoreHistory As System.Windows.Forms.CheckBox
    Friend WithEvents pnlReexport As System.Windows.Forms.Panel
    Friend WithEvents optReexport_Pages As System.Windows.Forms.CheckBox
    Friend WithEvents optReexport_Indexes As System.Windows.Forms.CheckBox
    Friend WithEvents optReexport_Versions As System.Windows.Forms.CheckBox
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtHistoryName As System.Windows.Forms.ComboBox
    Friend WithEvents txtImageNamePartRTrim As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtImageNamePartLTrim As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtImageNamePartPadWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtFieldTrim As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtMiddleTrim_NumChars As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtMiddleTrim_StartPos As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents txtOcr_Language As System.Windows.Forms.ComboBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents txtOcr_OutputFormat As System.Windows.Forms.ComboBox
    Friend WithEvents txtOcr_SourceFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents optOnlyReleaseOcrVersion As System.Windows.Forms.CheckBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents optConvertNonImageFiles As System.Windows.Forms.CheckBox
    Friend WithEvents pnlConvertDocsToTiff As System.Windows.Forms.GroupBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents txtTiffPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents txtTiffPrinter_PageWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents txtTiffPrinter_PageHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents optExportImageFormatOfFiles As System.Windows.Forms.CheckBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GoBackToSearchAfterExportCompletesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtOcrExtension As System.Windows.Forms.TextBox
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
End Class
