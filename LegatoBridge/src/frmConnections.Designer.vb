<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnections
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            'Clean Up
            myAxDb = Nothing
            myAxApp = Nothing

            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnections))
        Me.lblUserName = New System.Windows.Forms.Label
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.cmdLogin = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lstApplication = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.optExportAnnotations = New System.Windows.Forms.CheckBox
        Me.optUseOverlays = New System.Windows.Forms.CheckBox
        Me.optUseTextOverlay = New System.Windows.Forms.RadioButton
        Me.optUseImageOverlay = New System.Windows.Forms.RadioButton
        Me.lblPreferedOverlay = New System.Windows.Forms.Label
        Me.optDontTryOtherOverlay = New System.Windows.Forms.CheckBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.optColdAsImage = New System.Windows.Forms.RadioButton
        Me.optColdAsText = New System.Windows.Forms.RadioButton
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.optNative = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtJpgQuality = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.optJpg = New System.Windows.Forms.RadioButton
        Me.optTif = New System.Windows.Forms.RadioButton
        Me.optUseDirectPath = New System.Windows.Forms.CheckBox
        Me.txtDirectPath = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lstRootPaths = New System.Windows.Forms.ListBox
        Me.cmdRemoveRootPath = New System.Windows.Forms.Button
        Me.cmdAddRootPath = New System.Windows.Forms.Button
        Me.cmdBrowse_DirectPath = New System.Windows.Forms.Button
        Me.optForceUsingViewer = New System.Windows.Forms.CheckBox
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.txtJpgQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblUserName
        '
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.Name = "lblUserName"
        '
        'txtUserName
        '
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.Name = "txtUserName"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        '
        'cmdLogin
        '
        resources.ApplyResources(Me.cmdLogin, "cmdLogin")
        Me.cmdLogin.Name = "cmdLogin"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lstApplication)
        Me.Panel1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'lstApplication
        '
        Me.lstApplication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.lstApplication, "lstApplication")
        Me.lstApplication.Name = "lstApplication"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'optExportAnnotations
        '
        resources.ApplyResources(Me.optExportAnnotations, "optExportAnnotations")
        Me.optExportAnnotations.Name = "optExportAnnotations"
        Me.optExportAnnotations.UseVisualStyleBackColor = True
        '
        'optUseOverlays
        '
        resources.ApplyResources(Me.optUseOverlays, "optUseOverlays")
        Me.optUseOverlays.Name = "optUseOverlays"
        Me.optUseOverlays.UseVisualStyleBackColor = True
        '
        'optUseTextOverlay
        '
        resources.ApplyResources(Me.optUseTextOverlay, "optUseTextOverlay")
        Me.optUseTextOverlay.Name = "optUseTextOverlay"
        Me.optUseTextOverlay.UseVisualStyleBackColor = True
        '
        'optUseImageOverlay
        '
        resources.ApplyResources(Me.optUseImageOverlay, "optUseImageOverlay")
        Me.optUseImageOverlay.Checked = True
        Me.optUseImageOverlay.Name = "optUseImageOverlay"
        Me.optUseImageOverlay.TabStop = True
        Me.optUseImageOverlay.UseVisualStyleBackColor = True
        '
        'lblPreferedOverlay
        '
        resources.ApplyResources(Me.lblPreferedOverlay, "lblPreferedOverlay")
        Me.lblPreferedOverlay.Name = "lblPreferedOverlay"
        '
        'optDontTryOtherOverlay
        '
        resources.ApplyResources(Me.optDontTryOtherOverlay, "optDontTryOtherOverlay")
        Me.optDontTryOtherOverlay.Name = "optDontTryOtherOverlay"
        Me.optDontTryOtherOverlay.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.optColdAsImage)
        Me.Panel2.Controls.Add(Me.optColdAsText)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'optColdAsImage
        '
        resources.ApplyResources(Me.optColdAsImage, "optColdAsImage")
        Me.optColdAsImage.Name = "optColdAsImage"
        Me.optColdAsImage.UseVisualStyleBackColor = True
        '
        'optColdAsText
        '
        resources.ApplyResources(Me.optColdAsText, "optColdAsText")
        Me.optColdAsText.Checked = True
        Me.optColdAsText.Name = "optColdAsText"
        Me.optColdAsText.TabStop = True
        Me.optColdAsText.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.optNative)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.txtJpgQuality)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.optJpg)
        Me.Panel3.Controls.Add(Me.optTif)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'optNative
        '
        resources.ApplyResources(Me.optNative, "optNative")
        Me.optNative.Name = "optNative"
        Me.optNative.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtJpgQuality
        '
        resources.ApplyResources(Me.txtJpgQuality, "txtJpgQuality")
        Me.txtJpgQuality.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.txtJpgQuality.Name = "txtJpgQuality"
        Me.txtJpgQuality.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'optJpg
        '
        resources.ApplyResources(Me.optJpg, "optJpg")
        Me.optJpg.Name = "optJpg"
        Me.optJpg.UseVisualStyleBackColor = True
        '
        'optTif
        '
        resources.ApplyResources(Me.optTif, "optTif")
        Me.optTif.Checked = True
        Me.optTif.Name = "optTif"
        Me.optTif.TabStop = True
        Me.optTif.UseVisualStyleBackColor = True
        '
        'optUseDirectPath
        '
        resources.ApplyResources(Me.optUseDirectPath, "optUseDirectPath")
        Me.optUseDirectPath.Name = "optUseDirectPath"
        Me.optUseDirectPath.UseVisualStyleBackColor = True
        '
        'txtDirectPath
        '
        resources.ApplyResources(Me.txtDirectPath, "txtDirectPath")
        Me.txtDirectPath.Name = "txtDirectPath"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label6.Name = "Label6"
        '
        'lstRootPaths
        '
        Me.lstRootPaths.FormattingEnabled = True
        resources.ApplyResources(Me.lstRootPaths, "lstRootPaths")
        Me.lstRootPaths.Name = "lstRootPaths"
        '
        'cmdRemoveRootPath
        '
        Me.cmdRemoveRootPath.Image = My.Resources.Resources.folder_delete
        resources.ApplyResources(Me.cmdRemoveRootPath, "cmdRemoveRootPath")
        Me.cmdRemoveRootPath.Name = "cmdRemoveRootPath"
        '
        'cmdAddRootPath
        '
        Me.cmdAddRootPath.Image = My.Resources.Resources.folder_add
        resources.ApplyResources(Me.cmdAddRootPath, "cmdAddRootPath")
        Me.cmdAddRootPath.Name = "cmdAddRootPath"
        '
        'cmdBrowse_DirectPath
        '
        Me.cmdBrowse_DirectPath.Image = My.Resources.Resources.folder_explore
        resources.ApplyResources(Me.cmdBrowse_DirectPath, "cmdBrowse_DirectPath")
        Me.cmdBrowse_DirectPath.Name = "cmdBrowse_DirectPath"
        '
        'optForceUsingViewer
        '
        resources.ApplyResources(Me.optForceUsingViewer, "optForceUsingViewer")
        Me.optForceUsingViewer.Name = "optForceUsingViewer"
        Me.optForceUsingViewer.UseVisualStyleBackColor = True
        '
        'frmConnections
        '
        Me.Controls.Add(Me.optForceUsingViewer)
        Me.Controls.Add(Me.cmdRemoveRootPath)
        Me.Controls.Add(Me.cmdAddRootPath)
        Me.Controls.Add(Me.lstRootPaths)
        Me.Controls.Add(Me.cmdBrowse_DirectPath)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtDirectPath)
        Me.Controls.Add(Me.optUseDirectPath)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.optDontTryOtherOverlay)
        Me.Controls.Add(Me.lblPreferedOverlay)
        Me.Controls.Add(Me.optUseImageOverlay)
        Me.Controls.Add(Me.optUseTextOverlay)
        Me.Controls.Add(Me.optUseOverlays)
        Me.Controls.Add(Me.optExportAnnotations)
        Me.Controls.Add(Me.cmdLogin)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.lblUserName)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmConnections"
        resources.ApplyResources(Me, "$this")
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.txtJpgQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents cmdLogin As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optExportAnnotations As System.Windows.Forms.CheckBox
    Friend WithEvents optUseOverlays As System.Windows.Forms.CheckBox
    Friend WithEvents optUseTextOverlay As System.Windows.Forms.RadioButton
    Friend WithEvents optUseImageOverlay As System.Windows.Forms.RadioButton
    Friend WithEvents lblPreferedOverlay As System.Windows.Forms.Label
    Friend WithEvents optDontTryOtherOverlay As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optColdAsImage As System.Windows.Forms.RadioButton
    Friend WithEvents optColdAsText As System.Windows.Forms.RadioButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents optJpg As System.Windows.Forms.RadioButton
    Friend WithEvents optTif As System.Windows.Forms.RadioButton
    Friend WithEvents txtJpgQuality As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents optNative As System.Windows.Forms.RadioButton
    Friend WithEvents optUseDirectPath As System.Windows.Forms.CheckBox
    Friend WithEvents txtDirectPath As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowse_DirectPath As System.Windows.Forms.Button
    Friend WithEvents lstRootPaths As System.Windows.Forms.ListBox
    Friend WithEvents cmdAddRootPath As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveRootPath As System.Windows.Forms.Button
    Friend WithEvents optForceUsingViewer As System.Windows.Forms.CheckBox
    Friend WithEvents lstApplication As System.Windows.Forms.ComboBox

End Class
