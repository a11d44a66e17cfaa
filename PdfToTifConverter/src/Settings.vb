''' <summary>
''' Settings form whose Save and Cancel buttons hand control back to the owning converter, passing
''' the form itself on save so the owner can read the chosen options. Each colour-mode radio button
''' resets the compression choices. Black-and-white selects G4 and leaves only G3 and G4 enabled,
''' while grayscale, 16, 256 and true colour select JPG and leave only Packbits and JPG enabled.
''' While InLoad is True these handlers do nothing, so code that sets the controls can restore a
''' saved colour and compression pairing without it being overwritten.
''' </summary>
Public Class Settings

    ''' <summary>
    ''' Must be assigned before either button is clicked, since both handlers call into it directly.
    ''' </summary>
    Public rootClass As Pdf2Image_Converter
    Public InLoad As Boolean = False

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.rootClass.CancelSettings()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Me.rootClass.SaveChanges(Me)
    End Sub

    Private Sub optColor_BW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optColor_BW.CheckedChanged
        If Me.InLoad = True Then Return

        ' G4 is checked before Packbits and JPG are disabled, so the selection moves off a button
        ' that is about to become unavailable.
        Me.optCompression_G4.Checked = True
        Me.optCompression_Packbits.Enabled = False
        Me.optCompression_JPG.Enabled = False
        Me.optCompression_G3.Enabled = True
        Me.optCompression_G4.Enabled = True
    End Sub

    Private Sub optColor_Grayscale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optColor_Grayscale.CheckedChanged
        If Me.InLoad = True Then Return

        ' Every non-black-and-white mode defaults to JPG and disables the CCITT G3 and G4 options,
        ' which apply only to bilevel images.
        Me.optCompression_JPG.Checked = True
        Me.optCompression_G3.Enabled = False
        Me.optCompression_G4.Enabled = False
        Me.optCompression_Packbits.Enabled = True
        Me.optCompression_JPG.Enabled = True
    End Sub

    Private Sub optColor_16Color_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optColor_16Color.CheckedChanged
        If Me.InLoad = True Then Return

        Me.optCompression_JPG.Checked = True
        Me.optCompression_G3.Enabled = False
        Me.optCompression_G4.Enabled = False
        Me.optCompression_Packbits.Enabled = True
        Me.optCompression_JPG.Enabled = True
    End Sub

    Private Sub optColor_256Color_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optColor_256Color.CheckedChanged
        If Me.InLoad = True Then Return

        Me.optCompression_JPG.Checked = True
        Me.optCompression_G3.Enabled = False
        Me.optCompression_G4.Enabled = False
        Me.optCompression_Packbits.Enabled = True
        Me.optCompression_JPG.Enabled = True
    End Sub

    Private Sub optColor_TrueColor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optColor_TrueColor.CheckedChanged
        If Me.InLoad = True Then Return

        Me.optCompression_JPG.Checked = True
        Me.optCompression_G3.Enabled = False
        Me.optCompression_G4.Enabled = False
        Me.optCompression_Packbits.Enabled = True
        Me.optCompression_JPG.Enabled = True
    End Sub
End Class
