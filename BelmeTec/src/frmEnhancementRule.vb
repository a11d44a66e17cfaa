Imports PixTools
Imports PixTools.PixScan

''' <summary>
''' The dialog that ImageEnhancementEngine shows to create or modify a rule. The engine fills its
''' controls (EditRule) and reads them back when OK is pressed (SaveRuleData). The conversion lists
''' hold what the PixTools writer supports, under the names the engine looks up when it converts.
''' </summary>
Friend Class frmEnhancementRule

    Private Sub frmEnhancementRule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' EditRule fills the image formats itself before it shows a conversion rule.
        If txtConvert_ImageFormat.Items.Count = 0 Then LoadFileTypes()
    End Sub

    Public Sub LoadFileTypes()
        txtConvert_ImageFormat.Items.Clear()
        For Each FileType As Packaging In WriteFileDriver.SupportedFileTypes.Values
            txtConvert_ImageFormat.Items.Add(FileType.Name)
        Next
    End Sub

    ''' <summary>The colour formats of the chosen image format.</summary>
    Public Sub LoadColorFormats()
        txtConvert_Colors.Items.Clear()
        For Each ColorName As String In WriteFileDriver.SupportedColorFormats(SelectedFileType).Values
            txtConvert_Colors.Items.Add(ColorName)
        Next
    End Sub

    ''' <summary>The compressions of the chosen image format in the chosen colour format.</summary>
    Public Sub LoadCompressions()
        txtConvert_Compression.Items.Clear()
        For Each Color As KeyValuePair(Of ColorFormat, String) In WriteFileDriver.SupportedColorFormats(SelectedFileType)
            If Color.Value = txtConvert_Colors.Text Then
                For Each CompressionName As String In WriteFileDriver.SupportedCompressions(SelectedFileType, Color.Key).Values
                    txtConvert_Compression.Items.Add(CompressionName)
                Next
            End If
        Next
    End Sub

    Private Function SelectedFileType() As PixFileType
        For Each FileType As KeyValuePair(Of PixFileType, Packaging) In WriteFileDriver.SupportedFileTypes
            If FileType.Value.Name = txtConvert_ImageFormat.Text Then Return FileType.Key
        Next
        Return PixFileType.PIXTYPE_UNKNOWN
    End Function

    Private Sub txtConvert_ImageFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtConvert_ImageFormat.SelectedIndexChanged
        LoadColorFormats()
        LoadCompressions()
    End Sub

    Private Sub txtConvert_Colors_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtConvert_Colors.SelectedIndexChanged
        LoadCompressions()
    End Sub

    Private Sub cmdBrowseScanfix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseScanfix.Click
        BrowseFor(txtScanfixFile, "ScanFix settings (*.*)|*.*")
    End Sub

    Private Sub cmdBrowseApp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseApp.Click
        BrowseFor(txtExternalApp, "Programs (*.exe)|*.exe|All files (*.*)|*.*")
    End Sub

    Private Sub BrowseFor(ByVal FileBox As TextBox, ByVal Filter As String)
        Using Dialog As New OpenFileDialog
            Dialog.Filter = Filter
            Dialog.FileName = FileBox.Text
            If Dialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then FileBox.Text = Dialog.FileName
        End Using
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
