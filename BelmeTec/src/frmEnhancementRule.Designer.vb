<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnhancementRule
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.grpStepOne = New System.Windows.Forms.GroupBox()
        Me.optItem1 = New System.Windows.Forms.ComboBox()
        Me.lstCheckType1 = New System.Windows.Forms.ComboBox()
        Me.txtMinValue1 = New System.Windows.Forms.TextBox()
        Me.lblAnd1 = New System.Windows.Forms.Label()
        Me.txtMaxValue1 = New System.Windows.Forms.TextBox()
        Me.lblTag1 = New System.Windows.Forms.Label()
        Me.txtTagNumber = New System.Windows.Forms.TextBox()
        Me.pnlSize1 = New System.Windows.Forms.Panel()
        Me.optSize1_Pixels = New System.Windows.Forms.RadioButton()
        Me.optSize1_Inches = New System.Windows.Forms.RadioButton()
        Me.optSize1_MM = New System.Windows.Forms.RadioButton()
        Me.optStepTwo = New System.Windows.Forms.ComboBox()
        Me.grpStepTwo = New System.Windows.Forms.GroupBox()
        Me.optItem2 = New System.Windows.Forms.ComboBox()
        Me.lstCheckType2 = New System.Windows.Forms.ComboBox()
        Me.txtMinValue2 = New System.Windows.Forms.TextBox()
        Me.lblAnd2 = New System.Windows.Forms.Label()
        Me.txtMaxValue2 = New System.Windows.Forms.TextBox()
        Me.lblTag2 = New System.Windows.Forms.Label()
        Me.txtTagNumber2 = New System.Windows.Forms.TextBox()
        Me.pnlSize2 = New System.Windows.Forms.Panel()
        Me.optSize2_Pixels = New System.Windows.Forms.RadioButton()
        Me.optSize2_Inches = New System.Windows.Forms.RadioButton()
        Me.optSize2_MM = New System.Windows.Forms.RadioButton()
        Me.grpAction = New System.Windows.Forms.GroupBox()
        Me.optEnhance = New System.Windows.Forms.RadioButton()
        Me.txtScanfixFile = New System.Windows.Forms.TextBox()
        Me.cmdBrowseScanfix = New System.Windows.Forms.Button()
        Me.optRunApp = New System.Windows.Forms.RadioButton()
        Me.txtExternalApp = New System.Windows.Forms.TextBox()
        Me.cmdBrowseApp = New System.Windows.Forms.Button()
        Me.lblArguments = New System.Windows.Forms.Label()
        Me.txtArguments = New System.Windows.Forms.TextBox()
        Me.optConvert = New System.Windows.Forms.RadioButton()
        Me.txtConvert_ImageFormat = New System.Windows.Forms.ComboBox()
        Me.txtConvert_Colors = New System.Windows.Forms.ComboBox()
        Me.txtConvert_Compression = New System.Windows.Forms.ComboBox()
        Me.optRotate = New System.Windows.Forms.RadioButton()
        Me.pnlRotate = New System.Windows.Forms.Panel()
        Me.optRotateNone = New System.Windows.Forms.RadioButton()
        Me.optRotate90 = New System.Windows.Forms.RadioButton()
        Me.optRotate180 = New System.Windows.Forms.RadioButton()
        Me.optRotate270 = New System.Windows.Forms.RadioButton()
        Me.pnlResize = New System.Windows.Forms.Panel()
        Me.optResizeNone = New System.Windows.Forms.RadioButton()
        Me.optResizeFixed = New System.Windows.Forms.RadioButton()
        Me.txtResizeWidth = New System.Windows.Forms.NumericUpDown()
        Me.txtResizeHeight = New System.Windows.Forms.NumericUpDown()
        Me.optResizePercent = New System.Windows.Forms.RadioButton()
        Me.txtResizePercent = New System.Windows.Forms.NumericUpDown()
        Me.optMirrorImage = New System.Windows.Forms.CheckBox()
        Me.optInvert = New System.Windows.Forms.CheckBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.grpStepOne.SuspendLayout()
        Me.pnlSize1.SuspendLayout()
        Me.grpStepTwo.SuspendLayout()
        Me.pnlSize2.SuspendLayout()
        Me.grpAction.SuspendLayout()
        Me.pnlRotate.SuspendLayout()
        Me.pnlResize.SuspendLayout()
        CType(Me.txtResizeWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtResizeHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtResizePercent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpStepOne
        '
        Me.grpStepOne.Controls.Add(Me.optItem1)
        Me.grpStepOne.Controls.Add(Me.lstCheckType1)
        Me.grpStepOne.Controls.Add(Me.txtMinValue1)
        Me.grpStepOne.Controls.Add(Me.lblAnd1)
        Me.grpStepOne.Controls.Add(Me.txtMaxValue1)
        Me.grpStepOne.Controls.Add(Me.lblTag1)
        Me.grpStepOne.Controls.Add(Me.txtTagNumber)
        Me.grpStepOne.Controls.Add(Me.pnlSize1)
        Me.grpStepOne.Location = New System.Drawing.Point(12, 12)
        Me.grpStepOne.Name = "grpStepOne"
        Me.grpStepOne.Size = New System.Drawing.Size(536, 86)
        Me.grpStepOne.TabIndex = 0
        Me.grpStepOne.Text = "When the file's"
        '
        'optItem1
        '
        Me.optItem1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.optItem1.Items.AddRange(New Object() {"File Size", "Image Width", "Image Height", "DPI", "Tag", "Format", "Compression", "Color Format", "Image Format"})
        Me.optItem1.Location = New System.Drawing.Point(10, 20)
        Me.optItem1.Name = "optItem1"
        Me.optItem1.Size = New System.Drawing.Size(130, 21)
        Me.optItem1.TabIndex = 0
        '
        'lstCheckType1
        '
        Me.lstCheckType1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstCheckType1.Items.AddRange(New Object() {"More Than", "Less Than", "Between", "Equal To", "Not Equal To"})
        Me.lstCheckType1.Location = New System.Drawing.Point(150, 20)
        Me.lstCheckType1.Name = "lstCheckType1"
        Me.lstCheckType1.Size = New System.Drawing.Size(110, 21)
        Me.lstCheckType1.TabIndex = 1
        '
        'txtMinValue1
        '
        Me.txtMinValue1.Location = New System.Drawing.Point(270, 20)
        Me.txtMinValue1.Name = "txtMinValue1"
        Me.txtMinValue1.Size = New System.Drawing.Size(110, 20)
        Me.txtMinValue1.TabIndex = 2
        '
        'lblAnd1
        '
        Me.lblAnd1.AutoSize = True
        Me.lblAnd1.Location = New System.Drawing.Point(385, 23)
        Me.lblAnd1.Name = "lblAnd1"
        Me.lblAnd1.Size = New System.Drawing.Size(30, 13)
        Me.lblAnd1.TabIndex = 3
        Me.lblAnd1.Text = "and"
        '
        'txtMaxValue1
        '
        Me.txtMaxValue1.Location = New System.Drawing.Point(415, 20)
        Me.txtMaxValue1.Name = "txtMaxValue1"
        Me.txtMaxValue1.Size = New System.Drawing.Size(110, 20)
        Me.txtMaxValue1.TabIndex = 4
        '
        'lblTag1
        '
        Me.lblTag1.AutoSize = True
        Me.lblTag1.Location = New System.Drawing.Point(10, 55)
        Me.lblTag1.Name = "lblTag1"
        Me.lblTag1.Size = New System.Drawing.Size(40, 13)
        Me.lblTag1.TabIndex = 5
        Me.lblTag1.Text = "Tag #"
        '
        'txtTagNumber
        '
        Me.txtTagNumber.Location = New System.Drawing.Point(55, 52)
        Me.txtTagNumber.Name = "txtTagNumber"
        Me.txtTagNumber.Size = New System.Drawing.Size(85, 20)
        Me.txtTagNumber.TabIndex = 6
        '
        'pnlSize1
        '
        Me.pnlSize1.Controls.Add(Me.optSize1_Pixels)
        Me.pnlSize1.Controls.Add(Me.optSize1_Inches)
        Me.pnlSize1.Controls.Add(Me.optSize1_MM)
        Me.pnlSize1.Location = New System.Drawing.Point(150, 50)
        Me.pnlSize1.Name = "pnlSize1"
        Me.pnlSize1.Size = New System.Drawing.Size(375, 26)
        Me.pnlSize1.TabIndex = 7
        '
        'optSize1_Pixels
        '
        Me.optSize1_Pixels.Checked = True
        Me.optSize1_Pixels.Location = New System.Drawing.Point(0, 3)
        Me.optSize1_Pixels.Name = "optSize1_Pixels"
        Me.optSize1_Pixels.Size = New System.Drawing.Size(80, 17)
        Me.optSize1_Pixels.TabIndex = 0
        Me.optSize1_Pixels.Text = "Pixels"
        Me.optSize1_Pixels.UseVisualStyleBackColor = True
        '
        'optSize1_Inches
        '
        Me.optSize1_Inches.Location = New System.Drawing.Point(90, 3)
        Me.optSize1_Inches.Name = "optSize1_Inches"
        Me.optSize1_Inches.Size = New System.Drawing.Size(80, 17)
        Me.optSize1_Inches.TabIndex = 1
        Me.optSize1_Inches.Text = "Inches"
        Me.optSize1_Inches.UseVisualStyleBackColor = True
        '
        'optSize1_MM
        '
        Me.optSize1_MM.Location = New System.Drawing.Point(180, 3)
        Me.optSize1_MM.Name = "optSize1_MM"
        Me.optSize1_MM.Size = New System.Drawing.Size(100, 17)
        Me.optSize1_MM.TabIndex = 2
        Me.optSize1_MM.Text = "Millimeters"
        Me.optSize1_MM.UseVisualStyleBackColor = True
        '
        'optStepTwo
        '
        Me.optStepTwo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.optStepTwo.Items.AddRange(New Object() {"", "And", "Or", "Unless"})
        Me.optStepTwo.Location = New System.Drawing.Point(12, 108)
        Me.optStepTwo.Name = "optStepTwo"
        Me.optStepTwo.Size = New System.Drawing.Size(100, 21)
        Me.optStepTwo.TabIndex = 1
        '
        'grpStepTwo
        '
        Me.grpStepTwo.Controls.Add(Me.optItem2)
        Me.grpStepTwo.Controls.Add(Me.lstCheckType2)
        Me.grpStepTwo.Controls.Add(Me.txtMinValue2)
        Me.grpStepTwo.Controls.Add(Me.lblAnd2)
        Me.grpStepTwo.Controls.Add(Me.txtMaxValue2)
        Me.grpStepTwo.Controls.Add(Me.lblTag2)
        Me.grpStepTwo.Controls.Add(Me.txtTagNumber2)
        Me.grpStepTwo.Controls.Add(Me.pnlSize2)
        Me.grpStepTwo.Location = New System.Drawing.Point(12, 136)
        Me.grpStepTwo.Name = "grpStepTwo"
        Me.grpStepTwo.Size = New System.Drawing.Size(536, 86)
        Me.grpStepTwo.TabIndex = 2
        Me.grpStepTwo.Text = "and the file's"
        '
        'optItem2
        '
        Me.optItem2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.optItem2.Items.AddRange(New Object() {"File Size", "Image Width", "Image Height", "DPI", "Tag", "Format", "Compression", "Color Format", "Image Format"})
        Me.optItem2.Location = New System.Drawing.Point(10, 20)
        Me.optItem2.Name = "optItem2"
        Me.optItem2.Size = New System.Drawing.Size(130, 21)
        Me.optItem2.TabIndex = 0
        '
        'lstCheckType2
        '
        Me.lstCheckType2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstCheckType2.Items.AddRange(New Object() {"More Than", "Less Than", "Between", "Equal To", "Not Equal To"})
        Me.lstCheckType2.Location = New System.Drawing.Point(150, 20)
        Me.lstCheckType2.Name = "lstCheckType2"
        Me.lstCheckType2.Size = New System.Drawing.Size(110, 21)
        Me.lstCheckType2.TabIndex = 1
        '
        'txtMinValue2
        '
        Me.txtMinValue2.Location = New System.Drawing.Point(270, 20)
        Me.txtMinValue2.Name = "txtMinValue2"
        Me.txtMinValue2.Size = New System.Drawing.Size(110, 20)
        Me.txtMinValue2.TabIndex = 2
        '
        'lblAnd2
        '
        Me.lblAnd2.AutoSize = True
        Me.lblAnd2.Location = New System.Drawing.Point(385, 23)
        Me.lblAnd2.Name = "lblAnd2"
        Me.lblAnd2.Size = New System.Drawing.Size(30, 13)
        Me.lblAnd2.TabIndex = 3
        Me.lblAnd2.Text = "and"
        '
        'txtMaxValue2
        '
        Me.txtMaxValue2.Location = New System.Drawing.Point(415, 20)
        Me.txtMaxValue2.Name = "txtMaxValue2"
        Me.txtMaxValue2.Size = New System.Drawing.Size(110, 20)
        Me.txtMaxValue2.TabIndex = 4
        '
        'lblTag2
        '
        Me.lblTag2.AutoSize = True
        Me.lblTag2.Location = New System.Drawing.Point(10, 55)
        Me.lblTag2.Name = "lblTag2"
        Me.lblTag2.Size = New System.Drawing.Size(40, 13)
        Me.lblTag2.TabIndex = 5
        Me.lblTag2.Text = "Tag #"
        '
        'txtTagNumber2
        '
        Me.txtTagNumber2.Location = New System.Drawing.Point(55, 52)
        Me.txtTagNumber2.Name = "txtTagNumber2"
        Me.txtTagNumber2.Size = New System.Drawing.Size(85, 20)
        Me.txtTagNumber2.TabIndex = 6
        '
        'pnlSize2
        '
        Me.pnlSize2.Controls.Add(Me.optSize2_Pixels)
        Me.pnlSize2.Controls.Add(Me.optSize2_Inches)
        Me.pnlSize2.Controls.Add(Me.optSize2_MM)
        Me.pnlSize2.Location = New System.Drawing.Point(150, 50)
        Me.pnlSize2.Name = "pnlSize2"
        Me.pnlSize2.Size = New System.Drawing.Size(375, 26)
        Me.pnlSize2.TabIndex = 7
        '
        'optSize2_Pixels
        '
        Me.optSize2_Pixels.Checked = True
        Me.optSize2_Pixels.Location = New System.Drawing.Point(0, 3)
        Me.optSize2_Pixels.Name = "optSize2_Pixels"
        Me.optSize2_Pixels.Size = New System.Drawing.Size(80, 17)
        Me.optSize2_Pixels.TabIndex = 0
        Me.optSize2_Pixels.Text = "Pixels"
        Me.optSize2_Pixels.UseVisualStyleBackColor = True
        '
        'optSize2_Inches
        '
        Me.optSize2_Inches.Location = New System.Drawing.Point(90, 3)
        Me.optSize2_Inches.Name = "optSize2_Inches"
        Me.optSize2_Inches.Size = New System.Drawing.Size(80, 17)
        Me.optSize2_Inches.TabIndex = 1
        Me.optSize2_Inches.Text = "Inches"
        Me.optSize2_Inches.UseVisualStyleBackColor = True
        '
        'optSize2_MM
        '
        Me.optSize2_MM.Location = New System.Drawing.Point(180, 3)
        Me.optSize2_MM.Name = "optSize2_MM"
        Me.optSize2_MM.Size = New System.Drawing.Size(100, 17)
        Me.optSize2_MM.TabIndex = 2
        Me.optSize2_MM.Text = "Millimeters"
        Me.optSize2_MM.UseVisualStyleBackColor = True
        '
        'grpAction
        '
        Me.grpAction.Controls.Add(Me.optEnhance)
        Me.grpAction.Controls.Add(Me.txtScanfixFile)
        Me.grpAction.Controls.Add(Me.cmdBrowseScanfix)
        Me.grpAction.Controls.Add(Me.optRunApp)
        Me.grpAction.Controls.Add(Me.txtExternalApp)
        Me.grpAction.Controls.Add(Me.cmdBrowseApp)
        Me.grpAction.Controls.Add(Me.lblArguments)
        Me.grpAction.Controls.Add(Me.txtArguments)
        Me.grpAction.Controls.Add(Me.optConvert)
        Me.grpAction.Controls.Add(Me.txtConvert_ImageFormat)
        Me.grpAction.Controls.Add(Me.txtConvert_Colors)
        Me.grpAction.Controls.Add(Me.txtConvert_Compression)
        Me.grpAction.Controls.Add(Me.optRotate)
        Me.grpAction.Controls.Add(Me.pnlRotate)
        Me.grpAction.Controls.Add(Me.pnlResize)
        Me.grpAction.Controls.Add(Me.optMirrorImage)
        Me.grpAction.Controls.Add(Me.optInvert)
        Me.grpAction.Location = New System.Drawing.Point(12, 230)
        Me.grpAction.Name = "grpAction"
        Me.grpAction.Size = New System.Drawing.Size(536, 256)
        Me.grpAction.TabIndex = 3
        Me.grpAction.Text = "Then"
        '
        'optEnhance
        '
        Me.optEnhance.Checked = True
        Me.optEnhance.Location = New System.Drawing.Point(10, 20)
        Me.optEnhance.Name = "optEnhance"
        Me.optEnhance.Size = New System.Drawing.Size(180, 17)
        Me.optEnhance.TabIndex = 0
        Me.optEnhance.Text = "Enhance with ScanFix settings"
        Me.optEnhance.UseVisualStyleBackColor = True
        '
        'txtScanfixFile
        '
        Me.txtScanfixFile.Location = New System.Drawing.Point(200, 18)
        Me.txtScanfixFile.Name = "txtScanfixFile"
        Me.txtScanfixFile.Size = New System.Drawing.Size(280, 20)
        Me.txtScanfixFile.TabIndex = 1
        '
        'cmdBrowseScanfix
        '
        Me.cmdBrowseScanfix.Location = New System.Drawing.Point(486, 16)
        Me.cmdBrowseScanfix.Name = "cmdBrowseScanfix"
        Me.cmdBrowseScanfix.Size = New System.Drawing.Size(40, 23)
        Me.cmdBrowseScanfix.TabIndex = 2
        Me.cmdBrowseScanfix.Text = "..."
        Me.cmdBrowseScanfix.UseVisualStyleBackColor = True
        '
        'optRunApp
        '
        Me.optRunApp.Location = New System.Drawing.Point(10, 50)
        Me.optRunApp.Name = "optRunApp"
        Me.optRunApp.Size = New System.Drawing.Size(180, 17)
        Me.optRunApp.TabIndex = 3
        Me.optRunApp.Text = "Run a program"
        Me.optRunApp.UseVisualStyleBackColor = True
        '
        'txtExternalApp
        '
        Me.txtExternalApp.Location = New System.Drawing.Point(200, 48)
        Me.txtExternalApp.Name = "txtExternalApp"
        Me.txtExternalApp.Size = New System.Drawing.Size(280, 20)
        Me.txtExternalApp.TabIndex = 4
        '
        'cmdBrowseApp
        '
        Me.cmdBrowseApp.Location = New System.Drawing.Point(486, 46)
        Me.cmdBrowseApp.Name = "cmdBrowseApp"
        Me.cmdBrowseApp.Size = New System.Drawing.Size(40, 23)
        Me.cmdBrowseApp.TabIndex = 5
        Me.cmdBrowseApp.Text = "..."
        Me.cmdBrowseApp.UseVisualStyleBackColor = True
        '
        'lblArguments
        '
        Me.lblArguments.AutoSize = True
        Me.lblArguments.Location = New System.Drawing.Point(130, 80)
        Me.lblArguments.Name = "lblArguments"
        Me.lblArguments.Size = New System.Drawing.Size(60, 13)
        Me.lblArguments.TabIndex = 6
        Me.lblArguments.Text = "Arguments"
        '
        'txtArguments
        '
        Me.txtArguments.Location = New System.Drawing.Point(200, 77)
        Me.txtArguments.Name = "txtArguments"
        Me.txtArguments.Size = New System.Drawing.Size(280, 20)
        Me.txtArguments.TabIndex = 7
        '
        'optConvert
        '
        Me.optConvert.Location = New System.Drawing.Point(10, 110)
        Me.optConvert.Name = "optConvert"
        Me.optConvert.Size = New System.Drawing.Size(180, 17)
        Me.optConvert.TabIndex = 8
        Me.optConvert.Text = "Convert to"
        Me.optConvert.UseVisualStyleBackColor = True
        '
        'txtConvert_ImageFormat
        '
        Me.txtConvert_ImageFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtConvert_ImageFormat.Location = New System.Drawing.Point(200, 108)
        Me.txtConvert_ImageFormat.Name = "txtConvert_ImageFormat"
        Me.txtConvert_ImageFormat.Size = New System.Drawing.Size(100, 21)
        Me.txtConvert_ImageFormat.TabIndex = 9
        '
        'txtConvert_Colors
        '
        Me.txtConvert_Colors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtConvert_Colors.Location = New System.Drawing.Point(306, 108)
        Me.txtConvert_Colors.Name = "txtConvert_Colors"
        Me.txtConvert_Colors.Size = New System.Drawing.Size(110, 21)
        Me.txtConvert_Colors.TabIndex = 10
        '
        'txtConvert_Compression
        '
        Me.txtConvert_Compression.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtConvert_Compression.Location = New System.Drawing.Point(422, 108)
        Me.txtConvert_Compression.Name = "txtConvert_Compression"
        Me.txtConvert_Compression.Size = New System.Drawing.Size(104, 21)
        Me.txtConvert_Compression.TabIndex = 11
        '
        'optRotate
        '
        Me.optRotate.Location = New System.Drawing.Point(10, 140)
        Me.optRotate.Name = "optRotate"
        Me.optRotate.Size = New System.Drawing.Size(180, 17)
        Me.optRotate.TabIndex = 12
        Me.optRotate.Text = "Rotate and resize"
        Me.optRotate.UseVisualStyleBackColor = True
        '
        'pnlRotate
        '
        Me.pnlRotate.Controls.Add(Me.optRotateNone)
        Me.pnlRotate.Controls.Add(Me.optRotate90)
        Me.pnlRotate.Controls.Add(Me.optRotate180)
        Me.pnlRotate.Controls.Add(Me.optRotate270)
        Me.pnlRotate.Location = New System.Drawing.Point(200, 137)
        Me.pnlRotate.Name = "pnlRotate"
        Me.pnlRotate.Size = New System.Drawing.Size(326, 24)
        Me.pnlRotate.TabIndex = 13
        '
        'optRotateNone
        '
        Me.optRotateNone.Checked = True
        Me.optRotateNone.Location = New System.Drawing.Point(0, 3)
        Me.optRotateNone.Name = "optRotateNone"
        Me.optRotateNone.Size = New System.Drawing.Size(70, 17)
        Me.optRotateNone.TabIndex = 0
        Me.optRotateNone.Text = "None"
        Me.optRotateNone.UseVisualStyleBackColor = True
        '
        'optRotate90
        '
        Me.optRotate90.Location = New System.Drawing.Point(75, 3)
        Me.optRotate90.Name = "optRotate90"
        Me.optRotate90.Size = New System.Drawing.Size(70, 17)
        Me.optRotate90.TabIndex = 1
        Me.optRotate90.Text = "90"
        Me.optRotate90.UseVisualStyleBackColor = True
        '
        'optRotate180
        '
        Me.optRotate180.Location = New System.Drawing.Point(150, 3)
        Me.optRotate180.Name = "optRotate180"
        Me.optRotate180.Size = New System.Drawing.Size(70, 17)
        Me.optRotate180.TabIndex = 2
        Me.optRotate180.Text = "180"
        Me.optRotate180.UseVisualStyleBackColor = True
        '
        'optRotate270
        '
        Me.optRotate270.Location = New System.Drawing.Point(225, 3)
        Me.optRotate270.Name = "optRotate270"
        Me.optRotate270.Size = New System.Drawing.Size(70, 17)
        Me.optRotate270.TabIndex = 3
        Me.optRotate270.Text = "270"
        Me.optRotate270.UseVisualStyleBackColor = True
        '
        'pnlResize
        '
        Me.pnlResize.Controls.Add(Me.optResizeNone)
        Me.pnlResize.Controls.Add(Me.optResizeFixed)
        Me.pnlResize.Controls.Add(Me.txtResizeWidth)
        Me.pnlResize.Controls.Add(Me.txtResizeHeight)
        Me.pnlResize.Controls.Add(Me.optResizePercent)
        Me.pnlResize.Controls.Add(Me.txtResizePercent)
        Me.pnlResize.Location = New System.Drawing.Point(200, 165)
        Me.pnlResize.Name = "pnlResize"
        Me.pnlResize.Size = New System.Drawing.Size(326, 80)
        Me.pnlResize.TabIndex = 14
        '
        'optResizeNone
        '
        Me.optResizeNone.Checked = True
        Me.optResizeNone.Location = New System.Drawing.Point(0, 3)
        Me.optResizeNone.Name = "optResizeNone"
        Me.optResizeNone.Size = New System.Drawing.Size(100, 17)
        Me.optResizeNone.TabIndex = 0
        Me.optResizeNone.Text = "No resize"
        Me.optResizeNone.UseVisualStyleBackColor = True
        '
        'optResizeFixed
        '
        Me.optResizeFixed.Location = New System.Drawing.Point(0, 28)
        Me.optResizeFixed.Name = "optResizeFixed"
        Me.optResizeFixed.Size = New System.Drawing.Size(100, 17)
        Me.optResizeFixed.TabIndex = 1
        Me.optResizeFixed.Text = "Width x Height"
        Me.optResizeFixed.UseVisualStyleBackColor = True
        '
        'txtResizeWidth
        '
        Me.txtResizeWidth.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.txtResizeWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtResizeWidth.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.txtResizeWidth.Location = New System.Drawing.Point(110, 26)
        Me.txtResizeWidth.Name = "txtResizeWidth"
        Me.txtResizeWidth.Size = New System.Drawing.Size(70, 20)
        Me.txtResizeWidth.TabIndex = 2
        '
        'txtResizeHeight
        '
        Me.txtResizeHeight.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.txtResizeHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtResizeHeight.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.txtResizeHeight.Location = New System.Drawing.Point(190, 26)
        Me.txtResizeHeight.Name = "txtResizeHeight"
        Me.txtResizeHeight.Size = New System.Drawing.Size(70, 20)
        Me.txtResizeHeight.TabIndex = 3
        '
        'optResizePercent
        '
        Me.optResizePercent.Location = New System.Drawing.Point(0, 53)
        Me.optResizePercent.Name = "optResizePercent"
        Me.optResizePercent.Size = New System.Drawing.Size(100, 17)
        Me.optResizePercent.TabIndex = 4
        Me.optResizePercent.Text = "Percent"
        Me.optResizePercent.UseVisualStyleBackColor = True
        '
        'txtResizePercent
        '
        Me.txtResizePercent.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.txtResizePercent.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtResizePercent.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.txtResizePercent.Location = New System.Drawing.Point(110, 51)
        Me.txtResizePercent.Name = "txtResizePercent"
        Me.txtResizePercent.Size = New System.Drawing.Size(70, 20)
        Me.txtResizePercent.TabIndex = 5
        '
        'optMirrorImage
        '
        Me.optMirrorImage.Location = New System.Drawing.Point(10, 190)
        Me.optMirrorImage.Name = "optMirrorImage"
        Me.optMirrorImage.Size = New System.Drawing.Size(100, 17)
        Me.optMirrorImage.TabIndex = 15
        Me.optMirrorImage.Text = "Mirror"
        Me.optMirrorImage.UseVisualStyleBackColor = True
        '
        'optInvert
        '
        Me.optInvert.Location = New System.Drawing.Point(10, 215)
        Me.optInvert.Name = "optInvert"
        Me.optInvert.Size = New System.Drawing.Size(100, 17)
        Me.optInvert.TabIndex = 16
        Me.optInvert.Text = "Invert"
        Me.optInvert.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(392, 496)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(473, 496)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmEnhancementRule
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(560, 531)
        Me.Controls.Add(Me.grpStepOne)
        Me.Controls.Add(Me.optStepTwo)
        Me.Controls.Add(Me.grpStepTwo)
        Me.Controls.Add(Me.grpAction)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEnhancementRule"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Enhancement Rule"
        Me.grpStepOne.ResumeLayout(False)
        Me.grpStepOne.PerformLayout()
        Me.pnlSize1.ResumeLayout(False)
        Me.pnlSize1.PerformLayout()
        Me.grpStepTwo.ResumeLayout(False)
        Me.grpStepTwo.PerformLayout()
        Me.pnlSize2.ResumeLayout(False)
        Me.pnlSize2.PerformLayout()
        Me.grpAction.ResumeLayout(False)
        Me.grpAction.PerformLayout()
        Me.pnlRotate.ResumeLayout(False)
        Me.pnlRotate.PerformLayout()
        Me.pnlResize.ResumeLayout(False)
        Me.pnlResize.PerformLayout()
        CType(Me.txtResizeWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtResizeHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtResizePercent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpStepOne As System.Windows.Forms.GroupBox
    Friend WithEvents optItem1 As System.Windows.Forms.ComboBox
    Friend WithEvents lstCheckType1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtMinValue1 As System.Windows.Forms.TextBox
    Friend WithEvents lblAnd1 As System.Windows.Forms.Label
    Friend WithEvents txtMaxValue1 As System.Windows.Forms.TextBox
    Friend WithEvents lblTag1 As System.Windows.Forms.Label
    Friend WithEvents txtTagNumber As System.Windows.Forms.TextBox
    Friend WithEvents pnlSize1 As System.Windows.Forms.Panel
    Friend WithEvents optSize1_Pixels As System.Windows.Forms.RadioButton
    Friend WithEvents optSize1_Inches As System.Windows.Forms.RadioButton
    Friend WithEvents optSize1_MM As System.Windows.Forms.RadioButton
    Friend WithEvents optStepTwo As System.Windows.Forms.ComboBox
    Friend WithEvents grpStepTwo As System.Windows.Forms.GroupBox
    Friend WithEvents optItem2 As System.Windows.Forms.ComboBox
    Friend WithEvents lstCheckType2 As System.Windows.Forms.ComboBox
    Friend WithEvents txtMinValue2 As System.Windows.Forms.TextBox
    Friend WithEvents lblAnd2 As System.Windows.Forms.Label
    Friend WithEvents txtMaxValue2 As System.Windows.Forms.TextBox
    Friend WithEvents lblTag2 As System.Windows.Forms.Label
    Friend WithEvents txtTagNumber2 As System.Windows.Forms.TextBox
    Friend WithEvents pnlSize2 As System.Windows.Forms.Panel
    Friend WithEvents optSize2_Pixels As System.Windows.Forms.RadioButton
    Friend WithEvents optSize2_Inches As System.Windows.Forms.RadioButton
    Friend WithEvents optSize2_MM As System.Windows.Forms.RadioButton
    Friend WithEvents grpAction As System.Windows.Forms.GroupBox
    Friend WithEvents optEnhance As System.Windows.Forms.RadioButton
    Friend WithEvents txtScanfixFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseScanfix As System.Windows.Forms.Button
    Friend WithEvents optRunApp As System.Windows.Forms.RadioButton
    Friend WithEvents txtExternalApp As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseApp As System.Windows.Forms.Button
    Friend WithEvents lblArguments As System.Windows.Forms.Label
    Friend WithEvents txtArguments As System.Windows.Forms.TextBox
    Friend WithEvents optConvert As System.Windows.Forms.RadioButton
    Friend WithEvents txtConvert_ImageFormat As System.Windows.Forms.ComboBox
    Friend WithEvents txtConvert_Colors As System.Windows.Forms.ComboBox
    Friend WithEvents txtConvert_Compression As System.Windows.Forms.ComboBox
    Friend WithEvents optRotate As System.Windows.Forms.RadioButton
    Friend WithEvents pnlRotate As System.Windows.Forms.Panel
    Friend WithEvents optRotateNone As System.Windows.Forms.RadioButton
    Friend WithEvents optRotate90 As System.Windows.Forms.RadioButton
    Friend WithEvents optRotate180 As System.Windows.Forms.RadioButton
    Friend WithEvents optRotate270 As System.Windows.Forms.RadioButton
    Friend WithEvents pnlResize As System.Windows.Forms.Panel
    Friend WithEvents optResizeNone As System.Windows.Forms.RadioButton
    Friend WithEvents optResizeFixed As System.Windows.Forms.RadioButton
    Friend WithEvents txtResizeWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtResizeHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents optResizePercent As System.Windows.Forms.RadioButton
    Friend WithEvents txtResizePercent As System.Windows.Forms.NumericUpDown
    Friend WithEvents optMirrorImage As System.Windows.Forms.CheckBox
    Friend WithEvents optInvert As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
