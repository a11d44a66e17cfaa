' Stand-in for AEXDBLib, the COM API of ApplicationXtender (aexdb.dll), which can't be had here. It works,
' through the ADODB stand-in, on the tables and object files that the AxDatabase stand-in makes and that
' ApplicationXtenderDbaseDirect reads. The database is the file named by the value "DataSource" under
' the registry key handed in as RegistryKey. No users are kept, so any login is let in; check-out and
' check-in succeed and keep nothing; there are no revisions, annotations or form overlays. It is built as
' aexdb.dll, the file whose version LegatoBridge reads as ApplicationXtender's. Only the members LegatoBridge calls are here.

Public Enum AX_DB_FIELDTYPES
    AX_DB_FIELDTYPE_SHORT_TEXT = 1
    AX_DB_FIELDTYPE_LONG_TEXT
    AX_DB_FIELDTYPE_SHORT_INTEGER
    AX_DB_FIELDTYPE_LONG_INTEGER
    AX_DB_FIELDTYPE_FLOAT
    AX_DB_FIELDTYPE_MONEY
    AX_DB_FIELDTYPE_DATE
    AX_DB_FIELDTYPE_TIME
    AX_DB_FIELDTYPE_DATETIME
    AX_DB_FIELDTYPE_BOOLEAN
    AX_DB_FIELDTYPE_LIST
    AX_DB_FIELDTYPE_MULTIPLE_CHOICE
End Enum

Public Enum axQueryFieldTypes
    axQueryFieldTypeEQ
    axQueryFieldTypeIN
    axQueryFieldTypeEXPR
End Enum

Public Enum AXCheckInAction
    axCheckinActionCheckin
End Enum

Public Class DBConnection
    Private _Db As ADODB.Connection
    Private _DataSourceName As String = ""
    Public Property RegistryKey As String = ""

    Public ReadOnly Property Connected As Boolean
        Get
            Return _Db IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property DataSourceName As String
        Get
            Return _DataSourceName
        End Get
    End Property

    Public ReadOnly Property Apps As Apps
        Get
            Return New Apps(Me)
        End Get
    End Property

    ''' <summary>DiskExtender keeps no settings here.</summary>
    Public Sub LoadDXSettings(ByVal Key As String)
    End Sub

    Public Sub Login(ByVal UserName As String, ByVal Password As String)
        Dim File As String = CStr(Microsoft.Win32.Registry.GetValue(RegistryKey.TrimStart("\"c), "DataSource", ""))
        If File = "" OrElse Not IO.File.Exists(File) Then Throw New Exception("No ApplicationXtender data source is set under " & RegistryKey & ".")
        Dim Db As New ADODB.Connection
        Db.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & File & ";")
        _Db = Db
        Run("select count(*) from ae_apps")
        _DataSourceName = IO.Path.GetFileNameWithoutExtension(File)
    End Sub

    Public Sub Logout()
        If _Db IsNot Nothing Then _Db.Close()
        _Db = Nothing
    End Sub

    ''' <summary>The database holds no form overlays.</summary>
    Public Function GetFormOverlay(ByVal FormName As String, ByVal OverlayType As String, ByRef Overlay As Object) As Boolean
        Return False
    End Function

    Friend Function Run(ByVal Sql As String, ByVal ParamArray Values() As Object) As ADODB.Recordset
        If _Db Is Nothing Then Throw New InvalidOperationException("Not logged in to ApplicationXtender.")
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = _Db
        Cmd.CommandText = Sql
        Return Cmd.Execute(, Values)
    End Function

    Friend Shared Function Text(ByVal Value As Object) As String
        Return If(IsDBNull(Value), "", CStr(Value).TrimEnd)
    End Function
End Class

