Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6
Public Module MiscProcs

    ''' <summary>
    ''' Returns the 1-based position of the last SearchItem in SearchString, or 0 if it is absent.
    ''' Returns -1 when SearchString is under 2 characters or shorter than SearchItem. Example:
    ''' FindLast("a.b.c", ".") is 4.
    ''' </summary>
    Public Function FindLast(ByVal SearchString As String, ByVal SearchItem As String) As Integer
        ' find last bearing of a substring in an item
        Dim StartPos, LastPos As Short
On Error GoTo OnError
        If Len(SearchString) < 2 Or Len(SearchItem) > Len(SearchString) Then Return -1
        ' SearchString is 2 or more characters/digits and SearchItem < SearchString
        StartPos = InStr(1, SearchString, SearchItem)
        Do While StartPos > 0
            LastPos = StartPos
            StartPos = InStr(StartPos + 1, SearchString, SearchItem)
        Loop
        If StartPos > 0 Then
            LastPos = StartPos
        End If
        FindLast = LastPos
        Exit Function

OnError:
        Debug.WriteLine(Err.Number & vbTab & Err.Description)
        Exit Function
        Resume
    End Function


    ''' <summary>
    ''' Inserts a slash after the first one or two characters so IsDate can parse run-together
    ''' input, and IsDate follows the current culture. For 1105/2020 the candidates are 1/105/2020
    ''' and 11/05/2020, and the one that alone passes is returned. If both or neither parse, or the
    ''' input is under 3 characters, it comes back unchanged.
    ''' </summary>
    Public Function TryToFixDate(ByVal InData As String) As String
        ' convert formats to something we can trust
        Dim AttemptedDateConversion As String
On Error GoTo OnError
        AttemptedDateConversion = ""
        If Len(InData) < 3 Then
            ' someone tried to make it a date, but messed up significantly
        ElseIf IsDate(Left$(InData, 1) & "/" & Right$(InData, Len(InData) - 1)) _
        And IsDate(Left$(InData, 2) & "/" & Right$(InData, Len(InData) - 2)) Then
            ' ambiguous date (work entirely with system date
        ElseIf IsDate(Left$(InData, 2) & "/" & Right$(InData, Len(InData) - 2)) Then
            ' a low month number is probably misplaced on the date object
            AttemptedDateConversion = Left$(InData, 2) & "/" & Right$(InData, Len(InData) - 2)
        ElseIf IsDate(Left$(InData, 1) & "/" & Right$(InData, Len(InData) - 1)) Then
            ' perhaps month only single digits and didn't pad with zero when printing
            AttemptedDateConversion = Left$(InData, 1) & "/" & Right$(InData, Len(InData) - 1)
        End If

        TryToFixDate = AttemptedDateConversion
        If AttemptedDateConversion = "" Then TryToFixDate = InData
        Exit Function

OnError:
        Debug.WriteLine(Err.Number & vbTab & Err.Description)
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' A plain number is returned as is. Otherwise the numeric prefix is measured, and the
    ''' character right after it picks a binary multiplier: K 1024, M 1048576, G 1073741824. B or
    ''' anything else leaves the value. Example: 1.5K gives 1.5 * 1024 = 1536.
    ''' </summary>
    Public Function ToNumber(ByVal InNumber As String) As Double
        ' convert strings to a numeric equivalent
        Dim BaseNum As Double
        Dim Increment As Short
        Dim Suffix As String

        On Error Resume Next
        If IsNumeric(InNumber) Then
            ToNumber = InNumber
            Exit Function
        End If
        Increment = 1
        While IsNumeric(Left(InNumber, Increment))
            Increment = Increment + 1
        End While
        If Err.Number <> 0 Then
            ToNumber = 0
            Err.Clear()
            Exit Function
        End If
        ' GetValue reads every digit and dot in the whole string, not just the prefix.
        BaseNum = GetValue(InNumber)

        Suffix = UCase(Mid(InNumber, Increment, 1))
        Select Case Suffix
            Case "B"
                BaseNum = BaseNum
            Case "K"
                BaseNum = BaseNum * 1024#
            Case "M"
                BaseNum = BaseNum * 1048576
            Case "G"
                BaseNum = BaseNum * 1073741824
        End Select
        ToNumber = BaseNum
    End Function

    ''' <summary>
    ''' Keeps only ASCII digits and dots, dropping signs and everything else, and Val stops at a
    ''' second dot. Example: a1b.2c3 gives 1.23, and an input without digits gives 0.
    ''' </summary>
    Public Function GetValue(ByVal InString As String) As Double
        ' takes a string and returns the numeric value of the digit portion
        Dim Temp As String = ""
        Dim X, IntVal As Short

        For X = 1 To Len(InString)
            IntVal = Asc(Mid$(InString, X, 1))
            If (IntVal >= 48 And IntVal <= 57) Or IntVal = 46 Then Temp = Temp & Chr(IntVal)
        Next

        GetValue = Val(Temp)
    End Function

    ''' <summary>
    ''' A value without a decimal point, or with no more than NumDecimals decimals, is returned as
    ''' is. Otherwise it is cut to NumDecimals decimals and, when UseRounding is set, raised by one
    ''' unit of the last place when the next decimal is 5 or more. Example: 2.675 gives 2.67 + 0.01 = 2.68.
    ''' </summary>
    Public Function FixNumber(ByVal InNumber As Double, Optional ByVal NumDecimals As Short = 2, Optional ByVal UseRounding As Boolean = True) As Double
        Dim Temp As String
        Dim Truncated As String
        Dim X, Y As Short
On Error GoTo OnError
        Temp = InNumber.ToString(System.Globalization.CultureInfo.InvariantCulture)
        X = InStr(1, Temp, ".")
        If X = 0 Then Temp = Temp & "." & New String("0"c, NumDecimals) : FixNumber = Val(Temp) : Exit Function
        If X >= Len(Temp) - NumDecimals Then FixNumber = Val(Temp) : Exit Function
        Truncated = Left$(Temp, X + NumDecimals)
        FixNumber = Val(Truncated)
        If UseRounding AndAlso Val(Mid$(Temp, X + NumDecimals + 1, 1)) >= 5 Then
            ' add the 1/10 of the decimal, because we could still round in case next digit is 5 to up'
            FixNumber = FixNumber + Val("." & New String("0"c, NumDecimals - 1) & "1")
        End If
        Exit Function

OnError:
        ' Execution continues with the statement after the one that failed.
        Resume Next
    End Function


End Module
