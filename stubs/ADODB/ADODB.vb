' Stand-in for ADODB, the COM library ActiveX Data Objects with its OLE DB providers (Jet, SQLOLEDB),
' which can't be had here. It hands on to SQLite through Mono.Data.Sqlite. The database file is the
' connection string's DATABASE (a file in the Data Source folder, or a path), else its Data Source,
' else its DSN; a Data Source folder without a DATABASE is a server with no database open. The SQL is
' sent as written: like a provider, the stand-in maps the Access and SQL Server syntax that SQLite
' lacks. Only the members the program calls are here.

Public Enum SchemaEnum
    adSchemaCatalogs = 1
    adSchemaTables = 20
End Enum

Public Class Connection
    Private _Db As SqliteConnection
    Private _File As String
    Public Property ConnectionString As String = ""
    Public Property CommandTimeout As Integer = 30

    ''' <summary>0 is adStateClosed, 1 adStateOpen.</summary>
    Public ReadOnly Property State As Integer
        Get
            Return If(_Db Is Nothing, 0, 1)
        End Get
    End Property

    Public Sub Open(Optional ByVal ConnectionString As String = "")
        If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
        Dim file As String = DatabaseFile()
        If file = "" Then Throw New ArgumentException("Data source name not found and no default driver specified.")
        If IO.Directory.Exists(file) Then file = ":memory:"
        Dim db As New SqliteConnection("Data Source=" & file)
        db.Open()
        _Db = db
        _File = file
    End Sub

    Public Sub Close()
        If _Db Is Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
        _Db.Close()
        _Db = Nothing
    End Sub

    ''' <summary>Statements that return no rows give a closed Recordset, as ADO does.</summary>
    Public Function Execute(ByVal CommandText As String) As Recordset
        Return Run(ProviderSql(CommandText))
    End Function

    ''' <summary>Tables: TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE. Catalogs: CATALOG_NAME, DESCRIPTION.</summary>
    Public Function OpenSchema(ByVal Schema As SchemaEnum, Optional ByVal Restrictions As Object = Nothing, Optional ByVal SchemaID As Object = Nothing) As Recordset
        If Schema = SchemaEnum.adSchemaTables Then
            Return Run("select null as TABLE_CATALOG, null as TABLE_SCHEMA, name as TABLE_NAME, upper(type) as TABLE_TYPE " &
                       "from sqlite_master where type in ('table','view') and name not like 'sqlite_%' order by name")
        End If
        If State = 0 Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
        Dim rows As New List(Of Object())
        Dim source As String = LocalPath(If(Setting("DATA SOURCE") <> "", Setting("DATA SOURCE"), Setting("DSN")))
        If IO.Directory.Exists(source) Then
            For Each file As String In IO.Directory.GetFiles(source)
                rows.Add(New Object() {IO.Path.GetFileName(file), DBNull.Value})
            Next
        Else
            rows.Add(New Object() {IO.Path.GetFileName(DatabaseFile()), DBNull.Value})
        End If
        Return New Recordset(New String() {"CATALOG_NAME", "DESCRIPTION"}, rows)
    End Function

    Friend Function Run(ByVal Sql As String, Optional ByVal Values() As Object = Nothing) As Recordset
        If _Db Is Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
        Try
            Using cmd As New SqliteCommand(Sql, _Db)
                If Values IsNot Nothing Then
                    For Each value As Object In Values
                        cmd.Parameters.Add(New SqliteParameter With {.Value = value})
                    Next
                End If
                If CommandTimeout > 0 Then cmd.CommandTimeout = CommandTimeout
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    Return New Recordset(reader)
                End Using
            End Using
        Catch ex As SqliteException When Regex.IsMatch(ex.Message, "no such table: \w+\.")
            ' A SQL Server owner such as "dbo." in front of a table names the same database: it is
            ' attached under that name once, and the statement runs again.
            Dim owner As String = Regex.Match(ex.Message, "no such table: (\w+)\.").Groups(1).Value
            Try
                Using cmd As New SqliteCommand("ATTACH DATABASE @file AS [" & owner & "]", _Db)
                    cmd.Parameters.AddWithValue("@file", _File)
                    cmd.ExecuteNonQuery()
                End Using
            Catch
                Throw ex
            End Try
            Return Run(Sql, Values)
        End Try
    End Function

    Private Function Setting(ByVal Key As String) As String
        For Each pair As String In ConnectionString.Split(";"c)
            Dim parts() As String = pair.Split(New Char() {"="c}, 2)
            If parts.Length = 2 AndAlso parts(0).Trim.ToUpper = Key Then Return parts(1).Trim
        Next
        Return ""
    End Function

    Private Function DatabaseFile() As String
        Dim source As String = LocalPath(If(Setting("DATA SOURCE") <> "", Setting("DATA SOURCE"), Setting("DSN")))
        Dim database As String = LocalPath(If(Setting("DATABASE") <> "", Setting("DATABASE"), Setting("INITIAL CATALOG")))
        If database = "" Then Return source
        If IO.Directory.Exists(source) Then Return IO.Path.Combine(source, database)
        Return database
    End Function

    ''' <summary>SQLite opens files itself, so Windows separators are turned into this system's.</summary>
    Private Shared Function LocalPath(ByVal Path As String) As String
        Return Path.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function

    Private Shared ReadOnly Literals As New Regex("('(?:[^']|'')*')")
    Private Shared ReadOnly SqlTypes As String = "numeric|decimal|char|nchar|varchar|nvarchar|text|ntext|datetime|int|bigint|smallint|bit|float|money"

    ''' <summary>Maps, outside string literals, the Jet and SQL Server syntax SQLite lacks.</summary>
    Friend Shared Function ProviderSql(ByVal Sql As String) As String
        Dim pieces() As String = Literals.Split(Sql)
        For i As Integer = 0 To pieces.Length - 1 Step 2
            Dim s As String = pieces(i)
            ' #date# literals (Jet) are read month first, as Jet reads them whatever the culture, and become the ISO text
            ' SQLite compares and Mono.Data.Sqlite reads back as dates.
            s = Regex.Replace(s, "#([^#]+)#", Function(m) "'" & Date.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture).ToString("yyyy-MM-dd HH:mm:ss") & "'")
            ' A SQL Server IDENTITY column or a Jet COUNTER becomes SQLite's own row number.
            s = Regex.Replace(s, "(\[\w+\]|\w+)(\s*\(\s*\d+\s*(,\s*\d+\s*)?\))?\s+IDENTITY\s*(\(\s*\d+\s*,\s*\d+\s*\))?", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "(?<![\[\w])COUNTER(?![\]\w])", "INTEGER", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bCOLLATE\s+(?!NOCASE\b)(\w+)", Function(m) If(m.Groups(1).Value.ToUpper.Contains("_CI"), "COLLATE NOCASE", "COLLATE BINARY"), RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\b(TEXTIMAGE_)?ON\s+\[PRIMARY\]", "", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\[(" & SqlTypes & ")\]", "$1", RegexOptions.IgnoreCase)
            ' Jet and SQL Server compare and sort text without case: so do the text columns of a new table.
            If Regex.IsMatch(Sql, "^\s*CREATE\s+TABLE\b", RegexOptions.IgnoreCase) Then
                s = Regex.Replace(s, "(?<=[(,]\s*(\[[^\]]+\]|\w+)\s+)(\w*(char|text|clob)\w*|memo)(\s*\(\s*\d+\s*\))?", "$0 COLLATE NOCASE", RegexOptions.IgnoreCase)
            End If
            pieces(i) = s
        Next
        Return String.Concat(pieces)
    End Function
End Class

''' <summary>Runs CommandText with its "?" markers bound, in order, to the values Execute is handed.</summary>
Public Class Command
    Public Property ActiveConnection As Connection
    Public Property CommandText As String = ""

    Public Function Execute(Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Parameters As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
        Return ActiveConnection.Run(Connection.ProviderSql(CommandText), CType(Parameters, Object()))
    End Function
End Class

''' <summary>The rows are read at once; Fields reads the current one.</summary>
Public Class Recordset
    Private _Names() As String
    Private _Rows As New List(Of Object())
    Private _Position As Integer
    Private _State As Integer

    Friend Sub New(ByVal Names() As String, ByVal Rows As List(Of Object()))
        _Names = Names
        _Rows = Rows
        _State = 1
    End Sub

    Friend Sub New(ByVal Reader As SqliteDataReader)
        ReDim _Names(Reader.FieldCount - 1)
        For i As Integer = 0 To Reader.FieldCount - 1
            _Names(i) = Reader.GetName(i)
        Next
        While Reader.Read()
            Dim row(Reader.FieldCount - 1) As Object
            For i As Integer = 0 To Reader.FieldCount - 1
                row(i) = ReadValue(Reader, i)
            Next
            _Rows.Add(row)
        End While
        _State = If(Reader.FieldCount > 0, 1, 0)
    End Sub

    ''' <summary>
    ''' A date column holding text that isn't ISO (as SQL Server takes it) is read as the date the text
    ''' gives, and one holding a number as that day count (as Jet keeps dates).
    ''' </summary>
    Private Shared Function ReadValue(ByVal Reader As SqliteDataReader, ByVal i As Integer) As Object
        Try
            Return Reader.GetValue(i)
        Catch ex As FormatException
            Try
                Dim text As String = Reader.GetString(i)
                Dim d As Date
                If Date.TryParse(text, d) Then Return d
                Return text
            Catch
                Return Date.FromOADate(Reader.GetDouble(i))
            End Try
        End Try
    End Function

    ''' <summary>0 is adStateClosed, 1 adStateOpen.</summary>
    Public ReadOnly Property State As Integer
        Get
            Return _State
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            Return _Position >= _Rows.Count
        End Get
    End Property

    Public ReadOnly Property Fields As Fields
        Get
            Return New Fields(Me, _Names)
        End Get
    End Property

    Public Sub MoveNext()
        _Position += 1
    End Sub

    Public Sub Close()
        If _State = 0 Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
        _State = 0
        _Rows.Clear()
    End Sub

    Friend Function CurrentValue(ByVal Index As Integer) As Object
        If _State = 0 Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
        If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
        Return _Rows(_Position)(Index)
    End Function
End Class

Public Class Fields
    Implements IEnumerable
    Private _Recordset As Recordset
    Private _Names() As String

    Friend Sub New(ByVal Owner As Recordset, ByVal Names() As String)
        _Recordset = Owner
        _Names = Names
    End Sub

    ''' <summary>By name (any case) or by ordinal.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            If TypeOf Index Is String Then
                For i As Integer = 0 To _Names.Length - 1
                    If String.Equals(_Names(i), CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return New Field(_Recordset, i, _Names(i))
                Next
            ElseIf CInt(Index) >= 0 AndAlso CInt(Index) < _Names.Length Then
                Return New Field(_Recordset, CInt(Index), _Names(CInt(Index)))
            End If
            Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Dim all As New List(Of Field)
        For i As Integer = 0 To _Names.Length - 1
            all.Add(New Field(_Recordset, i, _Names(i)))
        Next
        Return all.GetEnumerator()
    End Function
End Class

Public Class Field
    Private _Recordset As Recordset
    Private _Index As Integer
    Private _Name As String

    Friend Sub New(ByVal Owner As Recordset, ByVal Index As Integer, ByVal Name As String)
        _Recordset = Owner
        _Index = Index
        _Name = Name
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property

    Public ReadOnly Property Value As Object
        Get
            Return _Recordset.CurrentValue(_Index)
        End Get
    End Property
End Class
