' Tracks files for delayed deletion and deletes them from a background timer, keeping the pending
' list in a binary data file in the given folder so it survives a restart. Entries sit in a
' Collection keyed by the uppercased path, each holding a start time, and a file falls due once
' that time plus MinutesToDeletion has passed. AddFile and PingFile add or restart entries and
' save the list, the timer checks entries once a minute, and Dispose deletes all remaining files
' at once. SyncRoot serializes the timer pass against the public calls, and progress and errors
' are reported only through the StatusUpdate event.
Imports System.Timers
Imports System.Io


Public Class GarbageCollector

#Region " Private Variables "
   Private myFiles As Collection
   Private intHandle As Integer
   Private MinutesToDeletion As Integer = 90
   Private _DataFile As String
   Private myTimer As Timers.Timer
   ''' <summary>
   ''' Set during a timer pass so that a tick arriving while a pass is running returns at once.
   ''' </summary>
   Private InLoop As Boolean = False
   Private LoadedMessageSent As Boolean = False
   Private SyncRoot As New Object
#End Region

''' <summary>
''' DateTime is the start of the countdown, not the deletion time, and lies in the future when an
''' entry is added with MinimumHours.
''' </summary>
Private Structure FileData
   Public DateTime As DateTime
   Public Path As String
End Structure


#Region " Constructors "
Public Sub New(ByVal RootFolder As String, Optional ByVal MinutesTillDelete As Integer = 90)
   Try
      MinutesToDeletion = MinutesTillDelete
      myFiles = New Collection
      ' Trailing backslashes are trimmed first, so "C:\data\" and "C:\data" both give
      ' "C:\data\garbage.dat".
      _DataFile = RootFolder.TrimEnd("\") & "\garbage.dat"
      If My.Computer.FileSystem.FileExists(_DataFile) Then
         LoadFiles()
      End If

      myTimer = New System.Timers.Timer
      ' At 60000 ms, a file is deleted up to about a minute after it falls due.
      myTimer.Interval = 60000
      AddHandler myTimer.Elapsed, New Timers.ElapsedEventHandler(AddressOf HandleTimer)
      InLoop = False
      myTimer.Enabled = True
      LoadedMessageSent = False
   Catch ex As Exception
      LogError(ex.Message, "New()")
   End Try
End Sub

#End Region

#Region " Public Members "

#Region " File Count "
Public ReadOnly Property FileCount() As Long
   Get
      If Not myFiles Is Nothing Then
         Return myFiles.Count
      Else
         Return 0
      End If
   End Get
End Property
#End Region

#Region " Public Sub Dispose() "
Public Sub Dispose()
   SyncLock SyncRoot
   Try
      If Not myTimer Is Nothing Then
         myTimer.Enabled = False
         RemoveHandler myTimer.Elapsed, AddressOf HandleTimer
         myTimer.Dispose()
         myTimer = Nothing
      End If
      ' Every file is deleted regardless of age; a file whose deletion throws keeps its entry, so
      ' SaveFiles writes it out for the next instance to load, and only then is memory cleared.
      For Each FD As FileData In myFiles
         Try
            If My.Computer.FileSystem.FileExists(FD.Path) Then
               My.Computer.FileSystem.DeleteFile(FD.Path)
            End If
            myFiles.Remove(FD.Path.ToUpper)
         Catch Ex As Exception

         End Try
      Next
      SaveFiles()
      myFiles.Clear()
   Catch ex As Exception
      LogError(ex.Message, "Dispose()")
   End Try
   End SyncLock
End Sub
#End Region

#Region " Public Sub AddFile(ByVal strPath as String) "
Public Sub AddFile(ByVal strPath As String)
   SyncLock SyncRoot
   Try
      Dim myFD As FileData
      ' Keys are uppercased, so "C:\A.txt" and "c:\a.txt" are one entry; a known path is restarted
      ' instead, and a path not on disk is not tracked.
      If Not (myFiles.Contains(strPath.ToUpper)) Then
         If My.Computer.FileSystem.FileExists(strPath) Then
            myFD.DateTime = Now
            myFD.Path = strPath
            myFiles.Add(myFD, strPath.ToUpper)
            SaveFiles()
         End If
      Else
         ' PingFile takes SyncRoot again on the same thread, which SyncLock allows.
         PingFile(strPath)
      End If
      RaiseEvent StatusUpdate("File [" & strPath & "] added to GC.", StatusLevel.Debugging)
   Catch ex As Exception
      LogError(ex.Message, "AddFile()")
   End Try
   End SyncLock
End Sub

Public Sub AddFile(ByVal strPath As String, ByVal MinimumHours As Integer)
   SyncLock SyncRoot
   Try
      Dim myFD As FileData
      If Not (myFiles.Contains(strPath.ToUpper)) Then
         If My.Computer.FileSystem.FileExists(strPath) Then
            ' With MinimumHours = 2 and the default 90 minutes, the file falls due 3.5 hours after
            ' this call; a later PingFile resets the start to Now and drops the extra hours.
            myFD.DateTime = Now.AddHours(MinimumHours)
            myFD.Path = strPath
            myFiles.Add(myFD, strPath.ToUpper)
            SaveFiles()
         End If
      Else
         PingFile(strPath)
      End If
      RaiseEvent StatusUpdate("File [" & strPath & "] added to GC.", StatusLevel.Debugging)
   Catch ex As Exception
      LogError(ex.Message, "AddFile()")
   End Try
   End SyncLock
End Sub
#End Region

#Region " Public Sub PingFile(ByVal strPath As String) "
Public Sub PingFile(ByVal strPath As String)
   SyncLock SyncRoot
   ' Item throws for an unknown path and nothing here catches it, so the exception reaches the
   ' caller.
   Dim myFD As FileData = myFiles.Item(strPath.ToUpper)
   myFD.DateTime = Now
   ' FileData is a Structure, so myFD is a copy and must be re-added to be stored; the entry moves
   ' to the end of the collection.
   myFiles.Remove(strPath.ToUpper)
   myFiles.Add(myFD, strPath.ToUpper)
   SaveFiles()
   RaiseEvent StatusUpdate("PingFile [" & strPath & "] called.", StatusLevel.Debugging)
   End SyncLock
End Sub
#End Region

#End Region

#Region "File Maintenance"
Private Sub LoadFiles()
   If Not (My.Computer.FileSystem.FileExists(_DataFile)) Then Exit Sub
   Try
      intHandle = FreeFile()
      ' Records are read back with FileGet in the layout FilePut writes in SaveFiles; a duplicate
      ' path makes Add throw, leaving the records read before it loaded.
      FileOpen(intHandle, _DataFile, OpenMode.Binary, OpenAccess.Read, OpenShare.LockReadWrite)
      While Not (EOF(intHandle))
         Dim myData As New FileData
         FileGet(intHandle, myData)
         myFiles.Add(myData, myData.Path.ToUpper)
      End While
      FileClose(intHandle)
      RaiseEvent StatusUpdate("GarbageCollector loaded " & myFiles.Count.ToString & " loaded from [" & _DataFile & "].", StatusLevel.Info)
   Catch ex As Exception
      LogError(ex.Message, "LoadFiles()")
      Try
         FileClose(intHandle)
      Catch exx As Exception
         LogError(exx.Message, "LoadFiles().FileClose()")
      End Try
   End Try
End Sub

Private Sub SaveFiles()
   ' The list is written to a separate file that then replaces the old one, so a failed write
   ' keeps the old file, and an empty list leaves no data file.
   Dim strTempFile As String = _DataFile & ".tmp"
   If (myFiles Is Nothing) OrElse (myFiles.Count = 0) Then
      If (My.Computer.FileSystem.FileExists(_DataFile)) Then My.Computer.FileSystem.DeleteFile(_DataFile)
      Exit Sub
   End If
   Try
      If (My.Computer.FileSystem.FileExists(strTempFile)) Then My.Computer.FileSystem.DeleteFile(strTempFile)
      intHandle = FreeFile()
      FileOpen(intHandle, strTempFile, OpenMode.Binary, OpenAccess.Write, OpenShare.LockReadWrite)
      For Each FD As FileData In myFiles
         FilePut(intHandle, FD)

      Next
      FileClose(intHandle)
      My.Computer.FileSystem.MoveFile(strTempFile, _DataFile, True)
   Catch ex As Exception
      LogError(ex.Message, "SaveFiles()")
      Try
         FileClose(intHandle)
      Catch exx As Exception
         LogError(exx.Message, "SaveFiles().FileClose()")
      End Try
   End Try
End Sub
#End Region

#Region " File Monitor/Removal Methods "
''' <summary>
''' Elapsed is raised on a thread-pool thread, so the first tick, about a minute after construction,
''' reports the load.
''' </summary>
Private Sub HandleTimer(ByVal sender As Object, ByVal e As ElapsedEventArgs)
   If (LoadedMessageSent = False) Then
      RaiseEvent StatusUpdate("BelmeTec.GarbageCollector has been loaded.", StatusLevel.Info)
      LoadedMessageSent = True
   End If
   If InLoop = True Then Exit Sub
   If (myFiles Is Nothing) Then Exit Sub
   If (myFiles.Count = 0) Then Exit Sub
   Dim intRemoved As Integer = 0

   ' Disabling the timer stops further ticks while this pass runs; it is re-enabled at the end.
   sender.enabled = False
   SyncLock SyncRoot
   InLoop = True
   Try
      For Each FD As FileData In myFiles
         ' Added at 10:00 with MinutesToDeletion = 90, the entry is due on the first tick after
         ' 11:30.
         If (FD.DateTime.AddMinutes(MinutesToDeletion) < Now) Then
            Try
               Kill(FD.Path)
               RaiseEvent StatusUpdate("File [" & FD.Path & "] deleted.", StatusLevel.Info)
               myFiles.Remove(FD.Path.ToUpper)
               intRemoved += 1
            Catch exx As Exception
               ' Only a FileNotFoundException counts as a missing file.
               If TypeOf exx Is FileNotFoundException Then
                  myFiles.Remove(FD.Path.ToUpper)
                  RaiseEvent StatusUpdate("File [" & FD.Path & "] removed from GC because it was not found.", StatusLevel.Info)
                  intRemoved += 1
               Else
                  RaiseEvent StatusUpdate("File [" & FD.Path & "] cannot be removed: Desc=" & exx.Message & ". Will attempt again after 5 minutes.", StatusLevel.Info)
                  myFiles.Remove(FD.Path.ToUpper)
                  ' The start moves to Now + 5, so the next attempt comes MinutesToDeletion + 5
                  ' minutes later, 95 minutes with the default.
                  FD.DateTime = Now.AddMinutes(5)
                  myFiles.Add(FD, FD.Path.ToUpper)
                  ' The pass ends here; the failed entry now sits last, so the other entries are
                  ' tried first on the next tick.
                  Exit For
               End If
            End Try
         End If
         Threading.Thread.Sleep(10)
      Next
      ' A pass whose only change is a rescheduled entry does not save, so that new time stays in
      ' memory only until the next save.
      If intRemoved > 0 Then SaveFiles()
   Catch ex As Exception
      LogError(ex.Message, "HandleTimer()")
   End Try
   InLoop = False
   ' Dispose takes SyncRoot and clears myTimer, so a pass that finishes after Dispose does not
   ' restart the timer.
   If Not myTimer Is Nothing Then sender.enabled = True
   End SyncLock
End Sub
#End Region

#Region " Event Routine "
Private Sub LogError(ByVal EventMessage As String, ByVal EventSource As String)
   RaiseEvent StatusUpdate("Error occurred in BelmeTec.GarbageCollector. Description=" & EventMessage & vbCrLf & "Source: " & EventSource, StatusLevel.Error)
End Sub

Public Event StatusUpdate(ByVal Message As String, ByVal Level As StatusLevel)
''' <summary>
''' ErrorOnly is an alias with the same value as Error (0); Info is 1 and Debugging is 2.
''' </summary>
Public Enum StatusLevel
   [Error]
   ErrorOnly = [Error]
   Info
   Debugging
End Enum
#End Region

End Class
