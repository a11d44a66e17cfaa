' Adapts a document store reached through AEXDBLib to the SourceModel interface, so a host can
' search it, step through results, read index values, write field values and export page images.
' The usual call order is ShowInterface, then LoadSettings or a login on the settings form, then
' Connect, Sort and Query. After that, each document is opened with OpenResult or
' ConnectToDocument, read or written with GetIndexValues, CopyResultImage and SetFieldValue, and
' closed with CloseResult; Disconnet ends the session. ShowInterface creates frmSettings, which
' nearly every later step reads directly. Shared state lives in fields: _App, _Query and _Results
' for the search, _Doc for the single open document, a per-document index cache, and a lazily
' created hidden viewer form. That viewer is used when a page file can't be copied or decoded
' directly. Most failures become a False, zero or empty return, with the detail kept in LastError
' and often raised through LogEvent.
Imports AEXDBLib
Imports System.IO
Imports MigrationMaster
Imports MigrationMaster.Objects
Imports PAGEVERSION = AEXDBLib.PAGEVERSION

Public Class MigrationMasterExport
    Implements SourceModel


#Region "Declarations"
    ''' <summary>
    ''' Must be the first line of every settings file: SaveSettings writes it first, and
    ''' LoadSettings returns False for any file whose first line differs from it exactly.
    ''' </summary>
    Private Const FileHeader As String = "BelmeTec-MigrationMaster-AxBridge-v1"
    ''' <summary>
    ''' Working set measured right after each successful Query. UseAxToCopyImage compares the
    ''' current working set with MemoryUsageThreashold and, above it, releases the viewer control
    ''' and forces a garbage collection before the next page.
    ''' </summary>
    Private BaseMemoryUsed As Long
    Private MemoryUsageThreashold As Long

    ''' <summary>
    ''' Detail of the last failure, exposed through LastError. Several methods reset it to empty on
    ''' entry, while UseAxToCopyImage and CopyResultImage append to or wrap the existing text, so
    ''' one message can describe several steps.
    ''' </summary>
    Private _LastError As String

    Private MyAxResults As QueryResults

    ''' <summary>
    ''' Settings and connection form created by ShowInterface. Connect, LoadSettings, SaveSettings,
    ''' GetDocUniqueID, ConnectToDocument and both export methods read its database objects and
    ''' option controls directly, so ShowInterface has to run before any of them.
    ''' </summary>
    Private frmSettings As frmConnections
    ''' <summary>
    ''' _App is the application being searched and opened. _Query and _Results are replaced by each
    ''' Query. _Fields is the application's field list, loaded by Connect and reloaded by
    ''' GetFieldCount when it is empty.
    ''' </summary>
    Private _App As APP
    Private _Query As QUERY
    Private _Results As QueryResults
    Private _Fields As Fields
    ''' <summary>
    ''' The one open document; Nothing means none is open, and most methods check this first.
    ''' OpenResult, ConnectToDocument and Query close any open document before they start, so at
    ''' most one is checked out at a time.
    ''' </summary>
    Private _Doc As DOC
    ''' <summary>
    ''' Created by Connect; CopyResultImage uses it to decide whether a stored page file is an image
    ''' that can be copied or extracted without the viewer.
    ''' </summary>
    Private Inspector As FileInspector.FileInspector
    ''' <summary>
    ''' Hidden viewer form, created on first need by UseAxToCopyImage and reused for later pages.
    ''' CloseResult, Disconnet, the memory check and a failed TIF save drop it, after which the next
    ''' export creates a new one.
    ''' </summary>
    Private _AxViewForm As frmAexViewer

    Public Event LogEvent(ByRef LogText As String) Implements SourceModel.LogEvent
    Private _HostProcess As HostInterface

    ''' <summary>
    ''' Sort order applied by the next Query; each Sort overload replaces the whole list rather than
    ''' adding to it.
    ''' </summary>
    Private _SortData As New List(Of FieldSort)

    ''' <summary>
    ''' Index values of the last document read by GetIndexValues, keyed by its doc id and index
    ''' version. A value of -1 in both keys marks the cache as empty; CloseResult and GetIndexValues
    ''' with no open document reset it that way.
    ''' </summary>
    Private CachedIndexValues() As String
    Private CachedIndexValues_DocId As Long
    Private CachedIndexValues_VersionId As Integer
#End Region


#Region "Class Methods"

    ''' <summary>
    ''' Keeps the host reference; Disconnet passes it to UnloadObject when the session ends.
    ''' </summary>
    Public Sub AddHost(ByRef HostProcess As HostInterface) Implements SourceModel.AddHost
        Me._HostProcess = HostProcess
    End Sub

    ''' <summary>
    ''' True because GetDocUniqueID produces a string that ConnectToDocument can parse back to
    ''' reopen the same document.
    ''' </summary>
    ReadOnly Property AllowUniqueDocIDExporting() As Boolean Implements SourceModel.AllowUniqueDocIDExporting
        Get
            Return True
        End Get
    End Property

    ReadOnly Property LastError() As String Implements SourceModel.LastError
        Get
            Return Me._LastError
        End Get
    End Property

    ''' <summary>
    ''' Builds one line with the open document's unique ID, then one Name=value line per field. It
    ''' relies on GetFieldCount, GetFieldProperties and GetIndexValues using the same numbering.
    ''' With 3 application fields, GetFieldCount gives 5 and the value array has 5 entries, where
    ''' indices 3 and 4 are DocID and Page Count. Any exception, such as a value array shorter than
    ''' the field count, returns the fixed message instead of partial text.
    ''' </summary>
    ReadOnly Property CurrentStats() As String Implements SourceModel.CurrentStats
        Get
            ' The capacity only presizes the builder, which grows as lines are added.
            ' GetFieldCount is called before the Try, but it catches its own errors and returns 0.
            Dim sb As New System.Text.StringBuilder(Me.GetFieldCount + 10)
            Try
                If (Me._Doc Is Nothing) Then Return "No document currently loaded."

                sb.AppendLine("Current Document Information: ")
                sb.AppendLine("UniqueID: " & Me.GetDocUniqueID)
                Dim myIndexValue() As String = Me.GetIndexValues
                For i As Integer = 0 To GetFieldCount() - 1
                    sb.Append(Me.GetFieldProperties(i).Name)
                    sb.AppendLine("=" & myIndexValue(i))
                Next

                Return sb.ToString
            Catch ex As Exception
                Return "No current stats available"
            Finally
                sb = Nothing
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Returns Nothing when no document is open or on error. The inner checks let a missing
    ''' database or application still produce a string with {UNKNOWN} in that part.
    ''' ConnectToDocument can't reopen from such a string: the data source comparison or the integer
    ''' parse fails there and it returns False.
    ''' </summary>
    ReadOnly Property GetDocUniqueID() As String Implements SourceModel.GetDocUniqueID
        Get
            'AX Uniqueness will be in this format:
            '...Datasource (connection.datasource)
            '...AppId (app.id)
            '...DocId (doc.id)
            '   Datasource:MyDataSource|App:7|Doc:1004
            Dim sb As New System.Text.StringBuilder(6)
            Try

                If Me._Doc IsNot Nothing Then
                    sb.Append("Datasource:")
                    If frmSettings.myAxDb IsNot Nothing Then
                        sb.Append(frmSettings.myAxDb.DataSourceName)
                    Else
                        sb.Append("{UNKNOWN}")
                    End If
                    sb.Append("|App:")
                    If Not Me._App Is Nothing Then
                        sb.Append(Me._App.Id)
                    Else
                        sb.Append("{UNKNOWN}")
                    End If
                    sb.Append("|Doc:")
                    If Not Me._Doc Is Nothing Then
                        sb.Append(Me._Doc.Id)
                    Else
                        sb.Append("{UNKNOWN}")
                    End If
                    Return sb.ToString
                End If

                Return Nothing
            Catch ex As Exception
                Me._LastError = "Error in GetDocUniqueID. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
                RaiseEvent LogEvent(Me._LastError)
                Return Nothing
            Finally
                sb = Nothing
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Reopens a document from a string made by GetDocUniqueID. The string is split on the pipe,
    ''' and each part on the colon; keys are compared without case, and unknown keys are skipped.
    ''' Parts run in order, so App must come before Doc, because Doc opens through _App. For
    ''' "Datasource:Main|App:7|Doc:1004", the data source must equal Main ignoring case, app 7 is
    ''' loaded unless it is already current, and doc 1004 is opened read/write.
    ''' </summary>
    Public Function ConnectToDocument(ByVal DocUniqueID As String) As Boolean Implements SourceModel.ConnectToDocument

        Dim myAxAppList As AEXDBLib.Apps
        Dim myAxDocList As AEXDBLib.Docs
        Dim UID As String()

        ' The open document is closed first, so it is checked in or its checkout cancelled before
        ' another one is opened.
        If Me._Doc IsNot Nothing Then CloseResult()

        Try

            '
            'Parse the doc uniqueness
            Dim IDParts() As String = DocUniqueID.Split("|"c)
            For Each strPart As String In IDParts
                UID = strPart.Split(":"c)
                Select Case UID(0).ToUpper
                    Case "DATASOURCE"
                        Try
                            ' A different data source name ends the call with False. If myAxDb is
                            ' Nothing or the part has no value after the colon, the exception path
                            ' logs the problem and also returns False.
                            If UID(1).ToUpper <> CStr(frmSettings.myAxDb.DataSourceName).ToUpper Then
                                Return False
                            End If
                        Catch ex As Exception
                            Me._LastError = "Exception occurred connecting to Datasource:" & UID(1) & vbNewLine & "Error: " & ex.Message
                            RaiseEvent LogEvent(Me._LastError)
                            Return False
                        End Try

                    Case "APP"
                        ' The application is reloaded only when none is set or its id differs, so
                        ' repeated calls within one application reuse _App. A non-numeric id
                        ' throws from Integer.Parse outside the inner Try, and the outer handler
                        ' catches it.
                        If (Me._App Is Nothing) OrElse (Me._App.Id <> Integer.Parse(UID(1))) Then
                            myAxAppList = frmSettings.myAxDb.Apps
                            Try
                                Me._App = myAxAppList.ItemById(Integer.Parse(UID(1)))
                            Catch ex As Exception
                                Me._LastError = "Exception occurred connecting to App:" & UID(1) & vbNewLine & "Error: " & ex.Message
                                RaiseEvent LogEvent(Me._LastError)
                                Return False
                            Finally
                                UnloadObject(myAxAppList)
                            End Try
                        End If

                    Case "DOC"
                        Dim myId As Long
                        Try
                            myId = Long.Parse(UID(1))
                            myAxDocList = Me._App.Docs
                            ' From version 5, HIPAACompliant applications open through AddEx with
                            ' a checkout comment, and applications that require a checkout comment
                            ' are checked out explicitly. CloseResult later checks in or cancels
                            ' the checkout based on the same two flags. The numeric AddEx
                            ' arguments are passed as they stand.
                            If CurrentAxVersion >= 5 Then
                                If CBool(Me._App.HIPAACompliant) Then
                                    Me._Doc = CType(myAxDocList.AddEx(myId, 751, "Checked out for migration\export.", 8), DOC)
                                Else
                                    Me._Doc = CType(myAxDocList.Add(myId), DOC)
                                End If
                                If CBool(Me._App.CheckoutCommentRequired) Then
                                    Me._Doc.CheckOut("Checked out for migration\export.")
                                End If
                            Else
                                Me._Doc = CType(myAxDocList.Add(myId), DOC)
                            End If
                            ' ReadWrite has to be True for SetFieldValue, which refuses to edit a
                            ' document that isn't read/write.
                            Me._Doc.ReadWrite = True
                        Catch ex As Exception
                            ' Only a failure before _Doc was set ends the call. An exception
                            ' raised after the document object exists, for example from CheckOut
                            ' or from setting ReadWrite, is not reported, and the loop carries on.
                            If IsNothing(Me._Doc) = True Then
                                Me._LastError = "Error in ConnectToDocument. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
                                RaiseEvent LogEvent(Me._LastError)
                                If Me._Doc IsNot Nothing Then CloseResult()
                                Return False
                            End If
                        Finally
                            UnloadObject(myAxDocList)
                        End Try
                End Select

            Next

            ' True exactly when a document is open after all parts are processed; because the
            ' document was closed at the start, a string with no Doc part returns False.
            Return IIf(Not (Me._Doc Is Nothing), True, False)

        Catch ex As Exception
            Me._LastError = "Error in ConnectToDocument. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
            RaiseEvent LogEvent(Me._LastError)
            If Me._Doc IsNot Nothing Then CloseResult()
            Return False
        Finally
            UID = Nothing
        End Try

    End Function


    ''' <summary>
    ''' Opens the document behind one row of the current result set, as indexed by _Results.Item,
    ''' after closing any open document. It reads the row's DocId, then opens the document with Add,
    ''' with AddEx for HIPAACompliant applications from version 5, or with ItemById when Add fails.
    ''' If the row itself can't be read and the version lies strictly between 5 and 6, it walks the
    ''' result enumerator instead. It returns True once a document is open, even when ReadWrite
    ''' could not be set, and otherwise False with a diagnostic LastError.
    ''' </summary>
    Public Function OpenResult(ByVal ResultID As Long) As Boolean Implements SourceModel.OpenResult

        Dim myResultItem As QUERYRESULT
        Dim myAxDocList As Docs
        Dim myDocId As Long

        If Me._Doc IsNot Nothing Then
            ' From version 5, the checkout made for an application that requires comments is
            ' cancelled here, before CloseResult runs its own check-in logic.
            If CurrentAxVersion >= 5 AndAlso CBool(_App.CheckoutCommentRequired) = True Then
                Me._Doc.CancelCheckOut()
            End If
            CloseResult()
        End If

        ' -1 marks that no DocId has been read yet. Add receives this value when reading the row's
        ' DocId fails, and the failure message reports it.
        myDocId = -1

        Try

            myAxDocList = Me._App.Docs

            Try
                myResultItem = Me._Results.Item(ResultID)

                Try
                    myDocId = CType(myResultItem.DocId, Long)
                    RaiseEvent LogEvent(vbTab & "   -> Result.DocID = " & myDocId.ToString)
                Catch ex As Exception
                    RaiseEvent LogEvent("Failed to get docid of result item. Error = " & ex.Message)
                    If myResultItem Is Nothing Then
                        RaiseEvent LogEvent(vbTab & "   -> Result = Nothing")
                    End If
                End Try

                ' Below version 5 only Add is tried. An exception from Add anywhere in this block
                ' is caught by the handler below, which logs it as a failure to get the result
                ' item.
                If CurrentAxVersion < 5 Then
                    Me._Doc = CType(myAxDocList.Add(myDocId), DOC)
                Else
                    If CBool(_App.HIPAACompliant) Then
                        Me._Doc = CType(myAxDocList.AddEx(myDocId, 751, "Checked out for migration\export.", 8), DOC)
                    Else
                        Try
                            Me._Doc = CType(myAxDocList.Add(myDocId), DOC)
                        Catch ex As Exception
                            RaiseEvent LogEvent("Failed to open document using Docs.Add. Error = " & ex.Message)
                            Try
                                Me._Doc = CType(myAxDocList.ItemById(myDocId), DOC)
                                If (Me._Doc IsNot Nothing) Then
                                    RaiseEvent LogEvent("Opened document by .ItemByID()")
                                End If
                            Catch ex2 As Exception
                                RaiseEvent LogEvent("Failed to open document. Error = " & ex2.Message)
                            End Try

                        End Try
                    End If
                End If
            Catch ex As Exception
                RaiseEvent LogEvent("Failed to get result item from result set. Error = " & ex.Message)


                'For AX 5.x, try opening the result by enumerating the result set.
                If CurrentAxVersion > 5 AndAlso CurrentAxVersion < 6 Then
                    Try
                        Dim mycnt As Integer = 1
                        Dim myEnum As System.Collections.IEnumerator = Me._Results.GetEnumerator
                        RaiseEvent LogEvent(" *** Trying enumeration method.")
                        While mycnt < ResultID
                            If Not myEnum.MoveNext Then
                                RaiseEvent LogEvent("DEBUG: OpenResult().MoveNext returned false. Wanted: " & ResultID.ToString & " but only got to " & mycnt.ToString)
                                Me._LastError = "Failed to retrieve document. MoveNext returned false while trying to enumerate results."
                                UnloadObject(myResultItem)
                                Return False
                            End If
                            mycnt += 1
                        End While
                        Dim myResultX As QUERYRESULT = Me._Results(mycnt)
                        myDocId = CLng(myResultX.DocId)
                        RaiseEvent LogEvent("DEBUG: OpenResult().GetEnumerator returned DocID: " & myResultX.DocId.ToString)
                        myResultX = Nothing

                        'Yea, now lets try to open it!
                        Try
                            ' Inside this branch the version is above 5, so only the second arm
                            ' can run.
                            If CurrentAxVersion < 5 Then
                                Me._Doc = CType(myAxDocList.Add(myDocId), DOC)
                            Else
                                If CBool(_App.HIPAACompliant) Then
                                    Me._Doc = CType(myAxDocList.AddEx(myDocId, 751, "Checked out for migration\export.", 8), DOC)
                                Else
                                    Try
                                        Me._Doc = CType(myAxDocList.Add(myDocId), DOC)
                                    Catch ex3 As Exception
                                        RaiseEvent LogEvent("Failed to open document using Add. Error = " & ex3.Message)
                                        Try
                                            Me._Doc = CType(myAxDocList.ItemById(myDocId), DOC)
                                            If (Me._Doc IsNot Nothing) Then
                                                RaiseEvent LogEvent("Opened document by .ItemByID()")
                                            End If
                                        Catch ex4 As Exception
                                            RaiseEvent LogEvent("Failed to open document using ItemById. Error = " & ex4.Message)
                                        End Try
                                    End Try
                                End If
                            End If

                        Catch ex5 As Exception
                            ' An exception that the inner Try doesn't catch, such as one from
                            ' AddEx, gets one more attempt through ItemById with the same DocId.
                            RaiseEvent LogEvent("Failed to open result set docid using .Add method. Error = " & ex5.Message)
                            Try
                                Me._Doc = CType(myAxDocList.ItemById(myDocId), DOC)
                                If (Me._Doc IsNot Nothing) Then
                                    RaiseEvent LogEvent("Opened document by .ItemByID()")
                                End If
                            Catch ex6 As Exception
                                RaiseEvent LogEvent("Failed to open document using .ItemByID(). Error = " & ex6.Message)
                            End Try

                        End Try

                        myEnum = Nothing

                        RaiseEvent LogEvent("DEBUG: Used OpenResult().GetEnumerator to open result item.")
                    Catch ex7 As Exception
                        Me._LastError = "Failed to retrieve document. MoveNext returned error: " & ex7.Message
                        UnloadObject(myResultItem)
                        Return False
                    End Try
                End If
            End Try

            ' When no attempt above opened the document, the Catch below reports the failure.
            If Me._Doc Is Nothing Then Throw New Exception("The document could not be opened.")

            ' A failed ReadWrite only prevents index updates, so it is logged and the document
            ' stays open with True returned.
            Try
                Me._Doc.ReadWrite = True
            Catch ex As Exception
                RaiseEvent LogEvent("Failed to set ReadWrite to True. Will not be able to update index values.")
            End Try

            Return True

        Catch ex As Exception
            ' The message gathers the row number, result count, version, application name, DocId
            ' and, from version 5, the checkout flags, so a failing row can be traced. The second
            ' lookup of the row has its own Try, since it can fail the same way the first one did.
            Dim msg As String = "Error in OpenResult. Error: " & ex.Message & vbNewLine
            msg &= "Record Number: " & ResultID.ToString & vbNewLine
            msg &= "Result Count: " & CStr(Me._Results.Count).ToString & vbNewLine
            msg &= "AX Version: " & CurrentAxVersion.ToString & vbNewLine
            msg &= "AX App Name: " & Me._App.Name.ToString & vbNewLine
            msg &= "DocID: " & myDocId.ToString & vbNewLine
            Try
                msg &= "Result DocID: " & Me._Results(ResultID).docid.ToString & vbNewLine
            Catch ex2 As Exception
                msg &= "Result DocID: Unavailable" & vbNewLine
            End Try
            If CurrentAxVersion >= 5 Then
                msg &= "HIPAA Compliant: " & Me._App.HIPAACompliant.ToString & vbNewLine
                msg &= "Checkout Comment Required: " & Me._App.CheckoutCommentRequired.ToString & vbNewLine
            End If
            msg &= "Stack Trace: " & ex.StackTrace
            Me._LastError = msg
            RaiseEvent LogEvent(Me._LastError)
            UnloadObject(msg)
            UnloadObject(Me._Doc)
            Return False
        Finally
            myDocId = Nothing
            UnloadObject(myResultItem)
            UnloadObject(myAxDocList)
        End Try

    End Function

    ''' <summary>
    ''' Ends work on the open document and returns True, also when none is open. From version 5 it
    ''' checks the document in when the application requires checkout comments, or else cancels the
    ''' checkout for HIPAACompliant applications, matching how the document was opened. It then
    ''' drops the viewer form so the next export starts fresh, clears ReadWrite, and empties the
    ''' index cache with -1 keys so GetIndexValues won't serve values of a closed document.
    ''' </summary>
    Public Function CloseResult() As Boolean Implements SourceModel.CloseResult
        If Me._Doc Is Nothing Then Return True
        If CurrentAxVersion >= 5 Then
            If CBool(_App.CheckoutCommentRequired) = True Then
                Me._Doc.CheckIn("Checked in from Migration Master Export.", AXCheckInAction.axCheckinActionCheckin)
            ElseIf CBool(_App.HIPAACompliant) = True Then
                Me._Doc.CancelCheckOut()
            End If
        End If

        If Not _AxViewForm Is Nothing Then
            _AxViewForm.Dispose()
            _AxViewForm = Nothing
        End If

        Me._Doc.ReadWrite = False
        Me._Doc = Nothing
        Me.CachedIndexValues = Nothing
        Me.CachedIndexValues_DocId = -1
        Me.CachedIndexValues_VersionId = -1
        Return True
    End Function

    ''' <summary>
    ''' Number of index sets the open document carries. With no open document, reading Indexes from
    ''' Nothing throws inside the Try, so the result is 0, the same as any other error.
    ''' </summary>
    Public Function GetIndexVersionCount() As Integer Implements SourceModel.GetIndexVersionCount

        Dim MyDocIndexes As DocIndexes
        Try

            MyDocIndexes = Me._Doc.Indexes
            Return CInt(MyDocIndexes.Count)

        Catch ex As Exception
            Return 0
        Finally
            MyDocIndexes = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Renders one page version in the hidden viewer control and saves it to OutPath, in a format
    ''' chosen from the settings form. It sets the page number and image file, loads or hides
    ''' annotations, and may apply a form overlay. It then picks SaveImage arguments by image type
    ''' and options, with a retry for TIF output. It returns whether SaveImage reported success, and
    ''' failures add text to LastError. The Finally always clears the image and releases Version and
    ''' the overlay objects, so the caller's Version object is released by this call.
    ''' </summary>
    Private Function UseAxToCopyImage(ByVal Version As PAGEVERSION, ByVal OutPath As String, ByVal WithAnnos As Boolean) As Boolean

        Dim myO As Object
        Dim MyOverlay As FormOverlay

        ' The form is reused across calls; it is created again here whenever CloseResult, the
        ' memory check or a failed TIF save has dropped it.
        If Me._AxViewForm Is Nothing Then
            RaiseEvent LogEvent("DEBUG:     Creating new AxView control because object does not exist.")
            Me._AxViewForm = New frmAexViewer
        End If

        ' FormName is blanked before each page, so the overlay branch below runs only if FormName
        ' is non-empty by the time it is checked.
        Me._AxViewForm.FormName = ""
        Try

            With Me._AxViewForm.AxAEXView1

                .AcceptFileDrop = False
                .AllowCopyEmbeddedObject = False
                .AllowOcr = False
                .AllowPrinting = True
                .AutoUsePlugin = True
                .FastDisplay = False
                .ReadOnly = False
                .globalPermit = True

                Try
                    ' PageNumber takes a Short, whose maximum is 32767, so larger page numbers
                    ' have to go through PageNumberEx.
                    If Version.PAGE.Number > 32767 Then
                        .PageNumberEx = Version.PAGE.Number
                    Else
                        .PageNumber = CType(Version.PAGE.Number, Short)
                    End If
                    ' A sub page is addressed by appending a semicolon and its number to the
                    ' object file name: sub page 3 of "x.bin" is displayed as "x.bin;3".
                    If Version.SubPageNum > 0 Then
                        .DisplayImageFile(Version.ObjectFile & ";" & Version.SubPageNum.ToString)
                    Else
                        .DisplayImageFile(Version.ObjectFile)
                    End If
                    Try
                        ' With annotations, the annotation permissions are enabled before the
                        ' annotation file loads; a failure there is logged and AnnoShow is still
                        ' set to True. Without annotations, AnnoShow is turned off and AnnoLoad
                        ' gets an empty name.
                        If WithAnnos = True Then
                            Try
                                .annoCreatePerm = True
                                .annoPermit = True
                                .AnnoRedactionMode = False
                                .redactCreatePerm = True
                                .redactionPermit = True
                                .AnnoLoad(Version.AnnotationFile)
                            Catch ex As Exception
                                RaiseEvent LogEvent("Error setting Ax Annotation Settings. Annotations may not export if selected. Description: " & ex.Message)
                            End Try
                            .AnnoShow = True
                        Else
                            .AnnoShow = False
                            .AnnoLoad("")
                        End If
                    Catch ex As Exception
                        RaiseEvent LogEvent("Error loading annotations. Annotations may not export if selected. Description: " & ex.Message)
                    End Try

                    'Lets try to load the form overlay (if selected)
                    If Me._Doc.IsCom <> 0 OrElse Me._Doc.IsComFlag <> 0 OrElse Version.PageType = 0 Then
                        Try
                            If frmSettings.optUseOverlays.Checked = True AndAlso Me._AxViewForm.FormName.Length > 0 Then
                                If frmSettings.optUseTextOverlay.Checked = True Then
                                    If Me.frmSettings.myAxDb.GetFormOverlay(Me._AxViewForm.FormName, "A", myO) = True Then
                                        MyOverlay = CType(myO, FormOverlay)
                                        'Rotations?
                                        .TextSetAsciiForm(MyOverlay.FilePath, 0, MyOverlay.LeftOffset, MyOverlay.TopOffset)
                                        .TextFormView = 1
                                    ElseIf frmSettings.optDontTryOtherOverlay.Checked = False Then
                                        RaiseEvent LogEvent("DEBUG:     Loading IMAGE overlay, TEXT not available!")
                                        If Me.frmSettings.myAxDb.GetFormOverlay(Me._AxViewForm.FormName, "I", myO) = True Then
                                            MyOverlay = CType(myO, FormOverlay)
                                            With MyOverlay
                                                Dim myValue As Integer
                                                ' The first two letters of the overlay unit pick the
                                                ' unit code passed to TextSetImageForm2: IN gives 0,
                                                ' MM gives 1, LI gives 2, and any other unit leaves
                                                ' 0. A unit shorter than two characters throws, and
                                                ' the Catch below logs it.
                                                Select Case .Unit.ToString.Substring(0, 2)
                                                    Case "IN"
                                                        myValue = 0
                                                    Case "MM"
                                                        myValue = 1
                                                    Case "LI"
                                                        myValue = 2
                                                End Select

                                                Me._AxViewForm.AxAEXView1.TextSetImageForm2(.FilePath, .LeftOffset, .TopOffset, .CPI, .LPI, CType(myValue, Short), .ResizeRatioX, .ResizeRatioY)
                                            End With
                                            .TextFormView = 2
                                        End If
                                    End If
                                Else
                                    If Me.frmSettings.myAxDb.GetFormOverlay(Me._AxViewForm.FormName, "I", myO) = True Then
                                        MyOverlay = CType(myO, FormOverlay)
                                        With MyOverlay
                                            Dim myValue As Integer
                                            Select Case .Unit.ToString.Substring(0, 2)
                                                Case "IN"
                                                    myValue = 0
                                                Case "MM"
                                                    myValue = 1
                                                Case "LI"
                                                    myValue = 2
                                            End Select

                                            Me._AxViewForm.AxAEXView1.TextSetImageForm2(.FilePath, .LeftOffset, .TopOffset, .CPI, .LPI, CType(myValue, Short), .ResizeRatioX, .ResizeRatioY)
                                        End With
                                        .TextFormView = 2

                                    ElseIf frmSettings.optDontTryOtherOverlay.Checked = False Then
                                        RaiseEvent LogEvent("DEBUG:     Loading TEXT overlay, image not available!")
                                        If Me.frmSettings.myAxDb.GetFormOverlay(Me._AxViewForm.FormName, "A", myO) = True Then
                                            MyOverlay = CType(myO, FormOverlay)
                                            'Rotations?
                                            .TextSetAsciiForm(CType(myO, FormOverlay).FilePath, 0, MyOverlay.LeftOffset, MyOverlay.TopOffset)
                                            .TextFormView = 1
                                        End If
                                    End If

                                End If
                            End If
                        Catch ex As Exception
                            RaiseEvent LogEvent("Could not load COLD overlay [" & MyOverlay.FilePath & "]. Error: " & ex.Message)
                        End Try
                    End If


                    .RefreshControl()

                    ' An existing message is kept, so text appended below follows whatever earlier
                    ' steps reported.
                    If Me._LastError Is Nothing Then Me._LastError = ""

                    Dim SuccessfulExport As Boolean = False

                    Try
                        RaiseEvent LogEvent("DEBUG:     GetImageType = " & modLegatoHelpers.LookupAxImageType(.GetImageType))
                    Catch ex As Exception
                        Me._LastError &= "Error getting image details. Description = " & ex.Message & vbNewLine
                    End Try

                    ' Image type 0 is the COLD case noted inline. It is saved as text or as an
                    ' image according to optColdAsText, while all other types follow the chosen
                    ' image format. JPG uses the quality from txtJpgQuality; TIF retries with 0 as
                    ' the third argument when 1 fails; the remaining option uses its own code. The
                    ' export-annotations option selects a different format code in each case, and
                    ' the codes are passed as they stand.
                    Select Case .GetImageType
                        Case 0 '.AXIMAGETYPECOLD
                            If frmSettings.optColdAsText.Checked = True Then
                                If frmSettings.optExportAnnotations.Checked = True Then
                                    SuccessfulExport = .SaveImage(OutPath, 12, 0)
                                Else
                                    SuccessfulExport = .SaveImage(OutPath, 4, 0)
                                End If
                            Else
                                SuccessfulExport = .SaveImage(OutPath, 8, 1)
                            End If
                        Case Else
                            If frmSettings.optJpg.Checked Then
                                If frmSettings.optExportAnnotations.Checked = True Then
                                    SuccessfulExport = .SaveImage(OutPath, 11, System.Convert.ToInt16(frmSettings.txtJpgQuality.Value))
                                Else
                                    SuccessfulExport = .SaveImage(OutPath, 3, System.Convert.ToInt16(frmSettings.txtJpgQuality.Value))
                                End If
                            ElseIf frmSettings.optTif.Checked Then
                                If frmSettings.optExportAnnotations.Checked = True Then
                                    If .SaveImage(OutPath, 8, 1) = True Then
                                        SuccessfulExport = True
                                    Else
                                        Me._LastError &= " Failed to save image as compressed TIF+Anno."
                                        If .SaveImage(OutPath, 8, 0) = True Then
                                            Me._LastError &= " Was able to save as uncompressed TIF+Anno."
                                            SuccessfulExport = True
                                        Else
                                            Me._LastError &= " Failed to save image as uncompressed TIF."
                                            ' When both TIF-with-annotations attempts fail, the
                                            ' viewer control and its form are released, so the
                                            ' next call has to build a new one.
                                            If System.Runtime.InteropServices.Marshal.IsComObject(Me._AxViewForm.AxAEXView1) Then
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(Me._AxViewForm.AxAEXView1)
                                            Else
                                                Me._AxViewForm.AxAEXView1.Dispose()
                                            End If
                                            Me._AxViewForm.Dispose()
                                            Me._AxViewForm = Nothing
                                            SuccessfulExport = False
                                        End If
                                    End If
                                Else
                                    If .SaveImage(OutPath, 0, 1) = True Then
                                        SuccessfulExport = True
                                    Else
                                        Me._LastError &= " Failed to save image as standard TIF."
                                        If .SaveImage(OutPath, 0, 0) = True Then
                                            Me._LastError &= " Was able to save as uncompressed TIF."
                                            SuccessfulExport = True
                                        Else
                                            SuccessfulExport = False
                                        End If
                                    End If
                                End If

                            Else
                                If frmSettings.optExportAnnotations.Checked = True Then
                                    SuccessfulExport = .SaveImage(OutPath, 13, 1)
                                Else
                                    SuccessfulExport = .SaveImage(OutPath, 5, 1)
                                End If
                            End If

                            ' The viewer's own error code is added to LastError for any failed
                            ' save of a non-COLD image.
                            If SuccessfulExport = False Then
                                Me._LastError &= String.Format(" AX Error code: {0}", .LastErrorCode)
                            End If
                    End Select

                    Return SuccessfulExport

                Catch ex As Exception
                    Me._LastError = "Error in UseAxToCopyImage. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace & vbNewLine & "LastDLLError: " & CStr(Err.LastDllError)
                    RaiseEvent LogEvent(Me._LastError)
                    Return False
                Finally
                    ' Runs after every attempt, successful or not, so the reused control holds no
                    ' image between pages.
                    .ClearImage()
                    Try
                        ' Above the threshold set by Query, the viewer control and its form are
                        ' released and a collection is forced, so the following call creates a new
                        ' viewer.
                        If My.Application.Info.WorkingSet > Me.MemoryUsageThreashold Then
                            RaiseEvent LogEvent("DEBUG:  Unloading AX view control to free memory. Threshold=" & Me.MemoryUsageThreashold.ToString("#,##0") & ", Base=" & Me.BaseMemoryUsed.ToString("#,##0") & ", Current=" & My.Application.Info.WorkingSet.ToString("#,##0"))
                            If System.Runtime.InteropServices.Marshal.IsComObject(Me._AxViewForm.AxAEXView1) Then
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(Me._AxViewForm.AxAEXView1)
                            Else
                                Me._AxViewForm.AxAEXView1.Dispose()
                            End If
                            Me._AxViewForm.Dispose()
                            Me._AxViewForm = Nothing
                            GC.WaitForPendingFinalizers()
                            GC.Collect()
                        End If
                    Catch ex As Exception
                        RaiseEvent LogEvent("Unable to unload AX view due to excessive memory usage. Exception=" & ex.Message)
                    End Try
                    Try
                        ' The overlay objects and the caller's Version are released whatever the
                        ' outcome; a failure here is only logged.
                        If Not MyOverlay Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(MyOverlay)
                        If Not myO Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(myO)
                        If Not Version Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Version)
                    Catch ex As Exception
                        RaiseEvent LogEvent("Unable to release com objects. Error=" & ex.Message)
                    End Try
                End Try
            End With
        Catch ex As Exception
            ' Reached only when setting up the viewer form itself fails; the function then ends
            ' without a Return and yields False.
            Me._LastError = "No AX view control loaded."
        End Try

    End Function


    ''' <summary>
    ''' Gives the sub page number of one page version of the open document. CopyResultImage and
    ''' UseAxToCopyImage use this number to select one image inside a shared multi-page file. An
    ''' omitted VersionID arrives as 0 and is treated as version 1. Without an open document or on
    ''' error, it returns 0 with LastError set.
    ''' </summary>
    Public Function GetSourceSubpageNumber(ByVal PageNum As Long, Optional ByVal VersionID As Long = Nothing) As Long Implements SourceModel.GetSourceSubpageNumber

        Dim MyPages As Pages
        Dim myPageVersions As PageVersions
        Dim MyPage As PAGE
        Dim MyVersion As PAGEVERSION

        If Me._Doc Is Nothing Then
            Me._LastError = "Error in GetSourceSubpageNumber. Error: You must first connect to a document before you can access this value."
            Return Nothing
        End If

        Try

            MyPages = Me._Doc.Pages
            MyPage = MyPages.Item(PageNum)
            myPageVersions = MyPage.Versions
            If VersionID = Nothing Then VersionID = 1
            MyVersion = CType(MyPage.Versions(VersionID), PAGEVERSION)
            Return CLng(MyVersion.SubPageNum)

        Catch ex As Exception
            Me._LastError = "Error in GetSourceSubpageNumber. Error: " & ex.Message
            Return Nothing
        Finally
            UnloadObject(MyVersion)
            UnloadObject(myPageVersions)
            UnloadObject(MyPage)
            UnloadObject(MyPages)
        End Try

    End Function

    ''' <summary>
    ''' Writes one page of the open document to OutFilePath as an image. With optUseDirectPath, it
    ''' finds the page file under the configured storage roots and copies it, extracts its sub page
    ''' with PixTools, or passes OLE files to UseAxToCopyImage. Otherwise, for FileType.Image, it
    ''' inspects the stored file and copies or extracts it when it can, and falls back to the viewer
    ''' when that isn't possible. Other wanted types return False. Unexpected errors are thrown as
    ''' an exception carrying LastError rather than returned.
    ''' </summary>
    Public Function CopyResultImage(ByVal PageNum As Long, ByRef OutFilePath As String, ByVal WantedType As FileType, Optional ByVal VersionID As Long = Nothing) As Boolean Implements SourceModel.CopyResultImage

        Dim MyPages As Pages
        Dim myPageVersions As PageVersions
        Dim MyPage As PAGE
        Dim MyVersion As PAGEVERSION
        Dim CopySuccess As Boolean = False
        Dim myId As Long
        Dim mySBa As System.Text.StringBuilder

        If Me._Doc Is Nothing Then
            Me._LastError = "Error in CopyResultImage. Error: You must first connect to a document before you can copy its images."
            Return Nothing
        End If

        Try

            MyPages = Me._Doc.Pages
            MyPage = MyPages.Item(PageNum)
            myPageVersions = MyPage.Versions
            ' An omitted VersionID arrives as 0 and is treated as version 1, the same rule
            ' GetSourceSubpageNumber follows.
            If VersionID = Nothing Then VersionID = 1
            MyVersion = CType(MyPage.Versions(VersionID), PAGEVERSION)
            myId = CLng(MyVersion.ObjectId)

            'Lets try it with AX right here and now!
            If frmSettings.optUseDirectPath.Checked = True Then
                Dim myRelPath As String = MyVersion.ObjectFile.ToString
                ' The relative path starts at the last occurrence of the application folder,
                ' matched without case: the roots are its parent folders, as Browse gives them. With
                ' ObjectFile "D:\AX\INVOICES\00\01\5.bin" and application "Invoices", it becomes
                ' "INVOICES\00\01\5.bin".
                Dim myIdx As Integer = myRelPath.ToUpper.LastIndexOf(frmSettings.lstApplication.Text.ToUpper)
                ' If the application name doesn't occur in ObjectFile, myIdx is -1 and Substring
                ' throws, which lands in the outer Catch and is rethrown to the caller.
                myRelPath = myRelPath.Substring(myIdx)
                If myRelPath.StartsWith("\") Then myRelPath = myRelPath.Substring(1)
                Dim myAppRelPath As String = myRelPath
                ' The typed direct path is tried first, then each entry of lstRootPaths in list
                ' order until a file exists. When none exists, myRelPath keeps the last candidate
                ' and the copy below fails on it. With no typed path and no roots, the bare
                ' relative path is used.
                If frmSettings.txtDirectPath.TextLength > 0 Then
                    myRelPath = IO.Path.Combine(frmSettings.txtDirectPath.Text, myRelPath)
                    If IO.File.Exists(myRelPath) = False AndAlso frmSettings.lstRootPaths.Items.Count > 0 Then
                        'Try some other views
                        For Each myPath As String In frmSettings.lstRootPaths.Items
                            myRelPath = IO.Path.Combine(myPath, myAppRelPath)
                            If IO.File.Exists(myRelPath) = True Then
                                Exit For
                            End If
                        Next
                    End If

                ElseIf frmSettings.lstRootPaths.Items.Count > 0 Then
                    For Each myPath As String In frmSettings.lstRootPaths.Items
                        myRelPath = IO.Path.Combine(myPath, myAppRelPath)
                        If IO.File.Exists(myRelPath) = True Then
                            Exit For
                        End If
                    Next
                End If

                ' A page that owns its file and isn't a sub page is copied as it is. Otherwise the
                ' file is opened so that the single image can be taken out, or it is sent to the
                ' viewer when it is an OLE container.
                If MyVersion.HasSharedObjectFile = False AndAlso MyVersion.SubPageNum <= 0 Then
                    My.Computer.FileSystem.CopyFile(myRelPath, OutFilePath)
                Else
                    Dim myImgData As PixTools.PixImaging.PixImageStorage = PixTools.PixImaging.PixImageStorage.Open(myRelPath)
                    Try
                        If myImgData.FileType = PixTools.PixFileType.PIXTYPE_OLE Then
                            myImgData.CloseFile()
                            If UseAxToCopyImage(MyVersion, OutFilePath, frmSettings.optExportAnnotations.Checked) = True Then
                                ' This wait has no time limit, unlike the ten-minute waits in the
                                ' other branch; it keeps pumping messages while the viewer writes
                                ' the file.
                                While (My.Computer.FileSystem.FileExists(OutFilePath) = False)
                                    Application.DoEvents()
                                End While
                            Else
                                If Not Me._LastError Is Nothing AndAlso Me._LastError.Length > 0 Then
                                    Me._LastError = "AX was not able to export file. UseAxToCopyImage returned false. Furter Details: " & Me._LastError
                                Else
                                    Me._LastError = "AX was not able to export file. UseAxToCopyImage returned false."
                                End If
                            End If
                        Else
                            ' SubPageNum is 1-based while Images is 0-based, so sub page 2 is
                            ' Images(1). TIF output keeps the image's original compression, and
                            ' JPG uses the library's Jpeg settings.
                            If MyVersion.SubPageNum > 0 Then
                                If frmSettings.optJpg.Checked Then
                                    PixTools.PixImaging.PixImageStorage.Save(myImgData.Images(MyVersion.SubPageNum - 1), PixTools.PixFileType.PIXTYPE_JPG, OutFilePath, PixTools.PixImaging.PixCompressionSettings.Jpeg)
                                Else
                                    PixTools.PixImaging.PixImageStorage.Save(myImgData.Images(MyVersion.SubPageNum - 1), PixTools.PixFileType.PIXTYPE_TIF, OutFilePath, myImgData.Images(MyVersion.SubPageNum - 1).StorageInformation.OriginalCompressionSettings)
                                End If
                            Else
                                If frmSettings.optJpg.Checked Then
                                    PixTools.PixImaging.PixImageStorage.Save(myImgData.Images(0), PixTools.PixFileType.PIXTYPE_JPG, OutFilePath, PixTools.PixImaging.PixCompressionSettings.Jpeg)
                                Else
                                    PixTools.PixImaging.PixImageStorage.Save(myImgData.Images(0), PixTools.PixFileType.PIXTYPE_TIF, OutFilePath, myImgData.Images(0).StorageInformation.OriginalCompressionSettings)
                                End If
                            End If
                        End If
                        myImgData.CloseFile()

                    Finally
                        If Not myImgData Is Nothing Then CType(myImgData, IDisposable).Dispose()
                    End Try

                End If

                ' Success is judged only by the output file existing, whichever route produced it.
                If IO.File.Exists(OutFilePath) Then
                    'Its copied!  Good.. lets update it
                    CopySuccess = True
                Else
                    CopySuccess = False
                End If


            Else
                Dim myFileInfo As FileInspector.FileInspector.FileInfo
                Dim myFirst As DateTime

                mySBa = New System.Text.StringBuilder(20)

                ' The log lists the version asked for and the version count, the sub page, the
                ' shared-file flag and the page type of the page about to be exported.
                mySBa.AppendLine("DEBUG: CopyResultImage Called. ")
                mySBa.Append(vbTab)
                mySBa.Append("     Page Version: ")
                mySBa.Append(VersionID.ToString)
                mySBa.Append(" of ")
                mySBa.AppendLine(CStr(myPageVersions.Count).ToString)
                mySBa.Append(vbTab)
                mySBa.Append("     MyVersion.SubPageNumber: ")
                mySBa.AppendLine(CStr(MyVersion.SubPageNum).ToString)

                mySBa.Append(vbTab)
                mySBa.Append("     MyVersion.HasSharedObjectFile: ")
                mySBa.AppendLine(CStr(MyVersion.HasSharedObjectFile).ToString)

                mySBa.Append(vbTab)
                mySBa.Append("     MyVersion.PageType: ")
                mySBa.Append(CStr(MyVersion.PageType).ToString)

                RaiseEvent LogEvent(mySBa.ToString)

                Dim mySourceFile As String = MyVersion.ObjectFile.ToString
                Select Case WantedType
                    Case FileType.Image
                        Try
                            Dim FileIsImage As Boolean = False
                            ' The file is inspected only when it exists and the document isn't
                            ' flagged IsCom; otherwise FileIsImage stays False and the viewer is
                            ' used.
                            If (Not CBool(Me._Doc.IsCom)) AndAlso IO.File.Exists(mySourceFile) Then
                                myFileInfo = Inspector.InspectFile(mySourceFile, False)
                                myFileInfo = Nothing
                                FileIsImage = Inspector.IsImageFile
                            End If
                            ' The direct route needs a recognised image file and the forced-viewer
                            ' option off. It also needs either no annotation export or a page
                            ' without an annotation file, since the direct copy can't include
                            ' annotations.
                            If (FileIsImage = True) AndAlso frmSettings.optForceUsingViewer.Checked = False Then
                                If (frmSettings.optExportAnnotations.Checked = False) OrElse (MyVersion.AnnotationFile = "") Then
                                    Dim MyBigImage As PixTools.PixImaging.PixImageStorage = PixTools.PixImaging.PixImageStorage.Open(mySourceFile)
                                    Try
                                        ' An OLE container goes to the viewer with a ten-minute
                                        ' wait, a multi-page file has this page's sub page
                                        ' extracted, and a single-image file is copied whole.
                                        If MyBigImage.FileType = PixTools.PixFileType.PIXTYPE_OLE Then
                                            MyBigImage.CloseFile()
                                            If UseAxToCopyImage(MyVersion, OutFilePath, frmSettings.optExportAnnotations.Checked) = True Then
                                                myFirst = DateAndTime.Now
                                                Dim myTimeout As DateTime = myFirst.AddMinutes(10)
                                                While (My.Computer.FileSystem.FileExists(OutFilePath) = False And myTimeout > DateTime.Now)
                                                    Application.DoEvents()
                                                End While
                                            Else
                                                If Not Me._LastError Is Nothing Then
                                                    Me._LastError = "AX was not able to export file. UseAxToCopyImage returned false. Furter Details: " & Me._LastError
                                                Else
                                                    Me._LastError = "AX was not able to export file. UseAxToCopyImage returned false."
                                                End If
                                            End If

                                        ElseIf MyBigImage.Images.Count > 1 Then
                                            ' A page with SubPageNum 0 in a multi-page file
                                            ' indexes Images(-1), which throws. That exception is
                                            ' only logged, and the viewer fallback below then runs
                                            ' because no file was written.
                                            Try
                                                ' When OutFilePath doesn't exist yet, the save uses
                                                ' OpenFileMode.Write; otherwise it uses the default
                                                ' mode. The JPG option writes JP2 here, not the JPG
                                                ' used in the direct-path branch.
                                                If System.IO.File.Exists(OutFilePath) = False Then
                                                    If frmSettings.optJpg.Checked = True Then
                                                        PixTools.PixImaging.PixImageStorage.Save(MyBigImage.Images(CInt(MyVersion.SubPageNum) - 1), PixTools.PixFileType.PIXTYPE_JP2, OutFilePath, PixTools.PixImaging.PixCompressionSettings.JP2, PixTools.OpenFileMode.Write)
                                                    Else
                                                        PixTools.PixImaging.PixImageStorage.Save(MyBigImage.Images(CInt(MyVersion.SubPageNum) - 1), PixTools.PixFileType.PIXTYPE_TIF, OutFilePath, MyBigImage.Images(CInt(MyVersion.SubPageNum) - 1).StorageInformation.OriginalCompressionSettings, PixTools.OpenFileMode.Write)
                                                    End If
                                                Else
                                                    If frmSettings.optJpg.Checked = True Then
                                                        PixTools.PixImaging.PixImageStorage.Save(MyBigImage.Images(CInt(MyVersion.SubPageNum) - 1), PixTools.PixFileType.PIXTYPE_JP2, OutFilePath, PixTools.PixImaging.PixCompressionSettings.JP2)
                                                    Else
                                                        PixTools.PixImaging.PixImageStorage.Save(MyBigImage.Images(CInt(MyVersion.SubPageNum) - 1), PixTools.PixFileType.PIXTYPE_TIF, OutFilePath, MyBigImage.Images(CInt(MyVersion.SubPageNum) - 1).StorageInformation.OriginalCompressionSettings)
                                                    End If
                                                End If
                                            Catch ex As Exception
                                                RaiseEvent LogEvent("Exception occurred during extraction of sub page " & CLng(MyVersion.SubPageNum).ToString("#,##0") & " from multipage image file of " & MyBigImage.Images.Count.ToString("#,##0") & " pages. Description = " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
                                            End Try
                                            MyBigImage.CloseFile()
                                        Else
                                            MyBigImage.CloseFile()
                                            My.Computer.FileSystem.CopyFile(mySourceFile, OutFilePath)
                                        End If
                                    Finally
                                        If Not MyBigImage Is Nothing Then CType(MyBigImage, IDisposable).Dispose()
                                    End Try


                                    ' Any route above that left no output file falls back to the
                                    ' viewer with a ten-minute wait. Exit Select then skips the
                                    ' viewer call that follows the If.
                                    If Not My.Computer.FileSystem.FileExists(OutFilePath) Then
                                        If UseAxToCopyImage(MyVersion, OutFilePath, frmSettings.optExportAnnotations.Checked) = True Then
                                            myFirst = System.DateTime.Now
                                            Dim myTimeout As DateTime = myFirst.AddMinutes(10)
                                            While (My.Computer.FileSystem.FileExists(OutFilePath) = False And myTimeout > DateTime.Now)
                                                Application.DoEvents()
                                            End While
                                            If My.Computer.FileSystem.FileExists(OutFilePath) = True Then
                                                CopySuccess = True
                                            Else
                                                CopySuccess = False
                                                Me._LastError = "Timeout (10 minutes) occured waiting for AX to export file. "
                                            End If
                                        Else
                                            If Not Me._LastError Is Nothing Then
                                                Me._LastError = "AX was not able to export file. UseAxToCopyImage returned false. Furter Details: " & Me._LastError
                                            Else
                                                Me._LastError = "AX was not able to export file. UseAxToCopyImage returned false."
                                            End If
                                            CopySuccess = False
                                        End If
                                    Else
                                        CopySuccess = True
                                    End If
                                    Exit Select

                                End If
                            End If

                            ' Reached for non-image files, IsCom documents, the forced-viewer
                            ' option, or pages whose annotations have to be exported.
                            If UseAxToCopyImage(MyVersion, OutFilePath, frmSettings.optExportAnnotations.Checked) = True Then
                                myFirst = DateAndTime.Now
                                Dim myTimeout As DateTime = myFirst.AddMinutes(10)
                                ' The wait ends when the file appears or ten minutes pass, pumping
                                ' messages in the meantime; only the file's presence decides
                                ' success.
                                While (My.Computer.FileSystem.FileExists(OutFilePath) = False And myTimeout > DateTime.Now)
                                    Application.DoEvents()
                                End While
                                If My.Computer.FileSystem.FileExists(OutFilePath) Then
                                    CopySuccess = True
                                Else
                                    CopySuccess = False
                                    Me._LastError = "Timeout (10 minutes) occured waiting for AX to export file. "
                                End If
                            Else
                                If Not Me._LastError Is Nothing Then
                                    Me._LastError = "AX was not able to export file. UseAxToCopyImage returned false. Furter Details: " & Me._LastError
                                Else
                                    Me._LastError = "AX was not able to export file. UseAxToCopyImage returned false."
                                End If
                                CopySuccess = False
                            End If
                        Catch ex As Exception
                            Try
                                ' Any exception on the direct route gets one more try through the
                                ' viewer. If that also throws, both errors and both stacks go into
                                ' LastError.
                                If UseAxToCopyImage(MyVersion, OutFilePath, frmSettings.optExportAnnotations.Checked) = True Then
                                    myFirst = DateAndTime.Now
                                    Dim myTimeout As DateTime = myFirst.AddMinutes(10)
                                    While (My.Computer.FileSystem.FileExists(OutFilePath) = False And myTimeout > DateTime.Now)
                                        Application.DoEvents()
                                    End While
                                    If My.Computer.FileSystem.FileExists(OutFilePath) Then
                                        CopySuccess = True
                                    Else
                                        CopySuccess = False
                                        Me._LastError = "Timeout (10 minutes) occured waiting for AX to export file. "
                                    End If
                                Else
                                    Me._LastError = "Exception occurred trying to extract file. Tried UseAxToCopyImage, but this returned false. Furter Details: " & ex.Message
                                    CopySuccess = False
                                End If
                            Catch ex2 As Exception
                                If Not Me._LastError Is Nothing Then
                                    Me._LastError = "Failed to export file from AX. UseAxToCopyImage Returned: " & Me._LastError & vbNewLine & "Initial Error: " & ex.Message & vbNewLine & "Initial Stack: " & ex.StackTrace & vbNewLine & "Secondary Error: " & ex2.Message & vbNewLine & "Secondary Stack: " & ex2.StackTrace
                                Else
                                    Me._LastError = "Failed to export file from AX. " & vbNewLine & "Initial Error: " & ex.Message & vbNewLine & "Initial Stack: " & ex.StackTrace & vbNewLine & "Secondary Error: " & ex2.Message & vbNewLine & "Secondary Stack: " & ex2.StackTrace
                                End If
                                CopySuccess = False
                            End Try
                        End Try

                End Select

            End If

            Return CopySuccess

        Catch ex As Exception
            ' Unlike most methods here, failures that reach this point are rethrown with the
            ' composed message, so callers must catch them.
            If Not Me._LastError Is Nothing Then
                Me._LastError = "Exception occured in CopyResultImage. Previous error: " & Me._LastError & vbNewLine & "Current Error: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace & vbNewLine
            Else
                Me._LastError = "Failed to export file from AX. " & vbNewLine & "Description: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace & vbNewLine
            End If
            Throw New Exception(Me._LastError)
        Finally
            mySBa = Nothing
            UnloadObject(MyVersion)
            UnloadObject(myPageVersions)
            UnloadObject(MyPage)
            UnloadObject(MyPages)
            myId = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the open document's values for one index set, followed by the doc id and the page
    ''' count, in the field order of GetFieldCount and GetFieldProperties. With 3 fields the array
    ''' has 5 entries: values at 0 to 2, the doc id at 3 and the page count at 4. With no open
    ''' document it returns a one-entry array and clears the cache. On error it returns whatever
    ''' array had been built so far.
    ''' </summary>
    Public Function GetIndexValues(Optional ByVal VersionID As Long = 1) As String() Implements SourceModel.GetIndexValues

        Dim i As Integer
        Dim MyIndex As DOCINDEX
        Dim MyIndexes As DocIndexes
        Dim ReturnArray(0) As String

        If Me._Doc Is Nothing Then
            If (CachedIndexValues_DocId > -1) Then
                Me.CachedIndexValues = Nothing
                Me.CachedIndexValues_DocId = -1
                Me.CachedIndexValues_VersionId = -1
            End If
            Return ReturnArray
        End If

        Try
            ' The cache is used only when both doc id and version match and at least one entry is
            ' non-null; an all-null cached array is loaded again.
            If (Me.CachedIndexValues_DocId = Me._Doc.Id) AndAlso (Me.CachedIndexValues_VersionId = VersionID) Then
                Dim UseCache As Boolean = False
                If (Not Me.CachedIndexValues Is Nothing) AndAlso (Me.CachedIndexValues.Length > 0) Then
                    For s As Int16 = 0 To (Me.CachedIndexValues.Length - 1)
                        If Me.CachedIndexValues(s) IsNot Nothing Then
                            UseCache = True
                            Exit For
                        End If
                    Next
                End If

                If UseCache = True Then
                    System.Diagnostics.Debug.WriteLine("    (LegatoBridge)  GetIndexValues returning cached index values")
                    Return Me.CachedIndexValues
                End If
            End If
        Catch ex As Exception
            'Do nothing!
        End Try



        Try
            System.Diagnostics.Debug.WriteLine("    (LegatoBridge)  GetIndexValues loading index values")

            MyIndexes = Me._Doc.Indexes
            MyIndex = MyIndexes.Item(VersionID)
            ' ReDim takes an upper bound, so FieldCount + 1 creates FieldCount + 2 entries and
            ' leaves the last two for the doc id and the page count.
            ReDim ReturnArray(MyIndex.FieldCount + 1)

            For i = 0 To MyIndex.FieldCount - 1
                ReturnArray(i) = MyIndex.FieldValues(i)
            Next

            If ReturnArray Is Nothing OrElse ReturnArray.Length < 1 Then
                'We need to redim the array
                ReDim Preserve ReturnArray(0)
            End If

            ReturnArray(ReturnArray.Length - 2) = Me._Doc.Id.ToString
            ' GetPageCount(0) counts the pages of the newest revision, or of the document itself
            ' when it has no revisions.
            ReturnArray(ReturnArray.Length - 1) = Me.GetPageCount(0)

            ' A clone is cached, so changes a caller makes to the array returned here don't reach
            ' the cache.
            Me.CachedIndexValues = ReturnArray.Clone
            Me.CachedIndexValues_DocId = Me._Doc.Id
            Me.CachedIndexValues_VersionId = VersionID

            Return ReturnArray

        Catch ex As Exception
            Me._LastError = "Error in GetIndexValues. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
            RaiseEvent LogEvent(Me._LastError)
            Return ReturnArray
        Finally
            UnloadObject(MyIndex)
            UnloadObject(MyIndexes)
        End Try

    End Function

    ''' <summary>
    ''' Text export isn't offered by this source: the call always returns False and writes no file.
    ''' </summary>
    Public Function CopyResultText(ByVal PageNum As Long, ByRef OutFilePath As String, ByVal WantedType As FileType, Optional ByVal VersionID As Long = Nothing, Optional ByVal WithAnnos As Boolean = Nothing) As Boolean Implements SourceModel.CopyResultText
        'You asked for it, you got it!
        Return False
    End Function

    ''' <summary>
    ''' Counts the pages of a revision of the open document. With a revision history, a VersionID
    ''' below 1 picks the newest revision, the one at index Count, and any other value picks that
    ''' revision. Without a history it counts the document's own pages. Errors, including having no
    ''' open document, give 0 with LastError set.
    ''' </summary>
    Public Function GetPageCount(ByVal VersionID As Long) As Long Implements SourceModel.GetPageCount

        Dim MyPages As Pages
        Dim MyRevision As DOCREVISION
        Dim MyRevisions As DocRevisions
        Dim MyRevisionDoc As DOC

        Try

            MyRevisions = Me._Doc.RevisionHistory
            If MyRevisions.Count > 0 Then
                If VersionID < 1 Then
                    MyRevision = CType(MyRevisions(MyRevisions.Count), DOCREVISION)
                Else
                    MyRevision = CType(MyRevisions(VersionID), DOCREVISION)
                End If
                MyRevisionDoc = CType(MyRevision.Document, DOC)
                MyPages = CType(MyRevisionDoc.Pages, Pages)
                Return CLng(MyPages.Count)
            Else
                MyPages = Me._Doc.Pages
                Return CInt(MyPages.Count)
            End If

        Catch ex As Exception
            Me._LastError = "Error in LegatoBridge.GetPageCount. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
            RaiseEvent LogEvent(Me._LastError)
            Return Nothing
        Finally
            UnloadObject(MyPages)
            UnloadObject(MyRevisionDoc)
            UnloadObject(MyRevision)
            UnloadObject(MyRevisions)
        End Try

    End Function

    ''' <summary>
    ''' Reads the DocId of one result row through late binding, without opening the document;
    ''' returns -1 when the row or the result set can't be read.
    ''' </summary>
    Public Function GetRecordID(ByVal resultID As Long) As Long Implements SourceModel.GetRecordID

        Dim myItem As QUERYRESULT

        Try

            myItem = Me._Results.Item(resultID)
            Return CLng(CObj(myItem).docid)

        Catch ex As Exception
            Me._LastError = "Error in LegatoBridge.GetRecordID. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
            RaiseEvent LogEvent(Me._LastError)
            Return -1
        Finally
            UnloadObject(myItem)
        End Try

    End Function

    ''' <summary>
    ''' Number of revisions for a versioned document, 1 for an unversioned one, and 0 on error,
    ''' including when no document is open.
    ''' </summary>
    Public Function GetVersionCount() As Long Implements SourceModel.GetVersionCount

        Dim MyRevisions As DocRevisions

        Try

            If Me._Doc.IsVersioned = True Then
                MyRevisions = Me._Doc.RevisionHistory
                Return MyRevisions.Count
            Else
                Return 1
            End If

        Catch ex As Exception
            Me._LastError = "Error in LegatoBridge.GetVersionCount. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
            RaiseEvent LogEvent(Me._LastError)
            Return Nothing
        Finally
            UnloadObject(MyRevisions)
        End Try

    End Function

    ReadOnly Property HasImages() As Boolean Implements SourceModel.HasImages
        Get
            Return True
        End Get
    End Property

    ReadOnly Property SupportsAnnotations() As Boolean Implements SourceModel.SupportsAnnotations
        Get
            Return True
        End Get
    End Property

    ReadOnly Property SupportsColdExportAsText() As Boolean Implements SourceModel.SupportsColdExportAsText
        Get
            Return False
        End Get
    End Property

    ReadOnly Property SupportsColdExportAsImages() As Boolean Implements SourceModel.SupportsColdExportAsImages
        Get
            Return True
        End Get
    End Property
    ReadOnly Property Author() As String Implements SourceModel.Author
        Get
            Return "BelmeTec" & vbNewLine & "http://www.BelmeTec.example"
        End Get
    End Property

    ''' <summary>
    ''' Needs frmSettings to be logged in: it returns False when the database or the selected
    ''' application's connection is down. It then takes the application selected on the settings
    ''' form as _App, loads its field list, and creates the file inspector that CopyResultImage
    ''' uses.
    ''' </summary>
    Public Function Connect() As Boolean Implements SourceModel.Connect

        If Not frmSettings.myAxDb.Connected Then Return False 'Not connected to the AX DB
        If frmSettings.myAxApp.Connection.connected = False Then Return False 'Connection to AX lost

        Inspector = New FileInspector.FileInspector

        Try
            Me._App = frmSettings.myAxApp
            Me._Fields = Me._App.Fields
            Return True
        Catch ex As Exception
            Me._LastError = "Error connecting to AX. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
            UnloadObject(Me._Fields)
            UnloadObject(Me._App)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Releases resources in dependency order. First the viewer, then the open document through
    ''' CloseResult so it is checked in or its checkout cancelled. Next come results, sort list,
    ''' query, fields and application. Then the settings form's application, and its database after
    ''' logging out. Last are the form itself and the host. Errors are shown in a message box as
    ''' well as kept in LastError.
    ''' </summary>
    Public Function Disconnet() As Boolean Implements SourceModel.Disconnet
        Me._LastError = ""
        Try

            If Not (Me._AxViewForm Is Nothing) Then
                Me._AxViewForm.AxAEXView1.Dispose()
                Me._AxViewForm.Dispose()
            End If

            If Not Me._Doc Is Nothing Then CloseResult()
            UnloadObject(Me._Results)
            UnloadObject(Me._SortData)
            UnloadObject(Me._Query)
            If Not Me._Fields Is Nothing Then UnloadObject(Me._Fields)
            If Not Me._App Is Nothing Then UnloadObject(Me._App)
            If Not frmSettings.myAxDb Is Nothing Then
                If Not frmSettings.myAxApp Is Nothing Then UnloadObject(frmSettings.myAxApp)
                If Not frmSettings.myAxDb Is Nothing Then
                    frmSettings.myAxDb.Logout()
                    UnloadObject(frmSettings.myAxDb)
                End If
            End If

            UnloadObject(frmSettings)
            UnloadObject(_HostProcess)

            Inspector = Nothing

            Return True

        Catch ex As Exception
            Me._LastError = "Error occurred while disconnecting from AX. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
            MsgBox(Me._LastError)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Number of fields the host sees: the application's fields plus two synthetic ones, DocID and
    ''' Page Count, so 5 application fields give 7. Returns 0 with no application, no application
    ''' name, or on error; an empty field list is first reloaded from the application.
    ''' </summary>
    Public Function GetFieldCount() As Short Implements SourceModel.GetFieldCount
        Try
            If Me._App Is Nothing OrElse Me._App.Name Is Nothing Then Return 0

            If Me._Fields.Count = 0 Then
                Me._Fields = Me._App.Fields
            End If

            Return CShort(Me._Fields.Count + 2)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' True when the application's MultipleIndex flag is nonzero; also False when no application is
    ''' set, because the access then throws.
    ''' </summary>
    ReadOnly Property SupportsMultipleIndexes() As Boolean Implements SourceModel.SupportsMultipleIndexes
        Get
            Try
                If Me._App.MultipleIndex = 0 Then
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Describes field FieldId in the host's 0-based numbering. Ids 0 to Count - 1 are the
    ''' application's 1-based fields, so FieldId 2 reads Fields.Item(3). Count is the synthetic
    ''' DocID and Count + 1 the synthetic Page Count; both are read-only long integers holding the
    ''' current value, or -1 without a document. A negative id throws to the caller, and larger ids
    ''' return Nothing with LastError set.
    ''' </summary>
    Public Function GetFieldProperties(ByVal FieldId As Short) As FieldFormat Implements SourceModel.GetFieldProperties

        Dim MyField As Field
        Dim FormatInfo As New FieldFormat

        Me._LastError = ""

        If FieldId < 0 Then
            Me._LastError = "Field specified does not exists in this application. FieldID must be between 0 and " & (Me._Fields.Count - 1).ToString
            Throw New Exception(Me._LastError)
        End If

        Try

            If (FieldId = Me._Fields.Count) Then
                'We are going to assume this is the doc id field
                FormatInfo.AllowsNulls = False
                FormatInfo.FieldID = CShort(Me._Fields.Count)
                FormatInfo.FieldLength = 10
                FormatInfo.FieldType = FieldType.fldLongInteger
                FormatInfo.FormatMask = ""
                FormatInfo.IsReadOnly = True
                FormatInfo.Name = "DocID"
                FormatInfo.Searchable = False
                FormatInfo.SupportsListSearch = False
                FormatInfo.SupportsRangeSearch = False
                If Me._Doc IsNot Nothing Then
                    FormatInfo.Value = Me._Doc.Id
                Else
                    FormatInfo.Value = -1
                End If


                Return FormatInfo
            ElseIf (FieldId = (Me._Fields.Count + 1)) Then
                'This is the page count field
                FormatInfo.AllowsNulls = False
                FormatInfo.FieldID = CShort(Me._Fields.Count)
                FormatInfo.FieldLength = 10
                FormatInfo.FieldType = FieldType.fldLongInteger
                FormatInfo.FormatMask = ""
                FormatInfo.IsReadOnly = True
                FormatInfo.Name = "Page Count"
                FormatInfo.Searchable = False
                FormatInfo.SupportsListSearch = False
                FormatInfo.SupportsRangeSearch = False
                If Me._Doc IsNot Nothing Then
                    FormatInfo.Value = Me.GetPageCount(0)
                Else
                    FormatInfo.Value = -1
                End If


                Return FormatInfo
            ElseIf FieldId > Me._Fields.Count Then
                FormatInfo = Nothing
                Me._LastError = "Field specified does not exists in this application. FieldID must be between 1 and " & Me._Fields.Count.ToString
                Throw New Exception(Me._LastError)
            End If
        Catch ex As Exception
            Me._LastError = "Exception occurred while getting AX field properties." & vbNewLine & _
                            "FieldID: " & FieldId.ToString & vbNewLine & _
                            "Error: " & ex.Message & vbNewLine & _
                            "Stack:" & vbNewLine & _
                            ex.StackTrace
            FormatInfo = Nothing
            Return Nothing
        End Try

        Try
            MyField = Me._Fields.Item(FieldId + 1)

            FormatInfo.AllowsNulls = Not MyField.Required
            FormatInfo.FieldID = CShort(MyField.Number)
            FormatInfo.FieldLength = CShort(MyField.Size)
            ' Searchable fields allow list and range searches by default; the type cases below
            ' switch these off for list-style fields.
            If CBool(MyField.Searchable) Then
                FormatInfo.Searchable = True
                FormatInfo.SupportsListSearch = True
                FormatInfo.SupportsRangeSearch = True
            End If

            ' The database field type maps onto the host's FieldType. List and multiple-choice
            ' types carry their choices in FormatString separated by tab characters. A short text
            ' field whose FormatString holds a line break after its first character is treated as
            ' an old-style list and split on the carriage return, the first character of
            ' vbNewLine.
            Select Case MyField.TypeId
                Case AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_LIST
                    FormatInfo.FieldType = FieldType.fldList
                    FormatInfo.SupportsRangeSearch = False
                    FormatInfo.SupportsListSearch = False
                    FormatInfo.ListValues = MyField.FormatString.ToString.Split(Chr(9))
                Case AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_LONG_TEXT
                    FormatInfo.FieldType = FieldType.fldText
                Case AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_DATE
                    FormatInfo.FieldType = FieldType.fldDate
                Case AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_SHORT_INTEGER
                    FormatInfo.FieldType = FieldType.fldShortInteger
                Case AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_LONG_INTEGER
                    FormatInfo.FieldType = FieldType.fldLongInteger
                Case AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_TIME
                    FormatInfo.FieldType = FieldType.fldTime
                Case AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_DATETIME
                    FormatInfo.FieldType = FieldType.fldTimeDate
                Case AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_SHORT_TEXT
                    If (MyField.FormatString.ToString.IndexOf(vbNewLine) > 0) Then 'This is an old style list
                        FormatInfo.FormatMask = New String("?"c, CInt(MyField.Size))
                        FormatInfo.ListValues = MyField.FormatString.ToString.Split(CChar(vbNewLine))
                        FormatInfo.FieldType = FieldType.fldText
                        FormatInfo.SupportsRangeSearch = False
                    Else
                        FormatInfo.FieldType = FieldType.fldText
                    End If
                Case AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_FLOAT
                    FormatInfo.FieldType = FieldType.fldFloat
                Case AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_MONEY
                    FormatInfo.FieldType = FieldType.fldCurrency
                Case AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_BOOLEAN
                    FormatInfo.FieldType = FieldType.fldBoolean
                Case AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_MULTIPLE_CHOICE
                    FormatInfo.FormatMask = New String("?"c, CInt(MyField.Size))
                    FormatInfo.ListValues = MyField.FormatString.ToString.Split(Chr(9))
                    FormatInfo.FieldType = FieldType.fldMultipleChoice
                    FormatInfo.SupportsRangeSearch = False
            End Select
            ' The field is read-only when the field itself is, or when the application isn't
            ' read/write. The FormatMask set above for some types is overwritten here by the raw
            ' FormatString.
            FormatInfo.IsReadOnly = MyField.ReadOnly Or Me._App.ReadWrite = False
            FormatInfo.FormatMask = MyField.FormatString
            FormatInfo.Name = MyField.Name
            ' Value stays empty for real fields; GetIndexValues supplies their values.
            FormatInfo.Value = ""

            Return FormatInfo

        Catch ex As Exception
            Me._LastError = "Exception occurred while getting AX field properties." & vbNewLine & _
                            "FieldID: " & FieldId.ToString & vbNewLine & _
                            "Error: " & ex.Message & vbNewLine & _
                            "Stack:" & vbNewLine & _
                            ex.StackTrace
            FormatInfo = Nothing
            Return Nothing
        Finally
            MyField = Nothing
        End Try

    End Function

    ''' <summary>
    ''' -1 when no result set is held, otherwise the row count of the last query.
    ''' </summary>
    Public Function GetResultCount() As Long Implements SourceModel.GetResultCount
        If Me._Results Is Nothing Then Return -1
        Return Me._Results.Count
    End Function

    ''' <summary>
    ''' Reads a settings file written by SaveSettings into the settings form. The first line must
    ''' equal FileHeader, or the file is closed and False returned. Each further line is split at
    ''' its first colon only, so "Direct Path:C:\Images" gives the key Direct Path and the value
    ''' C:\Images. Keys are matched without case, and unknown keys are skipped. Read or parse errors
    ''' close the file and are rethrown.
    ''' </summary>
    Public Function LoadSettings(ByVal SettingsName As String) As Boolean Implements SourceModel.LoadSettings

        Dim SettingsLine As String
        Dim FileId As Integer

        Me._LastError = ""

        Try

            FileId = FreeFile()

            FileOpen(FileId, SettingsName, OpenMode.Input, OpenAccess.Read)

            'First Line is the header, make sure it is OK and load data
            SettingsLine = LineInput(FileId)
            If SettingsLine = FileHeader Then
                ' The jump goes to the end-of-file check first, so a file holding only the header
                ' changes nothing and returns True.
                GoTo checkloop
            Else
                FileClose(FileId)
                Return False
            End If

            'Load Options
