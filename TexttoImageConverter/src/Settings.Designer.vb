<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txtNumLines = New System.Windows.Forms.NumericUpDown
        Me.optPageSeperation_NumLines = New System.Windows.Forms.RadioButton
        Me.optPageSeperation_BeforeString = New System.Windows.Forms.RadioButton
        Me.txtSeperationString = New System.Windows.Forms.TextBox
        Me.optPageSeperation_AfterString = New System.Windows.Forms.RadioButton
        Me.optPageSeperation_FF = New System.Windows.Forms.RadioButton
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.picBackColor = New System.Windows.Forms.PictureBox
        Me.cmdBackColor = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtLineSpacing = New System.Windows.Forms.NumericUpDown
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtDpi = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdChangeFont = New System.Windows.Forms.Button
        Me.txtPreview = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtPageHeight = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPageWidth = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.txtLeftOffset = New System.Windows.Forms.NumericUpDown
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtTopOffset = New System.Windows.Forms.NumericUpDown
        Me.Label18 = New System.Windows.Forms.Label
        Me.cmdBrowse_FormOverlay = New System.Windows.Forms.Button
        Me.txtFormOverlay = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtColorFormat = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtCompression = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtImageFormat = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.txtNumLines, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.picBackColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLineSpacing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDpi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.txtLeftOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTopOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(347, 188)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtNumLines)
        Me.TabPage1.Controls.Add(Me.optPageSeperation_NumLines)
        Me.TabPage1.Controls.Add(Me.optPageSeperation_BeforeString)
        Me.TabPage1.Controls.Add(Me.txtSeperationString)
        Me.TabPage1.Controls.Add(Me.optPageSeperation_AfterString)
        Me.TabPage1.Controls.Add(Me.optPageSeperation_FF)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(339, 162)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Page Seperation"
        '
        'txtNumLines
        '
        Me.txtNumLines.Location = New System.Drawing.Point(182, 71)
        Me.txtNumLines.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.txtNumLines.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtNumLines.Name = "txtNumLines"
        Me.txtNumLines.Size = New System.Drawing.Size(84, 20)
        Me.txtNumLines.TabIndex = 5
        Me.txtNumLines.Value = New Decimal(New Integer() {80, 0, 0, 0})
        Me.txtNumLines.Visible = False
        '
        'optPageSeperation_NumLines
        '
        Me.optPageSeperation_NumLines.Location = New System.Drawing.Point(14, 75)
        Me.optPageSeperation_NumLines.Name = "optPageSeperation_NumLines"
        Me.optPageSeperation_NumLines.Size = New System.Drawing.Size(128, 16)
        Me.optPageSeperation_NumLines.TabIndex = 4
        Me.optPageSeperation_NumLines.Text = "Seperate on # lines"
        '
        'optPageSeperation_BeforeString
        '
        Me.optPageSeperation_BeforeString.Location = New System.Drawing.Point(14, 55)
        Me.optPageSeperation_BeforeString.Name = "optPageSeperation_BeforeString"
        Me.optPageSeperation_BeforeString.Size = New System.Drawing.Size(168, 16)
        Me.optPageSeperation_BeforeString.TabIndex = 3
        Me.optPageSeperation_BeforeString.Text = "Seperate before string"
        '
        'txtSeperationString
        '
        Me.txtSeperationString.Location = New System.Drawing.Point(182, 31)
        Me.txtSeperationString.Name = "txtSeperationString"
        Me.txtSeperationString.Size = New System.Drawing.Size(84, 20)
        Me.txtSeperationString.TabIndex = 2
        Me.txtSeperationString.Visible = False
        '
        'optPageSeperation_AfterString
        '
        Me.optPageSeperation_AfterString.Location = New System.Drawing.Point(14, 35)
        Me.optPageSeperation_AfterString.Name = "optPageSeperation_AfterString"
        Me.optPageSeperation_AfterString.Size = New System.Drawing.Size(168, 16)
        Me.optPageSeperation_AfterString.TabIndex = 1
        Me.optPageSeperation_AfterString.Text = "Seperate after string"
        '
        'optPageSeperation_FF
        '
        Me.optPageSeperation_FF.Checked = True
        Me.optPageSeperation_FF.Location = New System.Drawing.Point(14, 15)
        Me.optPageSeperation_FF.Name = "optPageSeperation_FF"
        Me.optPageSeperation_FF.Size = New System.Drawing.Size(128, 16)
        Me.optPageSeperation_FF.TabIndex = 0
        Me.optPageSeperation_FF.TabStop = True
        Me.optPageSeperation_FF.Text = "Seperate on FF"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.picBackColor)
        Me.TabPage2.Controls.Add(Me.cmdBackColor)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.txtLineSpacing)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.txtDpi)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.cmdChangeFont)
        Me.TabPage2.Controls.Add(Me.txtPreview)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.txtPageHeight)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.txtPageWidth)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(339, 162)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Page Size and Font"
        '
        'picBackColor
        '
        Me.picBackColor.BackColor = System.Drawing.Color.White
        Me.picBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picBackColor.Location = New System.Drawing.Point(128, 67)
        Me.picBackColor.Name = "picBackColor"
        Me.picBackColor.Size = New System.Drawing.Size(61, 20)
        Me.picBackColor.TabIndex = 23
        Me.picBackColor.TabStop = False
        '
        'cmdBackColor
        '
        Me.cmdBackColor.Location = New System.Drawing.Point(195, 67)
        Me.cmdBackColor.Name = "cmdBackColor"
        Me.cmdBackColor.Size = New System.Drawing.Size(60, 20)
        Me.cmdBackColor.TabIndex = 22
        Me.cmdBackColor.Text = "Change"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 71)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 16)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Background Color:"
        '
        'txtLineSpacing
        '
        Me.txtLineSpacing.Location = New System.Drawing.Point(266, 33)
        Me.txtLineSpacing.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.txtLineSpacing.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtLineSpacing.Name = "txtLineSpacing"
        Me.txtLineSpacing.Size = New System.Drawing.Size(64, 20)
        Me.txtLineSpacing.TabIndex = 10
        Me.txtLineSpacing.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(183, 35)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(77, 16)
        Me.Label20.TabIndex = 9
        Me.Label20.Text = "Line Spacing:"
        '
        'txtDpi
        '
        Me.txtDpi.Location = New System.Drawing.Point(266, 9)
        Me.txtDpi.Maximum = New Decimal(New Integer() {1200, 0, 0, 0})
        Me.txtDpi.Minimum = New Decimal(New Integer() {72, 0, 0, 0})
        Me.txtDpi.Name = "txtDpi"
        Me.txtDpi.Size = New System.Drawing.Size(64, 20)
        Me.txtDpi.TabIndex = 8
        Me.txtDpi.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(183, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "DPI:"
        '
        'cmdChangeFont
        '
        Me.cmdChangeFont.Location = New System.Drawing.Point(239, 118)
        Me.cmdChangeFont.Name = "cmdChangeFont"
        Me.cmdChangeFont.Size = New System.Drawing.Size(64, 20)
        Me.cmdChangeFont.TabIndex = 6
        Me.cmdChangeFont.Text = "Change"
        '
        'txtPreview
        '
        Me.txtPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPreview.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPreview.Location = New System.Drawing.Point(86, 118)
        Me.txtPreview.Name = "txtPreview"
        Me.txtPreview.Size = New System.Drawing.Size(147, 20)
        Me.txtPreview.TabIndex = 5
        Me.txtPreview.Text = "Sample Text"
        Me.txtPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 121)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Font Preview:"
        '
        'txtPageHeight
        '
        Me.txtPageHeight.Location = New System.Drawing.Point(104, 32)
        Me.txtPageHeight.Name = "txtPageHeight"
        Me.txtPageHeight.Size = New System.Drawing.Size(60, 20)
        Me.txtPageHeight.TabIndex = 3
        Me.txtPageHeight.Text = "8.5"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Page Height:"
        '
        'txtPageWidth
        '
        Me.txtPageWidth.Location = New System.Drawing.Point(104, 8)
        Me.txtPageWidth.Name = "txtPageWidth"
        Me.txtPageWidth.Size = New System.Drawing.Size(60, 20)
        Me.txtPageWidth.TabIndex = 1
        Me.txtPageWidth.Text = "11"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Page Width:"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.txtLeftOffset)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.txtTopOffset)
        Me.TabPage3.Controls.Add(Me.Label18)
        Me.TabPage3.Controls.Add(Me.cmdBrowse_FormOverlay)
        Me.TabPage3.Controls.Add(Me.txtFormOverlay)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.txtColorFormat)
        Me.TabPage3.Controls.Add(Me.Label22)
        Me.TabPage3.Controls.Add(Me.txtCompression)
        Me.TabPage3.Controls.Add(Me.Label21)
        Me.TabPage3.Controls.Add(Me.txtImageFormat)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(339, 162)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Output Format"
        '
        'txtLeftOffset
        '
        Me.txtLeftOffset.Location = New System.Drawing.Point(104, 127)
        Me.txtLeftOffset.Maximum = New Decimal(New Integer() {1200, 0, 0, 0})
        Me.txtLeftOffset.Name = "txtLeftOffset"
        Me.txtLeftOffset.Size = New System.Drawing.Size(64, 20)
        Me.txtLeftOffset.TabIndex = 28
        Me.txtLeftOffset.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(6, 129)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(77, 16)
        Me.Label19.TabIndex = 27
        Me.Label19.Text = "Left Offset:"
        '
        'txtTopOffset
        '
        Me.txtTopOffset.Location = New System.Drawing.Point(104, 102)
        Me.txtTopOffset.Maximum = New Decimal(New Integer() {1200, 0, 0, 0})
        Me.txtTopOffset.Name = "txtTopOffset"
        Me.txtTopOffset.Size = New System.Drawing.Size(64, 20)
        Me.txtTopOffset.TabIndex = 26
        Me.txtTopOffset.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(6, 106)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(87, 16)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "Top Offset:"
        '
        'cmdBrowse_FormOverlay
        '
        Me.cmdBrowse_FormOverlay.Location = New System.Drawing.Point(267, 103)
        Me.cmdBrowse_FormOverlay.Name = "cmdBrowse_FormOverlay"
        Me.cmdBrowse_FormOverlay.Size = New System.Drawing.Size(64, 20)
        Me.cmdBrowse_FormOverlay.TabIndex = 24
        Me.cmdBrowse_FormOverlay.Text = "Browse"
        '
        'txtFormOverlay
        '
        Me.txtFormOverlay.Location = New System.Drawing.Point(104, 77)
        Me.txtFormOverlay.Name = "txtFormOverlay"
        Me.txtFormOverlay.Size = New System.Drawing.Size(227, 20)
        Me.txtFormOverlay.TabIndex = 23
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(6, 80)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(92, 16)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Form Overlay"
        '
        'txtColorFormat
        '
        Me.txtColorFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtColorFormat.Items.AddRange(New Object() {"16 Bit", "24 Bit", "32 Bit", "4 Bit", "48 Bit", "8 Bit", "Binary", "Grayscale (16 bit)"})
        Me.txtColorFormat.Location = New System.Drawing.Point(104, 52)
        Me.txtColorFormat.Name = "txtColorFormat"
        Me.txtColorFormat.Size = New System.Drawing.Size(156, 21)
        Me.txtColorFormat.Sorted = True
        Me.txtColorFormat.TabIndex = 11
        Me.txtColorFormat.Visible = False
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(6, 55)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(92, 16)
        Me.Label22.TabIndex = 10
        Me.Label22.Text = "Color Format:"
        Me.Label22.Visible = False
        '
        'txtCompression
        '
        Me.txtCompression.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtCompression.Location = New System.Drawing.Point(104, 28)
        Me.txtCompression.Name = "txtCompression"
        Me.txtCompression.Size = New System.Drawing.Size(156, 21)
        Me.txtCompression.Sorted = True
        Me.txtCompression.TabIndex = 9
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(6, 31)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(92, 16)
        Me.Label21.TabIndex = 8
        Me.Label21.Text = "Compression:"
        '
        'txtImageFormat
        '
        Me.txtImageFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtImageFormat.Items.AddRange(New Object() {"BMP", "EMF", "EXIF", "GIF", "JPG", "PNG", "TIF", "WMF"})
        Me.txtImageFormat.Location = New System.Drawing.Point(104, 4)
        Me.txtImageFormat.Name = "txtImageFormat"
        Me.txtImageFormat.Size = New System.Drawing.Size(156, 21)
        Me.txtImageFormat.Sorted = True
        Me.txtImageFormat.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(92, 16)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Image Format:"
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Location = New System.Drawing.Point(271, 197)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 16
        Me.cmdSave.Text = "Apply"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(7, 197)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Settings"
        Me.Size = New System.Drawing.Size(350, 232)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.txtNumLines, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.picBackColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLineSpacing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDpi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.txtLeftOffset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTopOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtNumLines As System.Windows.Forms.NumericUpDown
    Friend WithEvents optPageSeperation_NumLines As System.Windows.Forms.RadioButton
    Friend WithEvents optPageSeperation_BeforeString As System.Windows.Forms.RadioButton
    Friend WithEvents txtSeperationString As System.Windows.Forms.TextBox
    Friend WithEvents optPageSeperation_AfterString As System.Windows.Forms.RadioButton
    Friend WithEvents optPageSeperation_FF As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents txtLineSpacing As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtDpi As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdChangeFont As System.Windows.Forms.Button
    Friend WithEvents txtPreview As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPageHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPageWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents txtColorFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtCompression As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtImageFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents picBackColor As System.Windows.Forms.PictureBox
    Friend WithEvents cmdBackColor As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtLeftOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtTopOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowse_FormOverlay As System.Windows.Forms.Button
    Friend WithEvents txtFormOverlay As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

End Class
