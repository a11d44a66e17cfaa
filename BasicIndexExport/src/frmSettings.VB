Imports System
Imports System.Windows.Forms

Public Class frmSettings
    Inherits System.Windows.Forms.UserControl


    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub cmdSingleIndex_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSingleIndex_Browse.Click
        With SaveFileDialog1
            .Title = "Save index as"
            .Filter = "*.TXT|*.TXT|*.LST|*.LST|*.DAT|*.DAT|*.CSV|*.CSV|*.*|*.*"
            .DefaultExt = "TXT"
            .ShowDialog()
            If .FileName <> "" Then
                Me.txtSingleIndex_FileName.Text = .FileName
            End If
        End With
    End Sub
End Class
