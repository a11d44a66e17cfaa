' Lets the user pick a ready drive or a browsed folder and lists the ScanFile data folders found
' directly under it. Loading fills the drive list, and choosing a drive or browsing to a folder
' both call RefreshScanFileFolders, which records the root in RootPath and rebuilds lstFolders. A
' subfolder matching *.scf is listed only when its scfdata.ini yields both a long name and a
' non-zero used size, shown with that size and its full path.
Option Strict Off
Imports System.IO

Public Class frmConnection
    Public MyStartupClass As ScanFileSource
    ''' <summary>
    ''' Set at the start of every refresh, even when the scan then fails.
    ''' </summary>
    Public RootPath As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub lstDrives_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDrives.SelectedIndexChanged
        ' An entry such as "C:\(System)" yields "C:\", since load builds each entry as the drive
        ' name followed by the bracketed label.
        RefreshScanFileFolders(lstDrives.Text.Substring(0, 3))
    End Sub

    Public Sub RefreshScanFileFolders(ByVal _RootPath As String)
        RootPath = _RootPath
        lstFolders.Items.Clear()
        Dim _Folders() As String
        Dim isScfFolder As Boolean
        Dim _Path As String
        Dim _File As System.IO.StreamReader
        Dim _LineString As String
        Dim _LongName As String
        Dim _Used As Long
        Dim _lvi As ListViewItem

        Try
            ' Only immediate subfolders are searched, not deeper levels.
            _Folders = System.IO.Directory.GetDirectories(RootPath, "*.scf")
            If Not (_Folders Is Nothing) Then
                For Each _CurrentFolder As String In _Folders
                    ' Reset per folder so values from the previous folder's ini never carry over.
                    isScfFolder = False
                    _Used = 0
                    _LongName = ""
                    _Path = _CurrentFolder & "\scfdata.ini"
                    If My.Computer.FileSystem.FileExists(_Path) Then
                        _File = New System.IO.StreamReader(_Path)
                        Do Until _File.EndOfStream OrElse isScfFolder
                            _LineString = _File.ReadLine
                            ' Lines of eight characters or fewer are skipped, which keeps both
                            ' Substring checks in range.
                            If _LineString.Length > 8 Then
                                If _LineString.Substring(0, 8).ToUpper = "LONGNAME" Then
                                    ' Skips the key and one separator character, so
                                    ' "LONGNAME=Invoices" gives "Invoices".
                                    _LongName = _LineString.Substring(9)
                                End If
                                If _LineString.Substring(0, 9).ToUpper = "USED SIZE" Then
                                    ' A non-numeric value makes CLng throw, which ends the whole
                                    ' scan in the Catch below.
                                    _Used = CLng(_LineString.Substring(10))
                                End If
                                If _Used <> 0 And _LongName <> "" Then
                                    isScfFolder = True
                                End If
                            End If
                        Loop
                        _File.Close()

                        If isScfFolder Then
                            _lvi = New ListViewItem(_LongName)
                            ' Size is formatted with group separators, e.g. 1234567 as
                            ' "1,234,567".
                            _lvi.SubItems.Add(_Used.ToString("#,##0"))
                            _lvi.SubItems.Add(_CurrentFolder)
                            lstFolders.Items.Add(_lvi)
                            _lvi = Nothing
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Folders added before the failure remain in the list.
            MsgBox("There was an error retrieving ScanFile folders from the selected location. Description: " & ex.Message)
        Finally
            _Used = 0
            _Path = Nothing
            _LongName = Nothing
            If _lvi IsNot Nothing Then
                _lvi = Nothing
            End If
            _Folders = Nothing
            If _File IsNot Nothing Then
                _File.Close()
            End If
            _File = Nothing
        End Try

    End Sub

    Private Sub frmConnection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim _Drives() As System.IO.DriveInfo
        Dim iDrive As System.IO.DriveInfo

        _Drives = System.IO.DriveInfo.GetDrives
        lstDrives.Items.Clear()
        For Each iDrive In _Drives
            ' Not-ready drives are skipped, since reading VolumeLabel on them throws.
            If iDrive.IsReady Then
                lstDrives.Items.Add(iDrive.Name & "(" & iDrive.VolumeLabel & ")")
            End If
        Next
    End Sub

    Private Sub cmdNetworkFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNetworkFolder.Click
        With FolderBrowserDialog1
            .Description = "Select root ScanFile folder. Not the SCF Folder."
            ' Cancelling leaves the folder list and RootPath unchanged.
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                RefreshScanFileFolders(.SelectedPath)
            End If
        End With
    End Sub
End Class
