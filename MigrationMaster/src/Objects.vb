''' <summary>
''' Declares the shared data shapes of the migration: field kinds and flag bits, per-field
''' definitions, query criteria, sort orders and a nested document model. In that model a document
''' holds versions, a version holds logical pages, a page holds page versions and a page version
''' holds files. Alias members in the enums carry the same numbers as their base members, so values
''' set under any alias compare equal. The model types are all structures, so assigning one copies
''' its fields, but its arrays stay shared between the copies.
''' </summary>
Public Class Objects
    ''' <summary>
    ''' Base kinds are numbered 0 to 14 in order. Converting a value that several names share to
    ''' text may give any of those names, so compare values, not their names.
    ''' </summary>
    Enum FieldType
        Text
        List
        [Integer]
        FloatingPoint
        Time
        [Date]
        DateAndTime
        SSN
        Telephone
        ZipCode
        GUID
        [Boolean]
        Table
        SystemFields
        UserGroup
        ' The same kinds under the names the parts use.
        flNone = Text : fldText = Text : Varchar = Text
        flCodeField = List : fldList = List : fldMultipleChoice = List
        flLongInteger = [Integer] : fldShortInteger = [Integer] : fldLongInteger = [Integer] : Int = [Integer]
        flLongNumeric = FloatingPoint : fldFloat = FloatingPoint : fldCurrency = FloatingPoint
        flVarTime = Time : fldTime = Time
        flDate = [Date] : fldDate = [Date]
        flDateTime = DateAndTime : fldTimeDate = DateAndTime
        flSSN = SSN : flPhoneNumber = Telephone : flZipCode = ZipCode
        flTrueFalse = [Boolean] : fldBoolean = [Boolean]
    End Enum

    ''' <summary>
    ''' Each flag is its own bit, so flags combine with Or and are tested with And; Searchable Or
    ''' Required gives 10. No member uses the bit value 1.
    ''' </summary>
    Enum FieldFlags
        NoFlags = 0
        Searchable = 2
        Hidden = 4
        Required = 8
        [ReadOnly] = 16
        LeadingZeros = 32
        UniqueKey = 64
        ForceMatch = 128
    End Enum

    Structure FieldFormat
        Public Name As String
        Public Flags As Long
        Public Value As Object
        Public FieldID As Short
        Public Mask As String
        Public MinLength As Short
        Public MaxLength As Short
        Public FieldType As FieldType
        Public FieldLength As Short
        Public FormatMask As String
        Public Searchable As Boolean
        Public SupportsListSearch As Boolean
        Public SupportsRangeSearch As Boolean
        Public AllowsNulls As Boolean
        Public IsReadOnly As Boolean
        ''' <summary>
        ''' Nothing until assigned, as with every array field in these structures.
        ''' </summary>
        Public ListValues() As String
        Public InternalName As String
    End Structure

    ''' <summary>
    ''' Ascending is 0, so a newly declared FieldSort sorts ascending.
    ''' </summary>
    Enum SortDirection As Byte
        Ascending = 0
        Descending
    End Enum

    ''' <summary>
    ''' FixedValue is 0, so a newly declared QueryData is an exact-match query.
    ''' </summary>
    Enum QueryType
        FixedValue = 0
        List
        Between
        GreaterThan
        LessThan
        ' The same kinds under the names the parts use.
        Equal = FixedValue : Exact = FixedValue : IsExactly = FixedValue : ExactMatch = FixedValue : EqualTo = FixedValue : StandardType = FixedValue
        IsOneOf = List : DiscreteData = List : ListType = List : NonSearch = List
        Range = Between : RangeExcusive = Between : ExpressionBetween = Between : DataInRange = Between : RangeType = Between
        Greater = GreaterThan : IsGreaterThan = GreaterThan : ExpressionGreaterThan = GreaterThan : DataGreaterThan = GreaterThan : GreatherThanType = GreaterThan
        Less = LessThan : IsLessThan = LessThan : ExpressionLessThan = LessThan : DataLessThan = LessThan : LessThanType = LessThan
    End Enum

    Structure QueryData
        Public FieldName As String
        Public FieldID As Integer
        Public Type As QueryType
        Public QueryData() As Object
    End Structure

    Structure FieldSort
        Public FieldName As String
        Public Direction As SortDirection
    End Structure

    Enum ConverterInterface_SourceFileType
        ImageFile
        TextFile
        BothFiles
        NativeFile = ImageFile
    End Enum


    ''' <summary>
    ''' Other is -1 so that Image keeps 0, which is the FileType of a newly declared File.
    ''' </summary>
    Enum FileType
        Other = -1
        Image = 0
        Text
        PDF
        OfficeDoc
        Video
        Audio
        NativeImage = Image
    End Enum
    Structure File
        Dim ImageFileName As String
        Dim TextFileName As String
        Dim FileType As FileType
        Dim SubPage As Integer
    End Structure

    Structure DocumentVersion
        Public VersionID As Long
        Public NumVersions As Long
        Public Indexes() As FieldFormat
        Public Pages() As PageObject
    End Structure

    Structure Document
        Public DocID As Long
        Public NumPages As Long
        Public NumVersions As Long  'Start this at zero.
        Public Versions() As DocumentVersion
    End Structure

    Structure PageObject 'a logical page in the document; hides physical
        Dim NumVersions As Long
        Dim Versions() As PageVersion
    End Structure

    Structure PageVersion
        Dim VersionID As Long
        Dim Files() As File
    End Structure

End Class
