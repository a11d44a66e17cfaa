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
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optColor_TrueColor = New System.Windows.Forms.RadioButton
        Me.optColor_256Color = New System.Windows.Forms.RadioButton
        Me.optColor_16Color = New System.Windows.Forms.RadioButton
        Me.optColor_Grayscale_2bit = New System.Windows.Forms.RadioButton
        Me.optColor_BW = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCompression = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.optColor_Grayscale_4bit = New System.Windows.Forms.RadioButton
        Me.optColor_Grayscale_8bit = New System.Windows.Forms.RadioButton
        Me.txtOutputFormat = New System.Windows.Forms.TextBox
        Me.optDontConvertColorOrCompression = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Location = New System.Drawing.Point(242, 186)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 14
        Me.cmdSave.Text = "Apply"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(6, 186)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optColor_Grayscale_8bit)
        Me.GroupBox1.Controls.Add(Me.optColor_Grayscale_4bit)
        Me.GroupBox1.Controls.Add(Me.optColor_TrueColor)
        Me.GroupBox1.Controls.Add(Me.optColor_256Color)
        Me.GroupBox1.Controls.Add(Me.optColor_16Color)
        Me.GroupBox1.Controls.Add(Me.optColor_Grayscale_2bit)
        Me.GroupBox1.Controls.Add(Me.optColor_BW)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 84)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(315, 91)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Color Mode:"
        '
        'optColor_TrueColor
        '
        Me.optColor_TrueColor.AutoSize = True
        Me.optColor_TrueColor.Location = New System.Drawing.Point(228, 65)
        Me.optColor_TrueColor.Name = "optColor_TrueColor"
        Me.optColor_TrueColor.Size = New System.Drawing.Size(74, 17)
        Me.optColor_TrueColor.TabIndex = 4
        Me.optColor_TrueColor.Text = "True Color"
        Me.optColor_TrueColor.UseVisualStyleBackColor = True
        '
        'optColor_256Color
        '
        Me.optColor_256Color.AutoSize = True
        Me.optColor_256Color.Location = New System.Drawing.Point(228, 42)
        Me.optColor_256Color.Name = "optColor_256Color"
        Me.optColor_256Color.Size = New System.Drawing.Size(70, 17)
        Me.optColor_256Color.TabIndex = 3
        Me.optColor_256Color.Text = "256 Color"
        Me.optColor_256Color.UseVisualStyleBackColor = True
        '
        'optColor_16Color
        '
        Me.optColor_16Color.AutoSize = True
        Me.optColor_16Color.Location = New System.Drawing.Point(228, 19)
        Me.optColor_16Color.Name = "optColor_16Color"
        Me.optColor_16Color.Size = New System.Drawing.Size(64, 17)
        Me.optColor_16Color.TabIndex = 2
        Me.optColor_16Color.Text = "16 Color"
        Me.optColor_16Color.UseVisualStyleBackColor = True
        '
        'optColor_Grayscale_2bit
        '
        Me.optColor_Grayscale_2bit.AutoSize = True
        Me.optColor_Grayscale_2bit.Location = New System.Drawing.Point(62, 19)
        Me.optColor_Grayscale_2bit.Name = "optColor_Grayscale_2bit"
        Me.optColor_Grayscale_2bit.Size = New System.Drawing.Size(148, 17)
        Me.optColor_Grayscale_2bit.TabIndex = 1
        Me.optColor_Grayscale_2bit.Text = "2 Bit Grayscale (4 shades)"
        Me.optColor_Grayscale_2bit.UseVisualStyleBackColor = True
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Output Format"
        '
        'txtCompression
        '
        Me.txtCompression.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtCompression.FormattingEnabled = True
        Me.txtCompression.Items.AddRange(New Object() {"1- No compression.", "2- Modified (no EOL) CCITT Group 3", "3- Standard CCITT Group 3 coding", "4- Standard CCITT Group 4 encoding", "5- LZW", "6- JPEG encoding for JPEG files", "7- JPEG encoding for TIFF files", "32773- Packbits compression.", "34661- JBIG compression", "50000- PCX Compression", "50001- No compression, each line padded to four bytes.", "50006- BMP Compression", "50014- Wang format JPEG encoding", "50016- JPEG2000 compression."})
        Me.txtCompression.Location = New System.Drawing.Point(104, 57)
        Me.txtCompression.Name = "txtCompression"
        Me.txtCompression.Size = New System.Drawing.Size(206, 21)
        Me.txtCompression.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Compression"
        '
        'optColor_Grayscale_4bit
        '
        Me.optColor_Grayscale_4bit.AutoSize = True
        Me.optColor_Grayscale_4bit.Location = New System.Drawing.Point(62, 42)
        Me.optColor_Grayscale_4bit.Name = "optColor_Grayscale_4bit"
        Me.optColor_Grayscale_4bit.Size = New System.Drawing.Size(154, 17)
        Me.optColor_Grayscale_4bit.TabIndex = 5
        Me.optColor_Grayscale_4bit.Text = "4 Bit Grayscale (16 shades)"
        Me.optColor_Grayscale_4bit.UseVisualStyleBackColor = True
        '
        'optColor_Grayscale_8bit
        '
        Me.optColor_Grayscale_8bit.AutoSize = True
        Me.optColor_Grayscale_8bit.Location = New System.Drawing.Point(62, 65)
        Me.optColor_Grayscale_8bit.Name = "optColor_Grayscale_8bit"
        Me.optColor_Grayscale_8bit.Size = New System.Drawing.Size(160, 17)
        Me.optColor_Grayscale_8bit.TabIndex = 6
        Me.optColor_Grayscale_8bit.Text = "8 Bit Grayscale (256 shades)"
        Me.optColor_Grayscale_8bit.UseVisualStyleBackColor = True
        '
        'txtOutputFormat
        '
        Me.txtOutputFormat.Location = New System.Drawing.Point(104, 9)
        Me.txtOutputFormat.Name = "txtOutputFormat"
        Me.txtOutputFormat.ReadOnly = True
        Me.txtOutputFormat.Size = New System.Drawing.Size(206, 20)
        Me.txtOutputFormat.TabIndex = 20
        '
        'optDontConvertColorOrCompression
        '
        Me.optDontConvertColorOrCompression.AutoSize = True
        Me.optDontConvertColorOrCompression.Location = New System.Drawing.Point(104, 34)
        Me.optDontConvertColorOrCompression.Name = "optDontConvertColorOrCompression"
        Me.optDontConvertColorOrCompression.Size = New System.Drawing.Size(191, 17)
        Me.optDontConvertColorOrCompression.TabIndex = 21
        Me.optDontConvertColorOrCompression.Text = "Dont Convert Color or Compression"
        Me.optDontConvertColorOrCompression.UseVisualStyleBackColor = True
        '
        'Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.optDontConvertColorOrCompression)
        Me.Controls.Add(Me.txtOutputFormat)
        Me.Controls.Add(Me.txtCompression)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Name = "Settings"
        Me.Size = New System.Drawing.Size(323, 213)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optColor_TrueColor As System.Windows.Forms.RadioButton
    Friend WithEvents optColor_256Color As System.Windows.Forms.RadioButton
    Friend WithEvents optColor_16Color As System.Windows.Forms.RadioButton
    Friend WithEvents optColor_Grayscale_2bit As System.Windows.Forms.RadioButton
    Friend WithEvents optColor_BW As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCompression As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optColor_Grayscale_8bit As System.Windows.Forms.RadioButton
    Friend WithEvents optColor_Grayscale_4bit As System.Windows.Forms.RadioButton
    Friend WithEvents txtOutputFormat As System.Windows.Forms.TextBox
    Friend WithEvents optDontConvertColorOrCompression As System.Windows.Forms.CheckBox

End Class