mainloop:   SettingsLine = LineInput(FileId)
            ' A line without a colon gives a one-entry array; for a known key, reading myArr(1)
            ' then throws and the load fails with an exception.
            Dim myArr() As String = SettingsLine.Split(CType(":", Char()), 2)
            Select Case myArr(0).ToUpper
                Case "USERNAME"
                    frmSettings.txtUserName.Text = myArr(1)
                Case "PASSWORD"
                    frmSettings.txtPassword.Text = myArr(1)
                Case "PASS"
                    ' PASS holds the password encrypted under the same fixed key that SaveSettings
                    ' uses; PASSWORD is read as plain text.
                    frmSettings.txtPassword.Text = modEncryption.DecryptString(myArr(1), "SETTINGS_ENCRYPTION_KEY_PLACEHOLDER")
                Case "FORCEUSINGVIEWER"
                    frmSettings.optForceUsingViewer.Checked = CBool(myArr(1).Trim)
                Case "EXPORT ANNOS"
                    frmSettings.optExportAnnotations.Checked = CBool(myArr(1).Trim)
                Case "USE OVERLAYS"
                    frmSettings.optUseOverlays.Checked = CBool(myArr(1).Trim)
                ' Only a True value selects these overlay options; False leaves the form's current
                ' choice as it is.
                Case "IMAGE OVERLAY"
                    If CBool(myArr(1).Trim) = True Then
                        frmSettings.optUseImageOverlay.Checked = True
                    End If
                Case "TEXT OVERLAY", "TEXT OVERLAYS"
                    If CBool(myArr(1).Trim) = True Then
                        frmSettings.optUseTextOverlay.Checked = True
                    End If
                Case "JPG QUALITY"
                    frmSettings.txtJpgQuality.Value = Integer.Parse(myArr(1))
                Case "IMAGE FORMAT"
                    Select Case myArr(1).Trim.ToUpper
                        Case "JPG"
                            frmSettings.optJpg.Checked = True
                        Case "TIF"
                            frmSettings.optTif.Checked = True
                        Case Else
                            frmSettings.optNative.Checked = True
                    End Select
                Case "USE DIRECT PATH"
                    frmSettings.optUseDirectPath.Checked = CBool(myArr(1))
                ' Every Direct Path line is appended to lstRootPaths, including the one
                ' SaveSettings writes from txtDirectPath; txtDirectPath itself isn't set here.
                Case "DIRECT PATH"
                    frmSettings.lstRootPaths.Items.Add(myArr(1))
                Case "COLD FORMAT"
                    Select Case myArr(1).ToUpper.Trim
                        Case "TEXT"
                            frmSettings.optColdAsText.Checked = True
                        Case Else
                            frmSettings.optColdAsImage.Checked = True
                    End Select
                Case "DON'T TRY OTHER OVERLAY"
                    frmSettings.optDontTryOtherOverlay.Checked = CBool(myArr(1).Trim)
                Case "APPLICATION"
                    ' DoLogin uses the user name and password already read, so Application has to
                    ' follow them in the file; SaveSettings writes it after both.
                    frmSettings.DoLogin()
                    frmSettings.lstApplication.Text = myArr(1)
            End Select
