Imports System.ComponentModel
Imports System.Windows.Forms

Partial Class frmWizard
    Inherits System.Windows.Forms.Form

    Friend WithEvents QuickToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuUnitTiming As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogErrorMessagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents optCheckForDuplicateDocIds As System.Windows.Forms.CheckBox
    Friend WithEvents optSkipSinglePageDocuments As System.Windows.Forms.CheckBox
    Friend WithEvents cmdMapListFile As System.Windows.Forms.LinkLabel
    Friend WithEvents optContinueOnErrors As System.Windows.Forms.CheckBox
    Friend WithEvents mnuSmallWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlUniqueDocIDList As System.Windows.Forms.Panel
    Friend WithEvents cmdSwitchToUniqueIDSearch As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdSwitchToIndexSearching As System.Windows.Forms.LinkLabel
    Friend WithEvents lstUniqueDocIDsToProcess As MigrationMaster.SmartListbox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel


    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        _HostInterface.Dispose()

        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdGetResultCount As System.Windows.Forms.LinkLabel
    Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents optFolderNaming_RecNumber As System.Windows.Forms.RadioButton
    Friend WithEvents optImageNamePart_RecNumber As System.Windows.Forms.RadioButton
    Friend WithEvents optImageNamePart_DuplicateCount As System.Windows.Forms.RadioButton
    Friend WithEvents optRemoveInvalidChars As System.Windows.Forms.RadioButton
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents txtInvalidFilenameChar As System.Windows.Forms.ComboBox
    Friend WithEvents optReplaceInvalidChars As System.Windows.Forms.RadioButton
    Friend WithEvents mnuSearchPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSearch_FieldProps As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlFolderCreation As System.Windows.Forms.Panel
    Friend WithEvents lstFolderNamingParts As System.Windows.Forms.ListBox
    Friend WithEvents pnlFolderPart_Options As System.Windows.Forms.GroupBox
    Friend WithEvents lnkFolderNaming_UpdatePart As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFolderNaming_LTrimValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtFolderNaming_RtrimValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblFolderNaming_LTrim As System.Windows.Forms.Label
    Friend WithEvents optFolderNaming_LTrim As System.Windows.Forms.CheckBox
    Friend WithEvents lblFolderNaming_RTrim As System.Windows.Forms.Label
    Friend WithEvents optFolderNaming_RTrim As System.Windows.Forms.CheckBox
    Friend WithEvents optFolderNaming_Pad As System.Windows.Forms.CheckBox
    Friend WithEvents pnlFolderNaming_Pad As System.Windows.Forms.GroupBox
    Friend WithEvents txtFolderNaming_PadNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtFolderNaming_PadChar As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
End Class
