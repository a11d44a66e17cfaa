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
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optColor_TrueColor = New System.Windows.Forms.RadioButton
        Me.optColor_256Color = New System.Windows.Forms.RadioButton
        Me.optColor_16Color = New System.Windows.Forms.RadioButton
        Me.optColor_Grayscale = New System.Windows.Forms.RadioButton
        Me.optColor_BW = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.optCompression_None = New System.Windows.Forms.RadioButton
        Me.optCompression_Packbits = New System.Windows.Forms.RadioButton
        Me.optCompression_JPG = New System.Windows.Forms.RadioButton
        Me.optCompression_LZW = New System.Windows.Forms.RadioButton
        Me.optCompression_G3 = New System.Windows.Forms.RadioButton
        Me.optCompression_G4 = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDpi_X = New System.Windows.Forms.NumericUpDown
        Me.txtDpi_Y = New System.Windows.Forms.NumericUpDown
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.txtDpi_X, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDpi_Y, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(5, 191)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Location = New System.Drawing.Point(193, 191)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "Apply"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optColor_TrueColor)
        Me.GroupBox1.Controls.Add(Me.optColor_256Color)
        Me.GroupBox1.Controls.Add(Me.optColor_16Color)
        Me.GroupBox1.Controls.Add(Me.optColor_Grayscale)
        Me.GroupBox1.Controls.Add(Me.optColor_BW)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(270, 67)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Color Mode:"
        '
        'optColor_TrueColor
        '
        Me.optColor_TrueColor.AutoSize = True
        Me.optColor_TrueColor.Location = New System.Drawing.Point(190, 19)
        Me.optColor_TrueColor.Name = "optColor_TrueColor"
        Me.optColor_TrueColor.Size = New System.Drawing.Size(74, 17)
        Me.optColor_TrueColor.TabIndex = 4
        Me.optColor_TrueColor.Text = "True Color"
        Me.optColor_TrueColor.UseVisualStyleBackColor = True
        '
        'optColor_256Color
        '
        Me.optColor_256Color.AutoSize = True
        Me.optColor_256Color.Location = New System.Drawing.Point(102, 42)
        Me.optColor_256Color.Name = "optColor_256Color"
        Me.optColor_256Color.Size = New System.Drawing.Size(70, 17)
        Me.optColor_256Color.TabIndex = 3
        Me.optColor_256Color.Text = "256 Color"
        Me.optColor_256Color.UseVisualStyleBackColor = True
        '
        'optColor_16Color
        '
        Me.optColor_16Color.AutoSize = True
        Me.optColor_16Color.Location = New System.Drawing.Point(102, 19)
        Me.optColor_16Color.Name = "optColor_16Color"
        Me.optColor_16Color.Size = New System.Drawing.Size(64, 17)
        Me.optColor_16Color.TabIndex = 2
        Me.optColor_16Color.Text = "16 Color"
        Me.optColor_16Color.UseVisualStyleBackColor = True
        '
        'optColor_Grayscale
        '
        Me.optColor_Grayscale.AutoSize = True
        Me.optColor_Grayscale.Location = New System.Drawing.Point(7, 42)
        Me.optColor_Grayscale.Name = "optColor_Grayscale"
        Me.optColor_Grayscale.Size = New System.Drawing.Size(72, 17)
        Me.optColor_Grayscale.TabIndex = 1
        Me.optColor_Grayscale.Text = "Grayscale"
        Me.optColor_Grayscale.UseVisualStyleBackColor = True
        '
        'optColor_BW
        '
        Me.optColor_BW.AutoSize = True
        Me.optColor_BW.Checked = True
        Me.optColor_BW.Location = New System.Drawing.Point(7, 19)
        Me.optColor_BW.Name = "optColor_BW"
        Me.optColor_BW.Size = New System.Drawing.Size(49, 17)
        Me.optColor_BW.TabIndex = 0
        Me.optColor_BW.TabStop = True
        Me.optColor_BW.Text = "B&&W"
        Me.optColor_BW.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optCompression_None)
        Me.GroupBox2.Controls.Add(Me.optCompression_Packbits)
        Me.GroupBox2.Controls.Add(Me.optCompression_JPG)
        Me.GroupBox2.Controls.Add(Me.optCompression_LZW)
        Me.GroupBox2.Controls.Add(Me.optCompression_G3)
        Me.GroupBox2.Controls.Add(Me.optCompression_G4)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 76)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(270, 77)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Compression:"
        '
        'optCompression_None
        '
        Me.optCompression_None.AutoSize = True
        Me.optCompression_None.Location = New System.Drawing.Point(190, 42)
        Me.optCompression_None.Name = "optCompression_None"
        Me.optCompression_None.Size = New System.Drawing.Size(51, 17)
        Me.optCompression_None.TabIndex = 5
        Me.optCompression_None.Text = "None"
        Me.optCompression_None.UseVisualStyleBackColor = True
        '
        'optCompression_Packbits
        '
        Me.optCompression_Packbits.AutoSize = True
        Me.optCompression_Packbits.Location = New System.Drawing.Point(190, 19)
        Me.optCompression_Packbits.Name = "optCompression_Packbits"
        Me.optCompression_Packbits.Size = New System.Drawing.Size(66, 17)
        Me.optCompression_Packbits.TabIndex = 4
        Me.optCompression_Packbits.Text = "Packbits"
        Me.optCompression_Packbits.UseVisualStyleBackColor = True
        '
        'optCompression_JPG
        '
        Me.optCompression_JPG.AutoSize = True
        Me.optCompression_JPG.Location = New System.Drawing.Point(102, 42)
        Me.optCompression_JPG.Name = "optCompression_JPG"
        Me.optCompression_JPG.Size = New System.Drawing.Size(52, 17)
        Me.optCompression_JPG.TabIndex = 3
        Me.optCompression_JPG.Text = "JPEG"
        Me.optCompression_JPG.UseVisualStyleBackColor = True
        '
        'optCompression_LZW
        '
        Me.optCompression_LZW.AutoSize = True
        Me.optCompression_LZW.Location = New System.Drawing.Point(102, 19)
        Me.optCompression_LZW.Name = "optCompression_LZW"
        Me.optCompression_LZW.Size = New System.Drawing.Size(49, 17)
        Me.optCompression_LZW.TabIndex = 2
        Me.optCompression_LZW.Text = "LZW"
        Me.optCompression_LZW.UseVisualStyleBackColor = True
        '
        'optCompression_G3
        '
        Me.optCompression_G3.AutoSize = True
        Me.optCompression_G3.Location = New System.Drawing.Point(7, 42)
        Me.optCompression_G3.Name = "optCompression_G3"
        Me.optCompression_G3.Size = New System.Drawing.Size(73, 17)
        Me.optCompression_G3.TabIndex = 1
        Me.optCompression_G3.Text = "CCITT G3"
        Me.optCompression_G3.UseVisualStyleBackColor = True
        '
        'optCompression_G4
        '
        Me.optCompression_G4.AutoSize = True
        Me.optCompression_G4.Checked = True
        Me.optCompression_G4.Location = New System.Drawing.Point(7, 19)
        Me.optCompression_G4.Name = "optCompression_G4"
        Me.optCompression_G4.Size = New System.Drawing.Size(73, 17)
        Me.optCompression_G4.TabIndex = 0
        Me.optCompression_G4.TabStop = True
        Me.optCompression_G4.Text = "CCITT G4"
        Me.optCompression_G4.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 160)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "DPI - X:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(145, 160)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "DPI - Y:"
        '
        'txtDpi_X
        '
        Me.txtDpi_X.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.txtDpi_X.Location = New System.Drawing.Point(68, 158)
        Me.txtDpi_X.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.txtDpi_X.Minimum = New Decimal(New Integer() {72, 0, 0, 0})
        Me.txtDpi_X.Name = "txtDpi_X"
        Me.txtDpi_X.Size = New System.Drawing.Size(57, 20)
        Me.txtDpi_X.TabIndex = 7
        Me.txtDpi_X.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'txtDpi_Y
        '
        Me.txtDpi_Y.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.txtDpi_Y.Location = New System.Drawing.Point(209, 158)
        Me.txtDpi_Y.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.txtDpi_Y.Minimum = New Decimal(New Integer() {72, 0, 0, 0})
        Me.txtDpi_Y.Name = "txtDpi_Y"
        Me.txtDpi_Y.Size = New System.Drawing.Size(57, 20)
        Me.txtDpi_Y.TabIndex = 8
        Me.txtDpi_Y.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtDpi_Y)
        Me.Controls.Add(Me.txtDpi_X)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.MinimumSize = New System.Drawing.Size(273, 217)
        Me.Name = "Settings"
        Me.Size = New System.Drawing.Size(273, 217)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.txtDpi_X, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDpi_Y, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optColor_16Color As System.Windows.Forms.RadioButton
    Friend WithEvents optColor_Grayscale As System.Windows.Forms.RadioButton
    Friend WithEvents optColor_BW As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optCompression_None As System.Windows.Forms.RadioButton
    Friend WithEvents optCompression_Packbits As System.Windows.Forms.RadioButton
    Friend WithEvents optCompression_JPG As System.Windows.Forms.RadioButton
    Friend WithEvents optCompression_LZW As System.Windows.Forms.RadioButton
    Friend WithEvents optCompression_G3 As System.Windows.Forms.RadioButton
    Friend WithEvents optCompression_G4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDpi_X As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDpi_Y As System.Windows.Forms.NumericUpDown
    Friend WithEvents optColor_TrueColor As System.Windows.Forms.RadioButton
    Friend WithEvents optColor_256Color As System.Windows.Forms.RadioButton

End Class
