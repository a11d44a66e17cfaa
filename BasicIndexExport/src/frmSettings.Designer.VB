<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.optSingleIndex_Delimited = New System.Windows.Forms.RadioButton()
        Me.optSingeIndex_FixedWidth = New System.Windows.Forms.RadioButton()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.optSingleIndex_NoQuotes = New System.Windows.Forms.RadioButton()
        Me.optSingleIndex_AddQuotes = New System.Windows.Forms.RadioButton()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtSingeIndex_Delimiter = New System.Windows.Forms.ComboBox()
        Me.cmdSingleIndex_Browse = New System.Windows.Forms.Button()
        Me.txtSingleIndex_FileName = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.optIndexPerPage = New System.Windows.Forms.CheckBox()
        Me.Panel11.SuspendLayout()
        Me.SuspendLayout()
        '
        'optSingleIndex_Delimited
        '
        Me.optSingleIndex_Delimited.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optSingleIndex_Delimited.Location = New System.Drawing.Point(12, 56)
        Me.optSingleIndex_Delimited.Name = "optSingleIndex_Delimited"
        Me.optSingleIndex_Delimited.Size = New System.Drawing.Size(76, 16)
        Me.optSingleIndex_Delimited.TabIndex = 28
        Me.optSingleIndex_Delimited.Text = "Delimited:"
        '
        'optSingeIndex_FixedWidth
        '
        Me.optSingeIndex_FixedWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optSingeIndex_FixedWidth.Location = New System.Drawing.Point(12, 36)
        Me.optSingeIndex_FixedWidth.Name = "optSingeIndex_FixedWidth"
        Me.optSingeIndex_FixedWidth.Size = New System.Drawing.Size(120, 16)
        Me.optSingeIndex_FixedWidth.TabIndex = 27
        Me.optSingeIndex_FixedWidth.Text = "Fixed Width Fields"
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.optSingleIndex_NoQuotes)
        Me.Panel11.Controls.Add(Me.optSingleIndex_AddQuotes)
        Me.Panel11.Location = New System.Drawing.Point(160, 80)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(124, 20)
        Me.Panel11.TabIndex = 23
        '
        'optSingleIndex_NoQuotes
        '
        Me.optSingleIndex_NoQuotes.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optSingleIndex_NoQuotes.Location = New System.Drawing.Point(70, 2)
        Me.optSingleIndex_NoQuotes.Name = "optSingleIndex_NoQuotes"
        Me.optSingleIndex_NoQuotes.Size = New System.Drawing.Size(44, 16)
        Me.optSingleIndex_NoQuotes.TabIndex = 13
        Me.optSingleIndex_NoQuotes.Text = "No"
        '
        'optSingleIndex_AddQuotes
        '
        Me.optSingleIndex_AddQuotes.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optSingleIndex_AddQuotes.Location = New System.Drawing.Point(10, 2)
        Me.optSingleIndex_AddQuotes.Name = "optSingleIndex_AddQuotes"
        Me.optSingleIndex_AddQuotes.Size = New System.Drawing.Size(44, 16)
        Me.optSingleIndex_AddQuotes.TabIndex = 12
        Me.optSingleIndex_AddQuotes.Text = "Yes"
        '
        'Label28
        '
        Me.Label28.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label28.Location = New System.Drawing.Point(8, 84)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(144, 16)
        Me.Label28.TabIndex = 22
        Me.Label28.Text = "Surround Text in Quotes:"
        '
        'txtSingeIndex_Delimiter
        '
        Me.txtSingeIndex_Delimiter.ItemHeight = 13
        Me.txtSingeIndex_Delimiter.Items.AddRange(New Object() {"(Comma)", "(Pipe)", "(Tab)", "(Caret)"})
        Me.txtSingeIndex_Delimiter.Location = New System.Drawing.Point(100, 52)
        Me.txtSingeIndex_Delimiter.Name = "txtSingeIndex_Delimiter"
        Me.txtSingeIndex_Delimiter.Size = New System.Drawing.Size(92, 21)
        Me.txtSingeIndex_Delimiter.TabIndex = 21
        Me.txtSingeIndex_Delimiter.Text = "(Comma)"
        '
        'cmdSingleIndex_Browse
        '
        Me.cmdSingleIndex_Browse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSingleIndex_Browse.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdSingleIndex_Browse.Location = New System.Drawing.Point(341, 8)
        Me.cmdSingleIndex_Browse.Name = "cmdSingleIndex_Browse"
        Me.cmdSingleIndex_Browse.Size = New System.Drawing.Size(24, 20)
        Me.cmdSingleIndex_Browse.TabIndex = 20
        Me.cmdSingleIndex_Browse.Text = "..."
        '
        'txtSingleIndex_FileName
        '
        Me.txtSingleIndex_FileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSingleIndex_FileName.Location = New System.Drawing.Point(84, 8)
        Me.txtSingleIndex_FileName.Name = "txtSingleIndex_FileName"
        Me.txtSingleIndex_FileName.Size = New System.Drawing.Size(251, 20)
        Me.txtSingleIndex_FileName.TabIndex = 19
        '
        'Label26
        '
        Me.Label26.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label26.Location = New System.Drawing.Point(12, 12)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(72, 12)
        Me.Label26.TabIndex = 18
        Me.Label26.Text = "File Name:"
        '
        'optIndexPerPage
        '
        Me.optIndexPerPage.AutoSize = True
        Me.optIndexPerPage.Location = New System.Drawing.Point(11, 113)
        Me.optIndexPerPage.Name = "optIndexPerPage"
        Me.optIndexPerPage.Size = New System.Drawing.Size(229, 17)
        Me.optIndexPerPage.TabIndex = 29
        Me.optIndexPerPage.Text = "Write index line for each page of document"
        Me.optIndexPerPage.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.Controls.Add(Me.optIndexPerPage)
        Me.Controls.Add(Me.optSingleIndex_Delimited)
        Me.Controls.Add(Me.optSingeIndex_FixedWidth)
        Me.Controls.Add(Me.Panel11)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.txtSingeIndex_Delimiter)
        Me.Controls.Add(Me.cmdSingleIndex_Browse)
        Me.Controls.Add(Me.txtSingleIndex_FileName)
        Me.Controls.Add(Me.Label26)
        Me.MinimumSize = New System.Drawing.Size(297, 170)
        Me.Name = "frmSettings"
        Me.Size = New System.Drawing.Size(377, 170)
        Me.Panel11.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents optSingleIndex_Delimited As System.Windows.Forms.RadioButton
    Friend WithEvents optSingeIndex_FixedWidth As System.Windows.Forms.RadioButton
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents optSingleIndex_AddQuotes As System.Windows.Forms.RadioButton
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtSingeIndex_Delimiter As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSingleIndex_Browse As System.Windows.Forms.Button
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents optSingleIndex_NoQuotes As System.Windows.Forms.RadioButton
    Friend WithEvents optIndexPerPage As System.Windows.Forms.CheckBox
    Friend WithEvents txtSingleIndex_FileName As System.Windows.Forms.TextBox
End Class
