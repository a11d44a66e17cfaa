''' <summary>
''' Builds the ADO connection string of the export-history database, as a source's connect panel
''' does: a SQL Server database, an Access file, or an ODBC data source name.
''' </summary>
Public Class frmConnectionProperties
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label
    Friend WithEvents lstDriver As New ComboBox
    Friend WithEvents Label2 As New Label
    Friend WithEvents txtServer As New TextBox
    Friend WithEvents Button1 As New Button
    Friend WithEvents Label3 As New Label
    Friend WithEvents txtUserId As New TextBox
    Friend WithEvents Label4 As New Label
    Friend WithEvents txtPassword As New TextBox
    Friend WithEvents Label5 As New Label
    Friend WithEvents txtDBase As New TextBox
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Me.Text = "History Database Connection"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New Size(460, 170)
        Dim Row As Integer = 10
        For Each Pair As Object() In {New Object() {Label1, "Driver:", lstDriver}, New Object() {Label2, "Server:", txtServer},
                New Object() {Label3, "User Id:", txtUserId}, New Object() {Label4, "Password:", txtPassword}, New Object() {Label5, "Database:", txtDBase}}
            CType(Pair(0), Label).Text = CStr(Pair(1))
            CType(Pair(0), Label).SetBounds(10, Row + 3, 70, 18)
            CType(Pair(2), Control).SetBounds(84, Row, 366, 20)
            Row += 24
        Next
        lstDriver.DropDownStyle = ComboBoxStyle.DropDownList
        lstDriver.Items.AddRange(New Object() {"Microsoft SQL Server", "Microsoft Access", "Other"})
        txtServer.Width = 330
        Button1.Text = "..."
        Button1.SetBounds(420, 34, 30, 20)
        txtPassword.PasswordChar = "*"c
        cmdOK.Text = "OK"
        cmdOK.DialogResult = DialogResult.OK
        cmdOK.SetBounds(294, 136, 75, 25)
        cmdCancel.Text = "Cancel"
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.SetBounds(375, 136, 75, 25)
        Me.Controls.AddRange(New Control() {Label1, lstDriver, Label2, txtServer, Button1, Label3, txtUserId, Label4, txtPassword, Label5, txtDBase, cmdOK, cmdCancel})
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        lstDriver.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Empty when no driver is selected. The Access string uses only the file path.
    ''' </summary>
    Public Function GetConnectionString() As String
        Select Case lstDriver.Text
            Case "Microsoft SQL Server"
                Return "Provider=SQLOLEDB.1;Data Source=" & txtServer.Text & ";User Id=" & txtUserId.Text & ";PASSWORD=" & txtPassword.Text & ";DATABASE=" & txtDBase.Text
            Case "Microsoft Access"
                Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & txtServer.Text & ";"
            Case "Other"
                Return "DSN=" & txtServer.Text & ";User Id=" & txtUserId.Text & ";Password=" & txtPassword.Text & ";"
        End Select
        Return ""
    End Function

    Private Sub lstDriver_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstDriver.SelectedIndexChanged
        Select Case lstDriver.Text.ToUpper
            Case "MICROSOFT ACCESS"
                Button1.Visible = True
                Label2.Text = "File:"
                txtDBase.Enabled = False
            Case "OTHER"
                Label2.Text = "DSN Name:"
                Button1.Visible = False
                txtDBase.Enabled = False
            Case Else
                Label2.Text = "Server:"
                Button1.Visible = False
                txtDBase.Enabled = True
        End Select
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Using ofd As New OpenFileDialog
            ofd.Filter = "Access databases (*.mdb)|*.mdb|All files (*.*)|*.*"
            ofd.CheckFileExists = False
            If ofd.ShowDialog = DialogResult.OK Then txtServer.Text = ofd.FileName
        End Using
    End Sub

End Class
