' Builds the main wizard form and moves the user through its numbered frames. The constructor
' loads the import, export and converter plugins while reporting progress on the splash form. It
' then opens the history database named in the registry and reads the stored program options. The
' Next and Back handlers keep CurrentFrame between 0 and MaxFrames, set which buttons are enabled,
' and then call ShowFrame to display the frame.
Option Strict On
Option Explicit On


Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions 'allows regex search/replace to be used
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports System.Threading
Imports System.Drawing.Printing
Imports PixTools
Imports PixTools.Utilities
Imports MigrationMaster
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports PixTools.TiffTools

Partial Public Class frmWizard
   Inherits System.Windows.Forms.Form

#Region "   Membership"

   Private ShowingSmallStatus As Boolean = False


   ''' <summary>
   ''' Defaults to a temp subfolder of the application directory. The constructor replaces it with
   ''' the registry value WorkingFolder when that value can be read.
   ''' </summary>
   Public TempFolder As String = My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\temp\"
   Dim intResultCount As Long = 1
   Dim TotalDocs As Long = 0
   Dim TotalPages As Long = 0
   Dim intPage As Long = 0
   'Error Counter
   Dim _ExportProgress As Long = 0
   Dim _RecordStatus As Long = 0
   Private AvgCount As Integer = 0
   Dim _GotHistory As Boolean = False
   Dim _PPMRefreshTime As New Date 'holds the last time the timer was reset
   Dim _InValueUpdate As Boolean = False
   Dim _MediaSize As Double = 0
   Dim _MediaID As Integer = 0
   Dim tmpStatus As New QueryStatus
   Private MappedListFileBatchSize As Int16 = 500
   Private MappedListPosition As Long = 0


   Private colFieldFormatting As New Collection
   Private ConversionOptions As New Collection

   ''' <summary>
   ''' Index of the frame being shown. The Next and Back handlers keep it between 0 and MaxFrames,
   ''' so the default 12 gives 13 positions.
   ''' </summary>
   Friend CurrentFrame As Int16 = 0
   Friend MaxFrames As Int16 = 12

   Private MediaFolderID As Integer = 0

#End Region

#Region "   Initialization Segment"

   Friend Sub New(ByVal _Plugins() As PluginServices.AvailablePlugin, ByVal _Exports() As PluginServices.AvailablePlugin, ByVal _Converters() As PluginServices.AvailablePlugin, ByRef SplashForm As frmSplash)
      MyBase.New()

      'This call is required by the Windows Form Designer.
      Try
         clsStartup.LogEvent("Application loading.", clsStartup.LogLevel.Standard)
         InitializeComponent()
         clsStartup.LogEvent("Components Loaded.", clsStartup.LogLevel.Standard)
      Catch ex As Exception
         ' If the designer controls fail to build, the form closes, the application exits and the
         ' constructor returns, so no plugins or history are loaded.
         MsgBox("Failed to InitializeComponent of main form. Description = " & ex.Message)
         Me.Close()
         System.Windows.Forms.Application.Exit()
         Exit Sub
      End Try
      'Add any initialization after the InitializeComponent() call
      'Load the available Image Import Sources

      clsStartup.LogEvent("Creating Host Interface.", clsStartup.LogLevel.Standard)
      _HostInterface = New MigrationMasterHost()
      clsStartup.LogEvent("Host interface created.", clsStartup.LogLevel.Standard)


      clsStartup.LogEvent("Loading source plugins", clsStartup.LogLevel.Standard)
      SplashForm.StatusBar1.Text = "Loading Import Controls"

      '------------
      Me.StopGuiLock()

      ' Each plugin array is stored on the form before its Load method runs; the Load methods
      ' themselves receive only the splash form.
      Plugins = _Plugins
      Me.LoadAvailableImportSources(SplashForm)

      clsStartup.LogEvent("Loading export plugins", clsStartup.LogLevel.Standard)
      SplashForm.StatusBarPanel1.Text = "Loading Export Controls"

      '-------------------
      Exports = _Exports
      Me.LoadAvailableExportSources(SplashForm)
      '-------------------
      clsStartup.LogEvent("Loading converter plugins", clsStartup.LogLevel.Standard)
      SplashForm.StatusBarPanel1.Text = "Loading Converter Controls"

      Converters = _Converters
      Me.LoadConverterPlugins(SplashForm)
      '-------
      'Check if the History database is loaded
      clsStartup.LogEvent("Connecting to History Database", clsStartup.LogLevel.Standard)
      SplashForm.StatusBarPanel1.Text = "Connecting to History Database"

      'Check if there is a history database integrated with this copy...
      Dim appKey As Microsoft.Win32.RegistryKey = Nothing
      Dim pg As Microsoft.Win32.RegistryKey = Nothing
      Try
         ' Reading starts at HKLM\Software. A missing key or value at any step throws, and the
         ' outer Catch then disables the store-history option.
         appKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software")
         pg = appKey.OpenSubKey("BelmeTec\\Migration Master Premium", False)
         If pg IsNot Nothing Then
            ' This read sits outside the inner Try, so a key that lacks the History Database value
            ' is handled by the outer Catch, which logs it as no history database.
            Dim HistoryDBPath As String = pg.GetValue("History Database").ToString()
            Try
               DocHistory = New clsHistory(HistoryDBPath)
               clsStartup.LogEvent("History DB loaded.", clsStartup.LogLevel.Standard)
               optStoreHistory.Enabled = True
               txtHistoryName.Items.Clear()
               ' Fills the history-name list with the trimmed names of the stored items, skipping
               ' items whose name is Nothing.
               For Each h As clsHistory.HistoryDetails In DocHistory.GetHistoryItems()
                  If h.Name IsNot Nothing Then txtHistoryName.Items.Add(h.Name.Trim)
               Next
            Catch ex As Exception
               ' A failure while opening or listing the database only disables history storage;
               ' the rest of the startup continues.
               optStoreHistory.Checked = False
               optStoreHistory.Enabled = False
               clsStartup.LogEvent("Exception occured while connecting to history database. Description=" & ex.Message, clsStartup.LogLevel.ErrorOnly)
            End Try
         Else
            optStoreHistory.Checked = False
            optStoreHistory.Enabled = False
            Me.DocHistory = Nothing
         End If
      Catch ex As Exception
         clsStartup.LogEvent("No history database found. History will not be used.", clsStartup.LogLevel.Standard)
         optStoreHistory.Checked = False
         optStoreHistory.Enabled = False
      End Try

      'Load previously stored Options for the program.
      Try
         ' The registry value is cast to Boolean. If the key or the value cannot be read or cast,
         ' the menu item is left unchecked.
         GoBackToSearchAfterExportCompletesToolStripMenuItem.Checked = CType(appKey.GetValue("GoBackToSearch", False), System.Boolean)
      Catch ex As Exception
         GoBackToSearchAfterExportCompletesToolStripMenuItem.Checked = False
      End Try
      Try
         Me.TempFolder = CType(appKey.GetValue("WorkingFolder", Me.TempFolder), System.String)
      Catch ex As Exception
         clsStartup.LogEvent("## Exception occured loading Working Folder. Description=" & ex.Message, clsStartup.LogLevel.Standard)
      End Try

      ' The keys are closed only here, because appKey is still needed above to read the stored
      ' options.
      If Not pg Is Nothing Then
         pg.Close()
         pg = Nothing
      End If
      If Not appKey Is Nothing Then
         appKey.Close()
         appKey = Nothing
      End If

      Exit Sub

   End Sub


