<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SmartListbox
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
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuNewItem = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuRemoveSelected = New System.Windows.Forms.MenuItem
        Me.mnuRemoveDuplicates = New System.Windows.Forms.MenuItem
        Me.mnuRemoveAll = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuImportCsv = New System.Windows.Forms.MenuItem
        Me.mnuImportListFile = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuExportToCsv = New System.Windows.Forms.MenuItem
        Me.mnuExportListFile = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuPaste = New System.Windows.Forms.MenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.myListBox = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewItem, Me.MenuItem8, Me.mnuRemoveSelected, Me.mnuRemoveDuplicates, Me.mnuRemoveAll, Me.MenuItem3, Me.mnuImportCsv, Me.mnuImportListFile, Me.MenuItem6, Me.mnuExportToCsv, Me.mnuExportListFile, Me.MenuItem9, Me.MenuItem2, Me.MenuItem1, Me.MenuItem4, Me.mnuPaste})
        '
        'mnuNewItem
        '
        Me.mnuNewItem.Index = 0
        Me.mnuNewItem.Text = "&New Item"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 1
        Me.MenuItem8.Text = "-"
        '
        'mnuRemoveSelected
        '
        Me.mnuRemoveSelected.Index = 2
        Me.mnuRemoveSelected.Text = "&Remove Selected"
        '
        'mnuRemoveDuplicates
        '
        Me.mnuRemoveDuplicates.Index = 3
        Me.mnuRemoveDuplicates.Text = "Remove Duplicates"
        '
        'mnuRemoveAll
        '
        Me.mnuRemoveAll.Index = 4
        Me.mnuRemoveAll.Text = "Remove All"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 5
        Me.MenuItem3.Text = "-"
        '
        'mnuImportCsv
        '
        Me.mnuImportCsv.Index = 6
        Me.mnuImportCsv.Text = "Import CSV"
        '
        'mnuImportListFile
        '
        Me.mnuImportListFile.Index = 7
        Me.mnuImportListFile.Text = "Import List File"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 8
        Me.MenuItem6.Text = "-"
        '
        'mnuExportToCsv
        '
        Me.mnuExportToCsv.Index = 9
        Me.mnuExportToCsv.Text = "Export to CSV"
        '
        'mnuExportListFile
        '
        Me.mnuExportListFile.Index = 10
        Me.mnuExportListFile.Text = "Export to List File"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 11
        Me.MenuItem9.Text = "-"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 12
        Me.MenuItem2.Text = "&Sort Items"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 13
        Me.MenuItem1.Text = "-"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 14
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem5, Me.MenuItem7})
        Me.MenuItem4.Text = "&Copy"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 0
        Me.MenuItem5.Text = "As &List of items"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 1
        Me.MenuItem7.Text = "As C&SV"
        '
        'mnuPaste
        '
        Me.mnuPaste.Index = 15
        Me.mnuPaste.Text = "P&aste"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 396)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(450, 30)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 3
        Me.StatusBar1.Text = "0 Items"
        '
        'myListBox
        '
        Me.myListBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.myListBox.ContextMenu = Me.ContextMenu1
        Me.myListBox.IntegralHeight = False
        Me.myListBox.ItemHeight = 25
        Me.myListBox.Location = New System.Drawing.Point(0, 0)
        Me.myListBox.Name = "myListBox"
        Me.myListBox.Size = New System.Drawing.Size(450, 390)
        Me.myListBox.TabIndex = 2
        '
        'SmartListbox
        '
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.myListBox)
        Me.Name = "SmartListbox"
        Me.Size = New System.Drawing.Size(450, 426)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Private WithEvents mnuNewItem As System.Windows.Forms.MenuItem
    Private WithEvents mnuRemoveSelected As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Private WithEvents mnuImportCsv As System.Windows.Forms.MenuItem
    Private WithEvents mnuImportListFile As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Private WithEvents mnuExportToCsv As System.Windows.Forms.MenuItem
    Private WithEvents mnuExportListFile As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Private WithEvents mnuRemoveDuplicates As System.Windows.Forms.MenuItem
    Private WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Private WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Private WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Private WithEvents myListBox As System.Windows.Forms.ListBox
    Private WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Private WithEvents mnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Private WithEvents mnuRemoveAll As System.Windows.Forms.MenuItem
End Class
