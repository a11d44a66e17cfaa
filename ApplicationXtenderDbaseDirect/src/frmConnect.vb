' Builds an ADO connection string from the chosen driver and the text boxes, opens connections
' with it, and uses them to fill the database drop-down with server catalogs and the application
' list with names from the ae_apps table. ConnectToDBase is the single place connections are
' opened, so every caller owns the returned connection and closes it. Choosing a driver changes
' what the server box means (server, file or DSN) and whether the database box and file browse
' button are usable. Root image folders are picked, trimmed and collected into a path list.
Option Explicit On
Imports System.Windows.Forms
Imports System.IO
Imports MigrationMaster.modCommon
Imports MigrationMaster.Common
Imports ADODB

Partial Class frmConnect
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' ByRef lets the caller's variable be replaced with a new, already opened connection; a
    ''' CommandTimeout of 0 lets commands run without a time limit.
    ''' </summary>
    Public Sub ConnectToDBase(ByRef adoCon As ADODB.Connection)
        adoCon = New ADODB.Connection
        adoCon.Open(GetConnectionString)
        adoCon.CommandTimeout = 0
    End Sub

    Public Function GetConnectionString() As String
        Dim strConnectionString As String = ""
        Dim strDriver As String = lstDriver.Text


        ' A driver text matching none of the three cases returns an empty string.
        Select Case strDriver
            Case "Microsoft SQL Server"
                strConnectionString = "Provider=SQLOLEDB.1;Data Source=" & _
                        txtServer.Text & ";Use Procedure for Prepare=1;Auto " & _
                        "Translate=True;Packet Size=4096;Workstation ID=" & _
                        My.Computer.Name & ";Use Encryption for Data=False;" & _
                        "Tag with column collation when possible=False;" & _
                        "User Id=" & txtUserId.Text & ";PASSWORD=" & txtPassword.Text & ";DATABASE=" & txtDBase.Text
            ' For Access the server box holds the database file path, which Button1 fills from a
            ' file dialog.
            Case "Microsoft Access"
                strConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0" & _
                        ";Data Source=" & txtServer.Text & ";"
            ' For Other the server box holds a DSN name rather than a server.
            Case "Other"
                strConnectionString = "DSN=" & txtServer.Text & _
                                      ";User Id=" & txtUserId.Text & _
                                      ";Password=" & txtPassword.Text & ";"
        End Select

        Return strConnectionString
    End Function

    ''' <summary>
    ''' The catalog list is fetched only while the drop-down is empty, so later openings reuse it;
    ''' the control is disabled with a wait cursor during the query.
    ''' </summary>
    Private Sub txtDBase_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDBase.DropDown
        On Error GoTo ErrorHandler
        Dim adoCon As New ADODB.Connection
        Dim adoRS As ADODB.Recordset

        If txtDBase.Items.Count = 0 Then
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor


            ' The connection was just created, so its State is 0 and ConnectToDBase always runs
            ' here.
            If adoCon.State = 0 Then ConnectToDBase(adoCon)
            adoRS = adoCon.OpenSchema(ADODB.SchemaEnum.adSchemaCatalogs)
            Do Until adoRS.EOF
                ' The first field of each catalog schema row is used as the database name.
                txtDBase.Items.Add(adoRS.Fields(0).Value)
                adoRS.MoveNext()
            Loop
            adoRS.Close()
            adoRS = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End If
        If adoCon.State <> 0 Then adoCon.Close()
        adoCon = Nothing
        Exit Sub
