' Settings-form handlers: two option controls show or hide their dependent panels, and three
' browse buttons share SaveFileDialog1 to choose output paths for a list file, a duplex report and
' an index file. Because the dialog is shared, each handler sets its own Title, DefaultExt and
' Filter before showing it. Cancelling leaves the text box unchanged.
Option Explicit On
Option Strict On
Public Class frmSettings

    Private Sub optDuplexFilm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDuplexFilm.CheckedChanged
        ' Visibility follows the checked state on every change, so unchecking hides the duplex
        ' options again.
        frmDuplexFilmOptions.Visible = optDuplexFilm.Checked
    End Sub

    Private Sub cmdBrowse_ListFilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse_ListFilePath.Click
        With SaveFileDialog1
            .Title = "Save List File To"
            .DefaultExt = "lst"
            .Filter = "List Files (*.LST)|*.LST"
            ' With AddExtension on, a name typed without an extension still gets one.
            .AddExtension = True
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtListFilePath.Text = .FileName
            End If
        End With
    End Sub

    Private Sub optSaveIndexFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSaveIndexFile.CheckedChanged
        pnlSaveIndexInfo.Visible = optSaveIndexFile.Checked
    End Sub

    Private Sub cmdDuplexFilm_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuplexFilm_Browse.Click
        With SaveFileDialog1
            .Title = "Save Duplex Report To"
            .DefaultExt = "txt"
            .Filter = "Text Files (*.txt)|*.txt"
            .AddExtension = True
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                txtDuplexFilm_ReportFileName.Text = .FileName
            End If
        End With
    End Sub

    Private Sub cmdBrowseIndexFilename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseIndexFilename.Click
        With SaveFileDialog1
            .Title = "Save Index File To"
            .DefaultExt = "txt"
            ' One filter entry lists four extensions, so all of them show together in the dialog.
            .Filter = "Text Files|*.txt;*.CSV;*.LST;*.DAT"
            .AddExtension = True
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                txtIndexFilename.Text = .FileName
            End If
        End With
    End Sub
End Class
