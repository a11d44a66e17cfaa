' Starts the desktop wizard application and provides its shared logging. Main hooks the exception
' handlers, numbers this instance by counting running copies of itself, checks licensing, records
' the install path in the registry, fades in a splash screen, loads source, export and converter
' plugins, and builds the wizard form. It then either runs the wizard interactively or drives an
' unattended export from command-line switches. LogEvent filters each message by a shared
' threshold and by its text prefix, then appends a timestamped line to a per-instance file. Lines
' that cannot be written, including everything logged before a log path is assigned, wait in
' LogCache and are flushed in order on the next successful write.
Imports MigrationMaster

Public Class clsStartup

    ''' <summary>
    ''' Created by LoadSplash and read by SplashMessage. It is passed into the wizard's constructor
    ''' and disposed on several startup failure paths, so it is Nothing until LoadSplash runs.
    ''' </summary>
    Private Shared SplashForm As frmSplash
    ''' <summary>
    ''' Built in Main over the temp folder beside the executable; its StatusUpdate event is routed
    ''' through GCUpdate into the log.
    ''' </summary>
    Friend Shared myGc As GarbageCollector.GarbageCollector
    ''' <summary>
    ''' Destination file for LogEvent. It stays Nothing until a /l: switch sets it or Main assigns
    ''' the default ThisRun-N.txt after the command-line pass, so earlier writes fail and are
    ''' cached.
    ''' </summary>
    Friend Shared _LogFilePath As String
    ''' <summary>
    ''' Only read here; FileClose is called on it when it is positive.
    ''' </summary>
    Private Shared _LogHandle As Integer
    Friend Shared MasterForm As frmWizard
    ''' <summary>
    ''' License client created during startup; later steps read IsRegistered from it to pick the
    ''' splash text.
    ''' </summary>
    Friend Shared _LicenseControl As BelmeTecLicensing.LicensingClient
    ''' <summary>
    ''' Backlog of lines that failed to reach the file, each already stamped with its original event
    ''' time. It is created on the first failure and cleared after its lines are written ahead of
    ''' the next successful event.
    ''' </summary>
    Friend Shared LogCache As List(Of String)

#Region "Event Logging."
    Friend Shared _LogToFile As Boolean = False
    ''' <summary>
    ''' Threshold compared against each message's level; Standard unless a debugger is attached or
    ''' command-line arguments are given, both of which switch it to Debugging.
    ''' </summary>
    Private Shared _LogLevel As Integer = LogLevel.Standard
    ''' <summary>
    ''' Instance number used in log file names and the window title. It is not the operating
    ''' system's process id: it is 1 plus the count of other running processes with the same name,
    ''' or the value given by /pid:.
    ''' </summary>
    Friend Shared ProcessID As Short = 0
    ''' <summary>
    ''' Set only when a /d: switch starts an unattended export; it makes Main skip Application.Run
    ''' and exit after the export loop.
    ''' </summary>
    Friend Shared RanFromCommandLine As Boolean = False
    ''' <summary>
    ''' The unattended export loop in Main keeps pumping messages until this is True and the
    ''' wizard's conversion thread has ended.
    ''' </summary>
    Public Shared ShouldExit As Boolean = False

    ''' <summary>
    ''' Main calls this when a debugger is attached and again when any command-line argument is
    ''' present.
    ''' </summary>
    Public Shared Sub SetLogLevel(ByVal Level As LogLevel)
        'Sets log level.
        _LogLevel = Level
    End Sub

    ''' <summary>
    ''' True when Level is at or above the threshold. With the threshold at Standard (1), Debugging
    ''' (0) gives False and ErrorOnly (2) gives True.
    ''' </summary>
    Public Shared Function CheckLogLevel(ByVal Level As LogLevel) As Boolean
        'Writes event to log depending on log level.
        If Level < _LogLevel Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The numeric order matters: every level check compares these values with &lt; or &gt;, so a
    ''' higher number means fewer messages pass.
    ''' </summary>
    Enum LogLevel As Integer
        Debugging = 0
        Standard = 1
        ErrorOnly = 2
    End Enum

    ''' <summary>
    ''' Applies two filters in turn and then appends to the log file, opening and closing the file
    ''' on every call. A message is dropped when its level is below the threshold, and again by its
    ''' first six characters. In ErrorOnly mode only text starting with ERROR: survives whatever
    ''' level is passed; for example, LogEvent("Process ID: 3", ErrorOnly) passes the level test but
    ''' is dropped by the prefix test.
    ''' </summary>
    Public Shared Sub LogEvent(ByVal EventDesc As String, Optional ByVal _Level As LogLevel = LogLevel.Standard)
        'Writes event to log depending on log level.
        Dim i As Short

        ' Runs before any filtering, so with a debugger attached at Debugging threshold the output
        ' window shows every call, including ones the file never gets.
        If CheckLogLevel(LogLevel.Debugging) AndAlso System.Diagnostics.Debugger.IsAttached = True Then
            Debug.WriteLine("" & vbTab & " ** LogEvent **  Level: " & _Level.ToString & vbTab & " -->  " & EventDesc)
        End If

        ' First filter: the level the caller passed against the shared threshold.
        If _Level < _LogLevel Then
            Exit Sub
        End If

        ' Only text of six or more characters is prefix-checked, which keeps Substring(0, 6) in
        ' range; shorter text skips this filter.
        If EventDesc.Length > 5 Then
            Select Case EventDesc.Substring(0, 6).ToUpper
                ' ERROR: text needs no further check once past the level test.
                Case "ERROR:"
                Case "DEBUG:"
                    ' DEBUG: text reaches the file only when the threshold is Debugging, even when
                    ' the caller logs it at Standard.
                    If _LogLevel > LogLevel.Debugging Then Exit Sub
                Case Else
                    ' Parses as (_LogLevel = ErrorOnly) = True, so in ErrorOnly mode every
                    ' unprefixed message is dropped here.
                    If _LogLevel = LogLevel.ErrorOnly = True Then Exit Sub
            End Select
        End If
        ' A bare newline is the caller's way of asking for a separator; it becomes an empty line
        ' with no timestamp.
        If EventDesc = vbNewLine Then
            EventDesc = ""
        End If

        Try
            ' Opened in append mode, so the file is created when missing and earlier content is
            ' kept. A Nothing or unusable path throws here and sends the line to the cache.
            Using logWriter As New IO.StreamWriter(_LogFilePath, True)
                With logWriter
                    ' The backlog is written before the new line so the file keeps event order;
                    ' Nothing entries are skipped.
                    If LogCache IsNot Nothing Then
                        If LogCache.Count > 0 = True Then
                            For i = 0 To LogCache.Count - 1
                                If LogCache(i) Is Nothing = False Then
                                    .WriteLine(LogCache(i))
                                End If
                            Next
                            LogCache.Clear()
                        End If
                    End If
                    If EventDesc.Length = 0 = False Then
                        ' Twelve-hour time with AM/PM and four fractional-second digits, for
                        ' example 03/07/2024 02:05:09.1234 PM.
                        .Write(Now.ToString("MM/dd/yyyy hh:mm:ss.ffff tt"))
                        .Write(":   ")
                        .WriteLine(EventDesc)
                    Else
                        .WriteLine("")
                    End If
                    .Flush()
                    .Close()
                End With
            End Using
        Catch ex As Exception

            'If something happens here....cache it for the next write event.
            Debug.WriteLine("" & vbTab & "-->  Exception occurred. Description=" & ex.Message)
            ' Any failure to open or write lands here. The line is kept with the time it happened,
            ' and the next successful call flushes it.
            If LogCache Is Nothing Then
                LogCache = New List(Of String)
            End If
            If EventDesc.Length = 0 = False Then
                Dim CachedLine As New System.Text.StringBuilder(3)
                CachedLine.Append(Now.ToString("MM/dd/yyyy hh:mm:ss.ffff tt"))
                CachedLine.Append(":   ")
                CachedLine.Append(EventDesc)
                LogCache.Add(CachedLine.ToString)
                CachedLine = Nothing
            Else
                LogCache.Add("")
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Opens this instance's default ThisRun-N.txt with the shell's associated program. It ignores
    ''' any /l: path, and shows a message instead of throwing when the file is missing or the launch
    ''' fails.
    ''' </summary>
    Public Shared Sub LaunchLog()

        Try
            If _LogHandle > 0 = True Then
                FileClose(_LogHandle)
            End If

            ' The file exists only once some write has reached the default path in this or an
            ' earlier run, which is not the case while the path is still unassigned.
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath.TrimEnd("\") & "\ThisRun-" & ProcessID.ToString & ".txt") = True Then
                Process.Start(My.Application.Info.DirectoryPath.TrimEnd("\") & "\ThisRun-" & ProcessID.ToString & ".txt")
            Else
                MsgBox("Failed to open log file. ThisRun log file does not currently exist.")
            End If
        Catch ex As Exception
            MsgBox("Failed to launch ThisRun log. Error: " & ex.Message)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Status-bar text of the splash form. It reads as an empty string and ignores writes while no
    ''' splash exists, so startup code can set it without checking.
    ''' </summary>
    Public Shared Property SplashMessage() As String

        Get
            Try
                ' A missing splash form throws here, and the catch turns that into an empty
                ' string.
                Return SplashForm.StatusBar1.Text
            Catch ex As Exception
                Return ""
            End Try
        End Get

        Set(ByVal value As String)
            If SplashForm Is Nothing = False Then
                SplashForm.StatusBar1.Text = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Shows the splash topmost and fades it in on the calling thread, raising Opacity by 0.1 every
    ''' 10 ms until it reaches 1, which takes about a tenth of a second. Failures only show a
    ''' message, and Main carries on.
    ''' </summary>
    Private Shared Sub LoadSplash()
        'Loads splash screen.
        Try

            SplashForm = New frmSplash
            SplashForm.lblProcessID.Text = "Process ID: " & ProcessID.ToString
            SplashForm.TopMost = True
            ' Starts almost transparent so the loop below has something to fade.
            SplashForm.Opacity = 0.1
            SplashForm.Visible = True

            'Fade in
            While SplashForm.Opacity < 1
                SplashForm.Opacity += 0.1
                Threading.Thread.Sleep(10)
            End While

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the collector's ErrorOnly status to an ErrorOnly log entry and every other status to
    ''' Debugging. Because the text starts with "GC: ", the prefix filter in LogEvent still drops
    ''' these lines when the threshold is ErrorOnly.
    ''' </summary>
    Public Shared Sub GCUpdate(ByVal Message As String, ByVal Level As GarbageCollector.GarbageCollector.StatusLevel)
        'Handles updates from GC object.
        If Level = GarbageCollector.GarbageCollector.StatusLevel.ErrorOnly Then
            LogEvent("GC: " & Message, LogLevel.ErrorOnly)
        Else
            LogEvent("GC: " & Message, LogLevel.Debugging)
        End If
    End Sub

    ''' <summary>
    ''' Last-chance handler for exceptions on any thread. It logs the details and then shows them to
    ''' the user, with each step wrapped so a failing log cannot stop the message box.
    ''' </summary>
    Private Shared Sub CurrentDomain_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        'Handles unhandled application exception.
        Dim ex As Exception
        ' ExceptionObject is typed Object and is assigned to an Exception variable here.
        ex = e.ExceptionObject
        Try
            ' Logged at ErrorOnly first so the details survive even when the threshold would
            ' filter the Standard entry below.
            LogEvent("### Unhandled Exception occured in [" & ex.Source & "]. Description:" & ex.Message & vbCrLf & ex.StackTrace, LogLevel.ErrorOnly)
        Catch ex2 As Exception
        End Try
        Dim errMsg As String = "An application error occurred. Please contact the adminstrator " & "with the following information:" & ControlChars.Lf & ControlChars.Lf
        Try
            Dim Message As String = errMsg & ex.Message & ControlChars.Lf & ControlChars.Lf & "Stack Trace:" & ControlChars.Lf & ex.StackTrace
            LogEvent(Message, LogLevel.Standard)
            MsgBox(Message)
        Catch ex2 As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles exceptions on the Windows Forms UI thread, which CatchException mode routes here
    ''' instead of ending the process. If building or showing the report fails, it shows a stop box
    ''' and then exits the application.
    ''' </summary>
    Private Shared Sub UnhandledException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)

        Try
            LogEvent("### Unhandled Exception occured in [" & e.Exception.Source & "]. Description:" & e.Exception.Message & vbCrLf & e.Exception.StackTrace, LogLevel.ErrorOnly)
        Catch ex2 As Exception
        End Try

        Try
            Dim ex As Exception = e.Exception
            Dim errMsg As String = "An application error occurred. Please contact the adminstrator " & "with the following information:" & ControlChars.Lf & ControlChars.Lf
            Dim Message As String = errMsg & ex.Message & ControlChars.Lf & ControlChars.Lf & "Stack Trace:" & ControlChars.Lf & ex.StackTrace
            LogEvent(Message, LogLevel.Standard)
            MsgBox(Message)
        Catch exc As Exception
            Try
                MessageBox.Show("Fatal Non-UI Error. Could not write the error to the event log. Reason: " & exc.Message, "Fatal Non-UI Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Finally
                ' In Finally so the application exits even if the fallback message box itself
                ' throws.
                Application.Exit()
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Entry point, which runs the startup steps in a fixed order: exception hooks, instance
    ''' number, log rotation, garbage collector, licensing, registry, splash, imaging registration,
    ''' plugin searches, wizard, command-line pass, then Application.Run. Most failures before the
    ''' wizard is built show a message and return, which skips the Finally that renames the logs.
    ''' STAThread gives the UI and any COM components the single-threaded apartment they need.
    ''' </summary>
    <System.STAThread()> _
    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, Flags:=System.Security.Permissions.SecurityPermissionFlag.ControlAppDomain)> _
    Public Shared Sub Main(ByVal Args() As String)
        'Where all the magic happens.
        'Begins the initial instance of the application.

        AddHandler Application.ThreadException, AddressOf UnhandledException
        ' Must run before any form or control is created, which is why it sits at the top of Main.
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        ' Catches exceptions from threads the Application.ThreadException hook does not cover.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException

        ' Each of the three arrays comes from a FindPlugins search; only the source and export
        ' ones are required to be non-empty.
        Dim AvailablePlugins() As PluginServices.AvailablePlugin
        Dim AvailableConverters() As PluginServices.AvailablePlugin
        Dim AvailableExports() As PluginServices.AvailablePlugin
        ' Deadline for hiding the splash, set once the splash shows and consumed by the wait loop
        ' before UnloadSplash.
        Dim CheckTime As Date
        Dim CurrentProc As Process

        Try
            'Show debug info if a debugger is attached.
            If Diagnostics.Debugger.IsAttached = True Then
                SetLogLevel(LogLevel.Debugging)
            End If

            'Figure out the process ID of our new app instance.
            ProcessID = 1
            CurrentProc = Process.GetCurrentProcess
            ' For example, with two other copies already running, ProcessID ends at 3 and this
            ' instance logs to ThisRun-3.txt.
            For Each p As Process In Process.GetProcessesByName(CurrentProc.ProcessName)
                If p.ProcessName = CurrentProc.ProcessName And p.Id <> CurrentProc.Id Then
                    ProcessID += 1
                End If
            Next

            'Try to backup ThisRun.txt to LastRun.txt
            Try
                ' The previous ThisRun file is copied over LastRun before anything new is
                ' appended, so LastRun holds the last run even if this one crashes.
                If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath.TrimEnd("\") & "\ThisRun-" & ProcessID.ToString & ".txt") = True Then
                    If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath.TrimEnd("\") & "\LastRun-" & ProcessID.ToString & ".txt") = True Then
                        My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath.TrimEnd("\") & "\LastRun-" & ProcessID.ToString & ".txt")
                    End If
                    My.Computer.FileSystem.CopyFile(My.Application.Info.DirectoryPath.TrimEnd("\") & "\ThisRun-" & ProcessID.ToString & ".txt", My.Application.Info.DirectoryPath.TrimEnd("\") & "\LastRun-" & ProcessID.ToString & ".txt")
                End If
            Catch ex As Exception
                MsgBox("Failed to backup 'ThisRun.txt' log file to 'LastRun.txt'. Description=" & ex.Message)
            End Try

            'Log the event and version we're starting.
            LogEvent("Starting up application - version " & My.Application.Info.Version.ToString, LogLevel.Standard)
            ' Logged at ErrorOnly so it passes the level test, although in ErrorOnly mode the
            ' prefix filter still drops it.
            LogEvent("Process ID: " & ProcessID.ToString, LogLevel.ErrorOnly)

            'Load our garbage collection object 
            Try
                LogEvent("Loading Garbage Collector", LogLevel.Standard)
                ' Failure here ends startup before licensing is checked.
                myGc = New GarbageCollector.GarbageCollector(My.Application.Info.DirectoryPath.TrimEnd("\") & "\temp", 90)
                LogEvent("Garbage Collector Loaded. " & myGc.FileCount.ToString("#,##0") & " files in collection.", LogLevel.Debugging)
                ' From here on the collector's status messages are routed through GCUpdate into
                ' the log.
                AddHandler myGc.StatusUpdate, AddressOf GCUpdate
            Catch ex As Exception
                LogEvent("Exception occured in LoadGC() Description = " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
                MsgBox("An exception occured loading application. Description = Garbage Collection could not be loaded. Details = " & ex.Message)
                Application.Exit()
                Exit Sub
            End Try

            'Check licensing.
            Try
                LogEvent("Loading Licensing.", LogLevel.Debugging)
                _LicenseControl = New BelmeTecLicensing.LicensingClient("YOUR_PRODUCT_ID", 30, False)

                'Added line below because of weird bug.
                _LicenseControl.AllowServerConnection = True
                ' On a first install a feature is added and the evaluation limits are shown once.
                If _LicenseControl.IsFirstInstall = True Then
                    _LicenseControl.AddFeature("LongExport", 0, DateTime.MinValue)
                    Dim strReqHelp As String
                    strReqHelp = "This appears to be the first time you have ran this application. This product will work just like the full product, however it will have the following two limitations:" & vbCrLf
                    strReqHelp &= "It can only export up to 100 documents at a time." & vbCrLf
                    ' The shown expiry date is computed from today's date, not read from the
                    ' license.
                    strReqHelp &= "This program will stop functioning on: " & Now.AddDays(30).ToLongDateString
                    MsgBox(strReqHelp, MsgBoxStyle.Information, "Migration Master Premium - Eval Install")
                End If

                ' Neither registered nor on a live evaluation: the license dialog gets one chance,
                ' and the state is checked again afterwards.
                If _LicenseControl.IsRegistered = False AndAlso _LicenseControl.IsEvalLicense = False Then
                    _LicenseControl.ShowLicenseDialog()
                    If _LicenseControl.IsRegistered = False AndAlso _LicenseControl.IsEvalLicense = False Then
                        MsgBox("The evaluation time period has expired for this product. Please contact sales@vendor.example for purchasing options.")
                        ' Application.Exit is called before any message loop has started, so
                        ' startup ends through the Exit Sub that follows.
                        _LicenseControl.Dispose()
                        Application.Exit()
                        LogEvent("Licensing is expired or not valid.", LogLevel.Standard)
                        FileClose(_LogHandle)
                        Exit Sub
                    End If
                End If

            Catch ex As Exception
                ' Logged at ErrorOnly so the failure reason is recorded even with the most
                ' restrictive threshold.
                LogEvent("*** EXCEPTION OCCURED ***.  Error loading licensing. Description=" & ex.Message & vbCrLf & ex.StackTrace, LogLevel.ErrorOnly)
                If ex.InnerException Is Nothing = False Then LogEvent("   Inner Exception=" & ex.InnerException.Message & vbCrLf & ex.InnerException.StackTrace)
                MsgBox("Failed to check licensing. Error: " & ex.Message & ". This application cannot run.")
                _LicenseControl.Dispose()
                Application.Exit()
                Exit Sub
            End Try

            'Store app path to registry.
            LogEvent("Storing application path to registry.", LogLevel.Debugging)
            Dim RegistryMain As Microsoft.Win32.RegistryKey
            Dim RegistryPrimary As Microsoft.Win32.RegistryKey
            Dim RegistrySecondary As Microsoft.Win32.RegistryKey
            Dim RegistryThird As Microsoft.Win32.RegistryKey
            Try
                ' Writes Path and Version under the machine-wide Software key. This needs write
                ' access to LocalMachine; without it only a warning is logged and startup
                ' continues.
                RegistryMain = Microsoft.Win32.Registry.LocalMachine
                RegistryPrimary = RegistryMain.OpenSubKey("Software", True)
                RegistrySecondary = RegistryPrimary.CreateSubKey("BelmeTec")
                RegistryThird = RegistrySecondary.CreateSubKey("Migration Master Premium")
                RegistryThird.SetValue("Path", My.Application.Info.DirectoryPath)
                RegistryThird.SetValue("Version", My.Application.Info.Version.ToString)
            Catch ex As System.Exception
                LogEvent("WARNING: Failed to store application path to registry. Description: " & ex.Message, LogLevel.Standard)
            Finally
                ' Keys are closed innermost first, and each is checked for Nothing because the
                ' failure may have come partway through opening them.
                If RegistryThird Is Nothing = False Then
                    RegistryThird.Close()
                    RegistryThird = Nothing
                End If
                If RegistrySecondary Is Nothing = False Then
                    RegistrySecondary.Close()
                    RegistrySecondary = Nothing
                End If
                If RegistryPrimary Is Nothing = False Then
                    RegistryPrimary.Close()
                    RegistryPrimary = Nothing
                End If
                If RegistryMain Is Nothing = False Then
                    RegistryMain.Close()
                    RegistryMain = Nothing
                End If
            End Try

            'Try to load splash screen.
            Try
                LoadSplash()

                ' Chooses the splash's license line; Refresh repaints at once because no message
                ' loop is running yet.
                If _LicenseControl.IsRegistered = True Then
                    SplashForm.lblLicenseStatus.Text = "This product is registered. Thank you."
                    SplashForm.lblLicenseStatus.ForeColor = Color.Navy
                    SplashForm.Refresh()
                Else
                    SplashForm.lblLicenseStatus.Text = "You are running an eval version of this program."
                    SplashForm.lblLicenseStatus.ForeColor = Color.Maroon
                    SplashForm.Refresh()
                End If

                ' Plugin searches and wizard construction count against these five seconds, so the
                ' splash stays at least that long and longer only when loading takes more time.
                CheckTime = Now.AddSeconds(5)
                SplashMessage = "Initializing Plugins"
                LogEvent("Initializing Plugins", LogLevel.Standard)
                ' Lets the splash paint its new status text before the slower steps begin.
                Application.DoEvents()
            Catch ex As Exception
                LogEvent("Exception occured in LoadSplashScreen() Description = " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
                MsgBox("Failed to load startup interface. Error: " & ex.Message & ". This application cannot run.")
                _LicenseControl.Dispose()
                Application.Exit()
                Exit Sub
            End Try

            'Register imaging library license.
            Try
                ' Registers the imaging library against the pixtran folder beside the executable.
                ' Failure is fatal and ends startup.
                PixTools.PixRegister.Register("High Desert Brarono Inc", My.Application.Info.DirectoryPath.TrimEnd("\") & "\pixtran\")
            Catch paintingTheBlackWhoWasBlue As Exception
                LogEvent("Exception occurred while trying to register image controls. Description=" & paintingTheBlackWhoWasBlue.Message, LogLevel.Standard)
                MsgBox("There was an exception that occurred while trying to load image controls. Description=" & paintingTheBlackWhoWasBlue.Message & "." & vbNewLine & vbNewLine & "This application cannot continue. Please check your installation.")
                SplashForm.Dispose()
                Application.Exit()
                Exit Sub
            End Try

            'Load converter, source, export libraries.
            Try
                ' A bare newline becomes a blank separator line in the log.
                LogEvent(vbNewLine, LogLevel.Standard)
                SplashMessage = "Searching for source plugins."
                LogEvent("Searching for source plugins.", LogLevel.Standard)
                ' Searches the plugins folder beside the executable for types matching the named
                ' interface; the check below treats Nothing as none found.
                AvailablePlugins = PluginServices.FindPlugins(System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\plugins", "MigrationMaster.SourceModel", True)
                ' Without a source plugin the wizard has nothing to import from, so startup stops
                ' after offering to open the log.
                If AvailablePlugins Is Nothing Then
                    LogEvent("No source plugins found. Application terminating.", LogLevel.ErrorOnly)
                    Dim strReason As String
                    strReason = "Sorry, however there where no import source plugins found. Please verify that you have downloaded and installed at least one import source plugin before continuing." & vbCrLf & _
                        "Please visit http://www.vendor.example/embeddedlink.aspx?link=migrationmaster for more information." & vbCrLf
                    strReason &= "Would you like to see the applications startup log?"
                    If MessageBox.Show(strReason.ToString, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes = True Then
                        strReason = Nothing
                        LaunchLog()
                    End If
                    SplashForm.Dispose()
                    Application.Exit()
                    Exit Sub
                End If
                LogEvent("There where " & AvailablePlugins.Length.ToString & " plugins found.", LogLevel.Standard)

            Catch ex As Exception
                LogEvent("Error during source plugin search. Error: " & ex.Message, LogLevel.ErrorOnly)
                MsgBox("There where no Source Plugins found. You must install at least one source plugin in order to use this application. This application will now exit.")
                Application.DoEvents()
                SplashForm.Dispose()
                Application.Exit()
                Exit Sub
            End Try

            'Look for export plugins.
            Try
                SplashMessage = "Searching for export plugins."
                LogEvent(vbNewLine, LogLevel.Standard)
                LogEvent("Searching for export plugins.", LogLevel.Standard)
                ' Same folder as the source search, filtered by the export interface.
                AvailableExports = PluginServices.FindPlugins(System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\plugins", "MigrationMaster.ExportModel", True)


                ' Both Nothing and an empty array stop startup here.
                If AvailableExports Is Nothing OrElse AvailableExports.Length = 0 Then
                    LogEvent("There where no Export Plugins found. You must install at least one export plugin in order to use this application. This application will now exit.")
                    MsgBox("There where no Export Plugins found. You must install at least one export plugin in order to use this application. This application will now exit.")
                    Application.Exit()
                    Exit Sub
                End If

                LogEvent("There where " & AvailableExports.Length.ToString & " plugins found.", LogLevel.Standard)

                If AvailableExports Is Nothing = True Then
                    LogEvent("No export plugins found. Application terminating.", LogLevel.Standard)
                    Dim strReason As String
                    strReason = "Sorry, however there where no export plugins found. Please verify that you have downloaded and installed at least one export plugin before continuing." & vbCrLf & _
                        "Please visit http://www.vendor.example/embeddedlink.aspx?link=migrationmaster for more information." & vbCrLf
                    strReason &= "Would you like to see the applications startup log?"
                    If MessageBox.Show(strReason.ToString, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes = True Then LaunchLog()
                    strReason = Nothing
                    SplashForm.Dispose()
                    Application.Exit()
                    Exit Sub
                End If

            Catch ex As Exception
                MsgBox("There where no Export Plugins found. You must install at least one export plugin in order to use this application. This application will now exit.")
                LogEvent("Error during export plugin search. Error: " & ex.Message)
                Application.DoEvents()
                SplashForm.Dispose()
                Application.Exit()
                Exit Sub
            End Try
            'Look for converter plugins.
            Try
                LogEvent(vbNewLine, LogLevel.Standard)
                SplashMessage = "Searching for converter plugins."
                LogEvent("Searching for converter plugins.", LogLevel.Standard)
                ' Creates the converters folder if it is missing so the search has a folder to
                ' scan.
                If System.IO.Directory.Exists(My.Application.Info.DirectoryPath.TrimEnd("\") & "\converters") = False Then
                    System.IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath.TrimEnd("\") & "\converters")
                End If
                ' Converters are optional: Nothing is logged as zero and passed to the wizard as
                ' it is.
                AvailableConverters = PluginServices.FindPlugins(System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\converters", "MigrationMaster.Converter_Interface", True)
                If AvailableConverters Is Nothing = False Then
                    ' The DEBUG: prefix means these counts reach the file only at the Debugging
                    ' threshold, even though they are logged at Standard.
                    LogEvent("DEBUG: There where " & AvailableConverters.Length.ToString & " converters found.", LogLevel.Standard)
                Else
                    LogEvent("DEBUG: There where 0 converters found.", LogLevel.Standard)
                End If
            Catch ex As Exception
                LogEvent("Error during converter plugin search. Error: " & ex.Message, LogLevel.Standard)
                Application.DoEvents()
                SplashForm.Dispose()
                Application.Exit()
                Exit Sub
            End Try

            Try
                LogEvent(vbNewLine, LogLevel.Standard)
                LogEvent("Loading primary interface", LogLevel.Standard)

                Try
                    ' The wizard receives every plugin list and the splash form.
                    MasterForm = New frmWizard(AvailablePlugins, AvailableExports, AvailableConverters, SplashForm)
                    MasterForm.Text = "BelmeTec - Migration Master Premium - Process ID #" & ProcessID.ToString
                Catch ex As Exception
                    LogEvent("Exception occured loading primary interface. Description = " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
                    MsgBox("Failed to load primary interface. Description = " & ex.Message)
                    Application.Exit()
                    Exit Sub
                End Try

                LogEvent("Waiting for splash to unload.", LogLevel.Standard)
                'This wait is sort of a hack. I need to figure out why the splash screen
                'won't step up to be on top of the master form unless I give it regular
                'application events until it's expire date/time comes up.
                Do Until CheckTime <= Now
                    Application.DoEvents()
                Loop

                ' Fades the splash out and releases it, so SplashMessage reads empty from here on.
                UnloadSplash()

                'Added for command line running.
                LogEvent("Checking for command line arguments.", LogLevel.Debugging)
                ' Flag slots: index 0 records a loaded /d: definition and index 1 a loaded /s:
                ' search file; the other slots stay False.
                Dim bolArgsChecked(10) As Boolean
                Dim bolPIDCommand As Boolean = False
                Dim x As Integer
                For x = 0 To 10
                    bolArgsChecked(x) = False
                Next
                x = 0
                Try
                    ' Any argument at all switches to debug logging and shows the wizard before
                    ' the switches are processed, because the switches act directly on its
                    ' controls.
                    If Args Is Nothing = False AndAlso Args.Length > 0 Then
                        If Args(0) Is Nothing = False Then
                            SetLogLevel(LogLevel.Debugging)
                            MasterForm.Show()
                            LogEvent("Command line called with  " & Args.Length.ToString & " arguments.", LogLevel.Debugging)

                            'Loop through arguments and set parameters.
                            For Each bstrArg As String In Args
                                LogEvent("  -> argument passed: " & bstrArg, LogLevel.Debugging)
                                ' Each argument is lower-cased before matching. That also lowers
                                ' every value, so definition names, field values and history names
                                ' arrive in lower case, and paths go through MatchPathCase.
                                bstrArg = bstrArg.ToLower
                                If bstrArg = "/?" = True Then
                                    'Help screen.
                                    Dim helpMessage As String
                                    helpMessage = "Migration Master Premium - Command line arguments." & vbCrLf
                                    helpMessage &= "----------------------------------------------------" & vbCrLf
                                    helpMessage &= "/d:??      - Loads definition saved under the name ??. (THIS MUST BE SPECIFIED FIRST)" & vbCrLf & vbCrLf
                                    helpMessage &= "/s:??      - Loads search information saved in list file found at path ??." & vbCrLf & vbCrLf
                                    helpMessage &= "      (Should only contain values in same order as fields are listed within Migration Master)" & vbCrLf & vbCrLf
                                    helpMessage &= "/f:?1?=?2? - Sets the field ?1? to a search value of ?2?. Where ?1? is the name of the field. (Not Case Sensitive)" & vbCrLf & vbCrLf
                                    helpMessage &= "/l:??      - Stores the log file to path specified in ??" & vbCrLf
                                    helpMessage &= "/?         - Shows this information." & vbCrLf & vbCrLf
                                    helpMessage &= "/h:FALSE   - Turns off storing of history." & vbCrLf & vbCrLf
                                    helpMessage &= "/h:??      - Sets to save history with the name ??." & vbCrLf & vbCrLf
                                    helpMessage &= "/c:??=TRUE\FALSE - Sets on or off of checking the following items for history:" & vbCrLf & vbCrLf
                                    helpMessage &= "    ??=PAGES     - Turns on\off checking of number of pages for history." & vbCrLf & vbCrLf
                                    helpMessage &= "    ??=INDEX     - Turns on\off checking of number of indexes for history." & vbCrLf & vbCrLf
                                    helpMessage &= "    ??=VERSION   - Turns on\off checking of number of versions for history." & vbCrLf & vbCrLf
                                    MsgBox(helpMessage)
                                    Application.Exit()
                                    Exit Sub
                                ElseIf bstrArg.StartsWith("/pid:") = True Then
                                    Dim TheProcessID As String
                                    ' Takes the text after /pid: and strips quotes. Non-numeric
                                    ' text or a value outside Short range throws, which is caught
                                    ' below and ends the run.
                                    TheProcessID = bstrArg.Substring(5)
                                    TheProcessID = TheProcessID.Trim("""")
                                    LogEvent("Process ID changed via command line argument. Old ProcessID = " & ProcessID.ToString & " - New ProcessID = " & TheProcessID, LogLevel.ErrorOnly)

                                    ProcessID = CShort(Integer.Parse(TheProcessID))
                                    MasterForm.Text = "BelmeTec - Migration Master Premium - Process ID #" & ProcessID.ToString
                                    bolPIDCommand = True


                                    'Backup ThisRun.txt to LastRun.txt
                                    Try
                                        ' Repeats the startup log rotation for the new instance
                                        ' number, since the first rotation used the counted one.
                                        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath.TrimEnd("\") & "\ThisRun-" & ProcessID.ToString & ".txt") = True Then
                                            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath.TrimEnd("\") & "\LastRun-" & ProcessID.ToString & ".txt") = True Then
                                                My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath.TrimEnd("\") & "\LastRun-" & ProcessID.ToString & ".txt")
                                            End If
                                            My.Computer.FileSystem.CopyFile(My.Application.Info.DirectoryPath.TrimEnd("\") & "\ThisRun-" & ProcessID.ToString & ".txt", My.Application.Info.DirectoryPath.TrimEnd("\") & "\LastRun-" & ProcessID.ToString & ".txt")
                                        End If
                                    Catch ex As Exception
                                        MsgBox("Failed to backup 'ThisRun.txt' log file to 'LastRun.txt'. Description=" & ex.Message)
                                    End Try

                                    LogEvent("Process ID changed via command line argument. Old ProcessID = " & ProcessID & " - New ProcessID = " & TheProcessID, LogLevel.ErrorOnly)
                                ElseIf bstrArg.StartsWith("/d:") = True Then
                                    Dim strDefinition As String
                                    ' Definition name after /d:, without quotes and already
                                    ' lower-cased.
                                    strDefinition = bstrArg.Substring(3)
                                    strDefinition = strDefinition.Trim("""")
                                    LogEvent(vbTab & "->  Loading definition: " & strDefinition, LogLevel.Standard)
                                    ' A definition that fails to load ends the run.
                                    If MasterForm.LoadExportDefinition(strDefinition) = False Then
                                        UnloadObject(MasterForm)
                                        MsgBox("Failed to load settings.")
                                        Application.Exit()
                                        Exit Sub
                                    End If
                                    Threading.Thread.Sleep(0)
                                    ' Jumps the wizard to its last page so the loaded settings are
                                    ' in place for an export.
                                    MasterForm.CurrentFrame = MasterForm.MaxFrames - 1
                                    MasterForm.ShowFrame()
                                    Threading.Thread.Sleep(0)
                                    ' Marks the definition as loaded; /s: and the unattended
                                    ' export both depend on this flag.
                                    bolArgsChecked(0) = True
                                ElseIf bstrArg.StartsWith("/s:") = True Then
                                    ' Enforces order: /s: is accepted only after /d:, so "/s:x
                                    ' /d:y" stops here.
                                    If bolArgsChecked(0) = False Then
                                        MsgBox("In order to run via command, you must specify arguments in the specified order.")
                                        Application.Exit()
                                        Exit Sub
                                    End If
                                    Dim strPath As String
                                    strPath = bstrArg.Substring(3)
                                    ' The path is lower-cased by now, so MatchPathCase restores
                                    ' its real spelling where the file system is case-sensitive.
                                    strPath = MatchPathCase(strPath.Trim(""""))
                                    LogEvent(vbTab & "->  Loading search criteria from: " & strPath, LogLevel.Standard)

                                    Dim intFrameNum As Integer
                                    Dim intItemNum As Integer
                                    intFrameNum = 0
                                    intItemNum = 0
                                    Dim objFile As System.IO.StreamReader
                                    Dim Datum As String
                                    Try
                                        objFile = New System.IO.StreamReader(strPath)
                                        Do Until objFile.EndOfStream = True
                                            Datum = objFile.ReadLine
                                            ' Each line of the file fills column 1 of the next
                                            ' grid row, starting at row 0. A file with more lines
                                            ' than the grid has rows throws, which is caught below
                                            ' and ends the run.
                                            MasterForm.DataGridView1.Rows(intItemNum).Cells(1).Value = Datum
                                            intItemNum += 1
                                        Loop
                                        bolArgsChecked(1) = True
                                    Catch ex As Exception
                                        MsgBox("Error loading search data. Description: " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace)
                                        Application.Exit()
                                        Exit Sub
                                    Finally
                                        ' The reader is Nothing when opening the file failed, so
                                        ' it is closed only when it exists.
                                        If objFile Is Nothing = False Then
                                            objFile.Close()
                                            objFile.Dispose()
                                        End If
                                        intFrameNum = Nothing
                                        Datum = Nothing
                                        intItemNum = Nothing
                                    End Try
                                ElseIf bstrArg.StartsWith("/f:") = True Then
                                    Dim strFieldInfo As String
                                    Dim intRow As Integer
                                    Dim strNameValue() As String
                                    ' Surrounding quotes are stripped only when the value starts
                                    ' with a quote.
                                    strFieldInfo = bstrArg.Substring(3)
                                    If strFieldInfo.StartsWith("""") Then
                                        strFieldInfo = strFieldInfo.TrimStart("""")
                                        strFieldInfo = strFieldInfo.TrimEnd("""")
                                    End If
                                    ' Splits at the first equals sign only, so "name=a=b" gives
                                    ' the field "name" and the value "a=b". With no equals sign
                                    ' there is no second element, and the first matching row
                                    ' throws.
                                    strNameValue = strFieldInfo.Split(New Char() {"="c}, 2)

                                    'Loop throught rows of Grid, setting values.
                                    For intRow = 0 To MasterForm.DataGridView1.Rows.Count - 1
                                        ' Column 0 holds the field name, compared in lower case
                                        ' against the already lower-cased name; every matching row
                                        ' is set, not just the first.
                                        If MasterForm.DataGridView1.Rows(intRow).Cells(0).Value.ToString.ToLower = strNameValue(0) = True Then
                                            If strNameValue(1).StartsWith("""") Then
                                                strNameValue(1) = strNameValue(1).Trim("""")
                                            End If
                                            ' Lower-casing turned the prefix into "range:";
                                            ' rebuilding it with "R" plus everything after the
                                            ' first letter gives "Range:", and "list:" becomes
                                            ' "List:" the same way.
                                            If strNameValue(1).StartsWith("range:") = True Then
                                                strNameValue(1) = "R" & strNameValue(1).Substring(1)
                                            ElseIf strNameValue(1).StartsWith("list:") = True Then
                                                strNameValue(1) = "L" & strNameValue(1).Substring(1)
                                            End If
                                            MasterForm.DataGridView1.Rows(intRow).Cells(1).Value = strNameValue(1)
                                            LogEvent(vbTab & "     ->  Setting field '" & strNameValue(0) & "' = " & strNameValue(1), LogLevel.Standard)
                                        End If
                                    Next

                                ElseIf bstrArg.StartsWith("/l:") = True Then
                                    Dim strLogFile As String
                                    strLogFile = bstrArg.Substring(3)
                                    ' Its folders are found whatever their case. It applies to all later
                                    ' writes, including the cached backlog.
                                    _LogFilePath = MatchPathCase(strLogFile)
                                    _LogToFile = True

                                ElseIf bstrArg.StartsWith("/c:") = True Then
                                    Dim strItem As String
                                    ' Item and value are split at the first equals sign; an
                                    ' unknown item is ignored, and a missing or non-Boolean value
                                    ' throws and ends the run.
                                    strItem = bstrArg.Substring(3)
                                    Dim strParts() As String
                                    strParts = strItem.Split(New Char() {"="c}, 2)
                                    Select Case strParts(0).ToLower()
                                        Case "pages"
                                            ' CType accepts "true" and "false" in any case, so the
                                            ' lower-cased text converts.
                                            MasterForm.optReexport_Pages.Checked = CType(strParts(1), Boolean)
                                        Case "index"
                                            MasterForm.optReexport_Indexes.Checked = CType(strParts(1), Boolean)
                                        Case "version"
                                            MasterForm.optReexport_Versions.Checked = CType(strParts(1), Boolean)
                                    End Select

                                ElseIf bstrArg.StartsWith("/h:") = True Then
                                    Dim strName As String
                                    strName = bstrArg.Substring(3)
                                    ' "false" turns history off; any other text turns it on and
                                    ' becomes the history name.
                                    If strName.ToLower = "false" Then
                                        MasterForm.optStoreHistory.Checked = False
                                    Else
                                        MasterForm.optStoreHistory.Checked = True
                                        MasterForm.txtHistoryName.Text = strName
                                    End If
                                End If
                            Next

                            ' Shown unless an unattended export follows. The path is still
                            ' Nothing here unless /l: was given, because the default is
                            ' assigned afterward.
                            If bolArgsChecked(0) = False Then MsgBox("Log file is set to '" & _LogFilePath & "'")

                            'Set main form export to start running.
                            If bolArgsChecked(0) = True Then
                                ' A loaded definition means an unattended export. The flag makes
                                ' Main skip Application.Run and exit once the export finishes.
                                RanFromCommandLine = True
                                Application.DoEvents()
                                LogEvent("Starting command line export process.", LogLevel.Standard)
                                MasterForm.btnFinish.Text = "Start Export"
                                MasterForm.btnNext.Enabled = False
                                MasterForm.btnFinish.Enabled = True
                                MasterForm.CurrentFrame = MasterForm.MaxFrames
                                ' Calls the Finish handler directly, as if clicked, with the
                                ' wizard on its final frame and the Finish button enabled.
                                MasterForm.btnFinish_Click(Nothing, New EventArgs)
                                MasterForm.WindowState = FormWindowState.Minimized
                                ' This loop returns only once ShouldExit is set True elsewhere and
                                ' the export thread has ended. Until then it pumps messages so the
                                ' minimized wizard keeps processing events.
                                While ShouldExit = False OrElse (MasterForm.ConversionThread IsNot Nothing AndAlso MasterForm.ConversionThread.IsAlive)
                                    Application.DoEvents()
                                End While
                                ' Closing the wizard here ends the instance, since the later
                                ' branch only logs and exits.
                                MasterForm.Close()
                                Application.DoEvents()
                            Else
                                'bolPIDCommand was added so that you could still have a way to change the PID
                                'if you want BUT also want to load up the app normally without having to specify
                                'any other arguments. We had to jump through hoops to get this to work because
                                'we allowed for specifying /pid:# then maybe you wanted to specify other arguments
                                'but if you didn't specifiy additional args the app was closing.
                                If bolPIDCommand = True And Args.Length = 1 = True Then
                                Else
                                    ' Shown for any argument set without /d: except a lone /pid:;
                                    ' the wizard then runs interactively as usual.
                                    MsgBox("The required command line arguments where not specified. Please run app with /? for more information on the command line arguments.")
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                    LogEvent("Exception occured running command line version. Details = " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
                    UnloadObject(MasterForm)
                    MsgBox("Failed to run via command line. Error: " & ex.Message)
                    Application.Exit()
                    Exit Sub
                End Try
                ' Anything shorter than five characters is replaced with the default. For example,
                ' "/l:a" gives a path of length 1, which falls back to ThisRun-N.txt beside the
                ' executable.
                If _LogFilePath Is Nothing = True OrElse _LogFilePath.Length < 5 Then
                    _LogFilePath = My.Application.Info.DirectoryPath.TrimEnd("\") & "\ThisRun-" & ProcessID.ToString & ".txt"
                End If
                If RanFromCommandLine = False Then
                    LogEvent(vbNewLine, LogLevel.Standard)
                    LogEvent("Application running.", LogLevel.Standard)
                    ' Blocks until the wizard closes; the wizard may already be visible from the
                    ' command-line pass.
                    Application.Run(MasterForm)
                Else
                    LogEvent(vbNewLine, LogLevel.Standard)
                    LogEvent("Closing command line executed instance.", LogLevel.Standard)
                    Application.Exit()
                End If
                Application.DoEvents()
            Catch ex As Exception
                LogEvent("Error while running application. Error : " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
                MsgBox("There was a critical error while running application. This applicaiton will now exit. Error : " & ex.Message & vbCrLf & ex.StackTrace)
                Application.DoEvents()
            Finally
                ' Runs after the wizard closes or a run error is caught. It rotates ThisRun to
                ' LastRun, but only when a LastRun file already exists; otherwise ThisRun stays as
                ' it is.
                If _LogHandle > 0 = True Then
                    FileClose(_LogHandle)
                End If
                'Try to rename this run log to last run log.
                Try
                    ' Names here are lower case; they match the mixed-case files because the
                    ' Windows file system ignores case.
                    If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath.TrimEnd("\") & "\lastrun-" & ProcessID.ToString & ".txt") = True Then
                        My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath.TrimEnd("\") & "\lastrun-" & ProcessID.ToString & ".txt")
                        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath.TrimEnd("\") & "\thisrun-" & ProcessID.ToString & ".txt") = True Then
                            Rename(My.Application.Info.DirectoryPath.TrimEnd("\") & "\thisrun-" & ProcessID.ToString & ".txt", My.Application.Info.DirectoryPath.TrimEnd("\") & "\lastrun-" & ProcessID.ToString & ".txt")
                        End If
                    End If
                Catch ex As Exception
                    MsgBox("Could not handle rename of ThisRun log file to LastRun. Error: " & ex.Message & ". Unless you need to access this file, you can ignore this message.")
                End Try
            End Try
        Catch ex As Exception
            ' Catches anything that escaped the numbered startup steps, including a failure inside
            ' one of their own catch blocks.
            LogEvent("An exception occured loading application. Description = " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Fatal exception occured loading application. Description = " & ex.Message, MsgBoxStyle.Critical)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' The path as the file system spells it. Main lower-cases its arguments, so on a
    ''' case-sensitive file system each part of a path that isn't found as given is looked up in
    ''' its folder without regard to case; parts not found stay as given.
    ''' </summary>
    Friend Shared Function MatchPathCase(ByVal FilePath As String) As String
        ' Returns the path unchanged when it already exists as given, or when the separator is a
        ' backslash, which means Windows, where case does not matter.
        If IO.File.Exists(FilePath) OrElse IO.Directory.Exists(FilePath) OrElse IO.Path.DirectorySeparatorChar = "\"c Then Return FilePath
        ' Resolves relative paths against the current directory and uses forward slashes; the
        ' first split element is the empty text before the root slash, which is why it is skipped
        ' below.
        Dim Parts() As String = IO.Path.GetFullPath(FilePath.Replace("\"c, "/"c)).Split("/"c)
        Dim Result As String = ""
        ' Builds the result one part at a time. For example, "/home/u/logs/run.txt" becomes
        ' "/home/u/Logs/run.txt" when the folder on disk is spelled Logs.
        For Each Part As String In Parts.Skip(1)
            Dim Folder As String = Result & "/"
            ' Looks for a differently cased name only when the parent folder exists and the part
            ' does not exist as given; a missing parent leaves the rest unchanged.
            If IO.Directory.Exists(Folder) AndAlso Not IO.File.Exists(Folder & Part) AndAlso Not IO.Directory.Exists(Folder & Part) Then
                For Each Entry As String In IO.Directory.GetFileSystemEntries(Folder)
                    ' The first entry that matches without regard to case wins when several names
                    ' differ only in case.
                    If IO.Path.GetFileName(Entry).ToLower = Part.ToLower Then Part = IO.Path.GetFileName(Entry) : Exit For
                Next
            End If
            Result = Folder & Part
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Fades the splash out on the calling thread, 0.1 every 10 ms, then hides it and hands it to
    ''' UnloadObject.
    ''' </summary>
    Private Shared Sub UnloadSplash()
        'Unloads splash screen.

        SplashForm.StatusBarPanel1.Text = "Loading Main Interface Window"

        'Fade out splash.
        While SplashForm.Opacity > 0
            ' Steps down until Opacity is no longer above zero, mirroring the fade-in in
            ' LoadSplash.
            SplashForm.Opacity = SplashForm.Opacity - 0.1
            Threading.Thread.Sleep(10)
        End While

        ' Hidden before release so the form leaves the screen even while UnloadObject works on it.
        SplashForm.Visible = False
        UnloadObject(SplashForm)
    End Sub

End Class
