Imports MigrationMaster

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAexViewer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            UnloadObject(AxAEXView1)
        Catch Ex As Exception
        End Try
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAexViewer))
        Me.AxAEXView1 = New AxAEXViewLib.AxAEXView
        Me.Panel1 = New System.Windows.Forms.Panel
        CType(Me.AxAEXView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'AxAEXView1
        '
        Me.AxAEXView1.Location = New System.Drawing.Point(29, 14)
        Me.AxAEXView1.Name = "AxAEXView1"
        Me.AxAEXView1.OcxState = CType(resources.GetObject("AxAEXView1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxAEXView1.Size = New System.Drawing.Size(100, 50)
        Me.AxAEXView1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.AxAEXView1)
        Me.Panel1.Location = New System.Drawing.Point(22, 55)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(200, 100)
        Me.Panel1.TabIndex = 1
        '
        'frmAexViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmAexViewer"
        Me.Text = "frmAexViewer"
        CType(Me.AxAEXView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AxAEXView1 As AxAEXViewLib.AxAEXView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