checkloop:  If EOF(FileId) = False Then GoTo mainloop

            FileClose(FileId)
            Return True 'Everything is OK

        Catch ex As Exception
            Try
                FileClose(FileId)
            Catch ex2 As Exception
            End Try
            Me._LastError = "Error in LoadSettings. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
            Throw New Exception("Failed to load settings. Error=" & ex.Message, ex)
        End Try

    End Function

    ReadOnly Property Name() As String Implements SourceModel.Name
        Get
            Return "BelmeTec - Documentum ApplicationXtender Bridge"
        End Get
    End Property

    ''' <summary>
    ''' Builds and runs a one-level query on _App from the host's criteria, replacing _Query and
    ''' _Results and closing any open document. Host field IDs are 0-based while the query's are
    ''' 1-based, hence FieldID + 1 throughout. Sort fields from the last Sort call are added, the
    ''' memory baseline for image export is taken, and the criteria are logged. Failures release the
    ''' query and results, show a message box and return False.
    ''' </summary>
    Public Function Query(ByRef FieldVals() As QueryData) As Boolean Implements SourceModel.Query

        Dim myAxQueryList As Queries

        Me._LastError = ""

        Dim QueryDescription As String = "Query called to AX. Query Data: "

        Try

            If Me._Doc IsNot Nothing Then CloseResult()


            myAxQueryList = Me._App.Queries
            Me._Query = myAxQueryList.[New]()
            Me._Query.ReadWrite = True
            Me._Query.CriteriaDepth = 1

            For Each QueryData As QueryData In FieldVals
                Select Case QueryData.Type
                    Case QueryType.Exact
                        ' An exact value of * adds no criterion, so it matches everything; a
                        ' criterion with an empty value array is skipped as well.
                        If UBound(QueryData.QueryData) >= 0 Then
                            QueryDescription &= QueryData.FieldName & "=" & QueryData.QueryData(0) & vbNewLine
                            If QueryData.QueryData(0) <> "*" Then
                                Me._Query.CriteriaSet(1, QueryData.FieldID + 1, QueryData.QueryData(0), axQueryFieldTypes.axQueryFieldTypeEQ)
                            End If
                        End If
                    Case QueryType.List
                        Dim MyQ As String = "LIST: "
                        For Each MyOpt As String In QueryData.QueryData
                            MyQ &= "'" & MyOpt & "',"
                        Next
                        MyQ = MyQ.TrimEnd(","c)
                        ' A list with one entry has no comma and its value is sent as an
                        ' equality; two or more entries use IN. Values a and b give "LIST:
                        ' 'a','b'".
                        If MyQ.IndexOf(",") <= 0 Then
                            If QueryData.QueryData(0) <> "*" Then Me._Query.CriteriaSet(1, QueryData.FieldID + 1, QueryData.QueryData(0), axQueryFieldTypes.axQueryFieldTypeEQ)
                        Else
                            Me._Query.CriteriaSet(1, QueryData.FieldID + 1, MyQ, axQueryFieldTypes.axQueryFieldTypeIN)
                        End If
                        QueryDescription &= QueryData.FieldName & "= List:" & MyQ & vbNewLine
                    Case QueryType.ExpressionGreaterThan
                        ' Expressions are passed as text. FieldID 2 with > 100 becomes
                        ' CriteriaSet(1, 3, "Expression: >100", ...), and between 1 and 9 becomes
                        ' "Expression: ['1','9']".
                        Me._Query.CriteriaSet(1, QueryData.FieldID + 1, "Expression: >" & QueryData.QueryData(0), axQueryFieldTypes.axQueryFieldTypeEXPR)
                        QueryDescription &= QueryData.FieldName & ">" & QueryData.QueryData(0) & vbNewLine
                    Case QueryType.ExpressionLessThan
                        Me._Query.CriteriaSet(1, QueryData.FieldID + 1, "Expression: <" & QueryData.QueryData(0), axQueryFieldTypes.axQueryFieldTypeEXPR)
                        QueryDescription &= QueryData.FieldName & "<" & QueryData.QueryData(0) & vbNewLine
                    Case QueryType.ExpressionBetween
                        Me._Query.CriteriaSet(1, QueryData.FieldID + 1, "Expression: ['" & QueryData.QueryData(0) & "','" & QueryData.QueryData(1) & "']", axQueryFieldTypes.axQueryFieldTypeEXPR)
                        QueryDescription &= QueryData.FieldName & " Between:" & QueryData.QueryData(0) & " and " & QueryData.QueryData(1) & vbNewLine
                End Select
            Next

            ' From version 6, documents under retention are left out of the results.
            If CurrentAxVersion >= 6 Then Me._Query.ExcludeRetentionDocs = True

            Me._Query.MaxResultSetSize = Integer.MaxValue 'No limit on the size of the result set

            'Process the sort data if any
            If (Not Me._SortData Is Nothing) AndAlso (Me._SortData.Count > 0) Then
                ' Existing order fields are cleared first; entries without a field name are
                ' skipped, and names are passed in upper case.
                Me._Query.ResetOrderByFields()
                Dim x As Integer
                For x = 0 To (Me._SortData.Count - 1)
                    If Me._SortData(x).FieldName IsNot Nothing AndAlso Me._SortData(x).FieldName.Length > 0 Then
                        If Me._SortData(x).Direction = SortDirection.Ascending Then
                            Me._Query.AddOrderByField(Me._SortData(x).FieldName.ToUpper, 1) 'ascending = 1, descending = -1
                        Else
                            Me._Query.AddOrderByField(Me._SortData(x).FieldName.ToUpper, -1) 'ascending = 1, descending = -1
                        End If
                    End If
                Next
            End If

            ' BuildQuery has to come before Execute, and the result set is read only after
            ' Execute.
            Me._Query.BuildQuery()

            Me._Query.Execute()

            Me._Results = Me._Query.ResultSet

            ' The baseline is the working set right after the query. The threshold lies 805306368
            ' bytes above it, since the Max never picks the bare constant for a positive base: a
            ' base of 300,000,000 gives 1,105,306,368.
            Me.BaseMemoryUsed = My.Application.Info.WorkingSet
            Me.MemoryUsageThreashold = Math.Max(805306368L, Me.BaseMemoryUsed + 805306368L)

            RaiseEvent LogEvent(QueryDescription)

            Return True

        Catch ex As Exception
            Me._LastError = "Exception occurred while searching AX." & vbNewLine & _
                            "QueryData: " & QueryDescription & vbNewLine & _
                            "Error: " & ex.Message & vbNewLine & _
                            "Stack:" & vbNewLine & _
                            ex.StackTrace
            UnloadObject(Me._Query)
            UnloadObject(Me._Results)
            RaiseEvent LogEvent("ERROR: " & Me._LastError)
            MsgBox("There was an error executing query. Message: " & ex.Message)
            Return False
        Finally
            UnloadObject(myAxQueryList)
            UnloadObject(QueryDescription)
        End Try

    End Function

    ''' <summary>
    ''' Writes the settings form to a file that LoadSettings reads back: FileHeader, then one
    ''' Key:Value line per option. Booleans are written with ToString as True or False, which CBool
    ''' reads back, and the password is stored only encrypted under Pass. Username and Pass come
    ''' before Application because loading Application logs in. The typed direct path and each root
    ''' path are all written as Direct Path lines. Errors close the file and throw.
    ''' </summary>
    Public Function SaveSettings(ByVal SettingsName As String) As Boolean Implements SourceModel.SaveSettings

        Dim FileId As Integer

        Me._LastError = ""

        Try

            FileId = FreeFile()

            FileOpen(FileId, SettingsName, OpenMode.Output, OpenAccess.Write)

            'The first line of the file will identify the file type.
            Print(FileId, FileHeader & vbNewLine)

            Print(FileId, "Username:" & frmSettings.txtUserName.Text & vbNewLine)
            Print(FileId, "Pass:" & modEncryption.EncryptString(frmSettings.txtPassword.Text, "SETTINGS_ENCRYPTION_KEY_PLACEHOLDER") & vbNewLine)
            Print(FileId, "Application:" & frmSettings.lstApplication.Text & vbNewLine)
            Print(FileId, "Export Annos:" & frmSettings.optExportAnnotations.Checked.ToString & vbNewLine)
            Print(FileId, "Use Overlays:" & frmSettings.optUseOverlays.Checked.ToString & vbNewLine)
            Print(FileId, "Image Overlay:" & frmSettings.optUseImageOverlay.Checked.ToString & vbNewLine)
            Print(FileId, "Text Overlay:" & frmSettings.optUseTextOverlay.Checked.ToString & vbNewLine)
            Print(FileId, "Don't Try Other Overlay:" & frmSettings.optDontTryOtherOverlay.Checked.ToString & vbNewLine)
            Print(FileId, "ForceUsingViewer:" & frmSettings.optForceUsingViewer.Checked.ToString & vbNewLine)
            Print(FileId, "Use Direct Path:" & frmSettings.optUseDirectPath.Checked.ToString & vbNewLine)
            Print(FileId, "Direct Path:" & frmSettings.txtDirectPath.Text & vbNewLine)
            If frmSettings.lstRootPaths.Items.Count > 0 Then
                Dim myDir As String
                For Each myDir In frmSettings.lstRootPaths.Items
                    Print(FileId, "Direct Path:" & myDir & vbNewLine)
                Next
            End If
            If frmSettings.optColdAsText.Checked = True Then
                Print(FileId, "COLD Format:Text" & vbNewLine)
            Else
                Print(FileId, "COLD Format:Image" & vbNewLine)
            End If
            If frmSettings.optJpg.Checked Then
                Print(FileId, "Image Format:JPG" & vbNewLine)
            ElseIf frmSettings.optTif.Checked Then
                Print(FileId, "Image Format:TIF" & vbNewLine)
            Else
                Print(FileId, "Image Format:Native" & vbNewLine)
            End If
            Print(FileId, "JPG Quality:" & frmSettings.txtJpgQuality.Value.ToString & vbNewLine)

            FileClose(FileId)

            Return True

        Catch ex As Exception
            Try
                FileClose(FileId)
            Catch ex2 As Exception
            End Try
            Me._LastError = "Error in SaveSettings. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
            Throw New Exception("Failed to save settings.", New Exception(Err.Description))
        End Try

    End Function

    ''' <summary>
    ''' Writes one value into the first index set of the open document and commits it with Update.
    ''' The field is found by name ignoring case, and its Number is used as the position passed to
    ''' FieldValue. A blank value for an integer field stores 0 without validation; any other value
    ''' must pass Validate first. Returns False with LastError for a read-only document, an unknown
    ''' field or a failed validation. With no open document, the ReadWrite check throws to the
    ''' caller.
    ''' </summary>
    Public Function SetFieldValue(ByVal FieldName As String, ByVal FieldValue As String) As Boolean Implements SourceModel.SetFieldValue
        Me._LastError = ""

        If Me._Doc.ReadWrite = False Then
            Me._LastError = "Unable to update field value. Document is not Read\Write"
            Return False
        End If

        Dim MyFieldList As DocIndexes = Me._Doc.Indexes
        Dim MyDocIndex As DOCINDEX = MyFieldList.Item(1)
        Dim FieldNumber As Integer = -1
        Dim FieldIsInteger As Boolean

        Try

            'We need the number for this fieldname
            For Each MyFieldDef As Field In Me._Fields

                If MyFieldDef.Name.ToString.ToUpper = FieldName.ToUpper Then
                    ' The AX field number, used below as the field position.
                    FieldNumber = CInt(MyFieldDef.Number)

                    Select Case CInt(MyFieldDef.TypeId)
                        Case AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_LONG_INTEGER, AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_SHORT_INTEGER
                            FieldIsInteger = True
                        Case Else
                            FieldIsInteger = False
                    End Select
                    UnloadObject(MyFieldDef)
                    Exit For
                End If
                UnloadObject(MyFieldDef)

            Next

            If FieldNumber = -1 Then
                Me._LastError = "Error in SetFieldValue. Could not find field '" & FieldName & "'"
                Return False
            End If

            Try
                If FieldValue.Trim.Length = 0 And FieldIsInteger = True Then
                    MyDocIndex.FieldValue(FieldNumber) = 0
                ElseIf MyDocIndex.Validate(FieldName, FieldNumber, 1, True) = True Then
                    MyDocIndex.FieldValue(FieldNumber) = FieldValue
                Else
                    Me._LastError = "Failed to validate [" & FieldValue & "] for field [" & FieldName & "]"
                    Return False
                End If

                'Update the value in the DB
                MyDocIndex.Update()

                Return True

            Catch ex As Exception
                Me._LastError = "Error in SetFieldValue." & vbNewLine & "Trying to set field '" & FieldName & _
                                "' to '" & FieldValue & "'" & vbNewLine & "Error: " & ex.Message & vbNewLine & _
                                "Stack" & vbNewLine & ex.StackTrace
                Return False
            End Try

        Catch ex As Exception
            Me._LastError = "Error in SetFieldValue. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
            Return False
        Finally
            UnloadObject(MyDocIndex)
            UnloadObject(MyFieldList)
        End Try

    End Function

    ''' <summary>
    ''' Creates a new settings form docked to fill the host's panel, replacing any previous form
    ''' reference. This must run before Connect, LoadSettings, SaveSettings or any export, because
    ''' all of them read frmSettings.
    ''' </summary>
    Public Sub ShowInterface(ByRef Container As System.Windows.Forms.Panel) Implements SourceModel.ShowInterface
        frmSettings = New frmConnections
        frmSettings.Parent = Container
        frmSettings.Dock = System.Windows.Forms.DockStyle.Fill
        frmSettings.Show()
    End Sub

    ''' <summary>
    ''' Replaces the sort order with the given entries, applied by the next Query; a Nothing array
    ''' fails into the Catch and returns False.
    ''' </summary>
    Public Function Sort(ByRef SortFields() As FieldSort) As Boolean Implements SourceModel.Sort

        Try

            Me._SortData = New List(Of FieldSort)

            For Each mySortOrder As FieldSort In SortFields
                Me._SortData.Add(mySortOrder)
            Next

            Return True
        Catch ex As Exception
            Me._LastError = "Error in Sort. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces the sort order with this single field and direction, applied by the next Query.
    ''' </summary>
    Public Function Sort(ByRef FieldName As String, ByVal Direction As SortDirection) As Boolean Implements SourceModel.Sort

        Try

            Me._SortData = New List(Of FieldSort)

            Dim mySortOrder As New FieldSort
            mySortOrder.FieldName = FieldName
            mySortOrder.Direction = Direction
            Me._SortData.Add(mySortOrder)

            Return True
        Catch ex As Exception
            Me._LastError = "Error in Sort. Error: " & ex.Message & vbNewLine & "Stack" & vbNewLine & ex.StackTrace
            Return False
        End Try

    End Function

    ReadOnly Property SupportsSearches() As Boolean Implements SourceModel.SupportsSearches
        Get
            Return True
        End Get
    End Property

    ReadOnly Property SupportsSorting() As Boolean Implements SourceModel.SupportsSorting
        Get
            Return True
        End Get
    End Property

    ReadOnly Property SupportsMultiFieldSorting() As Boolean Implements SourceModel.SupportsMultiFieldSorting
        Get
            Return True
        End Get
    End Property

    ReadOnly Property Version() As String Implements SourceModel.Version
        Get
            Return "1.4.0"
        End Get
    End Property

    ''' <summary>
    ''' Path of the stored text file or object file of one page, always taken from its newest
    ''' version, the one at index Count. Returns an empty string when no document is open or its Id
    ''' isn't positive.
    ''' </summary>
    Public Function GetSourceFilename(ByVal PageNum As Long, ByVal WantedType As FileType) As String Implements SourceModel.GetSourceFilename

        Dim MyPages As Pages
        Dim MyPage As PAGE
        Dim MyVersions As PageVersions
        Dim MyVersion As PAGEVERSION
        Dim SourcePath As String = ""

        If (Not Me._Doc Is Nothing) AndAlso (Me._Doc.Id > 0) Then
            MyPages = Me._Doc.Pages
            MyPage = MyPages.Item(PageNum)
            MyVersions = MyPage.Versions
            MyVersion = CType(MyVersions.Item(MyVersions.Count), PAGEVERSION)

            If WantedType = FileType.Text Then
                SourcePath = CStr(MyVersion.TextFile)
            Else
                SourcePath = CStr(MyVersion.ObjectFile)
            End If

            UnloadObject(MyVersion)
            UnloadObject(MyVersions)
            UnloadObject(MyPage)
            UnloadObject(MyPages)
        End If

        Return SourcePath

    End Function

#End Region

    ''' <summary>
    ''' Returns the first installed image encoder whose MIME type equals mimeType exactly, for
    ''' example image/jpeg, or Nothing when none matches or enumeration fails.
    ''' </summary>
    Private Shared Function GetEncoderInfo(ByVal mimeType As String) As System.Drawing.Imaging.ImageCodecInfo
        Dim j As Integer
        Dim encoders As System.Drawing.Imaging.ImageCodecInfo()
        Try
            encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
            j = 0
            While (j < encoders.Length)
                If (encoders(j).MimeType = mimeType) Then
                    Return encoders(j)
                End If
                j += 1
            End While
            Return Nothing
        Catch ex As Exception
            Return Nothing
        Finally
            encoders = Nothing
            j = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Always reports that a document isn't stored as a single file.
    ''' </summary>
    Public Function IsDocOneFile() As Boolean Implements SourceModel.IsDocOneFile
        Return False
    End Function

    ''' <summary>
    ''' Copies the object file of the newest version of page 1 to OutFilePath and reports success; a
    ''' copy failure sets LastError and gives False. _Doc.Pages is read before the Try, so with no
    ''' open document the exception reaches the caller.
    ''' </summary>
    Public Function CopyEntireDocument(OutFilePath As String) As Boolean Implements SourceModel.CopyEntireDocument
        Dim Success As Boolean = True
        Dim myPages As Pages = _Doc.Pages
        Dim myPage As PAGE
        Dim myPv As PageVersions
        Dim myVersion As PAGEVERSION

        Try
            myPage = myPages.Item(1)
            myPv = myPage.Versions
            myVersion = CType(myPv.Item(myPv.Count), PAGEVERSION)
            My.Computer.FileSystem.CopyFile(CStr(myVersion.ObjectFile), OutFilePath)
        Catch ex As Exception
            _LastError = "Exception in CopyEntireDocument(). Message=" & ex.Message & vbNewLine & ex.StackTrace
            Success = False
        Finally
            UnloadObject(myVersion)
            UnloadObject(myPv)
            UnloadObject(myPage)
            UnloadObject(myPages)
        End Try

        Return Success
    End Function


End Class