#End Region

#Region "   Navigation Control"

   ''' <summary>
   ''' Displays the next frame in Sequence
   ''' </summary>
   ''' <param name="sender"></param>
   ''' <param name="e"></param>
   ''' <remarks></remarks>
   Friend Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
      ' On the first frame, choosing a saved export definition skips the wizard steps. With
      ' MaxFrames = 12, CurrentFrame becomes 11 and that frame is shown. One more Next click then
      ' reaches frame 12, which enables Finish.
      If Me.lstExportDefinitions.SelectedItem IsNot Nothing And Me.CurrentFrame = 0 Then
         ' List entries that begin with a tab are not loaded as definitions; the wizard instead
         ' steps forward from frame 0 to frame 1 as usual.
         If Not Me.lstExportDefinitions.SelectedItem.ToString.StartsWith(vbTab) Then
            ' If the definition fails to load, the handler returns and the wizard stays on frame
            ' 0.
            If Not LoadExportDefinition(CType(Me.lstExportDefinitions.SelectedItem, System.String)) Then
               'something went wrong loading the custom export definition
               Exit Sub
            End If
            cmdBack.Enabled = True
            Me.CurrentFrame = Me.MaxFrames - 1S
            ShowFrame()
            Exit Sub
         Else
            Me.CurrentFrame = 0
         End If
      End If
      If CurrentFrame = MaxFrames Then
         Exit Sub
      End If

      ' Set to False on every forward step and to True on every backward step, just before
      ' ShowFrame is called.
      boolNavigationControl = False
      CurrentFrame += 1S
      cmdBack.Enabled = True

      ' Only the last frame enables Finish, and Next is turned off there so CurrentFrame cannot go
      ' past MaxFrames.
      If CurrentFrame = MaxFrames Then
         btnFinish.Enabled = True
         btnNext.Enabled = False
      End If

      ShowFrame()
   End Sub

   ''' <summary>
   ''' Returns to the previous frame in the sequence.
   ''' </summary>
   ''' <param name="sender"></param>
   ''' <param name="e"></param>
   ''' <remarks></remarks>
   Private Sub cmdBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBack.Click
      If CurrentFrame = 0 Then
         Exit Sub
      End If

      boolNavigationControl = True
      CurrentFrame -= 1S
      ' After a backward step the wizard can no longer be on the last frame, so Next is enabled
      ' again and Finish is disabled.
      btnNext.Enabled = True
      btnFinish.Enabled = False

      ' Back is disabled on frame 0, and the check at the top of this handler also prevents
      ' CurrentFrame from going below 0.
      If CurrentFrame = 0 Then
         btnFinish.Enabled = False
         CurrentFrame = 0
         cmdBack.Enabled = False
      End If

      ShowFrame()
   End Sub


#End Region

#Region "   Controls and Variables"

   Private bFilePartDirty As Boolean = False
   Private bFolderPartDirty As Boolean = False

   Private _InConverterCheck As Boolean = False

#End Region

End Class
