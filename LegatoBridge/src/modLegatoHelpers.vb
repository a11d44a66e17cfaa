Imports MigrationMaster.Utility
Imports AEXDBLib
Imports System.Windows.Forms
Imports Microsoft.Win32

Friend Module modLegatoHelpers
    Public CurrentAxVersion As Single

    Public Sub LoadAxSettings(ByRef AxDbConnection As DBConnection)
        CurrentAxVersion = GetAXVersion()
        'LOAD up previous connection settings...
        'for AX 5.0, assume we will look up under new key first...
        If CurrentAxVersion < 5 Then
            AxDbConnection.RegistryKey = "\HKEY_CURRENT_USER\SOFTWARE\OTG\ApplicationXtender\Database"
            AxDbConnection.LoadDXSettings("\HKEY_CURRENT_USER\SOFTWARE\OTG\ApplicationXtender\configuration\DiskExtender")
        Else
            AxDbConnection.RegistryKey = "\HKEY_CURRENT_USER\SOFTWARE\XTenderSolutions\ApplicationXtender\Database"
            AxDbConnection.LoadDXSettings("\HKEY_CURRENT_USER\SOFTWARE\XTenderSolutions\ApplicationXtender\configuration\DiskExtender")
        End If
    End Sub


    Public Function GetAXVersion() As Single

        Dim key As Microsoft.Win32.RegistryKey = Nothing
        Dim subKey As Microsoft.Win32.RegistryKey = Nothing
        Dim path As String
        Dim info As System.Diagnostics.FileVersionInfo
        Dim VerStr As String
        Dim Ver As Single

        Try
            Try

                key = Registry.CurrentUser.OpenSubKey("Software", False)
                subKey = key.OpenSubKey("BelmeTec")
                path = CType(subKey.GetValue("AxPath"), String)
                If path Is Nothing OrElse path.Trim().Length = 0 Then
                    path = My.Computer.FileSystem.SpecialDirectories.ProgramFiles.TrimEnd("\"c) + "\xtendersolutions\content management\aexdb.dll"
                End If

            Catch ex As Exception
                path = My.Computer.FileSystem.SpecialDirectories.ProgramFiles.TrimEnd("\"c) + "\xtendersolutions\content management\aexdb.dll"
            Finally
                If Not key Is Nothing Then
                    key.Close()
                End If
                If Not subKey Is Nothing Then
                    subKey.Close()
                End If
            End Try
            If My.Computer.FileSystem.FileExists(path) Then
                info = System.Diagnostics.FileVersionInfo.GetVersionInfo(path)
                VerStr = info.FileMajorPart & "." & info.FileMinorPart
                Ver = CDbl(VerStr)

                Return Ver
            End If
            Dim FB As New FolderBrowserDialog
            Try
                With FB
                    .Description = "Please select the folder which ApplicationXtender is installed to."
                    .SelectedPath = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
                    If .ShowDialog() = DialogResult.Cancel Then
                        Throw New Exception("This plugin cannot connect to AX without accessing the AexDB.DLL file.")
                    End If
                    path = .SelectedPath.TrimEnd("\"c) + "\aexdb.dll"
                    If My.Computer.FileSystem.FileExists(path) Then
                        info = System.Diagnostics.FileVersionInfo.GetVersionInfo(path)
                        VerStr = info.FileMajorPart & "." & info.FileMinorPart
                        Ver = CDbl(VerStr)

                        key = Registry.CurrentUser.OpenSubKey("Software", True)
                        subKey = key.CreateSubKey("BelmeTec")
                        subKey.SetValue("AxPath", path)
                        subKey.Close()
                        key.Close()

                        Return Ver
                    Else
                        Throw New Exception("This plugin cannot connect to AX without accessing the AexDB.DLL file.")
                    End If


                End With
            Catch ex As Exception
                If Not key Is Nothing Then
                    key.Close()
                    key = Nothing
                End If
                If Not subKey Is Nothing Then
                    subKey.Close()
                    subKey = Nothing
                End If
                Throw New Exception("This plugin cannot connect to AX without accessing the AexDB.DLL file.")
            Finally
                FB = Nothing
            End Try

        Catch ex As Exception
            If Not key Is Nothing Then
                key.Close()
                key = Nothing
            End If
            If Not subKey Is Nothing Then
                subKey.Close()
                subKey = Nothing
            End If
        Finally
            key = Nothing
            subKey = Nothing
            info = Nothing
            path = Nothing
        End Try

        Dim axKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Try
            axKey = axKey.OpenSubKey("Software\XtenderSolutions\AX", False)
            Dim tempVal As String = axKey.GetValue("Version")
            axKey.Close()
            axKey = Nothing
            If Not tempVal Is Nothing AndAlso tempVal.Trim.Length > 0 Then
                Ver = 5
            Else
                Ver = 4.6F
            End If

        Catch ex As Exception
            Ver = 4.6F
        End Try

        Return Ver


    End Function

    Public Function LookupAxImageType(ByVal imgtype As Integer) As String
        Select Case imgtype
            Case -1
                Return "(-1) no valid image displayed"
            Case 0
                Return "(0) Text file"
            Case 1
                Return "(1) Foreign file"
            Case 2
                Return "(2) OLE file"
            Case 3
                Return "(3) Rich text file"
            Case 4
                Return "(4) Files displayed by KeyView Plugin module"
            Case 5
                Return "(5) HTML file"
            Case 6
                Return "(6) CDP file"
            Case 7
                Return "(7) PDF file"
            Case 4096
                Return "(4096) Bitmap"
            Case 8192
                Return "(8192) TrueVision TGA"
            Case 12288
                Return "(12288) TIFF"
            Case 12289
                Return "(12289) TIFF"
            Case 16384
                Return "(16384) Sun Raster"
            Case 20480
                Return "(20480) MAC Paint"
            Case 24576
                Return "(24576) GIF"
            Case 28672
                Return "(28672) PC PaintBrush"
            Case 32768
                Return "(32768) JPEG"
            Case 33024
                Return "(33024) Windows DIB"
            Case 33280
                Return "(33280) Microsoft FAX AWD"
            Case 36864
                Return "(36864) DCX"
            Case Else
                Return "(" & imgtype & ") Unknown"
        End Select
    End Function

End Module
