' Stand-in for an ApplicationXtender installation, which can't be had here: its database and its object
' files. The tables hold only the columns that ApplicationXtenderDbaseDirect and the AEXDBLib stand-in
' read, and are made through the ADODB stand-in (the database is the file an Access connection names):
'   ae_apps (appid, appname, dtname, dlname)       one row per application
'   ae_paths (pathid, path)                        the folders that hold object files
'   ae_adefs (appid, colnum, coldesc, colname, colwidth, datatypeid, listtable, required, readonly, flags)
'   ae_dt<appid> (docid, numobjects, iscom, field1...)               a document's index values
'   ae_dl<appid> (docid, pagenum, pagever, subpagenum, objectid, pathid)  its pages
' Each page file is kept as <path>\<application>\<objectid \ 1048576>\<(objectid mod 1048576) \ 1024>\<objectid>.bin;
' the pages of a multi-page file share its object and are told apart by subpagenum (1, 2, ...).
' Run as a program: AxDatabase <database file> <object folder> <application> <field,field,...> [<value|value|...=page file,page file,...>]...
Public Module AxDatabase
    ''' <summary>datatypeid of a text field (AX_DB_FIELDTYPES.AX_DB_FIELDTYPE_SHORT_TEXT in the AEXDBLib stand-in).</summary>
    Public Const TextType As Integer = 1

    Public Function Main(ByVal Args() As String) As Integer
        If Args.Length < 4 Then
            Console.WriteLine("AxDatabase <database file> <object folder> <application> <field,field,...> [<value|value|...=page file,page file,...>]...")
            Return 1
        End If
        Create(Args(0), Args(2), Args(3).Split(","c))
        For i As Integer = 4 To Args.Length - 1
            Dim parts() As String = Args(i).Split(New Char() {"="c}, 2)
            Dim pages() As String = If(parts.Length > 1, parts(1).Split(","c), New String() {})
            Console.WriteLine("docid " & AddDocument(Args(0), Args(1), Args(2), parts(0).Split("|"c), pages))
        Next
        Return 0
    End Function

    Public Function Open(ByVal DatabaseFile As String) As ADODB.Connection
        Dim con As New ADODB.Connection
        con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DatabaseFile & ";")
        Return con
    End Function

    ''' <summary>Adds an application with text fields to the database (made if new) and returns its appid.</summary>
    Public Function Create(ByVal DatabaseFile As String, ByVal Application As String, ByVal FieldNames() As String) As Integer
        Dim con As ADODB.Connection = Open(DatabaseFile)
        Try
            con.Execute("create table if not exists ae_apps (appid int, appname varchar(32), dtname varchar(32), dlname varchar(32))")
            con.Execute("create table if not exists ae_paths (pathid int, path varchar(255))")
            con.Execute("create table if not exists ae_adefs (appid int, colnum int, coldesc varchar(32), colname varchar(32), colwidth int, datatypeid int, listtable varchar(32), required int, readonly int, flags int)")
            Dim appid As Integer = CInt(con.Execute("select coalesce(max(appid), 0) + 1 from ae_apps").Fields(0).Value)
            Run(con, "insert into ae_apps (appid, appname, dtname, dlname) values (?, ?, ?, ?)", appid, Application, "ae_dt" & appid, "ae_dl" & appid)
            Dim columns As String = ""
            For i As Integer = 1 To FieldNames.Length
                Run(con, "insert into ae_adefs (appid, colnum, coldesc, colname, colwidth, datatypeid, listtable, required, readonly, flags) values (?, ?, ?, ?, 64, ?, null, 0, 0, 0)",
                    appid, i, FieldNames(i - 1), "FIELD" & i, TextType)
                columns &= ", field" & i & " varchar(64)"
            Next
            con.Execute("create table ae_dt" & appid & " (docid int, numobjects int, iscom int" & columns & ")")
            con.Execute("create table ae_dl" & appid & " (docid int, pagenum int, pagever int, subpagenum int, objectid bigint, pathid int)")
            Return appid
        Finally
            con.Close()
        End Try
    End Function

    ''' <summary>Stores a document of the application with its index values and page files, and returns its docid.</summary>
    Public Function AddDocument(ByVal DatabaseFile As String, ByVal ObjectFolder As String, ByVal Application As String, ByVal Values() As String, ByVal PageFiles() As String) As Integer
        Dim con As ADODB.Connection = Open(DatabaseFile)
        Try
            Dim app As ADODB.Recordset = Run(con, "select appid from ae_apps where appname = ?", Application)
            Dim appid As String = app.Fields("appid").Value.ToString
            Dim path As ADODB.Recordset = Run(con, "select pathid from ae_paths where path = ?", ObjectFolder)
            Dim pathid As Integer
            If path.EOF Then
                pathid = CInt(con.Execute("select coalesce(max(pathid), 0) + 1 from ae_paths").Fields(0).Value)
                Run(con, "insert into ae_paths (pathid, path) values (?, ?)", pathid, ObjectFolder)
            Else
                pathid = CInt(path.Fields(0).Value)
            End If
            Dim docid As Integer = CInt(con.Execute("select coalesce(max(docid), 0) + 1 from ae_dt" & appid).Fields(0).Value)
            Dim objectid As Long = CLng(con.Execute("select coalesce(max(objectid), 0) from ae_dl" & appid).Fields(0).Value)
            Dim pagenum As Integer = 0
            For Each pageFile As String In PageFiles
                objectid += 1
                Dim target As String = ObjectFile(ObjectFolder, Application, objectid)
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
                IO.File.Copy(pageFile, target)
                Dim subpages As Integer = PageCount(pageFile)
                For subpage As Integer = 1 To subpages
                    pagenum += 1
                    Run(con, "insert into ae_dl" & appid & " (docid, pagenum, pagever, subpagenum, objectid, pathid) values (?, ?, 1, ?, ?, ?)",
                        docid, pagenum, If(subpages > 1, subpage, 0), objectid, pathid)
                Next
            Next
            Dim names As String = "", marks As String = ""
            Dim row As New List(Of Object)(New Object() {docid, pagenum})
            For i As Integer = 1 To Values.Length
                names &= ", field" & i
                marks &= ", ?"
                row.Add(Values(i - 1))
            Next
            Run(con, "insert into ae_dt" & appid & " (docid, numobjects, iscom" & names & ") values (?, ?, 0" & marks & ")", row.ToArray)
            Return docid
        Finally
            con.Close()
        End Try
    End Function

    ''' <summary>Where ApplicationXtender keeps an object: two folder levels of 1048576 and 1024 ids.</summary>
    Public Function ObjectFile(ByVal ObjectFolder As String, ByVal Application As String, ByVal ObjectId As Long) As String
        Return IO.Path.Combine(ObjectFolder, Application, (ObjectId \ 1048576).ToString, ((ObjectId Mod 1048576) \ 1024).ToString, ObjectId & ".bin")
    End Function

    ''' <summary>The pages in a file: a multi-page TIFF's frames, else 1.</summary>
    Private Function PageCount(ByVal PageFile As String) As Integer
        Try
            Using img As Drawing.Image = Drawing.Image.FromFile(PageFile)
                Return Math.Max(1, img.GetFrameCount(Drawing.Imaging.FrameDimension.Page))
            End Using
        Catch ex As Exception
            Return 1
        End Try
    End Function

    Private Function Run(ByVal Con As ADODB.Connection, ByVal Sql As String, ByVal ParamArray Values() As Object) As ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = Con
        cmd.CommandText = Sql
        Return cmd.Execute(, Values)
    End Function
End Module
