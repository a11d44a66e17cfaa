' Keeps a database record of export runs through ADODB, in three tables: MM_History holds one row
' per run, MM_Docs holds one row per document exported in a run, and MM_Fields holds the earlier
' index values so a run can be undone. The constructor opens the connection, picks the Access or
' SQL Server dialect from the connection string, and makes sure the tables exist. A run starts
' with StartNewHistory or AppendToHistory, which set _HistoryId. SaveItem and StoreIndexChange
' then write rows tagged with that id and add to the totals, and CompleteHistory writes the totals
' and clears the run. LookupItem and LoadHistory answer "was this document exported" from
' in-memory caches before falling back to the database.
Option Explicit On

Imports System.Windows.Forms
Imports MigrationMaster
Imports MigrationMaster.Objects
Imports System.Runtime.InteropServices
Imports ADODB

Public Class clsHistory
    ''' <summary>
    ''' Dictionary keyed by upper-cased document id. It is filled by LoadHistory, which keeps the
    ''' newest export of each document, and by SaveItem each time it moves KeysCache into it.
    ''' </summary>
    Private Keys As Dictionary(Of String, ItemDetails)
    ''' <summary>
    ''' Items saved in this session that have not yet been moved into Keys. LookupItem scans it in
    ''' order with an exact, case-sensitive match on Id, and SaveItem empties it into Keys once it
    ''' holds more than 100 items.
    ''' </summary>
    Private KeysCache As List(Of ItemDetails)
    Private _Con As ADODB.Connection
    ''' <summary>
    ''' Set once by the constructor. It chooses the CREATE TABLE dialect and the date literal
    ''' delimiters: # for Access and single quotes otherwise.
    ''' </summary>
    Public IsAccess As Boolean
    ''' <summary>
    ''' Id of the run in progress, or -1 when none is active. StartNewHistory and AppendToHistory
    ''' set it, and CompleteHistory puts it back to -1. SaveItem and StoreIndexChange write it into
    ''' every row without checking it.
    ''' </summary>
    Private _HistoryId As Integer
    ''' <summary>
    ''' Running count of documents in the current run. It starts at the stored total when appending,
    ''' SaveItem raises it, and CompleteHistory writes it to the database.
    ''' </summary>
    Private _TotalDocs As Long
    Private _TotalPages As Long
    ''' <summary>
    ''' Earlier statistics text carried over by AppendToHistory with a dashed separator line.
    ''' CompleteHistory puts it in front of the new text. Both stats fields are empty after
    ''' StartNewHistory.
    ''' </summary>
    Private _SourceStats As String
    Private _DestStats As String
    '----------------------------------------------------'
    'Stores all data about one export item               '
    '----------------------------------------------------'
    Public Structure ItemDetails
        ''' <summary>
        ''' Id of the run that exported the item. DeleteHistory uses it to drop cached items of a
        ''' deleted run.
        ''' </summary>
        Dim HistoryID As Integer
        Dim Id As String
        ''' <summary>
        ''' Export time kept as text. SaveItem fills it with CStr(Now), and LookupItem and
        ''' LoadHistory fill it from the ExportDate column.
        ''' </summary>
        Dim LastExported As String
        Dim NumPages As Integer
        Dim NumIndexes As Integer
        Dim NumVersions As Integer
        Dim OtherData As String
    End Structure
    '-----------------------------------------------------'
    'Stores data about one export in the history         '
    '-----------------------------------------------------'
    Public Structure HistoryDetails
        Dim ID As Integer
        Dim Name As String
        Dim WhenRan As Date
        Dim SourceStats As String
        Dim DestStats As String
        Dim totalDocs As Long
        Dim TotalPages As Long
        ''' <summary>
        ''' True when the Completed column is not NULL. Only NULL versus non-NULL is tested, never
        ''' the value itself.
        ''' </summary>
        Dim Completed As Boolean
        Dim SourceModel As String
        Dim ExportModel As String
    End Structure
    '-----------------------------------------------------'
    'Returns the number of records currently loaded into '
    ' memory                                             '
    '-----------------------------------------------------'
    Public ReadOnly Property LoadedRecordCount() As Integer
        Get
            ' Counts only the dictionary. Items still waiting in KeysCache are not included, so
            ' the figure can lag behind up to 100 saves.
            If Keys Is Nothing Then Return 0
            Return Keys.Count
        End Get
    End Property
    '----------------------------------------------------------------'
    'Raised for each stored index change when a history is deleted  '
    ' with UndoIndexChanges, so the caller can restore the previous  '
    ' value.                                                         '
    '----------------------------------------------------------------'
    Public Event UndoIndexChange(DocUniqueID As String, FieldId As Integer, FieldName As String, FieldValue As String, ByRef Cancel As Boolean)
    '--------------------------------------------------------'
    'Instantiates the object and connects to the assigned db'
    ' Also takes care of consturcting the necessary tables  '
    '--------------------------------------------------------'
    Public Sub New(AdoConString As String)
        ' The connection is opened before anything else, so a bad connection string throws here,
        ' before any table check.
        _Con = New Connection
        _Con.ConnectionString = AdoConString
        _Con.Open()
        ' Only this upper-cased local copy is used for provider detection. The connection has
        ' already been opened with the original text.
        AdoConString = AdoConString.ToUpper
        ' The "> 0" test needs the provider name to appear after the first character. The usual
        ' "Provider=" prefix satisfies this: "PROVIDER=MICROSOFT.ACE.OLEDB" matches at index 9.
        If AdoConString.IndexOf("MICROSOFT.ACE.OLEDB") > 0 Then
            IsAccess = True
        ElseIf AdoConString.IndexOf("MICROSOFT ACCESS DRIVER") > 0 Then
            IsAccess = True
        ElseIf AdoConString.IndexOf("MICROSOFT.JET.OLEDB") > 0 Then
            IsAccess = True
        Else
            IsAccess = False
        End If
        ' The constructor either returns with all three tables present or throws. When the user
        ' refuses creation, or creation fails, the connection is closed first so nothing is left
        ' open.
        If CheckDb() = False Then
            If MsgBox("The necessary history tables do not exist. Would you like to create them now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Try
                    CreateTables()
                Catch ex As Exception
                    Dispose()
                    Throw New Exception("Failed to create history database tables. Error: " & ex.Message)
                End Try
            Else
                Dispose()
                Throw New Exception("Failed to connect to history database.")
            End If
        End If
        ' No run is active until StartNewHistory or AppendToHistory is called.
        _HistoryId = -1
        _TotalPages = 0
        _TotalDocs = 0
    End Sub
    '--------------------------------------------------------'
    'Disposes the object                                     '
    '--------------------------------------------------------'
    Public Sub Dispose()
        ' Calling this more than once is harmless, because the field is set to Nothing after
        ' closing. State 0 is the ADO closed state, so an already closed connection is not closed
        ' again.
        If _Con Is Nothing = False Then
            If _Con.State <> 0 Then _Con.Close()
            _Con = Nothing
        End If
    End Sub
    '--------------------------------------------------------'
    'Creates the neccessary tables                           '
    '--------------------------------------------------------'
    Private Sub CreateTables()
        Dim SQL As String
        ' Access uses COUNTER for the auto-numbered key and the SQL Server branch uses
        ' IDENTITY(1,1). Both produce the ExportID and RecordID values that later queries match
        ' on.
        If IsAccess = True Then
            SQL = "CREATE TABLE [MM_History] ([ExportID] COUNTER CONSTRAINT PrimaryKey PRIMARY KEY ,"
            SQL &= "[Name] char (50) NOT NULL ,[WhenRan] datetime NOT NULL ,"
            SQL &= "[SourceStats] text NULL ,[DestStats] text NULL ,[TotalDocs] numeric NULL ,"
            SQL &= "[TotalPages] numeric NULL ,[Completed] datetime NULL ,[SourceModel] char (50) NULL ,"
            SQL &= "[ExportModel] char (50) NULL );"
        Else
            SQL = "CREATE TABLE [MM_History] ("
            SQL &= "[ExportID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,"
            SQL &= "[Name] [char] (50) COLLATE SQL_Latin1_General_CP1_CI_AS NOT NULL ,"
            SQL &= "[WhenRan] [datetime] NOT NULL ,"
            SQL &= "[SourceStats] [text] COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,"
            SQL &= "[DestStats] [text] COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,"
            SQL &= "[TotalDocs] [numeric](18, 0) NULL ,"
            SQL &= "[TotalPages] [numeric](18, 0) NULL ,"
            SQL &= "[Completed] [datetime] NULL ,"
            SQL &= "[SourceModel] [nvarchar] (50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,"
            SQL &= "[ExportModel] [nvarchar] (50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL "
            SQL &= ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"
        End If
        ' Each table is created in its own Try block, and an "already exists" error is ignored. So
        ' when CheckDb found only some of the tables, for example MM_History alone, this call
        ' still creates the other two instead of stopping at the first.
        Try
            _Con.Execute(SQL)
        Catch ex As Exception
            If ex.Message.Contains("already exists") = False Then
                LogEvent("Error creating history table 'MM_History'. Error: " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
                Throw New Exception("Error creating history table 'MM_History'. Error: " & ex.Message & vbCrLf, ex)
            End If
        End Try
        If IsAccess = True Then
            SQL = "CREATE TABLE [MM_Fields] ("
            SQL &= "[RecordID] COUNTER CONSTRAINT PrimaryKey PRIMARY KEY,"
            ' HistoryID ties each stored field value to the MM_History row whose ExportID it
            ' equals. DeleteHistory reads and deletes the rows by this column.
            SQL &= "[HistoryID] numeric NOT NULL ,"
            SQL &= "[DocUniqueID] char (50) NOT NULL ,"
            SQL &= "[FieldId] numeric NOT NULL ,"
            SQL &= "[FieldName] char (128) NOT NULL ,"
            ' PrevValue holds the value handed to StoreIndexChange. DeleteHistory passes it back
            ' through UndoIndexChange.
            SQL &= "[PrevValue] text NULL "
            SQL &= ");"
        Else
            SQL = "CREATE TABLE [MM_Fields] ("
            SQL &= "[RecordID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL,"
            SQL &= "[HistoryID] numeric NOT NULL ,"
            SQL &= "[DocUniqueID] char (50) COLLATE SQL_Latin1_General_CP1_CI_AS NOT NULL ,"
            SQL &= "[FieldId] [numeric](18, 0) NOT NULL ,"
            SQL &= "[FieldName] [char] (128) COLLATE SQL_Latin1_General_CP1_CI_AS NOT NULL ,"
            SQL &= "[PrevValue] [text] COLLATE SQL_Latin1_General_CP1_CI_AS NULL "
            SQL &= ") ON [PRIMARY] "
        End If
        Try
            _Con.Execute(SQL)
        Catch ex As Exception
            If ex.Message.Contains("already exists") = False Then
                LogEvent("Error creating history table 'MM_Fields'. Error: " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
                Throw New Exception("Error creating history table 'MM_Fields'. Error: " & ex.Message & vbCrLf, ex)
            End If
        End Try
        If IsAccess = True Then
            SQL = "CREATE TABLE [MM_Docs] ("
            SQL &= "[RecordID] COUNTER CONSTRAINT PrimaryKey PRIMARY KEY ,"
            ' One row is written per SaveItem call, so a document exported in several runs has
            ' several rows. LookupItem and LoadHistory choose the newest of them.
            SQL &= "[HistoryID] numeric NOT NULL ,"
            SQL &= "[DocUniqueId] char (50) NOT NULL ,"
            SQL &= "[NumIndexes] numeric NULL ,"
            SQL &= "[NumPages] numeric NULL ,"
            SQL &= "[NumVersion] numeric NULL ,"
            SQL &= "[ExportDate] datetime NULL "
            SQL &= ");"
        Else
            SQL = "CREATE TABLE [MM_Docs] ("
            SQL &= "[RecordID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,"
            SQL &= "[HistoryID] [numeric](18, 0) NOT NULL ,"
            SQL &= "[DocUniqueId] [char] (50) COLLATE SQL_Latin1_General_CP1_CI_AS NOT NULL ,"
            SQL &= "[NumIndexes] [numeric](18, 0) NULL ,"
            SQL &= "[NumPages] [numeric](18, 0) NULL ,"
            SQL &= "[NumVersion] [numeric](18, 0) NULL ,"
            SQL &= "[ExportDate] [datetime] NULL "
            SQL &= ") ON [PRIMARY]"
        End If
        Try
            _Con.Execute(SQL)
        Catch ex As Exception
            If ex.Message.Contains("already exists") = False Then
                LogEvent("Error creating history table 'MM_Docs'. Error: " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
                Throw New Exception("Error creating history table 'MM_Docs'. Error: " & ex.Message & vbCrLf, ex)
            End If
        Finally
            SQL = Nothing
        End Try

    End Sub
    '--------------------------------------------------------------------'
    'Make sure that all tables exist in the database                     '
    '--------------------------------------------------------------------'
    Private Function CheckDb() As Boolean
        ' The three table names are counted case-insensitively. The database passes only when the
        ' count is exactly 3.
        Dim ExpectedTableCount As Integer = 3
        Dim HasTableCount As Integer = 0
        Dim tbls As Recordset
        Try
            ' The two Missing arguments ask the provider for every table with no restriction. An
            ' empty result is treated as a database without the history tables.
            tbls = _Con.OpenSchema(SchemaEnum.adSchemaTables, Type.Missing, Type.Missing)
            If tbls.EOF = True Then
                tbls.Close()
                Return False
            End If
            Do Until tbls.EOF = True
                Dim TName As String = tbls.Fields("TABLE_NAME").Value.ToString.ToUpper
                ' Tables of any other name are ignored, so the history tables can share a database
                ' with other data.
                If TName = "MM_DOCS" OrElse TName = "MM_FIELDS" OrElse TName = "MM_HISTORY" Then HasTableCount += 1
                tbls.MoveNext()
            Loop
            tbls.Close()
            If HasTableCount <> ExpectedTableCount Then Return False
            Return True
        Catch ex As Exception
            ' After logging, the function falls through and returns its default value, False. The
            ' constructor then offers to create the tables.
            LogEvent("Failed to check history database. Error: " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
        End Try
    End Function
    '---------------------------------------------------------'
    'Find in the index if the item has been exported already '
    '---------------------------------------------------------'
    Public Function LookupItem(ItemKey As String) As ItemDetails
        ' The lookup runs from newest to oldest source: items saved this session, then the Keys
        ' dictionary, then the database. A document saved in this run is found without a query.
        If KeysCache Is Nothing = False Then
            For Each item In KeysCache
                If item.Id = ItemKey Then Return item
            Next
        End If
        ' Keys is indexed by upper-cased ids, so the key is upper-cased here. The KeysCache scan
        ' above compares the key exactly as given.
        If Keys Is Nothing = False AndAlso Keys.ContainsKey(ItemKey.ToUpper) = True Then
            Return Keys(ItemKey.ToUpper)
        End If
        ' Returned when nothing is found: a default structure with Id Nothing and HistoryID 0.
        ' Callers can tell a miss by Id.
        Dim NotFound As ItemDetails
        ' Sorting by HistoryID descending puts the row from the newest run first, and only that
        ' first row is read. A row found here is not added to either cache.
        Dim rs As Recordset = _Con.Execute("select * from mm_docs where DocUniqueID='" & ItemKey.ToUpper.Replace("'", "''") & "' order by HistoryID DESC")
        If rs.EOF = True Then
            rs.Close()
            rs = Nothing
            Return NotFound
        Else
            Dim Found As New ItemDetails
            ' The char(50) column comes back padded with spaces, so TrimEnd restores the plain id.
            Found.Id = rs.Fields("DocUniqueID").Value.ToString.TrimEnd.ToUpper
            Found.HistoryID = CInt(rs.Fields("HistoryID").Value)
            Found.LastExported = CStr(rs.Fields("ExportDate").Value)
            Found.NumIndexes = CInt(rs.Fields("NumIndexes").Value)
            Found.NumPages = CInt(rs.Fields("NumPages").Value)
            Found.NumVersions = CInt(rs.Fields("NumVersion").Value)
            rs.Close()
            rs = Nothing
            Return Found
        End If
    End Function
    '----------------------------------------------------------------'
    'Load an existing history of a specified name and append to it '
    '----------------------------------------------------------------'
    Public Function AppendToHistory(Name As String) As Boolean
        Try
            ' The exact match and the LIKE match both use the given name. A name holding % or _
            ' can therefore pick up other runs, and only the first row returned is used.
            Dim SQL As String = "select * from mm_history where (Name='" & Name.Replace("'", "''") & "') or ("
            SQL &= "Name like '" & Name.Replace("'", "''") & "')"
            Dim rs As Recordset = _Con.Execute(SQL)
            SQL = Nothing
            If rs.EOF = False Then
                ' Loading the run's id and its stored totals lets SaveItem continue counting from
                ' them, so CompleteHistory later writes the combined figures.
                _HistoryId = CInt(rs.Fields("ExportID").Value)
                If IsDBNull(rs.Fields("TotalDocs").Value) = True Then
                    _TotalDocs = 0
                Else
                    _TotalDocs = CLng(rs.Fields("TotalDocs").Value)
                End If
                If IsDBNull(rs.Fields("TotalPages").Value) = True Then
                    _TotalPages = 0
                Else
                    _TotalPages = CLng(rs.Fields("totalpages").Value)
                End If
                If IsDBNull(rs.Fields("DestStats").Value) = False Then
                    ' The old statistics text is kept with a dashed separator line.
                    ' CompleteHistory adds the new statistics beneath it, so one row builds up a
                    ' log of every run appended to it.
                    _DestStats = rs.Fields("DestStats").Value & vbCrLf & "---------------------------------------" & vbCrLf
                Else
                    _DestStats = ""
                End If
                If IsDBNull(rs.Fields("SourceStats").Value) = False Then
                    _SourceStats = rs.Fields("SourceStats").Value & vbCrLf & "---------------------------------------" & vbCrLf
                Else
                    _SourceStats = ""
                End If
            Else
                ' When no run of that name exists, the result is False and no run is active. The
                ' stats and totals fields keep their earlier values.
                _HistoryId = -1
            End If
            rs.Close()
            ' Success is judged only by the loaded id being positive. Auto-numbered ids start at
            ' 1, so 0 and -1 both mean failure.
            If _HistoryId > 0 Then Return True
            Return False
        Catch ex As Exception
            LogEvent("Failed to append to history. Error: " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
            Return False
        End Try
    End Function
    '----------------------------------------------------------------'
    'Creates a new export history of a record                       '
    '----------------------------------------------------------------'
    Public Sub StartNewHistory(ByVal Name As String, ByVal SourceModel As String, ByVal ExportModel As String)
        ' One timestamp is used for both the insert and the select that follows. The select finds
        ' the new row by matching this exact value.
        Dim t As DateTime = Now
        Dim SQL As String = "insert into MM_History(Name,WhenRan,SourceModel,ExportModel,Completed) Values('"
        Try
            SQL &= Name.Replace("'", "''") & "',"
            If IsAccess = True Then
                ' The invariant format writes month/day/year with a 12-hour clock and AM/PM,
                ' whatever the machine culture. Access needs the # delimiters, and SQL Server
                ' takes the same text as a quoted string.
                SQL &= "#" & t.ToString("MM/dd/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "#"
            Else
                SQL &= "'" & t.ToString("MM/dd/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "'"
            End If
            SQL &= ",'" & SourceModel.Replace("'", "''") & "','"
            SQL &= ExportModel.Replace("'", "''")
            ' Completed stays NULL until CompleteHistory sets it.
            SQL &= "',Null)"
            _Con.Execute(SQL)
            ' The insert does not return the generated ExportID, so the new row is read back by
            ' its time and name. The time is stored to the second, so two runs with the same name
            ' in the same second would match together, and the first row is taken.
            SQL = "select * from mm_history where whenran="
            If IsAccess = True Then
                SQL &= "#" & t.ToString("MM/dd/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "#"
            Else
                SQL &= "'" & t.ToString("MM/dd/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "'"
            End If
            SQL &= " and Name='" & Name.Replace("'", "''") & "'"
            Dim rs As Recordset = _Con.Execute(SQL)
            ' If no row comes back, reading the field throws. That error is then logged and
            ' rethrown like an insert failure.
            _HistoryId = CInt(rs.Fields("ExportID").Value)
            rs.Close()
        Catch ex As Exception
            ' The run is told, so no document is stored under a history that doesn't exist.
            LogEvent("Failed to create history. Error: " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
            Throw
        Finally
            ' These resets run in the Finally block, so a new run starts with empty stats and zero
            ' totals even when creation failed.
            _SourceStats = ""
            _DestStats = ""
            _TotalDocs = 0
            _TotalPages = 0
            SQL = Nothing
        End Try
    End Sub
    '--------------------------------------------------------------------'
    'Basically converts a history to a completed history                 '
    '--------------------------------------------------------------------'
    Public Sub CompleteHistory(ByVal SourceStats As String, ByVal DestStats As String)
        Dim SQL As String = "update mm_history set "
        Try
            ' Each text is built from the carried-over stats, a line break and the new stats, with
            ' quotes doubled in every part. Setting Completed to 1 only makes the column non-NULL,
            ' and that is all GetHistoryItems tests.
            SQL &= "Completed=1, SourceStats='" & _SourceStats.Replace("'", "''") & vbCrLf & SourceStats.Replace("'", "''") & "', DestStats='" & _DestStats.Replace("'", "''") & vbCrLf & DestStats.Replace("'", "''") & "',"
            ' The totals in memory already hold the earlier ones AppendToHistory loaded.
            SQL &= "TotalDocs=" & _TotalDocs.ToString
            SQL &= ",TotalPages=" & _TotalPages.ToString
            ' The update targets _HistoryId. When no run is active it is -1, so the update changes
            ' no row.
            SQL &= " where ExportId=" & _HistoryId.ToString
            _Con.Execute(SQL)
        Catch ex As Exception
            LogEvent("Failed to complete history. Error: " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
        Finally
            SQL = Nothing
            ' The run is closed even if the update failed. Later SaveItem calls then write under
            ' -1 until a new run is started. The stats fields are not cleared here, because both
            ' run starters set them.
            _HistoryId = -1
            _TotalDocs = 0
            _TotalPages = 0
        End Try
    End Sub
    '--------------------------------------------------------------------'
    'Removes a history item and if wanted will undo all index changes   '
    ' made by this export                                               '
    '--------------------------------------------------------------------'
    Public Sub DeleteHistory(ByVal HistoryId As Integer, ByVal UndoIndexChanges As Boolean, Optional ByVal _ProgressBar As ProgressBar = Nothing)
        Dim x As Integer = 0
        Try
            If UndoIndexChanges = True Then
                If _ProgressBar Is Nothing = False Then
                    ' The maximum is the row count plus one, so the value, which rises by one per
                    ' row, stays within range. For example, 5 rows give a maximum of 6 and a last
                    ' value of 5.
                    _ProgressBar.Value = 0
                    Dim SQLmax As String = "select count(*) from mm_fields where historyid=" & HistoryId.ToString
                    Dim rsmax As Recordset = _Con.Execute(SQLmax)
                    If rsmax.EOF = False Then
                        If IsDBNull(rsmax.Fields(0).Value) = False AndAlso IsNumeric(rsmax.Fields(0).Value) = True Then
                            _ProgressBar.Maximum = CInt(rsmax.Fields(0).Value + 1)
                        Else
                            _ProgressBar.Maximum = 1
                            _ProgressBar.Value = 0
                            ' Only the local reference is cleared. This turns off progress updates
                            ' for the rest of the call when the count cannot be read.
                            _ProgressBar = Nothing
                        End If
                    End If
                End If
                Dim SQL As String = "select * from mm_fields where historyid=" & HistoryId.ToString
                Dim rs As Recordset = _Con.Execute(SQL)
                Dim Cancel As Boolean = False
                If rs.EOF = False Then
                    Do Until rs.EOF = True
                        ' The handler receives each stored earlier value and restores it. NULL
                        ' columns arrive as empty strings, because DBNull.ToString returns an
                        ' empty string.
                        RaiseEvent UndoIndexChange(rs.Fields("DocUniqueID").Value.ToString.TrimEnd, CInt(rs.Fields("FieldID").Value), rs.Fields("FieldName").Value.ToString.TrimEnd, rs.Fields("PrevValue").Value.ToString, Cancel)
                        ' A handler that sets Cancel stops the whole delete at once. No rows are
                        ' removed and the caches stay as they were, so the undo can be run again
                        ' later.
                        If Cancel = True Then
                            rs.Close()
                            Exit Sub
                        End If
                        If _ProgressBar Is Nothing = False Then
                            x += 1
                            _ProgressBar.Value = x
                            ' DoEvents lets the form repaint the bar during a long undo. The
                            ' handler's work runs on the UI thread.
                            Application.DoEvents()
                        End If
                        rs.MoveNext()
                    Loop
                End If
                rs.Close()
            End If
            ' Rows are deleted children first, field values and documents before the run row. This
            ' leaves no MM_Fields or MM_Docs rows pointing at a missing run.
            _Con.Execute("delete from mm_fields where historyid=" & HistoryId.ToString)
            _Con.Execute("delete from mm_docs where historyid=" & HistoryId.ToString)
            _Con.Execute("delete from mm_history where exportid=" & HistoryId.ToString)
            ' A collection cannot be changed while it is being enumerated. So each pass removes at
            ' most one matching item and leaves the For loop, and passes repeat until one finds no
            ' match.
            Dim Del As Boolean = KeysCache Is Nothing = False
            Do Until Del = False
                Del = False
                For Each item In KeysCache
                    If item.HistoryID = HistoryId Then
                        Del = True
                        KeysCache.Remove(item)
                        Exit For
                    End If
                Next
            Loop
            Del = Keys Is Nothing = False
            Do Until Del = False
                Del = False
                For Each item In Keys.Values
                    If item.HistoryID = HistoryId Then
                        Del = True
                        ' item.Id is also the dictionary key, because both are stored upper-cased.
                        Keys.Remove(item.Id)
                        Exit For
                    End If
                Next
            Loop
        Catch ex As Exception
            LogEvent("Failed to delete history. Error: " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
        End Try
    End Sub
    '--------------------------------------------------------------------'
    'Returns a list of available histories                               '
    '--------------------------------------------------------------------'
    Public Function GetHistoryItems() As HistoryDetails()
        Dim rs As Recordset
        Dim x As Integer = 0
        Try
            rs = _Con.Execute("select count(*) from MM_History")
            ' A VB array bound is the last index, not the length. A count of 3 gives 4 elements,
            ' indexes 0 to 3. The loop fills 0 to 2, and the last element keeps default values (ID
            ' 0, Name Nothing).
            Dim ReturnData() As HistoryDetails = New HistoryDetails(CInt(rs.Fields(0).Value)) {}
            rs.Close()
            rs = _Con.Execute("select * from mm_history")
            ' If rows were added between the count and this select, x passes the array bound. The
            ' exception is caught and the method returns Nothing.
            Do Until rs.EOF = True
                With ReturnData(x)
                    .ID = CInt(rs.Fields("ExportID").Value)
                    If IsDBNull(rs.Fields("Completed").Value) = False Then
                        .Completed = True
                    Else
                        .Completed = False
                    End If
                    ' Text columns are trimmed, because char columns come back padded. NULLs
                    ' become empty strings through DBNull.ToString.
                    .ExportModel = rs.Fields("ExportModel").Value.ToString.TrimEnd
                    .DestStats = rs.Fields("DestStats").Value.ToString.TrimEnd
                    .SourceModel = rs.Fields("SourceModel").Value.ToString.TrimEnd
                    .SourceStats = rs.Fields("SourceStats").Value.ToString.TrimEnd
                    .Name = rs.Fields("Name").Value.ToString.TrimEnd
                    If IsDBNull(rs.Fields("TotalDocs").Value) = False Then
                        .totalDocs = CLng(rs.Fields("TotalDocs").Value)
                    Else
                        .totalDocs = 0
                    End If
                    If IsDBNull(rs.Fields("TotalPages").Value) = False Then
                        .TotalPages = CLng(rs.Fields("TotalPages").Value)
                    Else
                        .TotalPages = 0
                    End If
                    .WhenRan = CDate(rs.Fields("WhenRan").Value)
                End With
                rs.MoveNext()
                x += 1
            Loop
            Return ReturnData
        Catch ex As Exception
            LogEvent("Failed to get history item. Error: " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
            Return Nothing
        Finally
            ' The recordset is closed in all cases, including after an error partway through
            ' reading.
            If rs Is Nothing = False Then
                rs.Close()
            End If
            rs = Nothing
        End Try
    End Function
    '-------------------------------------------------------------------'
    'If Undo Index Changes is marked as true, this is called to store  '
    ' the undo index change data                                       '
    '-------------------------------------------------------------------'
    Public Sub StoreIndexChange(ByVal ItemUniqueID As String, ByVal IndexData As FieldFormat)
        ' Every row is tagged with _HistoryId, so this must be called while a run is active. The
        ' value passed in is stored as PrevValue for DeleteHistory to restore.
        Dim SQL As String = "insert into MM_Fields(HistoryID,DocUniqueID,FieldID,FieldName,PrevValue) Values("
        Try
            LogEvent("DEBUG: Storing index change.", LogLevel.Debugging)
            LogEvent("DEBUG: " & vbTab & "FieldID: " & IndexData.FieldID, LogLevel.Debugging)
            LogEvent("DEBUG: " & vbTab & "Field Name: " & IndexData.Name, LogLevel.Debugging)
            LogEvent("DEBUG: " & vbTab & "Value: " & IndexData.Value, LogLevel.Debugging)
            LogEvent("DEBUG: " & vbTab & "ItemID: " & ItemUniqueID, LogLevel.Debugging)
            SQL &= _HistoryId.ToString & ",'" & ItemUniqueID.Replace("'", "''") & "',"
            SQL &= IndexData.FieldID.ToString
            ' A missing name or value is written as an empty string, so the NOT NULL FieldName
            ' column still accepts the row.
            If IndexData.Name Is Nothing = False Then
                SQL &= ",'" & IndexData.Name.ToString.Replace("'", "''") & "','"
            Else
                SQL &= ",'','"
            End If
            If IndexData.Value Is Nothing = False Then
                SQL &= IndexData.Value.ToString.Replace("'", "''") & "')"
            Else
                SQL &= "')"
            End If
            _Con.Execute(SQL)
        Catch ex As Exception
            ' Failures are only logged, so the export carries on. That field change then cannot be
            ' undone through DeleteHistory.
            LogEvent("Failed to store index change in history. Error: " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
        Finally
            SQL = Nothing
        End Try
    End Sub
    '-------------------------------------------------------------------'
    'Adds a document to the current history in progress                '
    '-------------------------------------------------------------------'
    Public Sub SaveItem(ByVal ItemData As ItemDetails)
        Dim SQL As String
        Try
            ' The id is upper-cased before caching, so the Keys dictionary and the database hold
            ' the same form that LookupItem searches with.
            ItemData.Id = ItemData.Id.ToUpper
            ' The cached item belongs to the history in progress, so DeleteHistory can drop it.
            ItemData.HistoryID = _HistoryId
            ' The date is kept in the current culture's format; the SQL date literal is written
            ' month first, whatever the culture, as in StartNewHistory.
            ItemData.LastExported = CStr(Now)
            SQL = "insert into mm_docs (HistoryID,DocUniqueID,ExportDate,NumIndexes,NumPages,NumVersion) Values("
            SQL &= _HistoryId.ToString & ",'"
            SQL &= ItemData.Id.ToUpper.TrimEnd.Replace("'", "''") & "',"
            If IsAccess = True Then
                ' The text from CStr(Now) is parsed back with the current culture and then
                ' rewritten in the invariant month-first form.
                SQL &= "#" & CDate(ItemData.LastExported).ToString("MM/dd/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "#,"
            Else
                SQL &= "'" & CDate(ItemData.LastExported).ToString("MM/dd/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "',"
            End If
            SQL &= ItemData.NumIndexes.ToString & ","
            SQL &= ItemData.NumPages.ToString & ","
            SQL &= ItemData.NumVersions.ToString & ")"
            Try
                ' A failed insert is only logged. The item is still cached and counted, so
                ' LookupItem reports it as exported for the rest of the session.
                _Con.Execute(SQL)
            Catch ex As Exception
                LogEvent("Error storing document history. Error: " & ex.Message, LogLevel.Standard)
            End Try
            If KeysCache Is Nothing Then KeysCache = New List(Of ItemDetails)
            KeysCache.Add(ItemData)
            ' Once the list reaches 101 items it is moved into Keys, so later lookups hit the
            ' dictionary instead of a growing list. Assigning by key lets a later save of the same
            ' document replace the earlier entry.
            If KeysCache.Count > 100 Then
                If Keys Is Nothing Then Keys = New Dictionary(Of String, ItemDetails)
                For Each item In KeysCache
                    Keys(item.Id) = item
                Next
                KeysCache.Clear()
                GC.WaitForPendingFinalizers()
                GC.Collect()
            End If
            ' Totals stay in memory until CompleteHistory writes them to the history row.
            _TotalDocs += 1
            _TotalPages += ItemData.NumPages
        Catch ex As Exception
            LogEvent("Failed to append to history. Error: " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
        Finally
            SQL = Nothing
        End Try
    End Sub
    '--------------------------------------------------------------------'
    'Loads the history index cache                                      '
    '--------------------------------------------------------------------'
    Public Sub LoadHistory()
        Try
            ' Newest rows come first (RecordID descending). The ContainsKey test below then keeps
            ' only the latest export of each document and skips the older rows.
            Dim SQL As String = "SELECT DocUniqueID,[HistoryId],[ExportDate],[NumIndexes],[NumPages],[NumVersion] from MM_Docs order by RecordID DESC"
            Dim rs As Recordset = _Con.Execute(SQL)
            ' The dictionary is replaced as a whole. KeysCache is left as it is, so items saved
            ' this session are still found first by LookupItem.
            Keys = New Dictionary(Of String, ItemDetails)
            Do Until rs.EOF = True
                Dim DocId As String = rs.Fields("DocUniqueID").Value.ToString.TrimEnd.ToUpper
                If Keys.ContainsKey(DocId) = False Then
                    Dim d As New ItemDetails
                    d.HistoryID = CInt(rs.Fields("HistoryId").Value)
                    d.Id = DocId
                    d.LastExported = CStr(rs.Fields("ExportDate").Value)
                    d.NumIndexes = CInt(rs.Fields("NumIndexes").Value)
                    d.NumPages = CInt(rs.Fields("NumPages").Value)
                    d.NumVersions = CInt(rs.Fields("NumVersion").Value)
                    Keys.Add(DocId, d)
                End If
                rs.MoveNext()
                ' The status display is refreshed when the count is 1, 201, 401 and so on. The
                ' test runs after every row, so duplicate rows at such a count refresh it again.
                If Keys.Count Mod 200 = 1 Then
                    MasterForm.ExportStatus1.HistoryRecordCount = Keys.Count
                    MasterForm.ExportStatus1.Refresh()
                    Application.DoEvents()
                End If
            Loop
            rs.Close()
            rs = Nothing
            SQL = Nothing
        Catch ex As Exception
            ' On failure the rows read so far stay in Keys, so lookups fall back to the database
            ' for the rest.
            LogEvent("Failed to load history. Error: " & ex.Message & vbCrLf & ex.StackTrace, LogLevel.Standard)
        End Try
    End Sub
End Class
