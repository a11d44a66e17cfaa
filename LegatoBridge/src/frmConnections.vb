''' <summary>
''' Lets the user log in to ApplicationXtender, pick an application and set export options through
''' linked controls. DoLogin creates a DBConnection, passes it to LoadAxSettings, logs in with the
''' typed credentials and fills lstApplication with the names of the returned apps, showing Panel1
''' only on success. The connection kept in myAxDb is read again when an application is picked,
''' which sets myAxApp. Editing the user name or password hides Panel1 again, so the user must log
''' in again before using the list. The other handlers enable dependent options, keep two options
''' exclusive and add trailing backslashes to root paths.
''' </summary>
Friend Class frmConnections

    Public myAxDb As AEXDBLib.DBConnection
    Public myAxApp As AEXDBLib.APP

    Private Sub cmdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        DoLogin()

    End Sub

    Public Sub DoLogin()
        Dim oApps As AEXDBLib.Apps
        Dim oEachApp As AEXDBLib.APP

        ' The form stays disabled with a wait cursor until each exit path below restores both, so
        ' a second login can't start while one is running.
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        Try
            myAxDb = New AEXDBLib.DBConnection()
        Catch ex As Exception
            ' A failed connection returns early, so this branch repeats the cleanup that the end
            ' of the method does on the other paths.
            MsgBox("Failed to connect to ApplicationXtender. Reason: " & ex.Message)
            lstApplication.Items.Clear()
            Me.Panel1.Visible = False
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try
        ' Settings are applied to the new connection before Login is called on it.
        LoadAxSettings(myAxDb)

        Try
            ' Any exception from login or from reading Apps goes to the catch, which empties the
            ' list and hides Panel1, so a partly filled list is not left on show.
            myAxDb.Login(Me.txtUserName.Text, Me.txtPassword.Text)
            lstApplication.Items.Clear()
            oApps = myAxDb.Apps
            For Each oEachApp In oApps
                lstApplication.Items.Add(oEachApp.Name)
            Next
            Me.Panel1.Visible = True
        Catch ex As Exception
            MsgBox("Failed to login to ApplicationXtender. Reason: " & ex.Message)
            lstApplication.Items.Clear()
            Me.Panel1.Visible = False
        End Try
        oApps = Nothing
        oEachApp = Nothing
        Me.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        Me.Panel1.Visible = False

    End Sub

    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        ' Holding Ctrl shows the password as plain text, because a PasswordChar of Chr(0) turns
        ' masking off. Releasing any key masks it again with "*".
        If e.Control Then
            txtPassword.PasswordChar = Chr(0)
        End If
    End Sub

    Private Sub txtPassword_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyUp
        txtPassword.PasswordChar = "*"c
    End Sub

    Private Sub txtUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged
        Me.Panel1.Visible = False

    End Sub

    Private Sub lstApplication_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstApplication.SelectedIndexChanged
        Dim oApps As AEXDBLib.Apps
        Dim oEachApp As AEXDBLib.APP

        ' This reads the apps from the connection set up in DoLogin, so it relies on myAxDb having
        ' been assigned there.
        oApps = myAxDb.Apps
        'THIS WAY ALLOWS TO HANDLE DUPLICATE APPICATION NAMES :) 
        For Each oEachApp In oApps
            ' The match ignores case and surrounding spaces, and the first matching app wins.
            ' optUseDirectPath is enabled only when some name matches.
            If UCase(RTrim(oEachApp.Name)) = UCase(lstApplication.Text.Trim) Then
                Me.myAxApp = oApps.ItemById(oEachApp.Id)
                optUseDirectPath.Enabled = True
                Exit For
            End If
        Next
        'THIS WAY ALLOWS TO BRING UP FIRST APPLICATION NAME IN THE LIST ... WHICH IS NOT TOTALLY UNIQUE
        'FOR COMPATIBLITY REASONS ... BUT, AGAIN - HANDLES DUPLICATE APP NAMES.
        Me.myAxApp = oApps.Item(lstApplication.Text)
        oApps = Nothing

    End Sub

#Region "MISC"
    Private Sub frmConnections_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
#End Region

#Region "OVERLAY FUNCTIONS"
    Private Sub optUseOverlays_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optUseOverlays.CheckedChanged
        ' sender is late-bound here, so its Checked value is read at run time to enable or disable
        ' all three overlay options together.
        optDontTryOtherOverlay.Enabled = sender.checked
        optUseTextOverlay.Enabled = sender.checked
        optUseImageOverlay.Enabled = sender.checked
    End Sub

#End Region

#Region "EXPORT AS FUNCTIONS"
    Private Sub optNative_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNative.CheckedChanged

    End Sub
    Private Sub optJpg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optJpg.CheckedChanged
        'ENABLE THE JPG QUALITY BOX TOO!
        txtJpgQuality.Enabled = optJpg.Checked
    End Sub
#End Region

#Region "DIRECT PATH FUNCTIONS"

#Region "BUTTON CLICKS"
    Private Sub cmdBrowse_DirectPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse_DirectPath.Click
        Using FB As New System.Windows.Forms.FolderBrowserDialog
            FB.Description = "Select Root Images Folder."
            FB.ShowNewFolderButton = False

            If FB.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Example: with application "MyApp" selected, "C:\Images\MYAPP" becomes
                ' "C:\Images\", and "C:\Images" becomes "C:\Images\". The trailing name is matched
                ' without regard to case.
                Dim thePath As String = FB.SelectedPath
                'CHECK IF THERE'S ALREADY THE APP PATH THERE
                If thePath.ToUpper.EndsWith(lstApplication.Text.ToUpper) Then
                    thePath = thePath.Substring(0, thePath.Length - lstApplication.Text.Length)
                End If
                If thePath.EndsWith("\") = False Then
                    thePath = thePath & "\"
                End If
                txtDirectPath.Text = thePath
            End If
        End Using
    End Sub

    Private Sub txtDirectPath_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDirectPath.Leave
        ' Text that is empty or one character long is left as it is. Longer text gets a trailing
        ' backslash, and a missing folder only raises a warning, so the typed value is kept either
        ' way.
        If txtDirectPath.TextLength > 1 Then
            If txtDirectPath.Text.EndsWith("\") = False Then
                txtDirectPath.Text &= "\"
            End If
            If IO.Directory.Exists(txtDirectPath.Text) = False Then
                MsgBox("WARNING! Path could not be verified.", MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    Private Sub cmdAddRootPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddRootPath.Click
        ' The text is added exactly as typed, and the box is then cleared for the next entry.
        lstRootPaths.Items.Add(txtDirectPath.Text)
        txtDirectPath.Text = ""
    End Sub

    Private Sub cmdRemoveRootPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveRootPath.Click
        If Not lstRootPaths.SelectedItem Is Nothing Then
            ' A path is removed only when exactly one is selected.
            If lstRootPaths.SelectedItems.Count <> 1 Then Exit Sub
            lstRootPaths.Items.Remove(lstRootPaths.SelectedItem)
        End If
    End Sub

#End Region

    Private Sub optForceUsingViewer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optForceUsingViewer.CheckedChanged
        ' optUseDirectPath is unchecked before it is disabled. Unchecking raises its handler,
        ' which re-enables this option, and the end result is direct path off and disabled.
        If optForceUsingViewer.Checked = True Then
            optUseDirectPath.Checked = False
            optUseDirectPath.Enabled = False
        Else
            optUseDirectPath.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' This mirrors optForceUsingViewer_CheckedChanged, so checking either option unchecks and
    ''' disables the other.
    ''' </summary>
    Private Sub optUseDirectPath_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optUseDirectPath.CheckedChanged
        If optUseDirectPath.Checked = True Then
            optForceUsingViewer.Enabled = False
            optForceUsingViewer.Checked = False
        Else
            optForceUsingViewer.Enabled = True
        End If
    End Sub

#End Region

End Class
