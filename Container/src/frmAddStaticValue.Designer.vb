<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddStaticValue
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.optCustomText = New System.Windows.Forms.RadioButton()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.optDateTime = New System.Windows.Forms.RadioButton()
        Me.optJulianDate = New System.Windows.Forms.RadioButton()
        Me.optImageFilename = New System.Windows.Forms.RadioButton()
        Me.optOcrFilename = New System.Windows.Forms.RadioButton()
        Me.optRecordNumber = New System.Windows.Forms.RadioButton()
        Me.optDocID = New System.Windows.Forms.RadioButton()
        Me.optBlankSpace = New System.Windows.Forms.RadioButton()
        Me.optComputerName = New System.Windows.Forms.RadioButton()
        Me.optUserName = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(383, 108)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'optCustomText
        '
        Me.optCustomText.AutoSize = True
        Me.optCustomText.Location = New System.Drawing.Point(225, 12)
        Me.optCustomText.Name = "optCustomText"
        Me.optCustomText.Size = New System.Drawing.Size(87, 17)
        Me.optCustomText.TabIndex = 1
        Me.optCustomText.TabStop = True
        Me.optCustomText.Text = "Custom Text:"
        Me.optCustomText.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(332, 11)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(189, 20)
        Me.TextBox1.TabIndex = 2
        '
        'optDateTime
        '
        Me.optDateTime.AutoSize = True
        Me.optDateTime.Location = New System.Drawing.Point(12, 12)
        Me.optDateTime.Name = "optDateTime"
        Me.optDateTime.Size = New System.Drawing.Size(113, 17)
        Me.optDateTime.TabIndex = 3
        Me.optDateTime.TabStop = True
        Me.optDateTime.Text = "Current Date\Time"
        Me.optDateTime.UseVisualStyleBackColor = True
        '
        'optJulianDate
        '
        Me.optJulianDate.AutoSize = True
        Me.optJulianDate.Location = New System.Drawing.Point(12, 35)
        Me.optJulianDate.Name = "optJulianDate"
        Me.optJulianDate.Size = New System.Drawing.Size(78, 17)
        Me.optJulianDate.TabIndex = 4
        Me.optJulianDate.TabStop = True
        Me.optJulianDate.Text = "Julian Date"
        Me.optJulianDate.UseVisualStyleBackColor = True
        '
        'optImageFilename
        '
        Me.optImageFilename.AutoSize = True
        Me.optImageFilename.Location = New System.Drawing.Point(12, 58)
        Me.optImageFilename.Name = "optImageFilename"
        Me.optImageFilename.Size = New System.Drawing.Size(99, 17)
        Me.optImageFilename.TabIndex = 5
        Me.optImageFilename.TabStop = True
        Me.optImageFilename.Text = "Image Filename"
        Me.optImageFilename.UseVisualStyleBackColor = True
        '
        'optOcrFilename
        '
        Me.optOcrFilename.AutoSize = True
        Me.optOcrFilename.Location = New System.Drawing.Point(12, 81)
        Me.optOcrFilename.Name = "optOcrFilename"
        Me.optOcrFilename.Size = New System.Drawing.Size(93, 17)
        Me.optOcrFilename.TabIndex = 6
        Me.optOcrFilename.TabStop = True
        Me.optOcrFilename.Text = "OCR Filename"
        Me.optOcrFilename.UseVisualStyleBackColor = True
        '
        'optRecordNumber
        '
        Me.optRecordNumber.AutoSize = True
        Me.optRecordNumber.Location = New System.Drawing.Point(225, 35)
        Me.optRecordNumber.Name = "optRecordNumber"
        Me.optRecordNumber.Size = New System.Drawing.Size(100, 17)
        Me.optRecordNumber.TabIndex = 7
        Me.optRecordNumber.TabStop = True
        Me.optRecordNumber.Text = "Record Number"
        Me.optRecordNumber.UseVisualStyleBackColor = True
        '
        'optDocID
        '
        Me.optDocID.AutoSize = True
        Me.optDocID.Location = New System.Drawing.Point(225, 58)
        Me.optDocID.Name = "optDocID"
        Me.optDocID.Size = New System.Drawing.Size(96, 17)
        Me.optDocID.TabIndex = 8
        Me.optDocID.TabStop = True
        Me.optDocID.Text = "Unique DOCID"
        Me.optDocID.UseVisualStyleBackColor = True
        '
        'optBlankSpace
        '
        Me.optBlankSpace.AutoSize = True
        Me.optBlankSpace.Location = New System.Drawing.Point(12, 104)
        Me.optBlankSpace.Name = "optBlankSpace"
        Me.optBlankSpace.Size = New System.Drawing.Size(86, 17)
        Me.optBlankSpace.TabIndex = 9
        Me.optBlankSpace.TabStop = True
        Me.optBlankSpace.Text = "Blank Space"
        Me.optBlankSpace.UseVisualStyleBackColor = True
        '
        'optComputerName
        '
        Me.optComputerName.AutoSize = True
        Me.optComputerName.Location = New System.Drawing.Point(225, 81)
        Me.optComputerName.Name = "optComputerName"
        Me.optComputerName.Size = New System.Drawing.Size(101, 17)
        Me.optComputerName.TabIndex = 11
        Me.optComputerName.TabStop = True
        Me.optComputerName.Text = "Computer Name"
        Me.optComputerName.UseVisualStyleBackColor = True
        '
        'optUserName
        '
        Me.optUserName.AutoSize = True
        Me.optUserName.Location = New System.Drawing.Point(225, 104)
        Me.optUserName.Name = "optUserName"
        Me.optUserName.Size = New System.Drawing.Size(78, 17)
        Me.optUserName.TabIndex = 10
        Me.optUserName.TabStop = True
        Me.optUserName.Text = "User Name"
        Me.optUserName.UseVisualStyleBackColor = True
        '
        'frmAddStaticValue
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(541, 149)
        Me.Controls.Add(Me.optComputerName)
        Me.Controls.Add(Me.optUserName)
        Me.Controls.Add(Me.optBlankSpace)
        Me.Controls.Add(Me.optDocID)
        Me.Controls.Add(Me.optRecordNumber)
        Me.Controls.Add(Me.optOcrFilename)
        Me.Controls.Add(Me.optImageFilename)
        Me.Controls.Add(Me.optJulianDate)
        Me.Controls.Add(Me.optDateTime)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.optCustomText)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddStaticValue"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Static Value"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents optCustomText As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents optDateTime As System.Windows.Forms.RadioButton
    Friend WithEvents optJulianDate As System.Windows.Forms.RadioButton
    Friend WithEvents optImageFilename As System.Windows.Forms.RadioButton
    Friend WithEvents optOcrFilename As System.Windows.Forms.RadioButton
    Friend WithEvents optRecordNumber As System.Windows.Forms.RadioButton
    Friend WithEvents optDocID As System.Windows.Forms.RadioButton
    Friend WithEvents optBlankSpace As System.Windows.Forms.RadioButton
    Friend WithEvents optComputerName As System.Windows.Forms.RadioButton
    Friend WithEvents optUserName As System.Windows.Forms.RadioButton
End Class