''' <summary>A COLD form overlay; the database holds none (GetFormOverlay).</summary>
Public Class FormOverlay
    Public Property FilePath As String
    Public Property LeftOffset As Integer
    Public Property TopOffset As Integer
    Public Property Unit As String
    Public Property CPI As Single
    Public Property LPI As Single
    Public Property ResizeRatioX As Single
    Public Property ResizeRatioY As Single
End Class

Public Class Apps
    Implements IEnumerable
    Private _Items As New List(Of APP)

    Friend Sub New(ByVal Connection As DBConnection)
        Dim Rs = Connection.Run("select appid, appname, dtname, dlname from ae_apps order by appid")
        While Not Rs.EOF
            _Items.Add(New APP(Connection, CInt(Rs.Fields("appid").Value), DBConnection.Text(Rs.Fields("appname").Value), DBConnection.Text(Rs.Fields("dtname").Value), DBConnection.Text(Rs.Fields("dlname").Value)))
            Rs.MoveNext()
        End While
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _Items.Count
        End Get
    End Property

    Public Function Item(ByVal Name As String) As APP
        Return Found(_Items.FirstOrDefault(Function(A) String.Equals(A.Name, Name.Trim, StringComparison.OrdinalIgnoreCase)), Name)
    End Function

    Public Function ItemById(ByVal Id As Integer) As APP
        Return Found(_Items.FirstOrDefault(Function(A) A.Id = Id), Id)
    End Function

    Private Shared Function Found(ByVal App As APP, ByVal Key As Object) As APP
        If App Is Nothing Then Throw New ArgumentException("No ApplicationXtender application " & Key.ToString & ".")
        Return App
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _Items.GetEnumerator
    End Function
End Class

Public Class APP
    Public ReadOnly Property Connection As DBConnection
    Public ReadOnly Property Id As Integer
    Public ReadOnly Property Name As String
    Friend ReadOnly DataTable As String, PageTable As String
    Public Property HIPAACompliant As Boolean = False
    Public Property CheckoutCommentRequired As Boolean = False
    ''' <summary>A document may hold several index rows.</summary>
    Public Property MultipleIndex As Integer = 1
    Public Property ReadWrite As Boolean = True

    Friend Sub New(ByVal Connection As DBConnection, ByVal Id As Integer, ByVal Name As String, ByVal DataTable As String, ByVal PageTable As String)
        Me.Connection = Connection
        Me.Id = Id
        Me.Name = Name
        Me.DataTable = DataTable
        Me.PageTable = PageTable
    End Sub

    Public ReadOnly Property Fields As Fields
        Get
            Return New Fields(Me)
        End Get
    End Property

    Public ReadOnly Property Docs As Docs
        Get
            Return New Docs(Me)
        End Get
    End Property

    Public ReadOnly Property Queries As Queries
        Get
            Return New Queries(Me)
        End Get
    End Property
End Class

Public Class Fields
    Inherits ListFrom1(Of Field)

    Friend Sub New(ByVal App As APP)
        Dim Rs = App.Connection.Run("select colnum, coldesc, colwidth, datatypeid, listtable, required, readonly from ae_adefs where appid = ? order by colnum", App.Id)
        While Not Rs.EOF
            Dim F As New Field With {.Number = CInt(Rs.Fields("colnum").Value), .Name = DBConnection.Text(Rs.Fields("coldesc").Value),
                .Size = CInt(Rs.Fields("colwidth").Value), .TypeId = CInt(Rs.Fields("datatypeid").Value),
                .Required = CBool(Rs.Fields("required").Value), .ReadOnly = CBool(Rs.Fields("readonly").Value)}
            Dim List As String = DBConnection.Text(Rs.Fields("listtable").Value)
            If List <> "" Then
                Dim Items As New List(Of String)
                Dim ItemRs = App.Connection.Run("select item from " & List)
                While Not ItemRs.EOF
                    Items.Add(DBConnection.Text(ItemRs.Fields(0).Value))
                    ItemRs.MoveNext()
                End While
                F.FormatString = String.Join(vbTab, Items)
            End If
            Add(F)
            Rs.MoveNext()
        End While
    End Sub
End Class