' Enabled state and cursor are restored here as well, and any names already added stay in the
' list, so a later drop-down will not query again.
ErrorHandler:
        MsgBox("Failed to optain list of databases on specified server." & vbNewLine & _
               "Error: " & Err.Description)
        If Not adoRS Is Nothing AndAlso adoRS.State <> 0 Then adoRS.Close()
        If Not adoCon Is Nothing AndAlso adoCon.State <> 0 Then adoCon.Close()
        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmConnect_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Refills the application list from ae_apps; with schema "dbo" the query becomes "select *
    ''' from dbo.ae_apps", and with an empty schema box the table name stands alone.
    ''' </summary>
    Public Sub DoLogin()
        Dim adoCon As New ADODB.Connection
        Dim adoRS As ADODB.Recordset = Nothing
        Dim strSchemaPrefix As String = ""

        If txtSchema.TextLength > 0 Then
            strSchemaPrefix = txtSchema.Text & "."
        End If
        Try
            txtAxApp.Items.Clear()

            ConnectToDBase(adoCon)

            adoRS = adoCon.Execute("select * from " & strSchemaPrefix & "ae_apps")

            Do Until adoRS.EOF
                txtAxApp.Items.Add(adoRS.Fields.Item("appname").Value.ToString.Trim)
                adoRS.MoveNext()
            Loop
            txtAxApp.Enabled = True
        Catch ex As Exception
            ' On failure the list is emptied and disabled so no stale application can be chosen.
            MsgBox("Failed to connect to database. Description: " & ex.Message)
            txtAxApp.Items.Clear()
            txtAxApp.Enabled = False
        Finally
            If Not adoRS Is Nothing Then
                ' State is tested as a Boolean, so any nonzero state counts as open.
                If adoRS.State Then adoRS.Close()
                UnloadObject(adoRS)
            End If
            If Not adoCon Is Nothing Then
                If adoCon.State Then adoCon.Close()
                UnloadObject(adoCon)
            End If
        End Try
    End Sub

    Private Sub cmdLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        'Get APPS
        DoLogin()
    End Sub

    Private Sub lstDriver_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstDriver.SelectedIndexChanged
        ' Case Else covers Microsoft SQL Server, the only choice that enables the database
        ' drop-down.
        Select Case lstDriver.Text.ToUpper
            Case "MICROSOFT ACCESS"
                Button1.Visible = True
                Label2.Text = "File:"
                txtDBase.Enabled = False
            Case "OTHER"
                Label2.Text = "DNS Name:"
                Button1.Visible = False
                txtDBase.Enabled = False
            Case Else
                Label2.Text = "Server:"
                Button1.Visible = False
                txtDBase.Enabled = True
        End Select
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The Access driver takes the database file in the server box.
        OpenFileDialog1.FileName = txtServer.Text
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then txtServer.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub cmdBrowse_DirectPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse_DirectPath.Click
        Using fbd As New FolderBrowserDialog
            fbd.Description = "Select Root Images Folder."
            fbd.ShowNewFolderButton = False
            If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim strPath = fbd.SelectedPath
                ' Removes a trailing application folder so the parent becomes the root, e.g.
                ' "D:\IMAGES\APP1" with application "APP1" gives "D:\IMAGES\"; only the path is
                ' uppercased, so this matches only when the application text is upper case.
                If strPath.ToUpper.EndsWith(txtAxApp.Text) Then
                    strPath = strPath.Substring(0, strPath.Length - txtAxApp.Text.Length)
                End If
                ' A trailing backslash is added so the stored root always ends in a separator.
                If Not strPath.EndsWith("\") Then strPath &= "\"
                txtDirectPath.Text = strPath
            End If
        End Using
    End Sub


    Private Sub cmdAddRootPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddRootPath.Click
        lstRootPaths.Add(txtDirectPath.Text, -1)
        ' The text box is cleared after each add, ready for the next root path.
        txtDirectPath.Text = ""
    End Sub

    Private Sub cmdRemoveRootPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveRootPath.Click
        If lstRootPaths.SelectedItems Is Nothing Then Exit Sub
        ' Removal happens only when exactly one path is selected.
        If lstRootPaths.SelectedItems.Count <> 1 Then Exit Sub
        lstRootPaths.RemoveSelected()
    End Sub


    Private Sub txtDBase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDBase.SelectedIndexChanged

    End Sub

    Private Sub optUseDirectPath_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optUseDirectPath.CheckedChanged
        ' The direct-path controls in Panel1 are usable only while this option is checked.
        Panel1.Enabled = optUseDirectPath.Checked
    End Sub
End Class
