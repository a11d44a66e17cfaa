Partial Class frmConnection
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstDrives As System.Windows.Forms.ComboBox
    Friend WithEvents lstFolders As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents optAlwaysUseThisFolder As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNetworkFolder As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lstDrives = New System.Windows.Forms.ComboBox
        Me.lstFolders = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.cmdNetworkFolder = New System.Windows.Forms.Button
        Me.optAlwaysUseThisFolder = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(448, 16)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Please select the ScanFile folder to use as your source for this import."
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(3, 152)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Drive:"
        '
        'lstDrives
        '
        Me.lstDrives.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDrives.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstDrives.Location = New System.Drawing.Point(63, 148)
        Me.lstDrives.Name = "lstDrives"
        Me.lstDrives.Size = New System.Drawing.Size(315, 21)
        Me.lstDrives.TabIndex = 9
        '
        'lstFolders
        '
        Me.lstFolders.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFolders.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lstFolders.FullRowSelect = True
        Me.lstFolders.Location = New System.Drawing.Point(6, 22)
        Me.lstFolders.Name = "lstFolders"
        Me.lstFolders.Size = New System.Drawing.Size(446, 119)
        Me.lstFolders.TabIndex = 11
        Me.lstFolders.UseCompatibleStateImageBehavior = False
        Me.lstFolders.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 210
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Size Used"
        Me.ColumnHeader2.Width = 93
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Folder Name"
        Me.ColumnHeader3.Width = 137
        '
        'cmdNetworkFolder
        '
        Me.cmdNetworkFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNetworkFolder.Location = New System.Drawing.Point(385, 147)
        Me.cmdNetworkFolder.Name = "cmdNetworkFolder"
        Me.cmdNetworkFolder.Size = New System.Drawing.Size(67, 23)
        Me.cmdNetworkFolder.TabIndex = 12
        Me.cmdNetworkFolder.Text = "Browse"
        Me.cmdNetworkFolder.UseVisualStyleBackColor = True
        '
        'optAlwaysUseThisFolder
        '
        Me.optAlwaysUseThisFolder.AutoSize = True
        Me.optAlwaysUseThisFolder.Location = New System.Drawing.Point(6, 175)
        Me.optAlwaysUseThisFolder.Name = "optAlwaysUseThisFolder"
        Me.optAlwaysUseThisFolder.Size = New System.Drawing.Size(174, 17)
        Me.optAlwaysUseThisFolder.TabIndex = 13
        Me.optAlwaysUseThisFolder.Text = "Always use this ScanFile Folder"
        Me.optAlwaysUseThisFolder.UseVisualStyleBackColor = True
        '
        'frmConnection
        '
        Me.Controls.Add(Me.optAlwaysUseThisFolder)
        Me.Controls.Add(Me.cmdNetworkFolder)
        Me.Controls.Add(Me.lstFolders)
        Me.Controls.Add(Me.lstDrives)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmConnection"
        Me.Size = New System.Drawing.Size(457, 195)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
