' Reads ApplicationXtender document indexes and page files straight from its database over ADO and
' from the file system, and serves them to the MigrationMaster host through the SourceModel
' interface. ShowInterface creates the settings form that Connect, LoadSettings, SaveSettings and
' the file lookups read. Connect then loads the application's table names, storage paths and field
' definitions, and appends three system fields. Query counts matching documents and lists them in
' Results; OpenResult or ConnectToDocument then selects one document, fills CurrentIndex and calls
' LoadPages, which records a page entry per page for GetSourceFilename to turn into a path. Every
' field except _LastError and adoCon is Shared, so all instances see the same settings, fields and
' current document.
Imports System.IO
Imports MigrationMaster
Imports ADODB

Public Class ApplicationXtender_DbaseDirect
    Implements MigrationMaster.SourceModel

    ''' <summary>
    ''' First line of every settings file. SaveSettings writes it first, and LoadSettings returns
    ''' False for a file whose first line differs.
    ''' </summary>
    Const FileHeader As String = "BelmeTec-MigrationMaster-AxDirectBridge-v1"

    ''' <summary>
    ''' One search hit, holding the docid and numobjects columns of a document-table row as read by
    ''' Query.
    ''' </summary>
    Private Structure ResultItem
        Dim DocId As Integer
        Dim NumPages As Integer
    End Structure
    ''' <summary>
    ''' Number of fields shown to the host, or -1 before Connect. Connect first stores the ae_adefs
    ''' count, then rebuilds the number as user fields plus the three system fields, so 5 user
    ''' fields end at 8.
    ''' </summary>
    Private Shared FieldCount As Integer = -1
    ''' <summary>
    ''' appid of the chosen ae_apps row; it filters ae_adefs and names the KeyRef table.
    ''' </summary>
    Private Shared AppId As Integer = -1
    ''' <summary>
    ''' True once a field definition carries flag &amp;H40. ConnectToDocument and OpenResult then
    ''' replace DataRef values from the row in KeyRefTableName.
    ''' </summary>
    Private Shared UsesKeyRef As Boolean = False
    ''' <summary>
    ''' Row count from Query's count statement; it sizes Results and is what GetResultCount returns.
    ''' </summary>
    Private Shared _TotalResults As Long = 0
    ''' <summary>
    ''' Set by LoadPages. It stays True only while every page row of the current document shares one
    ''' object id and the subpages run 1, 2, 3 in order.
    ''' </summary>
    Private Shared IsOneFile As Boolean = False
    Private Shared UseDbSchema As Boolean = False
    ''' <summary>
    ''' Index into the form's lstRootPaths where GetSourceFilename last found a file. Because it is
    ''' Shared, it carries over from page to page and from document to document.
    ''' </summary>
    Private Shared LastUsedDirectPath As Int16 = 0

    Dim _LastError As String

    ''' <summary>
    ''' ADO connection opened by Connect and used by every query; unlike the Shared fields, it
    ''' belongs to the instance.
    ''' </summary>
    Dim adoCon As ADODB.Connection

    ''' <summary>
    ''' Settings form created by ShowInterface. Connect, LoadSettings, SaveSettings, GetDocUniqueID
    ''' and GetSourceFilename all read it, so ShowInterface has to run before any of them.
    ''' </summary>
    Private Shared frmSettings As frmConnect 'Interface....internal variables
    ''' <summary>
    ''' Recordset with the current document's row from the document table, opened by OpenResult or
    ''' ConnectToDocument and closed by CloseResult.
    ''' </summary>
    Private Shared dtTable As ADODB.Recordset 'Multi-Procedure user - defined results - internal variables
    ''' <summary>
    ''' Storage root for each PathID in ae_paths, keyed by the PathID as text, with trailing
    ''' backslashes removed.
    ''' </summary>
    Private Shared AxPaths As Collection 'this is just here to load all AX paths for reference.
    ''' <summary>
    ''' Field definitions by position: the user fields in colnum order, followed by {DOCID},
    ''' {NUMPAGES} and {COMFLAG}.
    ''' </summary>
    Private Shared Fields() As MigrationMaster.Objects.FieldFormat 'Container for the Fields and their properites
    ''' <summary>
    ''' Document-table name (dtname from ae_apps), which holds one index row per document;
    ''' dlTableName (dlname) holds that document's page rows.
    ''' </summary>
    Private Shared dtTableName As String
    Private Shared dlTableName As String
    Private Shared KeyRefTableName As String
    ''' <summary>
    ''' colnum of the KeyRef field. Its value in the document row selects the matching row of
    ''' KeyRefTableName.
    ''' </summary>
    Private Shared KeyRefFieldId As Integer
    ''' <summary>
    ''' Indexed by colnum - 1. It is True for fields with flag &amp;H80, whose values are taken from
    ''' the KeyRef row.
    ''' </summary>
    Private Shared FieldIsDataRef() As Boolean 'Container for KeyRef system
    ''' <summary>
    ''' Hits of the last Query in the order the database returned them; OpenResult takes a 1-based
    ''' position into this array.
    ''' </summary>
    Private Shared Results() As ResultItem
    ''' <summary>
    ''' Document now open. DocId -1 means none; CloseResult sets that value, and CurrentStats,
    ''' OpenResult and ConnectToDocument test for it.
    ''' </summary>
    Private Shared CurrentResult As ResultItem
    ''' <summary>
    ''' Index values of the current document in the same order as Fields, so value i belongs to
    ''' GetFieldProperties(i).
    ''' </summary>
    Private Shared CurrentIndex() As String 'used for storing the retrieved index values (used for GetIndexValues)
    ''' <summary>
    ''' One entry per page, stored at pagenum - 1 as "pathid;objectid;subpagenum". LoadPages writes
    ''' the entries; GetSourceFilename and GetSourceSubpageNumber split them.
    ''' </summary>
    Private Shared PageFilenames() As String
    ''' <summary>
    ''' Schema prefix ending in a dot, placed before every table name in SQL; with schema dbo, the
    ''' table ae_apps becomes dbo.ae_apps.
    ''' </summary>
    Private Shared DbSchema As String

    ''' <summary>
    ''' Host handed over by AddHost; Disconnet passes it to UnloadObject.
    ''' </summary>
    Private Shared _HostProcess As MigrationMaster.HostInterface 'reference to the HostProcess that contains the event which will log errors, etc.

    ''' <summary>
    ''' Single-field sorting is not offered; this returns False, in line with SupportsSorting.
    ''' </summary>
    Public Function Sort(ByRef FieldName As String, ByVal Direction As Objects.SortDirection) As Boolean Implements MigrationMaster.SourceModel.Sort
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        Return False
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    End Function

    ''' <summary>
    ''' Returns the flag LoadPages computed, so the answer only has meaning after OpenResult or
    ''' ConnectToDocument.
    ''' </summary>
    Public Function IsDocOneFile() As Boolean Implements MigrationMaster.SourceModel.IsDocOneFile
        Return IsOneFile
    End Function

    ''' <summary>
    ''' Multi-field sorting is not offered either; SupportsMultiFieldSorting also reports False.
    ''' </summary>
    Public Function Sort(ByRef SortFields() As Objects.FieldSort) As Boolean Implements MigrationMaster.SourceModel.Sort
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        Return False
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    End Function

    Public ReadOnly Property SupportsMultiFieldSorting() As Boolean Implements MigrationMaster.SourceModel.SupportsMultiFieldSorting
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' A document can be reached again through the string GetDocUniqueID builds, which
    ''' ConnectToDocument accepts.
    ''' </summary>
    Public ReadOnly Property AllowUniqueDocIDExporting() As Boolean Implements MigrationMaster.SourceModel.AllowUniqueDocIDExporting
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' The host is kept in a Shared field, so the host of a later instance replaces that of an
    ''' earlier one.
    ''' </summary>
    Public Sub AddHost(ByRef HostProcess As MigrationMaster.HostInterface) Implements MigrationMaster.SourceModel.AddHost
        _HostProcess = HostProcess
    End Sub

    Public ReadOnly Property Author() As String Implements MigrationMaster.SourceModel.Author
        Get
            Return "http://www.BelmeTec.example"
        End Get
    End Property


    ''' <summary>
    ''' Copies the file of page 1 as the whole document. If GetSourceFilename finds no file it
    ''' returns Nothing; File.Copy then throws and the method returns False with the message in
    ''' LastError. File.Copy also throws when OutFilePath already exists, because it is called
    ''' without overwrite.
    ''' </summary>
    Public Function CopyEntireDocument(ByVal OutFilePath As String) As Boolean Implements MigrationMaster.SourceModel.CopyEntireDocument
        Try
            'We can copy the file becuase it does not allow multi-page color.
            'Source files are either .bin or .tif and the result is the same.

            Dim SourceFilepath As String = GetSourceFilename(1, Objects.FileType.NativeImage)
            File.Copy(SourceFilepath, OutFilePath)
            Return True
        Catch ex As Exception
            _LastError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns the third part of the page entry, the subpagenum column; for page 1 with entry
    ''' "2;3146752;4" the result is 4. PageNum counts from 1, and VersionID plays no part.
    ''' </summary>
    Public Function GetSourceSubpageNumber(ByVal PageNum As Long, Optional ByVal VersionID As Long = 0) As Long Implements MigrationMaster.SourceModel.GetSourceSubpageNumber
        Dim FileParts() As String
        Dim Temp As String = PageFilenames(PageNum - 1)

        FileParts = Temp.Split(";")
        Temp = Nothing

        Return Long.Parse(FileParts(2))
    End Function

    ''' <summary>
    ''' Closes and releases the current document's recordset and marks no document as open. State is
    ''' compared with zero, which is ADO's closed state, so only an open recordset gets closed.
    ''' </summary>
    Public Function CloseResult() As Boolean Implements MigrationMaster.SourceModel.CloseResult
        If Not dtTable Is Nothing Then
            If dtTable.State <> Nothing Then
                dtTable.Close()
            End If
            UnloadObject(dtTable)
        End If

        CurrentResult.DocId = -1
        Return True
    End Function

    ''' <summary>
    ''' Loads everything that later calls depend on. It opens the ADO connection from the form's
    ''' connection string, then reads the application row, the storage paths and the field
    ''' definitions. It returns False when the form is missing, the application name is blank, no
    ''' application matches, no fields exist or a pick list cannot be read; most of these failures
    ''' also fill LastError.
    ''' </summary>
    Public Function Connect() As Boolean Implements MigrationMaster.SourceModel.Connect
        Dim tRS As Recordset
        Dim tField As Objects.FieldFormat

        If frmSettings Is Nothing Then Return False
        If frmSettings.txtAxApp.Text.Trim.Length = 0 Then Return False

        Try
            ' An entered schema becomes the prefix together with its dot, which is the form
            ' DbSchema expects.
            If frmSettings.txtSchema.TextLength > 0 Then
                DbSchema = frmSettings.txtSchema.Text & "."
            End If

            adoCon = New ADODB.Connection
            adoCon.Open(frmSettings.GetConnectionString)

            ' Quotes in the application name are doubled so the name stays inside the SQL string
            ' literal.
            tRS = adoCon.Execute("select * from " & DbSchema & "ae_apps where appname='" & frmSettings.txtAxApp.Text.Replace("'", "''") & "'")

            ' When no application matches, everything opened so far is closed and Connect fails
            ' without setting LastError.
            If tRS.EOF() Then
                tRS.Close()
                adoCon.Close()
                UnloadObject(tRS)
                UnloadObject(adoCon)
                Return False
            End If
            ' The appid and both table names come from the same row; the names lose their trailing
            ' blanks before being used in SQL.
            AppId = tRS.Fields("appid").Value
            dtTableName = tRS.Fields("dtname").Value.ToString.TrimEnd()
            dlTableName = tRS.Fields("dlname").Value.ToString.TrimEnd()

            tRS.Close()

            'Get the actual AX paths
            tRS = adoCon.Execute("select * from " & DbSchema & "ae_paths")
            AxPaths = New Collection
            While Not tRS.EOF
                ' Each path is keyed by its PathID text, the same text LoadPages stores in page
                ' entries, so GetSourceFilename can look the path up directly.
                AxPaths.Add(tRS.Fields("Path").Value.ToString().Trim.TrimEnd("\"), tRS.Fields("PathID").Value.ToString)
                tRS.MoveNext()
            End While
            tRS.Close()

            'Get Fields
            tRS = adoCon.Execute("select count(*) from " & DbSchema & "ae_adefs where appid=" & AppId.ToString)
            FieldCount = Integer.Parse(tRS.Fields(0).Value)

            ' A zero count stops Connect before any array is sized, with the reason in LastError.
            If FieldCount <= 0 Then
                _LastError = "ERROR: Could not find any fields for selected AX application."
                Return False
            End If

            ' The upper bound FieldCount + 2 gives FieldCount + 3 slots: one per user field plus
            ' the three system fields added after the loop.
            ReDim Fields(FieldCount + 2)

            UsesKeyRef = False
            KeyRefTableName = Nothing
            KeyRefFieldId = -1

            ReDim FieldIsDataRef(FieldCount + 2) 'assume the field is not a dataref field until we've found out otherwise
            For i As Integer = 0 To FieldCount + 1
                FieldIsDataRef(i) = False
            Next

            tRS = adoCon.Execute("select * from " & DbSchema & "ae_adefs where appid=" & AppId.ToString & " order by colnum")
            ' From here FieldCount serves as the next free slot in Fields, and it ends as the
            ' total count.
            FieldCount = 0
            While Not tRS.EOF()
                tField = New Objects.FieldFormat
                Dim tList As New List(Of String)
                'Example from AX Tables
                'AxNum	coldesc	colname	colwidth	datatypeid	listtable	helpkey	defvalue	required	colorder	defcolor	toggle	flags	RefAxTable	RefAxCol	AllowUpdates	readonly	ShowOnForms	PickListID	liststring	picklist	Hidden	OverlayIndicator	EnforcePickList	MultiChoice	DeferedUpdate	UpTableAlias	AltAppID	LookupAxNum	LookupAxCol	AxStamp
                'NextNum		LAYOUT	15		102		E	4	Black				512					N		N	102		N		N	N	N	LAYOUT.EDEFAULT	0	1	
                'NextNum		AMT AVAILABLE	14		102		N	41	Black				32					N		N	102		N		N	N	N	CMLIST.NEXTNUM	0	2	"
                tField.Name = tRS.Fields("coldesc").Value.ToString.TrimEnd()
                ' The required column goes through CBool, so a required field becomes one that
                ' does not allow nulls.
                tField.AllowsNulls = Not CBool(tRS.Fields("Required").Value.ToString())
                tField.FieldID = tRS.Fields("colnum").Value
                Dim tFlags As Long = tRS.Fields("flags").Value
                ' The KeyRef test runs first, so a field carrying both flags counts only as the
                ' KeyRef field. If several fields carry &H40, the last one read sets
                ' KeyRefFieldId.
                If (tFlags And &H40) = &H40 Then 'KeyRef
                    UsesKeyRef = True
                    KeyRefFieldId = tField.FieldID
                    KeyRefTableName = "ae_rf" & AppId.ToString
                ElseIf (tFlags And &H80) = &H80 Then 'don't need to specifically call this out as we're resetting the array before hand.
                    FieldIsDataRef(tField.FieldID - 1) = True
                End If

                tField.InternalName = tRS.Fields("colname").Value.ToString.TrimEnd()
                tField.FieldLength = tRS.Fields("colwidth").Value
                tField.IsReadOnly = tRS.Fields("readonly").Value.ToString

                ' When listtable names a table, its item column supplies the field's list values.
                ' A failed read closes both recordsets and fails the whole Connect.
                If IsDBNull(tRS.Fields("listtable").Value) = False Then
                    If tRS.Fields("listtable").Value.ToString.Trim.Length > 0 Then
                        'try to get values
                        Dim tRS2 As Recordset
                        Try
                            tRS2 = adoCon.Execute("select * from " & DbSchema & tRS.Fields("listtable").Value.ToString.Trim())
                            While Not tRS2.EOF
                                tList.Add(tRS2.Fields("item").Value.ToString.TrimEnd())
                                tRS2.MoveNext()
                            End While

                            tField.ListValues = tList.ToArray()
                        Catch ex2 As Exception
                            If Not tRS Is Nothing Then
                                If tRS.State <> Nothing Then
                                    tRS.Close()
                                End If
                            End If
                            tRS = Nothing
                            If Not tRS2 Is Nothing Then
                                If tRS2.State <> Nothing Then
                                    tRS2.Close()
                                End If
                            End If
                            tRS2 = Nothing
                            _LastError = "Failed to get user defined list for application. Error = " & ex2.Message
                            Return False
                        End Try
                        If Not tRS2 Is Nothing Then
                            If tRS2.State <> Nothing Then
                                tRS2.Close()
                            End If
                        End If
                        tRS2 = Nothing
                    End If
                End If

                Dim tDataType As String = tRS.Fields("datatypeid").Value.ToString
                tField.Searchable = True
                tField.SupportsListSearch = True

                'another note...AX supports date searching but we don't really think we CAN
                'support it in the DB at this time because it adds another column per field
                '(SQL Server that is)
                tField.SupportsRangeSearch = True
                tField.FormatMask = ""

                ' Fields fills in colnum order, and GetFieldProperties and CurrentIndex use this
                ' position rather than FieldID.
                Fields(FieldCount) = tField
                UnloadObject(tField)

                tRS.MoveNext()
                FieldCount = FieldCount + 1
            End While
            tRS.Close()

            'Get DocID
            tField = New Objects.FieldFormat
            tField.Name = "{DOCID}"
            tField.AllowsNulls = False
            tField.IsReadOnly = True
            tField.Searchable = True
            tField.FieldType = Objects.FieldType.SystemFields
            tField.SupportsListSearch = True
            tField.SupportsRangeSearch = True
            tField.FieldID = -2 'I don't like working with negatives, but will make it easier
            Fields(FieldCount) = tField
            FieldCount = FieldCount + 1

            'Get NumPages
            tField = New Objects.FieldFormat
            tField.Name = "{NUMPAGES}"
            tField.AllowsNulls = False
            tField.IsReadOnly = True
            tField.Searchable = True
            tField.FieldType = Objects.FieldType.SystemFields
            tField.SupportsListSearch = True
            tField.SupportsRangeSearch = True
            tField.FieldID = -3
            Fields(FieldCount) = tField
            FieldCount = FieldCount + 1

            'Get IsCold 
            tField = New Objects.FieldFormat
            tField.Name = "{COMFLAG}"
            tField.AllowsNulls = False
            tField.IsReadOnly = True
            tField.Searchable = True
            tField.FieldType = Objects.FieldType.SystemFields
            tField.SupportsListSearch = True
            tField.SupportsRangeSearch = True
            tField.FieldID = -4
            Fields(FieldCount) = tField
            FieldCount = FieldCount + 1

            Return True
        Catch ex As Exception
            _LastError = "ERROR. Could not connect. Description: " & ex.Message & " - Stack: " & ex.StackTrace
            Return False
        Finally
            ' The Finally closes whichever recordset tRS last held, whether Connect succeeded or
            ' failed.
            If Not tRS Is Nothing Then
                If tRS.State <> Nothing Then
                    tRS.Close()
                End If
                UnloadObject(tRS)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Opens a document from the string GetDocUniqueID builds. Only the part after the last colon
    ''' is used, so "server:db:app:42" opens docid 42 and the other parts are not checked. It fills
    ''' the same index layout as OpenResult and then loads the page list through LoadPages.
    ''' </summary>
    Public Function ConnectToDocument(ByVal UniqueDocID As String) As Boolean Implements MigrationMaster.SourceModel.ConnectToDocument
        'assumes only one record will be returned in the recordset.
        'We'll use the PrimaryKey to find exactly the record we need rather than enumerating.
        Dim tTablePath As String
        Dim UnqiueValues() As String

        ' Any open document is closed first so its recordset and DocId do not linger.
        If CurrentResult.DocId > -1 OrElse (dtTable IsNot Nothing AndAlso dtTable.State <> Nothing) Then
            CloseResult()
        End If

        Try
            UnqiueValues = UniqueDocID.Split(":")
            CurrentResult.DocId = CInt(UnqiueValues(UnqiueValues.Length - 1))

            dtTable = adoCon.Execute("select * from " & DbSchema & dtTableName & " where docid=" & CurrentResult.DocId.ToString)

            ' NumPages comes from numobjects and sizes PageFilenames in LoadPages.
            CurrentResult.NumPages = Integer.Parse(dtTable.Fields("numobjects").Value)

            ' User field N (column fieldN) goes to slot N - 1, and the last three slots hold
            ' system values. With 5 user fields, FieldCount is 8: slots 0 to 4 hold field1 to
            ' field5, and slots 5, 6 and 7 hold docid, numobjects and iscom.
            ReDim CurrentIndex(FieldCount - 1)
            For i As Int16 = 1 To FieldCount - 3
                CurrentIndex(i - 1) = dtTable.Fields("field" & i.ToString).value.ToString()
            Next

            'if we use keyref we need to change the field content for any field that is a dataref...designated in the array
            If UsesKeyRef Then
                ' The KeyRef row is found through the KeyRef field's own value, with its quotes
                ' doubled. When no row matches, the document's own values stay in place.
                Dim tRS As Recordset = adoCon.Execute("select * from " & DbSchema & KeyRefTableName & " where field" & KeyRefFieldId & "='" & CurrentIndex(KeyRefFieldId - 1).Replace("'", "''") & "'")
                If Not tRS.EOF Then
                    For i As Integer = 0 To FieldCount - 2 'skip {DOCID} and {NUMPAGES}
                        If FieldIsDataRef(i) Then
                            CurrentIndex(i) = tRS.Fields("field" & (i + 1).ToString).Value.ToString
                        End If
                    Next
                End If
                tRS.Close()
                tRS = Nothing
            End If

            'Add the DocId, NumPages and ComFlag values to the index (assumes they are the last 3 fields)
            CurrentIndex(FieldCount - 3) = dtTable.Fields("docid").Value.ToString

            CurrentIndex(FieldCount - 2) = dtTable.Fields("numobjects").Value.ToString
            CurrentIndex(FieldCount - 1) = dtTable.Fields("iscom").Value.ToString
            Return LoadPages()
        Catch ex As Exception
            CurrentResult.DocId = -1
            CurrentResult.NumPages = 0
            _LastError = "ERROR connecting to document. Description: " & ex.Message
            Return False
        Finally
            UnloadObject(tTablePath)
            UnloadObject(UnqiueValues)
        End Try
    End Function

    ''' <summary>
    ''' Copies the page's native file to OutFilePath exactly as stored; WantedType plays no part. An
    ''' existing output file is refused before any copy, with a message in LastError.
    ''' </summary>
    Public Function CopyResultImage(ByVal PageNum As Long, ByRef OutFilePath As String, ByVal WantedType As MigrationMaster.Objects.FileType, Optional ByVal VersionID As Long = 0) As Boolean Implements MigrationMaster.SourceModel.CopyResultImage
        Try

            Dim SourceFilepath As String = GetSourceFilename(PageNum, Objects.FileType.NativeImage)
            Dim Files As New List(Of String)
            Dim WorkingPdfFilepath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid.ToString)


            'I am leaving this as the final result probably needs to be at a specific location if the get fails
            If File.Exists(OutFilePath) Then
                _LastError = "Failed to copy file to output location. Description = File already exists."
                Return False
            End If
            System.IO.File.Copy(SourceFilepath, OutFilePath)

            Return True
        Catch ex As Exception
            _LastError = "Failed to copy file to output location. Description = " & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Text export is not offered; this returns False.
    ''' </summary>
    Public Function CopyResultText(ByVal PageNum As Long, ByRef OutFilePath As String, ByVal WantedType As MigrationMaster.Objects.FileType, Optional ByVal VersionID As Long = 0, Optional WithAnnnos As Boolean = False) As Boolean Implements MigrationMaster.SourceModel.CopyResultText
        Return False
    End Function

    ''' <summary>
    ''' Builds a readable summary of the open document: its DocId, the result count, and each field
    ''' name with its value. On Error Resume Next lets a line that fails be skipped instead of
    ''' failing the whole property.
    ''' </summary>
    Public ReadOnly Property CurrentStats() As String Implements MigrationMaster.SourceModel.CurrentStats
        Get
            On Error Resume Next
            If CurrentResult.DocId > -1 Then
                Dim OutText As New System.Text.StringBuilder

                OutText.AppendLine("Currently connected to DocID: " & CurrentResult.DocId.ToString)
                OutText.AppendLine("Total Results:" & _TotalResults.ToString("#,##0"))


                ' Fields and CurrentIndex are walked side by side, since both hold FieldCount
                ' entries in the same order.
                For i As Int16 = 0 To FieldCount - 1
                    OutText.AppendLine(Fields(i).Name & " = " & CurrentIndex(i).ToString)
                Next

                CurrentStats = OutText.ToString
                Exit Property
            End If


            CurrentStats = "Not currently connect to a document."
        End Get
    End Property
    ''' <summary>
    ''' Closes the current recordset, passes the results, current document, paths, settings form and
    ''' host to UnloadObject, and marks no document as open. Any error is reported through LogEvent
    ''' and the method returns False.
    ''' </summary>
    Public Function Disconnet() As Boolean Implements MigrationMaster.SourceModel.Disconnet
        Try
            If Not dtTable Is Nothing Then
                If dtTable.State <> Nothing Then
                    dtTable.Close()
                End If
                UnloadObject(dtTable)
            End If

            If Not Results Is Nothing Then
                UnloadObject(Results)
            End If

            If Not IsNothing(CurrentResult) Then
                UnloadObject(CurrentResult)
            End If
            CurrentResult.DocId = -1
            CurrentResult.NumPages = 0

            UnloadObject(AxPaths)
            UnloadObject(frmSettings)
            UnloadObject(_HostProcess)

            Return True
        Catch ex As Exception
            RaiseEvent LogEvent("ERROR: Could not unload AppXtender DBase Direct model. Error=" & ex.Message() & vbCrLf & "Stack:  " & ex.StackTrace())

            Return False
        End Try
    End Function
    ''' <summary>
    ''' Joins server, database, application name and DocId with colons; ConnectToDocument reads back
    ''' only the last part.
    ''' </summary>
    Public ReadOnly Property GetDocUniqueID() As String Implements MigrationMaster.SourceModel.GetDocUniqueID
        Get
            Return frmSettings.txtServer.Text & ":" & frmSettings.txtDBase.Text & ":" & frmSettings.txtAxApp.Text & ":" & CurrentResult.DocId.ToString
        End Get
    End Property

    Public Function GetFieldCount() As Short Implements MigrationMaster.SourceModel.GetFieldCount
        Return CShort(FieldCount)
    End Function

    ''' <summary>
    ''' FieldId is a position in Fields, from 0 to FieldCount - 1, and not the FieldID stored in the
    ''' definition.
    ''' </summary>
    Public Function GetFieldProperties(ByVal FieldId As Short) As Objects.FieldFormat Implements MigrationMaster.SourceModel.GetFieldProperties
        Return Fields(FieldId)
    End Function

    ''' <summary>
    ''' Returns the array itself, so a caller sees values change when another document is opened.
    ''' VersionID plays no part.
    ''' </summary>
    Public Function GetIndexValues(Optional ByVal VersionID As Long = 1) As String() Implements MigrationMaster.SourceModel.GetIndexValues
        Return CurrentIndex
    End Function

    ''' <summary>
    ''' Counts the document-table rows for the current DocId; it returns -1 on failure, with the
    ''' message in LastError.
    ''' </summary>
    Public Function GetIndexVersionCount() As Integer Implements MigrationMaster.SourceModel.GetIndexVersionCount
        Dim tRS As Recordset
        Try
            Dim tSQL As String = "select count(*) from " & DbSchema & dtTableName & " where docid=" & CurrentResult.DocId.ToString()

            tRS = adoCon.Execute(tSQL)
            Return CInt(tRS.Fields(0).Value)
        Catch ex As Exception
            _LastError = ex.Message
            Return -1
        Finally
            If Not tRS Is Nothing Then
                If tRS.State <> Nothing Then
                    tRS.Close()
                End If
            End If
            tRS = Nothing

        End Try
    End Function

    Public Function GetPageCount(ByVal VersionID As Long) As Long Implements MigrationMaster.SourceModel.GetPageCount
        Return CurrentResult.NumPages
    End Function


    ''' <summary>
    ''' Here ResultID indexes Results directly from 0, and any position past the end gives -1.
    ''' </summary>
    Public Function GetRecordID(ByVal ResultID As Long) As Long Implements MigrationMaster.SourceModel.GetRecordID
        If Results IsNot Nothing AndAlso Results.Length > ResultID Then
            Return Results(ResultID).DocId
        End If
        Return -1
    End Function

    Public Function GetResultCount() As Long Implements MigrationMaster.SourceModel.GetResultCount
        Return _TotalResults
    End Function


    ''' <summary>
    ''' Turns a page entry into a file path. The first try joins the storage path for the entry's
    ''' PathID, the application name, two directory levels taken from the object id, and the file
    ''' name objectid.bin. If that file is missing, the same relative path is tried under the last
    ''' root path that worked, then under the typed direct path, then under each root path in turn.
    ''' Nothing comes back when none of them exists.
    ''' </summary>
    Public Function GetSourceFilename(ByVal PageNum As Long, ByVal WantedType As MigrationMaster.Objects.FileType) As String Implements MigrationMaster.SourceModel.GetSourceFilename
        Try
            Dim PageFileParts() As String

            PageFileParts = PageFilenames(PageNum - 1).Split(";")

            ' The parts are used in the order LoadPages writes them: pathid, objectid, subpagenum.
            Dim PathId As Int16 = CShort(Integer.Parse(PageFileParts(0)))
            Dim ObjectId As Long = Long.Parse(PageFileParts(1))
            Dim VersionId As Integer = Integer.Parse(PageFileParts(2)) 'values seem to be re-used
            'AX stores a 12digit hex value as the object id
            'The first 4 digits are the first directory, the middle 4 are the second and the last 4 is the file name.

            Dim Second As Long
            Dim Third As Long

            ' Both branches give the same two numbers. Second is the object id divided by 1048576,
            ' and Third is the remainder divided by 1024, each rounded down. For object id
            ' 3146752, Second is 3 and Third is 1, which gives ...\3\1\3146752.bin.
            If ObjectId > 2147483647 Then
                'ids past the Integer range are split the same way, in Long arithmetic
                Second = ObjectId \ 1048576
                Third = (ObjectId Mod 1048576) \ 1024
            Else
                Second = Fix(ObjectId / 1048576)
                Third = Fix((ObjectId - (Second * 1048576)) / 1024)
            End If

            'build the path

            Dim finalFile As String = System.IO.Path.Combine(AxPaths(PathId.ToString).ToString.TrimEnd("\"), frmSettings.txtAxApp.Text)
            finalFile = finalFile & "\" & Second.ToString & "\" & Third.ToString & "\" & ObjectId.ToString & ".bin"

            If File.Exists(finalFile) = False Then
                Dim FileFound As Boolean = False
                'File may be on a different path.  AX will not always write files to the directory it says to.
                'Check directPath(s) ONLY IF SET

                finalFile = frmSettings.txtAxApp.Text
                finalFile = finalFile & "\" & Second.ToString & "\" & Third.ToString & "\" & ObjectId.ToString & ".bin"
                Dim FullPath As String

                'We should check where we found a file before but we just dont know if that works
                '   Lets just try it
                If LastUsedDirectPath > 0 Then
                    FullPath = System.IO.Path.Combine(frmSettings.lstRootPaths(LastUsedDirectPath), finalFile)
                    RaiseEvent LogEvent("DEBUG:    Checking Last Used DirectPath: " & FullPath)
                    If File.Exists(FullPath) Then
                        finalFile = FullPath
                        FileFound = True
                        Return finalFile
                    End If
                End If

                'if we get here we did not find the file in our "last used" directPath.
                If frmSettings.txtDirectPath.TextLength > 0 Then
                    FullPath = System.IO.Path.Combine(frmSettings.txtDirectPath.Text, finalFile)
                    RaiseEvent LogEvent("DEBUG:    Checking DirectPath: " & FullPath)

                    If Not File.Exists(FullPath) Then
                        'Check secondary paths, if set.
                        If frmSettings.lstRootPaths.Count > 0 Then
                            For i As Int16 = 0 To frmSettings.lstRootPaths.Count - 1
                                FullPath = System.IO.Path.Combine(frmSettings.lstRootPaths(i), finalFile)
                                RaiseEvent LogEvent("DEBUG:    Checking DirectPath: " & FullPath)
                                If File.Exists(FullPath) Then
                                    ' Storing the index lets the next lookup start with the root
                                    ' that held this file.
                                    LastUsedDirectPath = i
                                    finalFile = FullPath
                                    FileFound = True
                                    Exit For
                                End If
                            Next
                        End If
                    Else
                        finalFile = FullPath
                        FileFound = True
                    End If
                ElseIf frmSettings.lstRootPaths.Count > 0 Then
                    'no direct path and we have secondary paths
                    For i As Int16 = 0 To frmSettings.lstRootPaths.Count - 1
                        FullPath = System.IO.Path.Combine(frmSettings.lstRootPaths(i), finalFile)
                        RaiseEvent LogEvent("DEBUG:    Checking DirectPath: " & FullPath)
                        If File.Exists(FullPath) Then
                            LastUsedDirectPath = i
                            finalFile = FullPath
                            FileFound = True
                            Exit For
                        End If
                    Next
                End If

                ' In this case LastError names the relative path last built, not a full path.
                If FileFound = False Then
                    'we did not find a file.  either in the old path from AXTables or the optional directPath
                    _LastError = "Could not find file [" & finalFile & "]"
                    Return Nothing
                End If
            End If
            ' A successful lookup clears LastError.
            _LastError = ""
            Return finalFile
        Catch ex As Exception
            _LastError = ex.Message
            Return Nothing
        End Try
    End Function

    Public Function GetVersionCount() As Long Implements MigrationMaster.SourceModel.GetVersionCount
        Return 1 'always only 1 version
    End Function

    Public ReadOnly Property HasImages() As Boolean Implements MigrationMaster.SourceModel.HasImages
        Get
            Return True
        End Get
    End Property


    Public ReadOnly Property LastError() As String Implements MigrationMaster.SourceModel.LastError
        Get
            Return _LastError
        End Get
    End Property

    ''' <summary>
    ''' Reads a settings file into the form. The first line must equal FileHeader, or the method
    ''' returns False. Each later line is "Key:Value", split at the first colon only, so values such
    ''' as D:\images keep their own colons. Keys match regardless of case, and unknown keys and
    ''' blank lines are ignored. Failures set LastError and are thrown again inside a new exception.
    ''' </summary>
    Public Function LoadSettings(ByVal SettingsName As String) As Boolean Implements MigrationMaster.SourceModel.LoadSettings
        _LastError = ""
        Dim InFileNum As Integer 'file handle
        Try
            InFileNum = FreeFile()
            FileOpen(InFileNum, SettingsName, OpenMode.Input, OpenAccess.Read)

            'Read the first line to verify that this is the type of file we are looking for
            Dim tInput As String = LineInput(InFileNum)
            If tInput <> FileHeader Then
                FileClose(InFileNum)
                Return False
            End If

            ' loop until the end of the file
            While Not EOF(InFileNum)
                tInput = LineInput(InFileNum)

                ' "Direct Path:D:\ax\root" splits into "Direct Path" and "D:\ax\root". A known key
                ' with no colon after it has no second part, so reading ParseString(1) throws and
                ' the load fails.
                Dim ParseString() As String = tInput.Split(New Char() {":"c}, 2)

                Select Case ParseString(0).ToUpper
                    Case "USERNAME"
                        frmSettings.txtUserId.Text = ParseString(1)
                    Case "DRIVER"
                        frmSettings.lstDriver.Text = ParseString(1)
                    Case "SERVER"
                        frmSettings.txtServer.Text = ParseString(1)
                    Case "SCHEME"
                        frmSettings.txtSchema.Text = ParseString(1)
                    Case "PASSWORD"
                        ' The stored password goes through DecryptString, undoing the
                        ' EncryptString call in SaveSettings.
                        frmSettings.txtPassword.Text = DecryptString(ParseString(1), "ENCRYPTION_KEY_PLACEHOLDER")
                    Case "DATABASE"
                        If Not frmSettings.txtDBase.Items.Contains(ParseString(1)) Then frmSettings.txtDBase.Items.Add(ParseString(1))
                        frmSettings.txtDBase.Text = ParseString(1)
                    Case "USE DIRECT PATH"
                        ' CType accepts "True" and "False", the text SaveSettings writes with
                        ' Boolean.ToString.
                        frmSettings.optUseDirectPath.Checked = CType(ParseString(1), Boolean)
                    Case "TYPED DIRECT PATH"
                        frmSettings.txtDirectPath.Text = ParseString(1)
                    Case "DIRECT PATH"
                        If ParseString(1).Length > 0 Then
                            ' Every "Direct Path" line is appended to lstRootPaths.
                            frmSettings.lstRootPaths.Add(ParseString(1))
                        End If
                    ' DoLogin runs before the application name is set, so the connection lines
                    ' have to come earlier in the file; SaveSettings writes them in that order.
                    Case "APPLICATION"
                        frmSettings.DoLogin()
                        frmSettings.txtAxApp.Text = ParseString(1)
                End Select

            End While
            FileClose(InFileNum)
            Return True
        Catch ex As Exception
            Try
                FileClose(InFileNum)
            Catch ex2 As Exception

            End Try

            _LastError = "Error in LoadSettings. Error: " & ex.Message & vbCrLf & "Stack" & vbCrLf & ex.StackTrace
            Throw New Exception("Failed to load settings. Error=" & ex.Message, ex)
        End Try
    End Function

    Public Event LogEvent(ByRef Message As String) Implements MigrationMaster.SourceModel.LogEvent

    Public ReadOnly Property Name() As String Implements MigrationMaster.SourceModel.Name
        Get
            Return "ApplicationXtender-Database Direct"
        End Get
    End Property

    ''' <summary>
    ''' Opens the ResultID-th hit of the last Query, counting from 1, so valid values run from 1 to
    ''' Results.Length. It fills CurrentIndex as ConnectToDocument does, but passes the KeyRef value
    ''' as a command parameter instead of quoting it into the SQL. It then loads the pages.
    ''' </summary>
    Public Function OpenResult(ByVal ResultID As Long) As Boolean Implements MigrationMaster.SourceModel.OpenResult
        If (CurrentResult.DocId > -1 OrElse dtTable IsNot Nothing) Then
            CloseResult()
        End If

        ' Or evaluates both sides; ResultID 0 fails the first test, and Results.Length + 1 fails
        ' the second.
        If ResultID - 1 < 0L Or ResultID > Results.Length() Then
            _LastError = "Error in OpenResult. Cannot load ResultID " & ResultID.ToString() & ". Value must be beteen 0 and " & (Results.Length() - 1).ToString
            RaiseEvent LogEvent("ERROR: Exception occured in OpenResult. Cannot load ResultID " & (ResultID - 1).ToString() & ". Value must be beteen 0 and " & (Results.Length() - 1).ToString)
            Return False
        End If

        ' NumPages here is the numobjects value Query read, and LoadPages uses it to size the page
        ' list.
        CurrentResult = Results(ResultID - 1)

        Try
            Dim sSQL As String = "select * from " & DbSchema & dtTableName & " where docid=" & CurrentResult.DocId.ToString


            dtTable = adoCon.Execute(sSQL)

            ReDim CurrentIndex(FieldCount - 1)
            For i As Int16 = 1 To FieldCount - 3
                CurrentIndex(i - 1) = dtTable.Fields("field" & i.ToString).value.ToString()
            Next

            ' As in ConnectToDocument, the DataRef fields take their values from the reference
            ' table row of the KeyRef value, when there is one.
            If UsesKeyRef Then
                Dim tCmd As New Command
                tCmd.ActiveConnection = adoCon
                tCmd.CommandText = "select * from " & DbSchema & KeyRefTableName & " where field" & KeyRefFieldId & "=?"
                Dim tRS As Recordset = tCmd.Execute(, New Object() {CurrentIndex(KeyRefFieldId - 1)})
                If Not tRS.EOF Then
                    For i As Integer = 0 To FieldCount - 2
                        If FieldIsDataRef(i) Then
                            CurrentIndex(i) = tRS.Fields("field" & (i + 1).ToString).Value.ToString
                        End If
                    Next
                End If
                tRS.Close()
            End If

            'Add the DocId, NumPages and ComFlag values to the index (assumes they are the last 3 fields)
            CurrentIndex(FieldCount - 3) = dtTable.Fields("docid").Value.ToString

            CurrentIndex(FieldCount - 2) = dtTable.Fields("numobjects").Value.ToString
            CurrentIndex(FieldCount - 1) = dtTable.Fields("iscom").Value.ToString

        Catch ex As Exception
            ' Any failure resets the current document, so CurrentStats and later calls see no
            ' document open.
            CurrentResult.DocId = -1
            CurrentResult.NumPages = 0
            _LastError = ex.Message
            Return False
        End Try
        Return LoadPages()
    End Function

    ''' <summary>Reads the page rows of the current document, for OpenResult and ConnectToDocument.</summary>
    Private Function LoadPages() As Boolean
        Try
            ' One slot per page; with NumPages 0 the array is empty. A page row whose pagenum is
            ' above NumPages makes the write below throw, and the load then fails.
            ReDim PageFilenames(CurrentResult.NumPages - 1)
            Dim tRS As Recordset

            Dim tIndexQuery As String
            Dim tSQL As String = "select * from " & DbSchema & dlTableName & " where docid=" & CurrentResult.DocId.ToString
            ' Rows come ordered by pagever, pagenum, subpagenum. A pagenum that appears under
            ' several pagever values is written more than once, and the row with the highest
            ' pagever ends in the slot.
            tIndexQuery = tSQL & " order by pagever,pagenum,subpagenum"
            tRS = adoCon.Execute(tIndexQuery)
            Dim CurrentPage As Int16 = 0
            Dim CurrentDocumentObjectId As Long = -1
            Dim CurrentDocumentSubpageNum As Int16 = 0
            Dim SubPageNum As Int16 = 0

            ''''' SEARCH INFORMATION ABOUT FILES
            Dim PageEntry As Text.StringBuilder

            Dim tObjectID As Long

            ' IsOneFile starts True and is cleared by the first row that breaks the pattern.
            IsOneFile = True
            While Not tRS.EOF()
                CurrentPage = CShort(Integer.Parse(tRS.Fields("pagenum").Value))
                tObjectID = Long.Parse(tRS.Fields("objectid").Value)
                SubPageNum = CShort(Integer.Parse(tRS.Fields("subpagenum").Value))

                PageEntry = New Text.StringBuilder
                PageEntry.Append(tRS.Fields("pathid").Value.ToString)
                PageEntry.Append(";")
                PageEntry.Append(tObjectID.ToString())
                PageEntry.Append(";")
                PageEntry.Append(SubPageNum.ToString)

                PageFilenames(CurrentPage - 1) = PageEntry.ToString

                tRS.MoveNext()
                PageEntry = Nothing

                'Done...validate its one document or not
                If CurrentDocumentObjectId > -1 And CurrentDocumentObjectId = tObjectID = False Then
                    IsOneFile = False
                ElseIf CurrentDocumentSubpageNum + 1 <> SubPageNum Then
                    IsOneFile = False
                Else
                    CurrentDocumentObjectId = tObjectID
                    CurrentDocumentSubpageNum = SubPageNum
                End If
            End While

            tRS.Close()

        Catch ex As Exception
            CurrentResult.DocId = -1
            CurrentResult.NumPages = 0
            _LastError = ex.Message
            ' A failed load also closes the document recordset, so no half-loaded document stays
            ' open.
            CloseResult()
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Builds one WHERE clause from the query fields that have a value, counts the matching
    ''' documents to size Results, then reads docid and numobjects for each match. System fields map
    ''' to the docid, numobjects and iscom columns; every other field maps to column field followed
    ''' by FieldID + 1. Every value is put in quotes with its own quotes doubled.
    ''' </summary>
    Public Function Query(ByRef FieldVals() As MigrationMaster.Objects.QueryData) As Boolean Implements MigrationMaster.SourceModel.Query
        'General Notes
        'DocId = primary ID = 0
        'Major version = 1  
        'minor version = 2
        'file name should match the ID.  
        'using ID we should be able to do directory search for minor images
        'seaerch within ID directory for all files starting with DocId-1-* = All minor images.  
        'They SHOULD be sorted properly from the search

        Dim tRS As Recordset
        Dim sQuery As String = " where "

        'Get user selected DefNums
        Dim UserSelectedDefNums As New List(Of String)
        Dim ResultsSQL As String

        'Get Results
        ResultsSQL = "select docid,numobjects from " & DbSchema & dtTableName

        For Each field As Objects.QueryData In FieldVals
            ' A field whose first value is empty adds no condition.
            If field.QueryData(0).ToString().Length > 0 Then

                Select Case field.FieldName
                    Case "{DOCID}"
                        Select Case field.Type
                            Case MigrationMaster.Objects.QueryType.Range
                                ' Range uses the first two values as inclusive lower and upper
                                ' bounds.
                                sQuery = sQuery & "(docid>='" & field.QueryData(0).ToString().Replace("'", "''")
                                sQuery = sQuery & "' and docid<='" & field.QueryData(1).ToString().Replace("'", "''")
                                sQuery = sQuery & "') "
                            Case MigrationMaster.Objects.QueryType.Equal
                                ' A * in an Equal value turns the test into LIKE, with % in its
                                ' place, so 12* becomes docid like '12%'.
                                If field.QueryData(0).ToString.Contains("*") Then
                                    sQuery = sQuery & "(docid like '"
                                    sQuery = sQuery & field.QueryData(0).ToString.Replace("'", "''").Replace("*", "%") & "') "
                                Else
                                    sQuery = sQuery & "(docid='" & field.QueryData(0).ToString().Replace("'", "''") & "') "
                                End If
                            Case MigrationMaster.Objects.QueryType.Greater
                                sQuery = sQuery & "(docid >'" & field.QueryData(0).ToString().Replace("'", "''") & "') "
                            Case MigrationMaster.Objects.QueryType.Less
                                sQuery = sQuery & "(docid<'" & field.QueryData(0).ToString().Replace("'", "''") & "') "
                            Case MigrationMaster.Objects.QueryType.List
                                ' List builds an IN list from the non-blank values and skips
                                ' Nothing and blank entries.
                                sQuery = sQuery & "(docid in("
                                For Each item As String In field.QueryData
                                    If Not item Is Nothing Then
                                        If item.Trim().Length > 0 Then
                                            sQuery = sQuery & "'" & item.ToString.Replace("'", "''").Replace("*", "%").Trim() & "',"
                                        End If
                                    End If
                                Next
                                ' The trailing comma is removed before the list is closed; with no
                                ' usable values this leaves "in()".
                                sQuery = sQuery.TrimEnd(",") & ")) "
                        End Select
                    Case "{NUMPAGES}"
                        Select Case field.Type
                            Case MigrationMaster.Objects.QueryType.Range
                                sQuery = sQuery & "(numobjects>='" & field.QueryData(0).ToString().Replace("'", "''")
                                sQuery = sQuery & "' and numobjects<='" & field.QueryData(1).ToString().Replace("'", "''")
                                sQuery = sQuery & "') "
                            Case MigrationMaster.Objects.QueryType.Equal
                                If field.QueryData(0).ToString.Contains("*") Then
                                    sQuery = sQuery & "(numobjects like '"
                                    sQuery = sQuery & field.QueryData(0).ToString.Replace("'", "''").Replace("*", "%") & "') "
                                Else
                                    sQuery = sQuery & "(numobjects='" & field.QueryData(0).ToString().Replace("'", "''") & "') "
                                End If

                            Case MigrationMaster.Objects.QueryType.Greater
                                sQuery = sQuery & "(numobjects >'" & field.QueryData(0).ToString().Replace("'", "''") & "') "
                            Case MigrationMaster.Objects.QueryType.Less
                                sQuery = sQuery & "(numobjects<'" & field.QueryData(0).ToString().Replace("'", "''") & "') "
                            Case MigrationMaster.Objects.QueryType.List
                                sQuery = sQuery & "(numobjects in("
                                For Each item As String In field.QueryData
                                    If Not item Is Nothing Then
                                        If item.Trim().Length > 0 Then
                                            sQuery = sQuery & "'" & item.ToString.Replace("'", "''").Replace("*", "%").Trim() & "',"
                                        End If
                                    End If
                                Next
                                sQuery = sQuery.TrimEnd(",") & ")) "
                        End Select
                    Case "{COMFLAG}"
                        Select Case field.Type
                            Case MigrationMaster.Objects.QueryType.Range
                                sQuery = sQuery & "(iscom>='" & field.QueryData(0).ToString().Replace("'", "''")
                                sQuery = sQuery & "' and iscom<='" & field.QueryData(1).ToString().Replace("'", "''")
                                sQuery = sQuery & "') "
                            Case MigrationMaster.Objects.QueryType.Equal
                                If field.QueryData(0).ToString.Contains("*") Then
                                    sQuery = sQuery & "(iscom like '"
                                    sQuery = sQuery & field.QueryData(0).ToString.Replace("'", "''").Replace("*", "%") & "') "
                                Else
                                    sQuery = sQuery & "(iscom='" & field.QueryData(0).ToString().Replace("'", "''") & "') "
                                End If

                            Case MigrationMaster.Objects.QueryType.Greater
                                sQuery = sQuery & "(iscom >'" & field.QueryData(0).ToString().Replace("'", "''") & "') "
                            Case MigrationMaster.Objects.QueryType.Less
                                sQuery = sQuery & "(iscom<'" & field.QueryData(0).ToString().Replace("'", "''") & "') "
                            Case MigrationMaster.Objects.QueryType.List
                                sQuery = sQuery & "(iscom in("
                                For Each item As String In field.QueryData
                                    If Not item Is Nothing Then
                                        If item.Trim().Length > 0 Then
                                            sQuery = sQuery & "'" & item.ToString.Replace("'", "''").Replace("*", "%").Trim() & "',"
                                        End If
                                    End If
                                Next
                                sQuery = sQuery.TrimEnd(",") & ")) "
                        End Select
                    Case Else
                        Select Case field.Type
                            Case MigrationMaster.Objects.QueryType.Range
                                ' FieldID 0 targets column field1, and FieldID 4 targets field5.
                                sQuery = sQuery & "(field" & (field.FieldID + 1).ToString & " >='" & field.QueryData(0).ToString().Replace("'", "''")
                                sQuery = sQuery & "' and field" & (field.FieldID + 1).ToString & "<='" & field.QueryData(1).ToString().Replace("'", "''")
                                sQuery = sQuery & "') "
                            Case MigrationMaster.Objects.QueryType.Equal
                                If field.QueryData(0).ToString.Contains("*") Then
                                    sQuery = sQuery & "(field" & (field.FieldID + 1).ToString & " like '"
                                    sQuery = sQuery & field.QueryData(0).ToString.Replace("'", "''").Replace("*", "%") & "') "
                                Else
                                    sQuery = sQuery & "(field" & (field.FieldID + 1).ToString & " ='" & field.QueryData(0).ToString().Replace("'", "''") & "') "
                                End If
                            Case MigrationMaster.Objects.QueryType.Greater
                                sQuery = sQuery & "(field" & (field.FieldID + 1).ToString & " >'" & field.QueryData(0).ToString().Replace("'", "''") & "') "
                            Case MigrationMaster.Objects.QueryType.Less
                                sQuery = sQuery & "(field" & (field.FieldID + 1).ToString & " <'" & field.QueryData(0).ToString().Replace("'", "''") & "') "
                            Case MigrationMaster.Objects.QueryType.List
                                sQuery = sQuery & "(field" & (field.FieldID + 1).ToString & " in("
                                For Each item As String In field.QueryData
                                    If Not item Is Nothing Then
                                        If item.Trim().Length > 0 Then
                                            sQuery = sQuery & "'" & item.ToString.Replace("'", "''").Replace("*", "%").Trim() & "',"
                                        End If
                                    End If
                                Next
                                sQuery = sQuery.TrimEnd(",") & ")) "
                        End Select
                End Select
                ' Each condition is followed by "and "; the trailing one is removed after the
                ' loop.
                sQuery = sQuery & "and "
            End If
        Next
        sQuery = sQuery.TrimEnd()
        ' For example, " where (docid='5') and " becomes " where (docid='5') and" after TrimEnd,
        ' and " where (docid='5')" after this loop. With no conditions only " where" is left, and
        ' the clause is dropped.
        While sQuery.EndsWith(" and")
            sQuery = sQuery.Substring(0, sQuery.Length - 4)
        End While
        sQuery = sQuery.TrimEnd()
        If sQuery.EndsWith("where") Then
            sQuery = ""
        End If

        Try
            'Edge case....if there are no search terms we will need to revert to ONLY using the total results in the count.
            If sQuery.Length > 1 Then
                RaiseEvent LogEvent("   DEBUG ->  SQL Used for Count: select count(*) from " & DbSchema & dtTableName & sQuery)
                tRS = adoCon.Execute("select count(*) from " & DbSchema & dtTableName & sQuery)
            Else
                RaiseEvent LogEvent("   DEBUG ->  SQL Used for Count: select count(*) from " & DbSchema & dtTableName)
                tRS = adoCon.Execute("select count(*) from " & DbSchema & dtTableName)
            End If

            ' The count is read before the rows, because it sizes Results.
            _TotalResults = Long.Parse(tRS.Fields(0).Value)
        Catch ex As Exception
            _LastError = ex.Message & " - Stack: " & ex.StackTrace
            Return False
        End Try

        'Run the final results query
        RaiseEvent LogEvent("   DEBUG ->  SQL Used for Results: " & ResultsSQL & sQuery)
        Try
            ' With a count of 0 the upper bound is -1, which leaves Results empty.
            ReDim Results(_TotalResults - 1)
            Dim CurrentRecord As Long = 0
            ' Rows are stored in the order the database returns them, and OpenResult's positions
            ' refer to that order.
            tRS = adoCon.Execute(ResultsSQL & sQuery)
            Dim tItem As ResultItem
            While Not tRS.EOF
                tItem = New ResultItem
                tItem.DocId = tRS.Fields("docid").Value
                tItem.NumPages = tRS.Fields("numobjects").Value
                Results(CurrentRecord) = tItem
                CurrentRecord = CurrentRecord + 1
                tRS.MoveNext()
            End While

            Return True
        Catch ex As Exception
            _LastError = ex.Message & " - Stack: " & ex.StackTrace
            Return False
        Finally
            If Not tRS Is Nothing Then
                If tRS.State <> Nothing Then
                    tRS.Close()
                End If
                tRS = Nothing
            End If

        End Try
    End Function

    ''' <summary>
    ''' Writes the settings in the format LoadSettings reads: the header line, then one "Key:Value"
    ''' line each for driver, server, schema, database, user name, encrypted password, application
    ''' and the Use Direct Path flag. The typed direct path is written only when set, and each
    ''' non-empty root path gets its own Direct Path line. Output mode replaces an existing file,
    ''' and failures set LastError and throw.
    ''' </summary>
    Public Function SaveSettings(ByVal SettingsName As String) As Boolean Implements MigrationMaster.SourceModel.SaveSettings
        _LastError = ""
        Dim OutFileNum As Integer 'file handle
        Try
            OutFileNum = FreeFile()
            FileOpen(OutFileNum, SettingsName, OpenMode.Output, OpenAccess.Write)
            Print(OutFileNum, FileHeader & vbCrLf)
            Print(OutFileNum, "Driver:" & frmSettings.lstDriver.Text() & vbCrLf)
            Print(OutFileNum, "Server:" & frmSettings.txtServer.Text() & vbCrLf)
            Print(OutFileNum, "Scheme:" & frmSettings.txtSchema.Text() & vbCrLf)
            Print(OutFileNum, "Database:" & frmSettings.txtDBase.Text() & vbCrLf)
            Print(OutFileNum, "Username:" & frmSettings.txtUserId.Text() & vbCrLf)
            ' The password goes through EncryptString, and LoadSettings undoes this with
            ' DecryptString.
            Print(OutFileNum, "Password:" & EncryptString(frmSettings.txtPassword.Text(), "ENCRYPTION_KEY_PLACEHOLDER") & vbCrLf)

            Print(OutFileNum, "Application:" & frmSettings.txtAxApp.Text() & vbCrLf)

            Print(OutFileNum, "Use Direct Path:" & frmSettings.optUseDirectPath.Checked.ToString & vbCrLf)

            If (frmSettings.txtDirectPath.Text IsNot Nothing) AndAlso (frmSettings.txtDirectPath.Text.Length > 0) Then
                Print(OutFileNum, "Typed Direct Path:" & frmSettings.txtDirectPath.Text & vbCrLf)
            End If

            'If we have root Paths, write them out here.
            If frmSettings.lstRootPaths.Count > 0 Then
                Dim tPath As String
                For i As Int16 = 0 To frmSettings.lstRootPaths.Count - 1
                    tPath = frmSettings.lstRootPaths(i)

                    'Only write non-empty paths
                    If tPath.Length > 0 Then
                        Print(OutFileNum, "Direct Path:" & tPath & vbCrLf)
                    End If
                Next
            End If

            FileClose(OutFileNum)
            Return True
        Catch ex As Exception
            Try
                FileClose(OutFileNum)
            Catch ex2 As Exception

            End Try

            _LastError = "Error in SaveSettings. Error: " & ex.Message & vbCrLf & "Stack" & vbCrLf & ex.StackTrace

            Throw New Exception("Failed to save settings.", New Exception(Err.Description))
        End Try
    End Function
    ''' <summary>
    ''' Writes a value into the current document's row. The name is matched regardless of case. A
    ''' read-only match is refused, which covers the three system fields, and a name with no match
    ''' is reported as missing. The column written is field followed by the matched field's FieldID,
    ''' its colnum.
    ''' </summary>
    Public Function SetFieldValue(ByVal FieldName As String, ByVal FieldValue As String) As Boolean Implements MigrationMaster.SourceModel.SetFieldValue
        Dim FieldIdx As Int32 = -1

        For Each tField As MigrationMaster.Objects.FieldFormat In Fields
            If tField.Name.ToUpper = FieldName.ToUpper() Then
                FieldIdx = tField.FieldID
                If Not tField.IsReadOnly Then
                    Exit For
                End If
                _LastError = "Cannot update field [" & FieldName & "]. It is marked as ReadOnly."
                Return False
            End If
        Next
        If FieldIdx = -1 Then
            _LastError = "The field [" & FieldName & "] does not exist."
            Return False
        Else
            Try
                ' The row is chosen by the current DocId, and quotes in the value are doubled so
                ' it stays inside the SQL literal.
                Dim tSql As String = "update " & DbSchema & dtTableName & " set field" & FieldIdx.ToString & "='" & FieldValue.Replace("'", "''") & "' where docid=" & CurrentResult.DocId.ToString
                adoCon.Execute(tSql)
                Return True
            Catch ex As Exception
                _LastError = ex.Message
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Creates a new settings form inside the host's panel; each call replaces the form the other
    ''' methods read.
    ''' </summary>
    Public Sub ShowInterface(ByRef Container As System.Windows.Forms.Panel) Implements MigrationMaster.SourceModel.ShowInterface
        frmSettings = New frmConnect
        frmSettings.Parent = Container
        frmSettings.Show()
    End Sub

    Public ReadOnly Property SupportsAnnotations() As Boolean Implements MigrationMaster.SourceModel.SupportsAnnotations
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property SupportsColdExportAsImages() As Boolean Implements MigrationMaster.SourceModel.SupportsColdExportAsImages
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property SupportsColdExportAsText() As Boolean Implements MigrationMaster.SourceModel.SupportsColdExportAsText
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property SupportsMultipleIndexes() As Boolean Implements MigrationMaster.SourceModel.SupportsMultipleIndexes
        Get
            Return True
        End Get
    End Property
    Public ReadOnly Property SupportsSearches() As Boolean Implements MigrationMaster.SourceModel.SupportsSearches
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SupportsSorting() As Boolean Implements MigrationMaster.SourceModel.SupportsSorting
        Get
            'There is no natural way to sort the results.
            'This could be done using post-processing in Migration Master BUT Doing this straight might cause a memory overload.
            'Performance would be TERRIBLE
            Return False
        End Get
    End Property
    Public ReadOnly Property Version() As String Implements MigrationMaster.SourceModel.Version
        Get
            Return "0.1"
        End Get
    End Property
End Class
