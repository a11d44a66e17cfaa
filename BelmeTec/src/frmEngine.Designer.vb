<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEngine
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEngine))
        Me.AxScanFix3 = New AxSCANFIXLib.AxScanFix
        CType(Me.AxScanFix3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxScanFix3
        '
        Me.AxScanFix3.Enabled = True
        Me.AxScanFix3.Location = New System.Drawing.Point(29, 176)
        Me.AxScanFix3.Name = "AxScanFix3"
        Me.AxScanFix3.OcxState = CType(resources.GetObject("AxScanFix3.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxScanFix3.Size = New System.Drawing.Size(32, 32)
        Me.AxScanFix3.TabIndex = 0
        '
        'frmEngine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.AxScanFix3)
        Me.Name = "frmEngine"
        Me.Text = "frmEngine"
        CType(Me.AxScanFix3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AxScanFix3 As AxSCANFIXLib.AxScanFix
End Class