Public Class Field
    Public Property Number As Integer
    Public Property Name As String
    Public Property Size As Integer
    Public Property TypeId As Integer
    Public Property Required As Boolean
    Public Property [ReadOnly] As Boolean
    Public Property Searchable As Boolean = True
    ''' <summary>A list field's choices, separated by tabs.</summary>
    Public Property FormatString As String = ""
End Class

Public Class Docs
    Private _App As APP

    Friend Sub New(ByVal App As APP)
        _App = App
    End Sub

    Public Function Add(ByVal Id As Long) As Object
        Return ItemById(Id)
    End Function

    Public Function AddEx(ByVal Id As Long, ByVal Flags As Integer, ByVal Comment As String, ByVal Mode As Integer) As Object
        Return ItemById(Id)
    End Function

    Public Function ItemById(ByVal Id As Long) As Object
        If CLng(_App.Connection.Run("select count(*) from " & _App.DataTable & " where docid = ?", Id).Fields(0).Value) = 0 Then
            Throw New ArgumentException("No document " & Id & " in " & _App.Name & ".")
        End If
        Return New DOC(_App, Id)
    End Function
End Class

Public Class DOC
    Friend ReadOnly App As APP
    Public ReadOnly Property Id As Long
    Public Property ReadWrite As Boolean
    Public ReadOnly Property IsVersioned As Boolean = False

    Friend Sub New(ByVal App As APP, ByVal Id As Long)
        Me.App = App
        Me.Id = Id
    End Sub

    Public ReadOnly Property IsCom As Integer
        Get
            Return CInt(App.Connection.Run("select max(iscom) from " & App.DataTable & " where docid = ?", Id).Fields(0).Value)
        End Get
    End Property

    Public ReadOnly Property IsComFlag As Integer
        Get
            Return IsCom
        End Get
    End Property

    Public ReadOnly Property Indexes As DocIndexes
        Get
            Return New DocIndexes(Me)
        End Get
    End Property

    Public ReadOnly Property Pages As Pages
        Get
            Return New Pages(Me)
        End Get
    End Property

    Public ReadOnly Property RevisionHistory As DocRevisions
        Get
            Return New DocRevisions
        End Get
    End Property

    Public Sub CheckOut(ByVal Comment As String)
    End Sub

    Public Sub CheckIn(ByVal Comment As String, ByVal Action As AXCheckInAction)
    End Sub

    Public Sub CancelCheckOut()
    End Sub
End Class

''' <summary>A document found by a query.</summary>
Public Class QUERYRESULT
    Friend Sub New(ByVal Id As Long)
        DocId = Id
    End Sub

    Public ReadOnly Property DocId As Object
End Class

''' <summary>The document keeps no revisions.</summary>
Public Class DocRevisions
    Public ReadOnly Property Count As Integer = 0

    Default Public ReadOnly Property Item(ByVal Index As Integer) As DOCREVISION
        Get
            Throw New ArgumentOutOfRangeException(NameOf(Index), "The document has no revisions.")
        End Get
    End Property
End Class

Public Class DOCREVISION
    Public Property Document As DOC
End Class

''' <summary>The document's index rows.</summary>
Public Class DocIndexes
    Inherits ListFrom1(Of DOCINDEX)

    Friend Sub New(ByVal Doc As DOC)
        Dim FieldCount As Integer = Doc.App.Fields.Count
        Dim Rs = Doc.App.Connection.Run("select rowid, * from " & Doc.App.DataTable & " where docid = ? order by rowid", Doc.Id)
        While Not Rs.EOF
            Dim Values(FieldCount - 1) As String
            For i As Integer = 0 To FieldCount - 1
                Values(i) = DBConnection.Text(Rs.Fields("field" & (i + 1)).Value)
            Next
            Add(New DOCINDEX(Doc, CLng(Rs.Fields(0).Value), Values))
            Rs.MoveNext()
        End While
    End Sub
End Class

Public Class DOCINDEX
    Private _Doc As DOC, _RowId As Long, _Values() As String

    Friend Sub New(ByVal Doc As DOC, ByVal RowId As Long, ByVal Values() As String)
        _Doc = Doc
        _RowId = RowId
        _Values = Values
    End Sub

    Public ReadOnly Property FieldCount As Integer
        Get
            Return _Values.Length
        End Get
    End Property

    ''' <summary>From 0.</summary>
    Public ReadOnly Property FieldValues(ByVal Index As Integer) As String
        Get
            Return _Values(Index)
        End Get
    End Property

    ''' <summary>By field number, from 1.</summary>
    Public Property FieldValue(ByVal Number As Integer) As Object
        Get
            Return _Values(Number - 1)
        End Get
        Set(ByVal Value As Object)
            _Values(Number - 1) = CStr(Value)
        End Set
    End Property

    ''' <summary>True when the field with this name and number may be written on this document.</summary>
    Public Function Validate(ByVal FieldName As String, ByVal Number As Integer, ByVal Mode As Integer, ByVal ShowErrors As Boolean) As Boolean
        If Not _Doc.ReadWrite OrElse Number < 1 OrElse Number > _Values.Length Then Return False
        Dim F As Field = _Doc.App.Fields.Item(Number)
        Return String.Equals(F.Name, FieldName, StringComparison.OrdinalIgnoreCase) AndAlso Not F.ReadOnly
    End Function

    ''' <summary>Writes the values to the database.</summary>
    Public Sub Update()
        If Not _Doc.ReadWrite Then Throw New InvalidOperationException("The document is not open for writing.")
        Dim Columns As New List(Of String)
        For i As Integer = 1 To _Values.Length
            Columns.Add("field" & i & " = ?")
        Next
        Dim Values As New List(Of Object)(_Values)
        Values.Add(_RowId)
        _Doc.App.Connection.Run("update " & _Doc.App.DataTable & " set " & String.Join(", ", Columns) & " where rowid = ?", Values.ToArray)
    End Sub
