<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnect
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
        Me.Button1 = New System.Windows.Forms.Button
        Me.txtDBase = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdLogin = New System.Windows.Forms.Button
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.txtUserId = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lstDriver = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAxApp = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtDirectPath = New System.Windows.Forms.TextBox
        Me.optUseDirectPath = New System.Windows.Forms.CheckBox
        Me.cmdRemoveRootPath = New System.Windows.Forms.Button
        Me.cmdAddRootPath = New System.Windows.Forms.Button
        Me.cmdBrowse_DirectPath = New System.Windows.Forms.Button
        Me.txtSchema = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lstRootPaths = New MigrationMaster.SmartListbox
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(464, 30)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(27, 20)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "..."
        Me.Button1.Visible = False
        '
        'txtDBase
        '
        Me.txtDBase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtDBase.Location = New System.Drawing.Point(84, 102)
        Me.txtDBase.Name = "txtDBase"
        Me.txtDBase.Size = New System.Drawing.Size(409, 21)
        Me.txtDBase.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 106)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 16)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "DBase:"
        '
        'cmdLogin
        '
        Me.cmdLogin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLogin.Location = New System.Drawing.Point(368, 129)
        Me.cmdLogin.Name = "cmdLogin"
        Me.cmdLogin.Size = New System.Drawing.Size(119, 28)
        Me.cmdLogin.TabIndex = 8
        Me.cmdLogin.Text = "Get Apps"
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Location = New System.Drawing.Point(84, 78)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(405, 20)
        Me.txtPassword.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 16)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Password:"
        '
        'txtServer
        '
        Me.txtServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServer.Location = New System.Drawing.Point(84, 30)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(364, 20)
        Me.txtServer.TabIndex = 2
        '
        'txtUserId
        '
        Me.txtUserId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserId.Location = New System.Drawing.Point(84, 54)
        Me.txtUserId.Name = "txtUserId"
        Me.txtUserId.Size = New System.Drawing.Size(405, 20)
        Me.txtUserId.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 16)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "User ID:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 16)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Server:"
        '
        'lstDriver
        '
        Me.lstDriver.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDriver.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstDriver.Items.AddRange(New Object() {"Microsoft SQL Server", "Microsoft Access", "Other"})
        Me.lstDriver.Location = New System.Drawing.Point(84, 6)
        Me.lstDriver.Name = "lstDriver"
        Me.lstDriver.Size = New System.Drawing.Size(409, 21)
        Me.lstDriver.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Driver:"
        '
        'txtAxApp
        '
        Me.txtAxApp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAxApp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtAxApp.Enabled = False
        Me.txtAxApp.ItemHeight = 13
        Me.txtAxApp.Location = New System.Drawing.Point(84, 163)
        Me.txtAxApp.Name = "txtAxApp"
        Me.txtAxApp.Size = New System.Drawing.Size(409, 21)
        Me.txtAxApp.Sorted = True
        Me.txtAxApp.TabIndex = 25
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 167)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 16)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "AX App:"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(300, 209)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(163, 13)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "(e.g.:  \\fileserver\d$\aximages\)"
        '
        'Label8
        '
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(8, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 16)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "Root Paths:"
        '
        'txtDirectPath
        '
        Me.txtDirectPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDirectPath.Location = New System.Drawing.Point(93, 4)
        Me.txtDirectPath.MaxLength = 128
        Me.txtDirectPath.Name = "txtDirectPath"
        Me.txtDirectPath.Size = New System.Drawing.Size(358, 20)
        Me.txtDirectPath.TabIndex = 11
        Me.txtDirectPath.WordWrap = False
        '
        'optUseDirectPath
        '
        Me.optUseDirectPath.AutoSize = True
        Me.optUseDirectPath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optUseDirectPath.Location = New System.Drawing.Point(11, 202)
        Me.optUseDirectPath.Name = "optUseDirectPath"
        Me.optUseDirectPath.Size = New System.Drawing.Size(133, 17)
        Me.optUseDirectPath.TabIndex = 10
        Me.optUseDirectPath.Text = "Use Direct File Access"
        Me.optUseDirectPath.UseVisualStyleBackColor = True
        '
        'cmdRemoveRootPath
        '
        Me.cmdRemoveRootPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveRootPath.Image = My.Resources.Resources.folder_delete
        Me.cmdRemoveRootPath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdRemoveRootPath.Location = New System.Drawing.Point(455, 62)
        Me.cmdRemoveRootPath.Name = "cmdRemoveRootPath"
        Me.cmdRemoveRootPath.Size = New System.Drawing.Size(24, 24)
        Me.cmdRemoveRootPath.TabIndex = 15
        '
        'cmdAddRootPath
        '
        Me.cmdAddRootPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddRootPath.Image = My.Resources.Resources.folder_add
        Me.cmdAddRootPath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdAddRootPath.Location = New System.Drawing.Point(455, 32)
        Me.cmdAddRootPath.Name = "cmdAddRootPath"
        Me.cmdAddRootPath.Size = New System.Drawing.Size(24, 24)
        Me.cmdAddRootPath.TabIndex = 14
        '
        'cmdBrowse_DirectPath
        '
        Me.cmdBrowse_DirectPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse_DirectPath.Image = My.Resources.Resources.folder_explore
        Me.cmdBrowse_DirectPath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBrowse_DirectPath.Location = New System.Drawing.Point(455, 2)
        Me.cmdBrowse_DirectPath.Name = "cmdBrowse_DirectPath"
        Me.cmdBrowse_DirectPath.Size = New System.Drawing.Size(24, 24)
        Me.cmdBrowse_DirectPath.TabIndex = 12
        '
        'txtSchema
        '
        Me.txtSchema.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSchema.Location = New System.Drawing.Point(84, 130)
        Me.txtSchema.Name = "txtSchema"
        Me.txtSchema.Size = New System.Drawing.Size(218, 20)
        Me.txtSchema.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 133)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 16)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "Schema:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lstRootPaths)
        Me.Panel1.Controls.Add(Me.cmdRemoveRootPath)
        Me.Panel1.Controls.Add(Me.cmdAddRootPath)
        Me.Panel1.Controls.Add(Me.cmdBrowse_DirectPath)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.txtDirectPath)
        Me.Panel1.Enabled = False
        Me.Panel1.Location = New System.Drawing.Point(11, 221)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(482, 130)
        Me.Panel1.TabIndex = 35
        '
        'lstRootPaths
        '
        Me.lstRootPaths.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstRootPaths.Location = New System.Drawing.Point(93, 27)
        Me.lstRootPaths.MultiSelect = System.Windows.Forms.SelectionMode.One
        Me.lstRootPaths.Name = "lstRootPaths"
        Me.lstRootPaths.ReadOnly = False
        Me.lstRootPaths.ShowCount = True
        Me.lstRootPaths.Size = New System.Drawing.Size(356, 100)
        Me.lstRootPaths.Sorted = False
        Me.lstRootPaths.TabIndex = 29
        '
        'frmConnect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txtSchema)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.optUseDirectPath)
        Me.Controls.Add(Me.txtAxApp)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtDBase)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdLogin)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.txtUserId)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lstDriver)
        Me.Controls.Add(Me.Label1)
        Me.MinimumSize = New System.Drawing.Size(364, 319)
        Me.Name = "frmConnect"
        Me.Size = New System.Drawing.Size(501, 354)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtDBase As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdLogin As System.Windows.Forms.Button
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents txtUserId As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstDriver As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAxApp As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdRemoveRootPath As System.Windows.Forms.Button
    Friend WithEvents cmdAddRootPath As System.Windows.Forms.Button
    Friend WithEvents cmdBrowse_DirectPath As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDirectPath As System.Windows.Forms.TextBox
    Friend WithEvents optUseDirectPath As System.Windows.Forms.CheckBox
    Friend WithEvents txtSchema As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lstRootPaths As MigrationMaster.SmartListbox

End Class
