Option Explicit On
Option Strict On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents frmDuplexFilmOptions As System.Windows.Forms.Panel
    Friend WithEvents cmdDuplexFilm_Browse As System.Windows.Forms.Button
    Friend WithEvents txtDuplexFilm_ReportFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtDuplexFilm_SizeVariance As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents optDuplexFilm_UnevenSizes As System.Windows.Forms.CheckBox
    Friend WithEvents optDuplexFilm_UnevenPages As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optDuplexFilm As System.Windows.Forms.RadioButton
    Friend WithEvents optSimplexFilm As System.Windows.Forms.RadioButton
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtFrameNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtRollNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtInterdocumentGap As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRollLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdBrowse_ListFilePath As System.Windows.Forms.Button
    Friend WithEvents txtListFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents optSaveIndexFile As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBrowseIndexFilename As System.Windows.Forms.Button
    Friend WithEvents txtIndexFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnlSaveIndexInfo As System.Windows.Forms.Panel
    Friend WithEvents txtReductionRatio As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents optIndexExport_Delimited As System.Windows.Forms.RadioButton
    Friend WithEvents optIndexExport_FixedWidth As System.Windows.Forms.RadioButton
    Friend WithEvents txtIndexDelimiter As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.frmDuplexFilmOptions = New System.Windows.Forms.Panel
        Me.cmdDuplexFilm_Browse = New System.Windows.Forms.Button
        Me.txtDuplexFilm_ReportFileName = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.txtDuplexFilm_SizeVariance = New System.Windows.Forms.NumericUpDown
        Me.Label32 = New System.Windows.Forms.Label
        Me.optDuplexFilm_UnevenSizes = New System.Windows.Forms.CheckBox
        Me.optDuplexFilm_UnevenPages = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.optDuplexFilm = New System.Windows.Forms.RadioButton
        Me.optSimplexFilm = New System.Windows.Forms.RadioButton
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtFrameNumber = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtRollNumber = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtInterdocumentGap = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtRollLength = New System.Windows.Forms.NumericUpDown
        Me.cmdBrowse_ListFilePath = New System.Windows.Forms.Button
        Me.txtListFilePath = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.optSaveIndexFile = New System.Windows.Forms.CheckBox
        Me.cmdBrowseIndexFilename = New System.Windows.Forms.Button
        Me.txtIndexFilename = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.pnlSaveIndexInfo = New System.Windows.Forms.Panel
        Me.txtIndexDelimiter = New System.Windows.Forms.TextBox
        Me.optIndexExport_Delimited = New System.Windows.Forms.RadioButton
        Me.optIndexExport_FixedWidth = New System.Windows.Forms.RadioButton
        Me.txtReductionRatio = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.frmDuplexFilmOptions.SuspendLayout()
        CType(Me.txtDuplexFilm_SizeVariance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInterdocumentGap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRollLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSaveIndexInfo.SuspendLayout()
        CType(Me.txtReductionRatio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmDuplexFilmOptions
        '
        Me.frmDuplexFilmOptions.Controls.Add(Me.cmdDuplexFilm_Browse)
        Me.frmDuplexFilmOptions.Controls.Add(Me.txtDuplexFilm_ReportFileName)
        Me.frmDuplexFilmOptions.Controls.Add(Me.Label34)
        Me.frmDuplexFilmOptions.Controls.Add(Me.Label33)
        Me.frmDuplexFilmOptions.Controls.Add(Me.txtDuplexFilm_SizeVariance)
        Me.frmDuplexFilmOptions.Controls.Add(Me.Label32)
        Me.frmDuplexFilmOptions.Controls.Add(Me.optDuplexFilm_UnevenSizes)
        Me.frmDuplexFilmOptions.Controls.Add(Me.optDuplexFilm_UnevenPages)
        Me.frmDuplexFilmOptions.Controls.Add(Me.Label1)
        Me.frmDuplexFilmOptions.Location = New System.Drawing.Point(11, 125)
        Me.frmDuplexFilmOptions.Name = "frmDuplexFilmOptions"
        Me.frmDuplexFilmOptions.Size = New System.Drawing.Size(282, 124)
        Me.frmDuplexFilmOptions.TabIndex = 71
        Me.frmDuplexFilmOptions.Visible = False
        '
        'cmdDuplexFilm_Browse
        '
        Me.cmdDuplexFilm_Browse.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdDuplexFilm_Browse.Location = New System.Drawing.Point(235, 96)
        Me.cmdDuplexFilm_Browse.Name = "cmdDuplexFilm_Browse"
        Me.cmdDuplexFilm_Browse.Size = New System.Drawing.Size(28, 20)
        Me.cmdDuplexFilm_Browse.TabIndex = 15
        Me.cmdDuplexFilm_Browse.Text = "..."
        '
        'txtDuplexFilm_ReportFileName
        '
        Me.txtDuplexFilm_ReportFileName.Location = New System.Drawing.Point(8, 96)
        Me.txtDuplexFilm_ReportFileName.Name = "txtDuplexFilm_ReportFileName"
        Me.txtDuplexFilm_ReportFileName.Size = New System.Drawing.Size(221, 20)
        Me.txtDuplexFilm_ReportFileName.TabIndex = 14
        Me.txtDuplexFilm_ReportFileName.Text = ".\DuplexReport.txt"
        '
        'Label34
        '
        Me.Label34.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label34.Location = New System.Drawing.Point(8, 80)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(96, 16)
        Me.Label34.TabIndex = 13
        Me.Label34.Text = "Save Report To:"
        '
        'Label33
        '
        Me.Label33.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label33.Location = New System.Drawing.Point(215, 60)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(48, 12)
        Me.Label33.TabIndex = 12
        Me.Label33.Text = "inches"
        '
        'txtDuplexFilm_SizeVariance
        '
        Me.txtDuplexFilm_SizeVariance.DecimalPlaces = 2
        Me.txtDuplexFilm_SizeVariance.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.txtDuplexFilm_SizeVariance.Location = New System.Drawing.Point(163, 56)
        Me.txtDuplexFilm_SizeVariance.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.txtDuplexFilm_SizeVariance.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtDuplexFilm_SizeVariance.Name = "txtDuplexFilm_SizeVariance"
        Me.txtDuplexFilm_SizeVariance.Size = New System.Drawing.Size(52, 20)
        Me.txtDuplexFilm_SizeVariance.TabIndex = 11
        Me.txtDuplexFilm_SizeVariance.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'Label32
        '
        Me.Label32.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label32.Location = New System.Drawing.Point(25, 58)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(132, 16)
        Me.Label32.TabIndex = 10
        Me.Label32.Text = "Allowed Size Variance:"
        '
        'optDuplexFilm_UnevenSizes
        '
        Me.optDuplexFilm_UnevenSizes.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optDuplexFilm_UnevenSizes.Location = New System.Drawing.Point(8, 37)
        Me.optDuplexFilm_UnevenSizes.Name = "optDuplexFilm_UnevenSizes"
        Me.optDuplexFilm_UnevenSizes.Size = New System.Drawing.Size(268, 19)
        Me.optDuplexFilm_UnevenSizes.TabIndex = 9
        Me.optDuplexFilm_UnevenSizes.Text = "Report Documents with Uneven Page Sizes"
        '
        'optDuplexFilm_UnevenPages
        '
        Me.optDuplexFilm_UnevenPages.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optDuplexFilm_UnevenPages.Location = New System.Drawing.Point(8, 20)
        Me.optDuplexFilm_UnevenPages.Name = "optDuplexFilm_UnevenPages"
        Me.optDuplexFilm_UnevenPages.Size = New System.Drawing.Size(268, 20)
        Me.optDuplexFilm_UnevenPages.TabIndex = 8
        Me.optDuplexFilm_UnevenPages.Text = "Report Documents with Uneven Page Counts"
        '
        'Label1
        '
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 16)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Duplex Film Options:"
        '
        'optDuplexFilm
        '
        Me.optDuplexFilm.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optDuplexFilm.Location = New System.Drawing.Point(155, 106)
        Me.optDuplexFilm.Name = "optDuplexFilm"
        Me.optDuplexFilm.Size = New System.Drawing.Size(132, 21)
        Me.optDuplexFilm.TabIndex = 70
        Me.optDuplexFilm.Text = "Duplex Film"
        '
        'optSimplexFilm
        '
        Me.optSimplexFilm.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optSimplexFilm.Location = New System.Drawing.Point(11, 106)
        Me.optSimplexFilm.Name = "optSimplexFilm"
        Me.optSimplexFilm.Size = New System.Drawing.Size(132, 21)
        Me.optSimplexFilm.TabIndex = 69
        Me.optSimplexFilm.Text = "Simplex Film"
        '
        'Label31
        '
        Me.Label31.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label31.Location = New System.Drawing.Point(328, 56)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(116, 16)
        Me.Label31.TabIndex = 65
        Me.Label31.Text = "Interdocument Gap:"
        '
        'Label30
        '
        Me.Label30.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label30.Location = New System.Drawing.Point(328, 31)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(116, 16)
        Me.Label30.TabIndex = 63
        Me.Label30.Text = "Reduction Ratio:"
        '
        'Label29
        '
        Me.Label29.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label29.Location = New System.Drawing.Point(328, 8)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(100, 16)
        Me.Label29.TabIndex = 61
        Me.Label29.Text = "Roll Length:"
        '
        'txtFrameNumber
        '
        Me.txtFrameNumber.Location = New System.Drawing.Point(136, 32)
        Me.txtFrameNumber.Name = "txtFrameNumber"
        Me.txtFrameNumber.Size = New System.Drawing.Size(104, 20)
        Me.txtFrameNumber.TabIndex = 60
        '
        'Label28
        '
        Me.Label28.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label28.Location = New System.Drawing.Point(12, 36)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(100, 16)
        Me.Label28.TabIndex = 59
        Me.Label28.Text = "Starting Frame:"
        '
        'txtRollNumber
        '
        Me.txtRollNumber.Location = New System.Drawing.Point(136, 8)
        Me.txtRollNumber.Name = "txtRollNumber"
        Me.txtRollNumber.Size = New System.Drawing.Size(104, 20)
        Me.txtRollNumber.TabIndex = 58
        '
        'Label27
        '
        Me.Label27.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label27.Location = New System.Drawing.Point(12, 12)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(100, 16)
        Me.Label27.TabIndex = 57
        Me.Label27.Text = "Roll Number:"
        '
        'txtInterdocumentGap
        '
        Me.txtInterdocumentGap.DecimalPlaces = 1
        Me.txtInterdocumentGap.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtInterdocumentGap.Location = New System.Drawing.Point(452, 54)
        Me.txtInterdocumentGap.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.txtInterdocumentGap.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtInterdocumentGap.Name = "txtInterdocumentGap"
        Me.txtInterdocumentGap.Size = New System.Drawing.Size(68, 20)
        Me.txtInterdocumentGap.TabIndex = 72
        Me.txtInterdocumentGap.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(526, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 73
        Me.Label2.Text = "mm"
        '
        'txtRollLength
        '
        Me.txtRollLength.DecimalPlaces = 2
        Me.txtRollLength.Location = New System.Drawing.Point(452, 4)
        Me.txtRollLength.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtRollLength.Name = "txtRollLength"
        Me.txtRollLength.Size = New System.Drawing.Size(68, 20)
        Me.txtRollLength.TabIndex = 74
        '
        'cmdBrowse_ListFilePath
        '
        Me.cmdBrowse_ListFilePath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowse_ListFilePath.Location = New System.Drawing.Point(529, 80)
        Me.cmdBrowse_ListFilePath.Name = "cmdBrowse_ListFilePath"
        Me.cmdBrowse_ListFilePath.Size = New System.Drawing.Size(28, 20)
        Me.cmdBrowse_ListFilePath.TabIndex = 76
        Me.cmdBrowse_ListFilePath.Text = "..."
        '
        'txtListFilePath
        '
        Me.txtListFilePath.Location = New System.Drawing.Point(11, 80)
        Me.txtListFilePath.Name = "txtListFilePath"
        Me.txtListFilePath.Size = New System.Drawing.Size(509, 20)
        Me.txtListFilePath.TabIndex = 75
        Me.txtListFilePath.Text = ".\files.lst"
        '
        'Label3
        '
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(8, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = "List File Path:"
        '
        'optSaveIndexFile
        '
        Me.optSaveIndexFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optSaveIndexFile.Location = New System.Drawing.Point(299, 107)
        Me.optSaveIndexFile.Name = "optSaveIndexFile"
        Me.optSaveIndexFile.Size = New System.Drawing.Size(268, 20)
        Me.optSaveIndexFile.TabIndex = 78
        Me.optSaveIndexFile.Text = "Export Index Information"
        '
        'cmdBrowseIndexFilename
        '
        Me.cmdBrowseIndexFilename.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowseIndexFilename.Location = New System.Drawing.Point(234, 21)
        Me.cmdBrowseIndexFilename.Name = "cmdBrowseIndexFilename"
        Me.cmdBrowseIndexFilename.Size = New System.Drawing.Size(28, 20)
        Me.cmdBrowseIndexFilename.TabIndex = 81
        Me.cmdBrowseIndexFilename.Text = "..."
        '
        'txtIndexFilename
        '
        Me.txtIndexFilename.Location = New System.Drawing.Point(7, 21)
        Me.txtIndexFilename.Name = "txtIndexFilename"
        Me.txtIndexFilename.Size = New System.Drawing.Size(221, 20)
        Me.txtIndexFilename.TabIndex = 80
        Me.txtIndexFilename.Text = ".\Index.txt"
        '
        'Label4
        '
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(4, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 79
        Me.Label4.Text = "Save Index To:"
        '
        'pnlSaveIndexInfo
        '
        Me.pnlSaveIndexInfo.Controls.Add(Me.txtIndexDelimiter)
        Me.pnlSaveIndexInfo.Controls.Add(Me.optIndexExport_Delimited)
        Me.pnlSaveIndexInfo.Controls.Add(Me.optIndexExport_FixedWidth)
        Me.pnlSaveIndexInfo.Controls.Add(Me.txtIndexFilename)
        Me.pnlSaveIndexInfo.Controls.Add(Me.cmdBrowseIndexFilename)
        Me.pnlSaveIndexInfo.Controls.Add(Me.Label4)
        Me.pnlSaveIndexInfo.Location = New System.Drawing.Point(299, 125)
        Me.pnlSaveIndexInfo.Name = "pnlSaveIndexInfo"
        Me.pnlSaveIndexInfo.Size = New System.Drawing.Size(281, 125)
        Me.pnlSaveIndexInfo.TabIndex = 82
        Me.pnlSaveIndexInfo.Visible = False
        '
        'txtIndexDelimiter
        '
        Me.txtIndexDelimiter.Location = New System.Drawing.Point(82, 75)
        Me.txtIndexDelimiter.Name = "txtIndexDelimiter"
        Me.txtIndexDelimiter.Size = New System.Drawing.Size(26, 20)
        Me.txtIndexDelimiter.TabIndex = 84
        Me.txtIndexDelimiter.Text = ","
        Me.txtIndexDelimiter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'optIndexExport_Delimited
        '
        Me.optIndexExport_Delimited.Checked = True
        Me.optIndexExport_Delimited.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optIndexExport_Delimited.Location = New System.Drawing.Point(7, 74)
        Me.optIndexExport_Delimited.Name = "optIndexExport_Delimited"
        Me.optIndexExport_Delimited.Size = New System.Drawing.Size(132, 21)
        Me.optIndexExport_Delimited.TabIndex = 83
        Me.optIndexExport_Delimited.TabStop = True
        Me.optIndexExport_Delimited.Text = "Delimited"
        '
        'optIndexExport_FixedWidth
        '
        Me.optIndexExport_FixedWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optIndexExport_FixedWidth.Location = New System.Drawing.Point(7, 47)
        Me.optIndexExport_FixedWidth.Name = "optIndexExport_FixedWidth"
        Me.optIndexExport_FixedWidth.Size = New System.Drawing.Size(132, 21)
        Me.optIndexExport_FixedWidth.TabIndex = 82
        Me.optIndexExport_FixedWidth.Text = "Fixed Width"
        '
        'txtReductionRatio
        '
        Me.txtReductionRatio.Location = New System.Drawing.Point(452, 29)
        Me.txtReductionRatio.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.txtReductionRatio.Minimum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.txtReductionRatio.Name = "txtReductionRatio"
        Me.txtReductionRatio.Size = New System.Drawing.Size(68, 20)
        Me.txtReductionRatio.TabIndex = 83
        Me.txtReductionRatio.Value = New Decimal(New Integer() {24, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(526, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 13)
        Me.Label5.TabIndex = 84
        Me.Label5.Text = ":1"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(526, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 13)
        Me.Label6.TabIndex = 85
        Me.Label6.Text = "feet"
        '
        'frmSettings
        '
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtReductionRatio)
        Me.Controls.Add(Me.pnlSaveIndexInfo)
        Me.Controls.Add(Me.optSaveIndexFile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdBrowse_ListFilePath)
        Me.Controls.Add(Me.txtListFilePath)
        Me.Controls.Add(Me.txtRollLength)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtInterdocumentGap)
        Me.Controls.Add(Me.optDuplexFilm)
        Me.Controls.Add(Me.optSimplexFilm)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.txtFrameNumber)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.txtRollNumber)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.frmDuplexFilmOptions)
        Me.Name = "frmSettings"
        Me.Size = New System.Drawing.Size(584, 269)
        Me.frmDuplexFilmOptions.ResumeLayout(False)
        Me.frmDuplexFilmOptions.PerformLayout()
        CType(Me.txtDuplexFilm_SizeVariance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInterdocumentGap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRollLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSaveIndexInfo.ResumeLayout(False)
        Me.pnlSaveIndexInfo.PerformLayout()
        CType(Me.txtReductionRatio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