End Class

Public Class Pages
    Inherits ListFrom1(Of PAGE)

    Friend Sub New(ByVal Doc As DOC)
        Dim App As APP = Doc.App
        Dim Paths As New Dictionary(Of Integer, String)
        Dim Rs = App.Connection.Run("select pathid, path from ae_paths")
        While Not Rs.EOF
            Paths(CInt(Rs.Fields(0).Value)) = DBConnection.Text(Rs.Fields(1).Value).TrimEnd("\"c)
            Rs.MoveNext()
        End While
        Dim PageType As Integer = If(Doc.IsCom <> 0, 0, 1)
        Rs = App.Connection.Run("select pagenum, pagever, subpagenum, objectid, pathid, (select count(*) from " & App.PageTable & " o where o.objectid = p.objectid) from " & App.PageTable & " p where docid = ? order by pagenum, pagever", Doc.Id)
        While Not Rs.EOF
            Dim Number As Integer = CInt(Rs.Fields("pagenum").Value)
            If Count = 0 OrElse Me(Count).Number <> Number Then Add(New PAGE With {.Number = Number})
            Dim Page As PAGE = Me(Count)
            Dim ObjectId As Long = CLng(Rs.Fields("objectid").Value)
            ' Where ApplicationXtender keeps an object: two folder levels of 1048576 and 1024 ids.
            Dim File As String = Paths(CInt(Rs.Fields("pathid").Value)) & "\" & App.Name & "\" & (ObjectId \ 1048576) & "\" & ((ObjectId Mod 1048576) \ 1024) & "\" & ObjectId & ".bin"
            Page.Versions.Add(New PAGEVERSION With {.PAGE = Page, .Number = CInt(Rs.Fields("pagever").Value), .SubPageNum = CInt(Rs.Fields("subpagenum").Value),
                .ObjectId = ObjectId, .ObjectFile = File, .HasSharedObjectFile = CInt(Rs.Fields(5).Value) > 1, .PageType = PageType})
            Rs.MoveNext()
        End While
    End Sub
End Class

Public Class PAGE
    Public Property Number As Integer
    Public ReadOnly Property Versions As New PageVersions
End Class

Public Class PageVersions
    Inherits ListFrom1(Of PAGEVERSION)
End Class

''' <summary>A list whose items count from 1, as ApplicationXtender's collections do.</summary>
Public Class ListFrom1(Of T)
    Inherits List(Of T)

    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As T
        Get
            Return MyBase.Item(Index - 1)
        End Get
    End Property
End Class

Public Class PAGEVERSION
    Public Property PAGE As PAGE
    Public Property Number As Integer
    ''' <summary>The page within a multi-page object file, from 1; 0 for an object of one page.</summary>
    Public Property SubPageNum As Integer
    Public Property ObjectId As Long
    Public Property ObjectFile As String
    Public Property HasSharedObjectFile As Boolean
    ''' <summary>0 for a page of a COLD (text) document.</summary>
    Public Property PageType As Integer
    Public Property AnnotationFile As String = ""
    Public Property TextFile As String = ""
End Class

Public Class Queries
    Private _App As APP

    Friend Sub New(ByVal App As APP)
        _App = App
    End Sub

    Public Function [New]() As QUERY
        Return New QUERY(_App)
    End Function
End Class

''' <summary>Criteria are kept per field and all must hold (only one criteria row is read).</summary>
Public Class QUERY
    Private _App As APP
    Private _Criteria As New List(Of KeyValuePair(Of Integer, String))
    Private _Types As New List(Of axQueryFieldTypes)
    Private _Order As New List(Of String)
    Private _Sql As String
    Private _Values As New List(Of Object)
    Public Property ReadWrite As Boolean
    Public Property CriteriaDepth As Integer = 1
    Public Property ExcludeRetentionDocs As Boolean
    Public Property MaxResultSetSize As Integer
    Public ReadOnly Property ResultSet As QueryResults

    Friend Sub New(ByVal App As APP)
        _App = App
    End Sub

    ''' <summary>EQ takes a value ("*" matches any text); IN takes "LIST: 'a','b'"; EXPR takes
    ''' "Expression: >x", "Expression: &lt;x" or "Expression: ['a','b']".</summary>
    Public Sub CriteriaSet(ByVal Row As Integer, ByVal FieldNumber As Integer, ByVal Value As Object, ByVal Type As axQueryFieldTypes)
        _Criteria.Add(New KeyValuePair(Of Integer, String)(FieldNumber, CStr(Value)))
        _Types.Add(Type)
    End Sub

    Public Sub ResetOrderByFields()
        _Order.Clear()
    End Sub

    ''' <summary>Direction 1 ascending, -1 descending.</summary>
    Public Sub AddOrderByField(ByVal FieldName As String, ByVal Direction As Integer)
        For Each F As Field In _App.Fields
            If String.Equals(F.Name, FieldName, StringComparison.OrdinalIgnoreCase) Then _Order.Add("min(field" & F.Number & ") collate nocase" & If(Direction < 0, " desc", ""))
        Next
    End Sub

    Public Sub BuildQuery()
        Dim Terms As New List(Of String)
        _Values.Clear()
        For i As Integer = 0 To _Criteria.Count - 1
            Dim Column As String = "field" & _Criteria(i).Key, Value As String = _Criteria(i).Value
            Dim Quoted = Text.RegularExpressions.Regex.Matches(Value, "'((?:[^']|'')*)'").Cast(Of Text.RegularExpressions.Match).Select(Function(M) CObj(M.Groups(1).Value.Replace("''", "'"))).ToList
            Select Case _Types(i)
                Case axQueryFieldTypes.axQueryFieldTypeIN
                    Terms.Add(Column & " in (" & String.Join(", ", Quoted.Select(Function(Q) "?")) & ")")
                    _Values.AddRange(Quoted)
                Case axQueryFieldTypes.axQueryFieldTypeEXPR
                    Value = Value.Substring(Value.IndexOf(":"c) + 1).Trim
                    If Value.StartsWith("[") Then
                        Terms.Add(Column & " >= ? and " & Column & " <= ?")
                        _Values.AddRange(Quoted.Take(2))
                    Else
                        Terms.Add(Column & " " & Value.Substring(0, 1) & " ?")
                        _Values.Add(Value.Substring(1).Trim)
                    End If
                Case Else
                    Terms.Add(Column & If(Value.Contains("*"), " like ?", " = ?"))
                    _Values.Add(Value.Replace("*", "%"))
            End Select
        Next
        _Sql = "select docid from " & _App.DataTable & If(Terms.Count > 0, " where " & String.Join(" and ", Terms), "") &
            " group by docid order by " & String.Join("", _Order.Select(Function(O) O & ", ")) & "docid"
        If MaxResultSetSize > 0 Then _Sql &= " limit " & MaxResultSetSize
    End Sub

    Public Sub Execute()
        If _Sql Is Nothing Then BuildQuery()
        Dim Found As New List(Of QUERYRESULT)
        Dim Rs = _App.Connection.Run(_Sql, _Values.ToArray)
        While Not Rs.EOF
            Found.Add(New QUERYRESULT(CLng(Rs.Fields(0).Value)))
            Rs.MoveNext()
        End While
        _ResultSet = New QueryResults(Found)
    End Sub
End Class

Public Class QueryResults
    Inherits ListFrom1(Of QUERYRESULT)

    Friend Sub New(ByVal Items As List(Of QUERYRESULT))
        AddRange(Items)
    End Sub
End Class
