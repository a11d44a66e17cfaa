' Keeps a history of migration runs and of each exported document in three tables, MM_History,
' MM_Docs and MM_Fields, over one ADO connection, writing either Access or SQL Server syntax as
' the connection string suggests. The constructor opens the connection and offers to create any
' missing tables. A run begins with StartNewHistory or resumes with AppendToHistory; both set
' _HistoryId and the running totals. SaveItem and StoreIndexChange then write rows tagged with
' that id, SaveItem also adding to the totals, until CompleteHistory writes the totals and stats
' and sets the id back to -1. DeleteHistory removes a run and can first replay the stored previous
' field values through UndoIndexChange.
Imports MigrationMaster

Public Class clsHistory
    ''' <summary>
    ''' One document's export record as kept in MM_Docs and in the Keys cache; Id is held
    ''' upper-cased so lookups ignore case.
    ''' </summary>
    Public Structure ItemDetails
        Dim HistoryID As Integer
        Dim Id As String
        Dim LastExported As String
        Dim NumPages As Integer
        Dim NumIndexes As Integer
        Dim NumVersions As Integer
        Dim OtherData As String
    End Structure

    ''' <summary>
    ''' One MM_History row as returned by GetHistoryItems; Completed is True whenever the stored
    ''' Completed column is not null.
    ''' </summary>
    Public Structure HistoryDetails
        Dim ID As Integer
        Dim Name As String
        Dim WhenRan As Date
        Dim SourceStats As String
        Dim DestStats As String
        Dim totalDocs As Long
        Dim TotalPages As Long
        Dim Completed As Boolean
        Dim SourceModel As String
        Dim ExportModel As String
    End Structure

    ''' <summary>
    ''' Cache of document records keyed by upper-cased id, created on the first SaveItem and checked
    ''' by LookupItem before the database.
    ''' </summary>
    Private Keys As Dictionary(Of String, ItemDetails)
    Private _Con As ADODB.Connection
    'True means Access database, false means MSSQL
    Public IsAccess As Boolean
    ''' <summary>
    ''' Id of the current run's MM_History row, or -1 when no run is open; SaveItem,
    ''' StoreIndexChange and CompleteHistory all use it as the row's HistoryID.
    ''' </summary>
    Private _HistoryId As Integer
    ''' <summary>
    ''' Running totals for the current run, added to by SaveItem and written by CompleteHistory.
    ''' </summary>
    Private _TotalDocs As Long
    Private _TotalPages As Long
    ''' <summary>
    ''' Stats text from an appended run, ending in a dashed separator line, which CompleteHistory
    ''' puts before the new stats.
    ''' </summary>
    Private _SourceStats As String
    Private _DestStats As String

    Public Event LogEvent(ByVal EventDesc As String)
    ''' <summary>
    ''' Raised once per stored field change during DeleteHistory; a handler sets Cancel to True to
    ''' stop the undo, and then nothing is deleted.
    ''' </summary>
    Public Event UndoIndexChange(ByVal DocUniqueID As String, ByVal FieldId As Integer, ByVal FieldName As String, ByVal FieldValue As String, ByRef Cancel As Boolean)

    ''' <summary>
    ''' Opens the connection before anything else, so a bad connection string throws straight out of
    ''' the constructor.
    ''' </summary>
    Public Sub New(ByVal AdoConString As String)
        _Con = New ADODB.Connection
        _Con.ConnectionString = AdoConString
        _Con.Open()

        ' Access is detected by looking for the Jet, ACE or Access ODBC driver names in the
        ' upper-cased string; any other string is treated as SQL Server.
        AdoConString = AdoConString.ToUpper

        If AdoConString.IndexOf("MICROSOFT.ACE.OLEDB") > 0 Then
            IsAccess = True
        ElseIf AdoConString.IndexOf("MICROSOFT ACCESS DRIVER") > 0 Then
            IsAccess = True
        ElseIf AdoConString.IndexOf("MICROSOFT.JET.OLEDB") > 0 Then
            IsAccess = True
        Else
            IsAccess = False
        End If

        ' Tables are only created with the user's consent; if the user refuses or creation fails,
        ' the connection is closed before the exception is thrown.
        If Not CheckDb() Then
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

        _HistoryId = -1
        _TotalPages = 0
        _TotalDocs = 0
    End Sub

    ''' <summary>
    ''' The state check skips Close on a connection that is already closed (state 0), and clearing
    ''' _Con makes a second call do nothing.
    ''' </summary>
    Public Sub Dispose()
        If Not _Con Is Nothing Then
            If _Con.State <> 0 Then
                _Con.Close()
            End If
            _Con = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Creates each table on its own, ignoring "already exists" errors, so a database holding only
    ''' some of the three tables can be completed. Access uses COUNTER keys and plain types; SQL
    ''' Server uses IDENTITY columns and an explicit collation.
    ''' </summary>
    Private Sub CreateTables()
        Dim SQL As String


        'Create the history table
        If IsAccess Then
            SQL = "CREATE TABLE [MM_History] ([ExportID] COUNTER CONSTRAINT PrimaryKey PRIMARY KEY ,"
            SQL = SQL & "[Name] char (50) NOT NULL ,[WhenRan] datetime NOT NULL ,"
            SQL = SQL & "[SourceStats] text NULL ,[DestStats] text NULL ,[TotalDocs] numeric NULL ,"
            SQL = SQL & "[TotalPages] numeric NULL ,[Completed] datetime NULL ,[SourceModel] char (50) NULL ,"
            SQL = SQL & "[ExportModel] char (50) NULL );"
        Else
            SQL = "CREATE TABLE [MM_History] ("
            SQL = SQL & "[ExportID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,"
            SQL = SQL & "[Name] [char] (50) COLLATE SQL_Latin1_General_CP1_CI_AS NOT NULL ,"
            SQL = SQL & "[WhenRan] [datetime] NOT NULL ,"
            SQL = SQL & "[SourceStats] [text] COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,"
            SQL = SQL & "[DestStats] [text] COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,"
            SQL = SQL & "[TotalDocs] [numeric](18, 0) NULL ,"
            SQL = SQL & "[TotalPages] [numeric](18, 0) NULL ,"
            SQL = SQL & "[Completed] [datetime] NULL ,"
            SQL = SQL & "[SourceModel] [nvarchar] (50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,"
            SQL = SQL & "[ExportModel] [nvarchar] (50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL "
            SQL = SQL & ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"
        End If
        Try
            _Con.Execute(SQL)
        Catch ex As Exception
            If Not ex.Message.Contains("already exists") Then
                RaiseEvent LogEvent("Error creating history table 'MM_History'. Error: " & ex.Message & vbNewLine & ex.StackTrace)
                Throw New Exception("Error creating history table 'MM_History'. Error: " & ex.Message & vbNewLine, ex)
            End If
        End Try

        'Create the history fields table
        If IsAccess Then
            SQL = "CREATE TABLE [MM_Fields] ("
            SQL = SQL & "[RecordID] COUNTER CONSTRAINT PrimaryKey PRIMARY KEY,"
            SQL = SQL & "[HistoryID] numeric NOT NULL ,"
            SQL = SQL & "[DocUniqueID] char (50) NOT NULL ,"
            SQL = SQL & "[FieldId] numeric NOT NULL ,"
            SQL = SQL & "[FieldName] char (128) NOT NULL ,"
            SQL = SQL & "[PrevValue] text NULL "
            SQL = SQL & ");"
        Else
            SQL = "CREATE TABLE [MM_Fields] ("
            SQL = SQL & "[RecordID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL,"
            SQL = SQL & "[HistoryID] numeric NOT NULL ,"
            SQL = SQL & "[DocUniqueID] char (50) COLLATE SQL_Latin1_General_CP1_CI_AS NOT NULL ,"
            SQL = SQL & "[FieldId] [numeric](18, 0) NOT NULL ,"
            SQL = SQL & "[FieldName] [char] (128) COLLATE SQL_Latin1_General_CP1_CI_AS NOT NULL ,"
            SQL = SQL & "[PrevValue] [text] COLLATE SQL_Latin1_General_CP1_CI_AS NULL "
            SQL = SQL & ") ON [PRIMARY] "
        End If
        Try
            _Con.Execute(SQL)
        Catch ex As Exception
            If Not ex.Message.Contains("already exists") Then
                RaiseEvent LogEvent("Error creating history table 'MM_Fields'. Error: " & ex.Message & vbNewLine & ex.StackTrace)
                Throw New Exception("Error creating history table 'MM_Fields'. Error: " & ex.Message & vbNewLine, ex)
            End If
        End Try

        'Create the history Docs table
        If IsAccess Then
            SQL = "CREATE TABLE [MM_Docs] ("
            SQL = SQL & "[RecordID] COUNTER CONSTRAINT PrimaryKey PRIMARY KEY ,"
            SQL = SQL & "[HistoryID] numeric NOT NULL ,"
            SQL = SQL & "[DocUniqueId] char (50) NOT NULL ,"
            SQL = SQL & "[NumIndexes] numeric NULL ,"
            SQL = SQL & "[NumPages] numeric NULL ,"
            SQL = SQL & "[NumVersion] numeric NULL ,"
            SQL = SQL & "[ExportDate] datetime NULL "
            SQL = SQL & ");"
        Else
            SQL = "CREATE TABLE [MM_Docs] ("
            SQL = SQL & "[RecordID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,"
            SQL = SQL & "[HistoryID] [numeric](18, 0) NOT NULL ,"
            SQL = SQL & "[DocUniqueId] [char] (50) COLLATE SQL_Latin1_General_CP1_CI_AS NOT NULL ,"
            SQL = SQL & "[NumIndexes] [numeric](18, 0) NULL ,"
            SQL = SQL & "[NumPages] [numeric](18, 0) NULL ,"
            SQL = SQL & "[NumVersion] [numeric](18, 0) NULL ,"
            SQL = SQL & "[ExportDate] [datetime] NULL "
            SQL = SQL & ") ON [PRIMARY]"
        End If

        Try
            _Con.Execute(SQL)
        Catch ex As Exception
            If Not ex.Message.Contains("already exists") Then
                RaiseEvent LogEvent("Error creating history table 'MM_Docs'. Error: " & ex.Message & vbNewLine & ex.StackTrace)
                Throw New Exception("Error creating history table 'MM_Docs'. Error: " & ex.Message & vbNewLine, ex)
            End If
        Finally
            SQL = vbNullString
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the schema lists all three tables. If an exception is logged, the
    ''' function falls through and returns the Boolean default False, which the constructor treats
    ''' as missing tables.
    ''' </summary>
    Private Function CheckDb() As Boolean
        Dim Schema As ADODB.Recordset

        Try
            Schema = _Con.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
            If Schema.EOF Then
                Schema.Close()
                Return False
            End If

            Dim tablesFound As Integer = 0
            While Not Schema.EOF
                ' Table names are compared upper-cased, so a match does not depend on the case the
                ' database reports.
                Select Case Schema.Fields("TABLE_NAME").Value.ToString.ToUpper
                    Case "MM_DOCS"
                        tablesFound += 1
                    Case "MM_FIELDS"
                        tablesFound += 1
                    Case "MM_HISTORY"
                        tablesFound += 1
                End Select
                Schema.MoveNext()
            End While
            Schema.Close()
            If tablesFound = 3 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            RaiseEvent LogEvent("Failed to check history database. Error: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Answers from the Keys cache when it can. Otherwise it reads the newest MM_Docs row for the
    ''' upper-cased id (highest HistoryID first) without adding it to the cache. An unknown id
    ''' returns an empty structure whose Id is Nothing.
    ''' </summary>
    Public Function LookupItem(ByVal ItemKey As String) As ItemDetails
        Dim IdRs As ADODB.Recordset
        Dim Data As ItemDetails

        If Not Keys Is Nothing Then
            If Keys.ContainsKey(ItemKey.ToUpper) Then
                Return Keys(ItemKey.ToUpper)
            End If
        End If

        ' The key is upper-cased to match the ids SaveItem writes, and single quotes are doubled
        ' so they stay inside the SQL literal.
        IdRs = _Con.Execute("select * from mm_docs where DocUniqueID='" & ItemKey.ToUpper.Replace("'", "''") & "' order by HistoryID DESC")

        If IdRs.EOF Then
            IdRs.Close()
            IdRs = Nothing
            Return Nothing
        End If
        With Data
            .Id = IdRs.Fields("DocUniqueID").Value.ToString.TrimEnd.ToUpper
            .HistoryID = CType(IdRs.Fields("HistoryID").Value, Integer)
            .LastExported = CType(IdRs.Fields("ExportDate").Value, String)
            .NumIndexes = CType(IdRs.Fields("NumIndexes").Value, Integer)
            .NumPages = CType(IdRs.Fields("NumPages").Value, Integer)
            .NumVersions = CType(IdRs.Fields("NumVersion").Value, Integer)
        End With
        IdRs.Close()
        IdRs = Nothing
        Return Data
    End Function

    ''' <summary>
    ''' Reopens an earlier run by name so further items add to its totals and stats. It takes the
    ''' first row matching either exactly or through LIKE, so a name holding % or _ can match other
    ''' names. It returns True only when a positive ExportID was found.
    ''' </summary>
    Public Function AppendToHistory(ByVal Name As String) As Boolean
        Dim hRs As ADODB.Recordset
        Dim SQL As String

        Try
            SQL = "select * from mm_history where (Name='" & Name.Replace("'", "''") & "') or ("
            SQL = SQL & "Name like '" & Name.Replace("'", "''") & "')"
            hRs = _Con.Execute(SQL)
            SQL = Nothing

            If Not hRs.EOF Then
                ' Totals are preloaded from the stored row so the later CompleteHistory write
                ' holds the old counts plus the new items.
                _HistoryId = Integer.Parse(CStr(hRs.Fields("ExportID").Value))
                If IsDBNull(hRs.Fields("TotalDocs").Value) Then
                    _TotalDocs = 0
                Else
                    _TotalDocs = Integer.Parse(CStr(hRs.Fields("TotalDocs").Value))
                End If
                If IsDBNull(hRs.Fields("TotalPages").Value) Then
                    _TotalPages = 0
                Else
                    _TotalPages = Integer.Parse(CStr(hRs.Fields("totalpages").Value))
                End If

                If Not IsDBNull(hRs.Fields("DestStats").Value) Then
                    ' A dashed separator is added after the stored stats, so the combined text
                    ' shows the old and new parts apart.
                    _DestStats = hRs.Fields("DestStats").Value & vbNewLine & "---------------------------------------" & vbNewLine
                Else
                    _DestStats = ""
                End If
                If Not IsDBNull(hRs.Fields("SourceStats").Value) Then
                    _SourceStats = hRs.Fields("SourceStats").Value & vbNewLine & "---------------------------------------" & vbNewLine
                Else
                    _SourceStats = ""
                End If
            Else
                _HistoryId = -1
            End If
            hRs.Close()

            If _HistoryId > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            RaiseEvent LogEvent("Failed to append to history. Error: " & ex.Message & vbNewLine & ex.StackTrace)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts a new MM_History row with a null Completed, then reads it back by time and name to
    ''' learn the generated ExportID. Totals and stats are cleared in the Finally block even when
    ''' the insert fails; in that case _HistoryId keeps its previous value.
    ''' </summary>
    Public Sub StartNewHistory(ByVal Name As String, ByVal SourceModel As String, ByVal ExportModel As String)
        Dim SQL As String
        Dim Rs As ADODB.Recordset
        Dim Dt As Date

        Dt = Now

        ' Completed starts as NULL and is set by CompleteHistory.
        SQL = "insert into MM_History(Name,WhenRan,SourceModel,ExportModel,Completed) Values('"
        Try
            SQL = SQL & Name.Replace("'", "''") & "',"
            If IsAccess Then
                ' Access needs # around date literals and SQL Server needs quotes. The fixed
                ' invariant month-first format gives, for a time of 14:05:09, the text 02:05:09
                ' PM.
                SQL = SQL & "#" & Dt.ToString("MM/dd/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "#"
            Else
                SQL = SQL & "'" & Dt.ToString("MM/dd/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "'"
            End If
            SQL = SQL & ",'" & SourceModel.Replace("'", "''") & "','"
            SQL = SQL & ExportModel.Replace("'", "''")
            SQL = SQL & "',NULL)"
            _Con.Execute(SQL)

            ' The lookup rebuilds the same literal used in the insert, whole seconds only, so it
            ' compares equal to the stored WhenRan.
            SQL = "select * from mm_history where whenran="
            If IsAccess Then
                SQL = SQL & "#" & Dt.ToString("MM/dd/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "#"
            Else
                SQL = SQL & "'" & Dt.ToString("MM/dd/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "'"
            End If
            SQL = SQL & " and Name='" & Name.Replace("'", "''") & "'"
            Rs = _Con.Execute(SQL)
            _HistoryId = CInt(Rs.Fields("ExportID").Value)
            Rs.Close()
        Catch ex As Exception
            RaiseEvent LogEvent("Failed to create history. Error: " & ex.Message & vbNewLine & ex.StackTrace)
        Finally
            _SourceStats = ""
            _DestStats = ""
            _TotalDocs = 0
            _TotalPages = 0
            SQL = vbNullString
        End Try
    End Sub

    ''' <summary>
    ''' Writes the stats, totals and a Completed value of 1 to the current run's row. Any non-null
    ''' Completed counts as completed in GetHistoryItems. The Finally block sets _HistoryId back to
    ''' -1, so a later run needs StartNewHistory or AppendToHistory again.
    ''' </summary>
    Public Sub CompleteHistory(ByVal SourceStats As String, ByVal DestStats As String)
        Dim SQL As String
        SQL = "update mm_history set "
        Try
            ' The stored stats become the earlier stats, a line break, then the stats passed
            ' in. Totals replace the stored values, which AppendToHistory preloads.
            SQL = SQL & "Completed=1, SourceStats='" & _SourceStats.Replace("'", "''") & vbNewLine & SourceStats.Replace("'", "''")
            SQL = SQL & "', DestStats='" & _DestStats.Replace("'", "''") & vbNewLine & DestStats.Replace("'", "''") & "',"
            SQL = SQL & "TotalDocs=" & _TotalDocs.ToString
            SQL = SQL & ",TotalPages=" & _TotalPages.ToString
            SQL = SQL & " where ExportId=" & _HistoryId.ToString
            _Con.Execute(SQL)
        Catch ex As Exception
            RaiseEvent LogEvent("Failed to complete history. Error: " & ex.Message & vbNewLine & ex.StackTrace)
        Finally
            SQL = vbNullString
            _HistoryId = -1
            _TotalDocs = 0
            _TotalPages = 0
        End Try
    End Sub

    ''' <summary>
    ''' With UndoIndexChanges set, it raises UndoIndexChange for each MM_Fields row of the run
    ''' before anything is deleted. Child rows in MM_Fields and MM_Docs are deleted before the
    ''' MM_History row.
    ''' </summary>
    Public Sub DeleteHistory(ByVal HistoryId As Integer, ByVal UndoIndexChanges As Boolean)
        Dim Rs As ADODB.Recordset = Nothing
        Dim SQL As String
        Dim Cancel As Boolean

        Try
            If UndoIndexChanges Then
                SQL = "select * from mm_fields where historyid=" & HistoryId.ToString
                Rs = _Con.Execute(SQL)

                Cancel = False
                If Not Rs.EOF Then
                    While Not Rs.EOF
                        ' A null PrevValue reaches the handler as an empty string, since DBNull
                        ' converts to an empty string.
                        RaiseEvent UndoIndexChange(Rs.Fields("DocUniqueID").Value.ToString.TrimEnd, CType(Rs.Fields("FieldID").Value, Integer), Rs.Fields("FieldName").Value.ToString.TrimEnd, Rs.Fields("PrevValue").Value.ToString, Cancel)
                        If Cancel Then
                            Rs.Close()
                            ' Leaving here still runs the Finally block; the recordset is already
                            ' closed, so its state is 0 and it is not closed again.
                            Exit Sub
                        End If
                        Rs.MoveNext()
                    End While
                End If
            End If

            _Con.Execute("delete from mm_fields where historyid=" & HistoryId.ToString)
            _Con.Execute("delete from mm_docs where historyid=" & HistoryId.ToString)
            _Con.Execute("delete from mm_history where exportid=" & HistoryId.ToString)
        Catch ex As Exception
            RaiseEvent LogEvent("Failed to delete history. Error: " & ex.Message & vbNewLine & ex.StackTrace)
        Finally
            If Not Rs Is Nothing AndAlso Rs.State <> 0 Then
                Rs.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the result array from a row count, then fills it from a second query. With no rows,
    ''' ReDim to -1 gives an empty array. Any error, including more rows arriving than were counted,
    ''' is logged and Nothing is returned.
    ''' </summary>
    Public Function GetHistoryItems() As HistoryDetails()
        Dim Rs As ADODB.Recordset = Nothing
        Dim Items(), ReturnVal() As HistoryDetails
        Dim i As Integer = 0

        Try
            Rs = _Con.Execute("select count(*) from MM_History")
            ReDim Items(Integer.Parse(CStr(Rs.Fields(0).Value)) - 1)
            Rs.Close()

            Rs = _Con.Execute("select * from mm_history")
            While Not Rs.EOF
                With Items(i)
                    .ID = CInt(Rs.Fields("ExportID").Value)
                    If Not IsDBNull(Rs.Fields("Completed").Value) Then
                        .Completed = True
                    Else
                        .Completed = False
                    End If
                    .ExportModel = Rs.Fields("ExportModel").Value.ToString.TrimEnd
                    ' Null text columns come back as empty strings through ToString, and trailing
                    ' pad spaces from the fixed-width char columns are trimmed.
                    .DestStats = Rs.Fields("DestStats").Value.ToString.TrimEnd
                    .SourceModel = Rs.Fields("SourceModel").Value.ToString.TrimEnd
                    .SourceStats = Rs.Fields("SourceStats").Value.ToString.TrimEnd
                    .Name = Rs.Fields("Name").Value.ToString.TrimEnd
                    If Not IsDBNull(Rs.Fields("TotalDocs").Value) Then
                        .totalDocs = CLng(Rs.Fields("TotalDocs").Value)
                    Else
                        .totalDocs = 0
                    End If
                    If Not IsDBNull(Rs.Fields("TotalPages").Value) Then
                        .TotalPages = CLng(Rs.Fields("TotalPages").Value)
                    Else
                        .TotalPages = 0
                    End If
                    .WhenRan = CDate(Rs.Fields("WhenRan").Value)
                End With
                Rs.MoveNext()
                i += 1
            End While
            ReturnVal = Items
        Catch ex As Exception
            RaiseEvent LogEvent("Failed to get history item. Error: " & ex.Message & vbNewLine & ex.StackTrace)
            ReturnVal = Nothing
        Finally
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
            Rs = Nothing
            Items = Nothing
        End Try
        Return ReturnVal
    End Function

    ''' <summary>
    ''' Adds one MM_Fields row per call under the current _HistoryId, with no check for duplicates;
    ''' DeleteHistory replays these rows when undoing the run.
    ''' </summary>
    Public Sub StoreIndexChange(ByVal ItemUniqueID As String, ByVal IndexData As MigrationMaster.Objects.FieldFormat)
        Dim SQL As String
        SQL = "insert into MM_Fields(HistoryID,DocUniqueID,FieldID,FieldName,PrevValue) Values("
        Try
            ' A Nothing id or value is stored as an empty string. IndexData.Value is kept as
            ' PrevValue and is handed back through UndoIndexChange when the run is deleted with undo.
            SQL = SQL & _HistoryId.ToString & ",'" & If(ItemUniqueID, String.Empty).Replace("'", "''") & "',"
            SQL = SQL & IndexData.FieldID.ToString & ",'" & IndexData.Name.ToString.Replace("'", "''") & "','"
            SQL = SQL & If(IndexData.Value, String.Empty).ToString.Replace("'", "''") & "')"
            _Con.Execute(SQL)
        Catch ex As Exception
            RaiseEvent LogEvent("Failed to store index change in history. Error: " & ex.Message & vbNewLine & ex.StackTrace)
        Finally
            SQL = vbNullString
        End Try
    End Sub

    ''' <summary>
    ''' Writes one MM_Docs row for the current run, then caches the record and adds to the totals.
    ''' ItemData is a copy, so the upper-casing and time stamp here do not reach the caller. The row
    ''' uses _HistoryId, not ItemData.HistoryID.
    ''' </summary>
    Public Sub SaveItem(ByVal ItemData As ItemDetails)
        Dim SQL As String

        Try
            ItemData.Id = ItemData.Id.ToUpper
            ' Now is stored in a String field using the current culture; CDate below parses it
            ' back in the same culture before it is formatted for SQL.
            ItemData.LastExported = Now

            SQL = "insert into mm_docs (HistoryID,DocUniqueID,ExportDate,NumIndexes,NumPages,NumVersion) Values("
            SQL = SQL & _HistoryId.ToString & ",'"
            SQL = SQL & ItemData.Id.ToUpper.TrimEnd.Replace("'", "''") & "',"
            If IsAccess Then
                ' The date literal is written month first, whatever the culture, as in
                ' StartNewHistory.
                SQL = SQL & "#" & CDate(ItemData.LastExported).ToString("MM/dd/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "#,"
            Else
                SQL = SQL & "'" & CDate(ItemData.LastExported).ToString("MM/dd/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & "',"
            End If
            SQL = SQL & ItemData.NumIndexes.ToString & ","
            SQL = SQL & ItemData.NumPages.ToString & ","
            SQL = SQL & ItemData.NumVersions.ToString & ")"

            ' An insert failure is only logged, so the item is still cached and counted in the
            ' totals.
            Try
                _Con.Execute(SQL)
            Catch ex As Exception
                RaiseEvent LogEvent("Error storing document history. Error: " & ex.Message)
            End Try

            ' The first item creates the cache. Later items overwrite any entry with the same id,
            ' and once 20,000,000 entries are held, new ids are no longer cached but are still
            ' written and counted.
            If Keys Is Nothing Then
                Keys = New Dictionary(Of String, clsHistory.ItemDetails)
                Keys.Add(ItemData.Id, ItemData)
            ElseIf Keys.Count < 20000000 Then
                Keys(ItemData.Id) = ItemData
            End If

            ' These totals are written to the MM_History row by CompleteHistory.
            _TotalDocs += 1
            ' For example, an item of 12 pages raises _TotalPages by 12 and _TotalDocs by 1.
            _TotalPages += ItemData.NumPages
        Catch ex As Exception
            RaiseEvent LogEvent("Failed to append to history. Error: " & ex.Message & vbNewLine & ex.StackTrace)
        Finally
            SQL = vbNullString
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the Keys cache from every MM_Docs row, replacing whatever was cached, and gives
    ''' each entry the current _HistoryId instead of the row's own HistoryId. Errors are only
    ''' logged, leaving the cache as far as it was filled.
    ''' </summary>
    Private Sub LoadHistory()
        Dim Rs As ADODB.Recordset
        Dim SQL As String
        Dim d As ItemDetails

        Try
            SQL = "SELECT distinct [DocUniqueID],[HistoryId],[ExportDate],[NumIndexes],[NumPages],[NumVersions] from MM_Docs"
            Rs = _Con.Execute(SQL)

            Keys = New Dictionary(Of String, clsHistory.ItemDetails)
            While Not Rs.EOF
                d = New clsHistory.ItemDetails
                d.HistoryID = _HistoryId
                d.Id = Rs.Fields("DocUniqueID").Value.ToString.TrimEnd.ToUpper
                d.LastExported = CType(Rs.Fields("ExportDate").Value, String)
                d.NumIndexes = CType(Rs.Fields("NumIndexes").Value, Integer)
                d.NumPages = CType(Rs.Fields("NumPages").Value, Integer)
                d.NumVersions = CType(Rs.Fields("NumVersions").Value, Integer)
                Keys.Add(d.Id, d)
                Rs.MoveNext()
            End While
            Rs.Close()
            Rs = Nothing
            d = Nothing
            SQL = Nothing
        Catch ex As Exception
            RaiseEvent LogEvent("Failed to load history. Error: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
End Class
