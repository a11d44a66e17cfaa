Imports BelmeTec.Debugging

Namespace HelpProcs
    Public Module modHelpers
        Public Function ComputeTime(ByVal NumSeconds As Single) As String
            On Error GoTo ErrorHandler
            Dim NumDays As Integer
            Dim Secs, NumMinutes, NumHours As Single
            ' Negative durations are formatted as their absolute value.
            NumSeconds = Math.Abs(NumSeconds)
            If NumSeconds >= 60 Then
                NumMinutes = NumSeconds / 60
            Else
                NumMinutes = 0
            End If
            If NumMinutes >= 60 Then
                NumHours = NumMinutes / 60
            Else
                NumHours = 0
            End If
            If NumHours >= 24 Then
                NumDays = Int(NumHours / 24)
            Else
                NumDays = 0
            End If
            ' For 3725 seconds: 62.08 minutes and 1.03 hours, no days, so 1 hour. Minutes are
            ' Int(62.08 - 60) = 2 and seconds are 3725 - (120 + 3600) = 5, giving "1 hour 2
            ' minutes 5 seconds."
            NumHours = Int((NumHours - Int(NumDays * 24)))
            NumMinutes = Int(NumMinutes - Int(NumHours * 60))
            Secs = NumSeconds - (Int(NumMinutes * 60) + Int(NumHours * 3600))

            Dim strTime As String
            strTime = ""
            ' A unit with a count of zero is left out. Seconds always appear, even when zero.
            If NumDays > 1 Then
                strTime = strTime & Format(NumDays, "#,##0") & " days "
            ElseIf NumDays = 1 Then
                strTime = strTime & Format(NumDays, "#,##0") & " day "
            End If

            If NumHours > 1 Then
                strTime = strTime & (NumHours) & " hours "
            ElseIf NumHours = 1 Then
                strTime = strTime & (NumHours) & " hour "
            End If

            If NumMinutes > 1 Then
                strTime = strTime & (NumMinutes) & " minutes "
            ElseIf NumMinutes = 1 Then
                strTime = strTime & (NumMinutes) & " minute "
            End If

            If Len(strTime) > 2 Then
                ' Secs is rounded to a whole number only by the "#0" format.
                strTime = strTime & Format(Secs, "#0") & " seconds."
            Else
                strTime = strTime & Format(Secs, "#0") & " seconds."
            End If
            Return strTime
' This is reached only on a runtime error. The user is asked before the error goes to
' DebugHelpers.SubmitError, and the function then returns Nothing.
ErrorHandler:
            If MsgBox("There was an error that occurred. Is it okay to submit this to SEO Position Plus?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If DebugHelpers.SubmitError(Err.Number, Err.Description, "ComputeTime", "Line: " & Err.Erl) Then
                    MsgBox("Submission was successful.")
                Else
                    MsgBox("Submission failed.")
                End If
            End If
        End Function
        Public Function IsDirectory(ByVal strPath As String) As Boolean
            ' Dir returns "" when nothing matches, and the function then falls through to its
            ' default of False.
            If Dir(strPath, FileAttribute.Directory) <> "" Then Return True

        End Function
        Public Function GetMonthNum(ByVal NameOfMonth As String) As Short
            ' Matching ignores case and surrounding spaces. Only full names and three-letter forms
            ' are known, and anything else returns 0.
            Select Case Trim(UCase(NameOfMonth))
                Case "JANUARY", "JAN" : Return 1
                Case "FEBRUARY", "FEB" : Return 2
                Case "MARCH", "MAR" : Return 3
                Case "APRIL", "APR" : Return 4
                Case "MAY" : Return 5
                Case "JUNE", "JUN" : Return 6
                Case "JULY", "JUL" : Return 7
                Case "AUGUST", "AUG" : Return 8
                Case "SEPTEMBER", "SEP" : Return 9
                Case "OCTOBER", "OCT" : Return 10
                Case "NOVEMBER", "NOV" : Return 11
                Case "DECEMBER", "DEC" : Return 12
            End Select
        End Function
        'This public function will take an input variable
        'and extract a numberical value (ie. 1,200.00 -> 1200.00,
        'or $55.23 -> 55.23). The UseSymbols variable is passed
        'to reference whether or not you want to use the
        'Chr(107) or K symbol. I know
        'that this is more of a temporary fix, but this
        'will do for now. Bah :)
        Public Function GetValue(ByVal InString As String,
                        Optional ByVal UseSymbols As Boolean = False) As Double
            Dim sTemp As String
            Dim lCounter As Integer
            Dim lByteNum As Integer
            For lCounter = 1 To InString.Length
                ' Codes 48 to 57 are the digits and 46 is ".". Every other character, including
                ' "-" and ",", is dropped, so "-1,200.00" returns 1200.
                lByteNum = Asc(Mid(InString, lCounter, 1))
                ' K or k counts only with UseSymbols, only as the last character, and only after
                ' something has been kept, so "12K" gives 12000.
                If (lByteNum >= 48 And lByteNum <= 57) Or lByteNum = 46 Then
                    sTemp = sTemp & Chr(lByteNum)
                ElseIf (lByteNum = 107 Or lByteNum = 75) And
                        sTemp <> "" And
                        lCounter = InString.Length And UseSymbols = True Then
                    'This places 3 zeros at the end of the currently
                    'extracted value, multiplying it by a thousand.
                    sTemp = sTemp & "000"
                    Exit For
                End If
            Next
            ' Val stops at the first character it cannot use, so a second "." ends the number:
            ' "1.2.3" gives 1.2.
            Return Val(sTemp)
        End Function
        'When pulling over variables from activeX
        'controls, they like to end in Chr(0)'s,
        'which causes problems when you're using
        'the variables in a narrative, but then
        'appear to be empty when doing a SearchString.
        'This function takes care of that. InData is the
        'passed variable and TrimSpaces designates weather
        'or not you also want to trim the output with the
        'Trim command.
        Public Function TrimNulls(ByRef InData As String,
                             Optional ByVal TrimSpaces As Boolean = True) As String
            ' InData is passed ByRef but is never changed here.
            Dim lPos As Long
            Dim bExitLoop As Boolean
            lPos = 0
            bExitLoop = False
            If InData.Length = 0 Then Return ""
            ' The scan stops at the first Chr(0) and keeps only what precedes it, so "abc" &
            ' Chr(0) & "x" gives "abc". With no Chr(0) the whole string is kept.
            Do Until bExitLoop = True
                If Asc(InData.Chars(lPos)) = 0 Then
                    bExitLoop = True
                Else
                    lPos += 1
                    If lPos = InData.Length Then bExitLoop = True
                End If
            Loop
            If TrimSpaces = True Then
                Return Trim(Microsoft.VisualBasic.Left(InData, lPos))
            Else
                Return Microsoft.VisualBasic.Left(InData, lPos)
            End If
        End Function
        'This function simply takes an input listview item
        'and returns a tab and carriage return delimited string.
        Public Function ListItemToTabString(ByRef lviItem As ListViewItem) As String
            Dim strTextToCopy As String
            strTextToCopy = ""
            Dim SubItem As Windows.Forms.ListViewItem.ListViewSubItem
            ' SubItems includes the item's own text as its first entry, so the item text leads the
            ' row.
            For Each SubItem In lviItem.SubItems
                strTextToCopy = strTextToCopy & SubItem.Text & vbTab
            Next SubItem
            ' This drops the tab after the last column before the line break is added. It relies
            ' on at least one subitem being present.
            strTextToCopy = strTextToCopy.Remove(strTextToCopy.Length - 1, 1)
            strTextToCopy = strTextToCopy & vbCrLf
            Return strTextToCopy
        End Function
        'Checks to see whether or not a specified file
        'exists on this system and that its size is greater
        'than 0 bytes.
        Public Function FileExists(ByVal strFileName As String) As Boolean
            On Error GoTo ErrorHandler
            If My.Computer.FileSystem.FileExists(strFileName) Then
                ' A zero-byte file is reported as missing.
                If My.Computer.FileSystem.GetFileInfo(strFileName).Length > 0 Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False
            End If
            Exit Function
' Any error during the check also yields False.
ErrorHandler:
            Return False
        End Function
        'This function takes an input string and "fixes"
        'it by removing punctuation and values unviewable
        'in URL strings. The difference between this function
        'and the "RemoveHTML()" is that this function must
        'be used to prepare a string intended to be used
        'in a Google Search.
        Public Function FixKeyword(ByVal Keyword As String) As String
            Dim strClean As String
            Dim X As Char
            Dim lStrCounter As Long
            strClean = ""
            Try
                ' Empty input, or input starting with Chr(0), returns Nothing rather than "".
                If Keyword.Length = 0 Then Exit Function
                If Asc(Keyword.Chars(0)) = 0 Then Exit Function


                ' Entities and %20/%3A are decoded first, so an encoded "&" or "<" is dropped
                ' below just like a literal one.
                ReplaceHtmlCodes(Keyword)
                For lStrCounter = 0 To Keyword.Length - 1
                    X = Keyword.Chars(lStrCounter)
                    Select Case X
                        Case "%"
                            ' Any other percent escape is taken as "%" plus two characters and
                            ' becomes one space: "red%2Cblue" gives "red blue".
                            lStrCounter += 2
                            X = " "
                        Case ";", "'", ",", "|", ":", "#"
                            ' Chr(0) marks a character to drop, and the test at the end of the
                            ' loop skips it.
                            X = Chr(0)
                        Case "?", "{", "}", "(", ")", "[", "]"
                            X = Chr(0)
                        Case "<", ">", "=", "+", "*", "@", "&"
                            X = Chr(0)
                        Case Else
                    End Select
                    If X <> "" And Asc(X) <> 0 Then strClean = strClean & X
                Next
                FixKeyword = Trim$(strClean)
            Catch ex As System.Exception
                Dim strError As String
                strError = "There was an error in [FixKeyword()]" & vbCrLf
                strError = strError & "Keyword: " & Keyword & vbCrLf
                strError = strError & "Parsed Data: " & strClean & vbCrLf
                strError = strError & "Current Char: " & X & "(" & Asc(X) & ")" & vbCrLf
                strError = strError & "Error: " & Err.Description & vbCrLf
                MsgBox(strError)
            End Try
        End Function
        'Removes everything between brackets in the string
        'passed to this public function and also trims off the
        'resultant leading or trailing spaces. inHtml is the
        'passed HTML string parameter.
        Public Function RemoveHtml(ByVal inHtml As String) As String
            Dim strCleanString As String
            Dim Char2 As Char
            Dim Count As Integer
            Char2 = Nothing
            strCleanString = ""
            Count = 0
            ' Both Nothing and "" return "", since VB treats them as equal in this comparison.
            If inHtml = Nothing Then Return ""
            ' Entities are decoded before tags are stripped, so "&lt;b&gt;" is removed as if it
            ' were a real tag.
            ReplaceHtmlCodes(inHtml)
            For X = 0 To inHtml.Length - 1
                Char2 = inHtml.Chars(X)
                ' "<" may nest. Text is kept only while no "<" is open, and a ">" with nothing
                ' open is kept as text.
                If Char2 = "<" Then
                    Count += 1
                ElseIf Char2 = ">" And Count > 0 Then
                    Count -= 1
                ElseIf Count <= 0 Then
                    strCleanString = strCleanString & Char2
                End If
            Next
            Return Trim(strCleanString)
        End Function
        'Replaces all of the HTML named entities with
        'their actual values.
        Public Sub ReplaceHtmlCodes(ByRef strData As String)
            ' Every match ignores case. "&amp;" is decoded before "&gt;", "&lt;" and "&quot;", so
            ' "&amp;lt;" ends up as "<".
            strData = Replace(strData, "%20", " ", , , CompareMethod.Text)
            strData = Replace(strData, "%3A", ":", , , CompareMethod.Text)
            strData = Replace(strData, "&nbsp;", " ", , , CompareMethod.Text)
            strData = Replace(strData, "&copy;", "©", , , CompareMethod.Text)
            strData = Replace(strData, "&acute;", "'", , , CompareMethod.Text)
            strData = Replace(strData, "&cent;", "¢", , , CompareMethod.Text)
            strData = Replace(strData, "&amp;", "&", , , CompareMethod.Text)
            strData = Replace(strData, "&deg;", "°", , , CompareMethod.Text)
            strData = Replace(strData, "&divide;", "÷", , , CompareMethod.Text)
            strData = Replace(strData, "&gt;", ">", , , CompareMethod.Text)
            strData = Replace(strData, "&lt;", "<", , , CompareMethod.Text)
            strData = Replace(strData, "&micro;", "µ", , , CompareMethod.Text)
            strData = Replace(strData, "&reg;", "®", , , CompareMethod.Text)
            strData = Replace(strData, "&trade;", "™", , , CompareMethod.Text)
            strData = Replace(strData, "&quot;", Chr(34), , , CompareMethod.Text)
        End Sub
        'This strips the passed string of any non-ASCII
        'characters, usually because they're all cobbled
        'up when the copy comes over.
        Public Function RemoveOtherChars(ByVal InString As String) As String
            Dim y As Short
            ' Only control codes 0 to 31 are removed, including tab, carriage return and line
            ' feed. Characters above 127 are kept.
            For y = 0 To 31
                InString = Replace(InString, Chr(y), "")
            Next
            RemoveOtherChars = InString
        End Function
        'Determines whether or not a link is pertaining to
        'the same domain as the one passed. strTestUrl is the
        'link to be tested, and strDomainUrl is the domain to be tested
        'against.
        Public Function IsSite(ByVal strTestUrl As String, ByVal strDomainUrl As String) As Boolean
            ' An empty or missing test URL returns False.
            If strTestUrl = Nothing Then Exit Function

            Dim strSiteName As String
            strSiteName = UCase(ParseDomain(strDomainUrl))
            ' The comparison ignores case and includes the scheme, because ParseDomain keeps it.
            If UCase(ParseDomain(strTestUrl)) = strSiteName Then
                Return True
            Else
                Return False
            End If
        End Function
        'Parses the domain from the passed URL. strUrl is the
        'fully qualified URL that this public function will parse.
        Public Function ParseDomain(ByVal strUrl As String) As String
            Dim lOccurance As Integer
            lOccurance = Microsoft.VisualBasic.InStr(8, strUrl, "/")
            If lOccurance = 0 Then Return strUrl
            Return Microsoft.VisualBasic.Left(strUrl, lOccurance - 1)
        End Function
        'This will extract the name and value
        'out of a meta tag chunk. Mimics the
        'window.status results as well by replacing
        'carriage returns and tabs with spaces.
        'strInChunk is the passed META tag, and it
        'will return the name in strMetaName, along with
        'the value in strMetaValue.
        Public Sub SplitMetaTag(ByVal strInChunk As String, _
                                        ByRef strMetaName As String, _
                                        ByRef strMetaValue As String)
            ' On an error the user is asked before details are submitted. The ByRef outputs keep
            ' whatever was set before the error.
            On Error GoTo ErrorHandler
            Dim lPos As Integer
            Dim lPos2 As Integer
            lPos = InStr(strInChunk, "name=", CompareMethod.Text)
            If lPos = 0 Then lPos = InStr(strInChunk, "http-equiv", CompareMethod.Text)
            ' Offset 5 is the character right after "name=", which is the opening quote if there
            ' is one; a quoted value starts at offset 6.
            If Microsoft.VisualBasic.Mid(strInChunk, lPos + 5, 1) = "'" Then
                lPos2 = InStr(lPos + 6, strInChunk, "'", CompareMethod.Text)
                strMetaName = Microsoft.VisualBasic.Mid(strInChunk, lPos + 6, (lPos2 - (lPos + 6)))
            ElseIf Microsoft.VisualBasic.Mid(strInChunk, lPos + 5, 1) = Chr(34) Then
                lPos2 = InStr(lPos + 6, strInChunk, Chr(34), CompareMethod.Text)
                strMetaName = Microsoft.VisualBasic.Mid(strInChunk, lPos + 6, (lPos2 - (lPos + 6)))
            Else
                lPos2 = InStr(lPos + 6, strInChunk, " ", CompareMethod.Text)
                If lPos2 > 0 Then
                    strMetaName = Microsoft.VisualBasic.Mid(strInChunk, lPos + 5, (lPos2 - (lPos + 5)))
                Else
                    ' With no later space, the final character of the chunk, such as a closing
                    ' ">", is left out.
                    strMetaName = Microsoft.VisualBasic.Mid(strInChunk, lPos + 5, strInChunk.Length - (lPos + 5))
                End If
            End If

            lPos = InStr(strInChunk, "content=", CompareMethod.Text)
            If Microsoft.VisualBasic.Mid(strInChunk, lPos + 8, 1) = "'" Then
                lPos2 = InStr(lPos + 9, strInChunk, "'", CompareMethod.Text)
                strMetaValue = Microsoft.VisualBasic.Mid(strInChunk, lPos + 9, (lPos2 - (lPos + 9)))
            ElseIf Microsoft.VisualBasic.Mid(strInChunk, lPos + 8, 1) = Chr(34) Then
                lPos2 = InStr(lPos + 9, strInChunk, Chr(34), CompareMethod.Text)
                strMetaValue = Microsoft.VisualBasic.Mid(strInChunk, lPos + 9, (lPos2 - (lPos + 9)))
            Else
                lPos2 = InStr(lPos + 9, strInChunk, " ", CompareMethod.Text)
                If lPos2 > 0 Then
                    strMetaValue = Microsoft.VisualBasic.Mid(strInChunk, lPos + 8, (lPos2 - (lPos + 8)))
                Else
                    strMetaValue = Microsoft.VisualBasic.Mid(strInChunk, lPos + 8, strInChunk.Length - (lPos + 8))
                End If
            End If
            ' Line breaks become spaces, and tabs are removed outright.
            strMetaValue = Replace(strMetaValue, vbCrLf, " ")
            strMetaValue = Replace(strMetaValue, vbTab, "")
            Exit Sub
ErrorHandler:
            If MsgBox("There was an error that occurred. Is it okay to submit this to SEO Position Plus?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If DebugHelpers.SubmitError(Err.Number, Err.Description, "SplitMetaTag", "Tag: " & strInChunk) Then
                    MsgBox("Submission was successful.")
                Else
                    MsgBox("Submission failed.")
                End If
            End If
        End Sub
        'Returns the position of the last occurance of a
        'passed substring. This substring can be more than
        'one character. This function only returns the position
        'of the first character in the found substring, so
        'it can have varying character lengths without plummeting
        'the return values. SearchString if the text to be searched,
        'SearchItem is the string item being searched for, and
        'Compare is the case sensitivity (same as InStr)
        Public Function FindLast(ByVal SearchString As String, _
                                    ByVal SearchItem As String, _
                                    Optional ByVal Compare As CompareMethod = CompareMethod.Binary) As Long
            Dim lOccurace As Integer
            Dim lLastOccurance As Integer
            ' Returns -1 when SearchString is shorter than two characters or shorter than
            ' SearchItem. Returns 0 when SearchItem is not found.
            If Len(SearchString) < 2 Or Len(SearchItem) > Len(SearchString) Then
                FindLast = -1
                Exit Function
            End If
            lOccurace = InStr(1, SearchString, SearchItem, Compare)
            Do While lOccurace > 0
                lLastOccurance = lOccurace
                ' Restarting one past the last hit allows overlapping matches: "a/b/c" with "/"
                ' returns 4, and "aaa" with "aa" returns 2.
                lOccurace = InStr(lOccurace + 1, SearchString, SearchItem, Compare)
            Loop
            If lOccurace > 0 Then lLastOccurance = lOccurace
            Return lLastOccurance
        End Function
        'This procedure will split a url into its distinct parts.
        'It accepts the full clean code of a url as its input and
        'outputs its url type (strUrlTag), url (strUrl), and
        'its title or alt tag (strTitleTag).
        Public Sub SplitUrl(ByVal strUrlData As String, _
                                ByRef strUrlTag As String, _
                                ByRef strUrl As String, _
                                ByRef strTitleTag As String)
            On Error GoTo ErrorHandler
            ' DoEvents lets the form process pending messages partway through the parse, so other
            ' event handlers can run before this returns.
            System.Windows.Forms.Application.DoEvents()

            Dim lPos As Integer
            Dim lPos2 As Integer
            Dim lSpacePos As Integer
            Dim strWork As String
            Dim strChar As String

            lPos = 0
            lPos2 = 0
            lSpacePos = 0
            If strUrlData = "" Then Exit Sub
            ' Whitespace is collapsed first so the searches below can match " title=", " alt=" and
            ' so on with exactly one space and no spaces around "=".
            strUrlData = RemoveLinkWhiteSpaces(strUrlData)
            lPos = InStr(strUrlData, ">", CompareMethod.Text)
            If lPos > 4 Then
                ' lPos is the 1-based position of the first ">", so as a 0-based Substring start
                ' it skips that character. For "<a href='x'>Home</a>" this gives "Home</a>", and
                ' cutting the last four characters leaves "Home".
                strWork = strUrlData.Substring(lPos)
                If strWork <> "" Then
                    strWork = strWork.Remove(strWork.Length - 4, 4)
                    strUrlTag = strWork
                Else
                    strUrlTag = ""
                End If
            Else
                strUrlTag = ""
            End If
            lPos = InStr(strUrlData, " title=", CompareMethod.Text)
            If lPos > 0 Then
                strChar = Microsoft.VisualBasic.Mid(strUrlData, lPos + 7, 1)
                If strChar = "'" Then
                    lPos2 = InStr(lPos + 8, strUrlData, "'", CompareMethod.Text)
                    ' The title keeps its prefix and opening quote. For example, title='Home'
                    ' yields " title='Home", with a leading space and no closing quote.
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos))
                ElseIf strChar = Chr(34) Then
                    lPos2 = InStr(lPos + 8, strUrlData, Chr(34), CompareMethod.Text)
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos))
                Else
                    ' An unquoted value ends at whichever comes first, the next space or the next
                    ' ">".
                    lPos2 = InStr(lPos + 8, strUrlData, ">", CompareMethod.Text)
                    lSpacePos = InStr(lPos + 8, strUrlData, " ", CompareMethod.Text)
                    If lSpacePos > 0 And lSpacePos < lPos2 Then
                        lPos2 = lSpacePos
                    End If
                    If lPos2 = 0 Then lPos2 = lSpacePos
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos))
                End If
                strTitleTag = strWork
            Else
                strTitleTag = ""
            End If
            'Retrieves the target href info.
            lPos = InStr(strUrlData, "href=", CompareMethod.Text)
            If lPos > 0 Then
                ' Offset 6 lands one past the opening quote, so quoted values usually take the
                ' Else branch. The quotes are then trimmed after the first six characters are
                ' removed. For href='x.htm' the slice is "href='x.htm'" and strUrl becomes
                ' "x.htm".
                strChar = Microsoft.VisualBasic.Mid(strUrlData, lPos + 6, 1)
                If strChar = "'" Then
                    lPos2 = InStr(lPos + 7, strUrlData, "'", CompareMethod.Text)
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos))
                ElseIf strChar = Chr(34) Then
                    lPos2 = InStr(lPos + 7, strUrlData, Chr(34), CompareMethod.Text)
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos))
                Else
                    lPos2 = InStr(lPos + 6, strUrlData, ">", CompareMethod.Text)
                    lSpacePos = InStr(lPos + 6, strUrlData, " ", CompareMethod.Text)
                    If lSpacePos > 0 And lSpacePos < lPos2 Then
                        lPos2 = lSpacePos
                    End If
                    If lPos2 = 0 Then lPos2 = lSpacePos
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos))
                End If
                ' When the slice is six characters or shorter, strUrl is not assigned and keeps
                ' the value the caller passed in.
                If strWork.Length > 6 Then
                    strUrl = strWork.Remove(0, 6)
                    If strUrl.Length > 0 Then
                        If strUrl.Chars(0) = Chr(34) Or strUrl.Chars(0) = "'" Then
                            strUrl = strUrl.Remove(0, 1)
                        End If
                        If strUrl.Length > 0 Then
                            If strUrl.Chars(strUrl.Length - 1) = Chr(34) Or strUrl.Chars(strUrl.Length - 1) = "'" Then
                                strUrl = strUrl.Remove(strUrl.Length - 1, 1)
                            End If
                        Else
                            strUrl = ""
                        End If
                    Else
                        strUrl = ""
                    End If
                End If
            Else
                strUrl = ""
            End If
            'Retrieves the alt tag attached to this image.
            lPos = InStr(strUrlData, " alt=", CompareMethod.Text)
            If lPos > 0 Then
                strChar = Microsoft.VisualBasic.Mid(strUrlData, lPos + 5, 1)
                If strChar = "'" Then
                    lPos2 = InStr(lPos + 6, strUrlData, "'", CompareMethod.Text)
                    ' The closing quote is added back, so alt="Logo" appends " [IMG: alt="Logo"]"
                    ' to strUrlTag after any link text.
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos)) & "'"
                ElseIf strChar = Chr(34) Then
                    lPos2 = InStr(lPos + 6, strUrlData, Chr(34), CompareMethod.Text)
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos)) & Chr(34)
                Else
                    lPos2 = InStr(lPos + 6, strUrlData, ">", CompareMethod.Text)
                    lSpacePos = InStr(lPos + 6, strUrlData, " ", CompareMethod.Text)
                    If lSpacePos > 0 And lSpacePos < lPos2 Then
                        lPos2 = lSpacePos
                    End If
                    If lPos2 = 0 Then lPos2 = lSpacePos
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos))
                End If
                ' Each of alt, name and src adds its own [IMG:] block, in that order.
                strUrlTag = strUrlTag & " [IMG:" & strWork & "]"
            End If
            'Retrieves the target name (pages).
            lPos = InStr(strUrlData, " name=", CompareMethod.Text)
            If lPos > 0 Then
                strChar = Microsoft.VisualBasic.Mid(strUrlData, lPos + 6, 1)
                If strChar = "'" Then
                    lPos2 = InStr(lPos + 7, strUrlData, "'", CompareMethod.Text)
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos)) & "'"
                ElseIf strChar = Chr(34) Then
                    lPos2 = InStr(lPos + 7, strUrlData, Chr(34), CompareMethod.Text)
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos)) & Chr(34)
                Else
                    lPos2 = InStr(lPos + 7, strUrlData, ">", CompareMethod.Text)
                    lSpacePos = InStr(lPos + 7, strUrlData, " ", CompareMethod.Text)
                    If lSpacePos > 0 And lSpacePos < lPos2 Then
                        lPos2 = lSpacePos
                    End If
                    If lPos2 = 0 Then lPos2 = lSpacePos
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos))
                End If
                strUrlTag = strUrlTag & " [IMG:" & strWork & "]"
            End If
            'Retrieves the SRC= tag for this image.
            lPos = InStr(strUrlData, " src=", CompareMethod.Text)
            If lPos > 0 Then
                strChar = Microsoft.VisualBasic.Mid(strUrlData, lPos + 5, 1)
                If strChar = "'" Then
                    lPos2 = InStr(lPos + 6, strUrlData, "'", CompareMethod.Text)
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos)) & "'"
                ElseIf strChar = Chr(34) Then
                    lPos2 = InStr(lPos + 6, strUrlData, Chr(34), CompareMethod.Text)
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos)) & Chr(34)
                Else
                    lPos2 = InStr(lPos + 6, strUrlData, ">", CompareMethod.Text)
                    lSpacePos = InStr(lPos + 6, strUrlData, " ", CompareMethod.Text)
                    If lSpacePos > 0 And lSpacePos < lPos2 Then
                        lPos2 = lSpacePos
                    End If
                    If lPos2 = 0 Then lPos2 = lSpacePos
                    strWork = Microsoft.VisualBasic.Mid(strUrlData, lPos, (lPos2 - lPos))
                End If
                strUrlTag = strUrlTag & " [IMG:" & strWork & "]"
            End If
            Exit Sub
ErrorHandler:
            If MsgBox("There was an error that occurred. Is it okay to submit this to SEO Position Plus?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If DebugHelpers.SubmitError(Err.Number, Err.Description, "SplitURL", ("URL: " & strUrlData & vbCrLf & "Line: ") + Err.Erl) Then
                    MsgBox("Submission was successful.")
                Else
                    MsgBox("Submission failed.")
                End If
            End If
        End Sub
        'Removes certain events from the <A href=> tag.
        'strURL is the URL to be removed of the excess event codes.
        Public Sub RemoveExcessiveHrefCodes(ByRef strUrl As String)
            On Error GoTo ErrorHandler
            Dim lPos As Integer
            Dim lPos2 As Integer
            ' Each event attribute is matched case-insensitively, and only its first occurrence is
            ' removed.
            lPos = InStr(strUrl, "onmousedown=", CompareMethod.Text)
            If lPos > 0 Then
                If Microsoft.VisualBasic.Mid(strUrl, lPos + 12, 1) = "'" Then
                    lPos2 = InStr(lPos + 13, strUrl, "'", CompareMethod.Text)
                    ' Only this attribute falls back to the string length when the closing
                    ' delimiter is missing. For the other three, a missing delimiter leaves lPos2
                    ' at 0, and the Else branch removes through the end of the string.
                    If lPos2 = 0 Then lPos2 = strUrl.Length
                ElseIf Microsoft.VisualBasic.Mid(strUrl, lPos + 12, 1) = Chr(34) Then
                    lPos2 = InStr(lPos + 13, strUrl, Chr(34), CompareMethod.Text)
                    If lPos2 = 0 Then lPos2 = strUrl.Length
                Else
                    lPos2 = InStr(lPos + 13, strUrl, " ", CompareMethod.Text)
                    If lPos2 = 0 Then lPos2 = strUrl.Length
                End If
                If lPos2 > lPos Then
                    ' Removal starts one character before the attribute name, normally its leading
                    ' space, and ends on the closing quote, so " onmousedown='x()'" disappears
                    ' whole. The attribute must not be the first character of strUrl, or the start
                    ' index is negative and the handler runs.
                    strUrl = strUrl.Remove(lPos - 2, (lPos2 - lPos) + 2)
                Else
                    strUrl = strUrl.Remove(lPos - 2, (strUrl.Length - lPos) + 2)
                End If
            End If
            lPos = InStr(strUrl, "onmouseover=", CompareMethod.Text)
            If lPos > 0 Then
                If Microsoft.VisualBasic.Mid(strUrl, lPos + 12, 1) = "'" Then
                    lPos2 = InStr(lPos + 13, strUrl, "'", CompareMethod.Text)
                ElseIf Microsoft.VisualBasic.Mid(strUrl, lPos + 12, 1) = Chr(34) Then
                    lPos2 = InStr(lPos + 13, strUrl, Chr(34), CompareMethod.Text)
                Else
                    lPos2 = InStr(lPos + 13, strUrl, " ", CompareMethod.Text)
                End If
                If lPos2 > lPos Then
                    strUrl = strUrl.Remove(lPos - 2, (lPos2 - lPos) + 2)
                Else
                    strUrl = strUrl.Remove(lPos - 2, (strUrl.Length - lPos) + 2)
                End If
            End If
            lPos = InStr(strUrl, "onmouseout=", CompareMethod.Text)
            If lPos > 0 Then
                If Microsoft.VisualBasic.Mid(strUrl, lPos + 11, 1) = "'" Then
                    lPos2 = InStr(lPos + 12, strUrl, "'", CompareMethod.Text)
                ElseIf Microsoft.VisualBasic.Mid(strUrl, lPos + 11, 1) = Chr(34) Then
                    lPos2 = InStr(lPos + 12, strUrl, Chr(34), CompareMethod.Text)
                Else
                    lPos2 = InStr(lPos + 12, strUrl, " ", CompareMethod.Text)
                End If
                If lPos2 > lPos Then
                    strUrl = strUrl.Remove(lPos - 2, (lPos2 - lPos) + 2)
                Else
                    strUrl = strUrl.Remove(lPos - 2, (strUrl.Length - lPos) + 2)
                End If
            End If
            lPos = InStr(strUrl, "onmouseup=", CompareMethod.Text)
            If lPos > 0 Then
                If Microsoft.VisualBasic.Mid(strUrl, lPos + 10, 1) = "'" Then
                    lPos2 = InStr(lPos + 11, strUrl, "'", CompareMethod.Text)
                ElseIf Microsoft.VisualBasic.Mid(strUrl, lPos + 10, 1) = Chr(34) Then
                    lPos2 = InStr(lPos + 11, strUrl, Chr(34), CompareMethod.Text)
                Else
                    lPos2 = InStr(lPos + 11, strUrl, " ", CompareMethod.Text)
                End If
                If lPos2 > lPos Then
                    strUrl = strUrl.Remove(lPos - 2, (lPos2 - lPos) + 2)
                Else
                    strUrl = strUrl.Remove(lPos - 2, (strUrl.Length - lPos) + 2)
                End If
            End If
            Exit Sub
ErrorHandler:
            If MsgBox("There was an error that occurred. Is it okay to submit this to SEO Position Plus?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If DebugHelpers.SubmitError(Err.Number, Err.Description, "RemoveExcessiveHrefCodes", ("URL: " & strUrl & vbCrLf & "Line: ") + Err.Erl) Then
                    MsgBox("Submission was successful.")
                Else
                    MsgBox("Submission failed.")
                End If
            End If
        End Sub
        ' Replace the phrase by the replacechar
        Public Function ReplaceForSplit(ByVal strInPhrase As String, Optional ByVal ReplaceChar As String = " ") As String
            If ReplaceChar <> "." Then strInPhrase = Replace(strInPhrase, ".", ReplaceChar)
            If ReplaceChar <> "," Then strInPhrase = Replace(strInPhrase, ",", ReplaceChar)
            If ReplaceChar <> ";" Then strInPhrase = Replace(strInPhrase, ";", ReplaceChar)

            strInPhrase = Replace(strInPhrase, "!", ReplaceChar)
            strInPhrase = Replace(strInPhrase, "/", ReplaceChar)
            strInPhrase = Replace(strInPhrase, "\", ReplaceChar)
            strInPhrase = Replace(strInPhrase, "-", ReplaceChar)
            ' Triple and double spaces are each replaced in a single pass, so a long run of spaces
            ' can still leave two in a row.
            strInPhrase = Replace(strInPhrase, "   ", ReplaceChar)
            strInPhrase = Replace(strInPhrase, "  ", ReplaceChar)
            Return strInPhrase
        End Function
        'Removes tabs, carriage returns, and multiple spaces
        'within links.
        Public Function RemoveLinkWhiteSpaces(ByRef StringValue As String) As String
            Dim bPrevCharSpace As Boolean
            Dim CurChar As Char
            Dim lCounter As Integer
            Dim strOutBuffer As String
            strOutBuffer = ""
            bPrevCharSpace = False
            If StringValue = Nothing Then
                Return ""
            ElseIf StringValue = "" Then
                Return ""
            End If
            ' StringValue is ByRef, so the caller's string also loses its control characters. Tabs
            ' and line breaks vanish rather than becoming spaces.
            StringValue = RemoveOtherChars(StringValue)
            For lCounter = 0 To StringValue.Length - 1
                CurChar = Mid(StringValue, lCounter + 1, 1)
                ' A space that follows another space is skipped, so runs of spaces collapse to
                ' one.
                If CurChar = Chr(32) And bPrevCharSpace = True Then
                    GoTo SkipOver
                    'IF THE CURRENT CHARACTER IS A SPACE AND
                    'THE PREVIOUS CHAR WAS A SPACE AS WELL,
                    'SKIP IT AS WE WANT THE MINIMUM OF ONE
                    'SPACE BETWEEN EACH OF THE HREF PARAMETERS.
                ElseIf CurChar = Chr(32) Then
                    bPrevCharSpace = True
                    strOutBuffer = strOutBuffer & CurChar
                Else
                    bPrevCharSpace = False
                    strOutBuffer = strOutBuffer & CurChar
                End If
SkipOver:
            Next
            'Removes extraneous spaces added for
            'alphabetizing.
            strOutBuffer = strOutBuffer.Replace(" = ", "=")
            ' After collapsing there is at most one space on each side of "=", so these three
            ' replacements remove every such space.
            strOutBuffer = strOutBuffer.Replace("= ", "=")
            strOutBuffer = strOutBuffer.Replace(" =", "=")
            Return strOutBuffer

        End Function
        'This function is used to strip the name
        'of a file out of a fully qualified
        'path name.
        Public Function RemoveFilename(ByVal strPath As String) As String
            Dim lPos As Integer
            lPos = strPath.LastIndexOf("\")
            If lPos = -1 Then lPos = strPath.LastIndexOf("/")
            ' "C:\dir\a.txt" gives "C:\dir", but "C:\a.txt" is returned unchanged because index 2
            ' is not past IndexOf(":") + 2. "/" is used only when the path has no "\".
            If lPos > strPath.IndexOf(":") + 2 Then
                Return Microsoft.VisualBasic.Left(strPath, lPos)
            Else
                Return strPath
            End If
        End Function
        'This function is used to strip the path
        'out of a fully qualified filename.
        Public Function RemoveFilePath(ByVal strFilenameAndPath As String) As String
            Dim lPos As Integer
            lPos = strFilenameAndPath.LastIndexOf("\")
            If lPos = -1 Then lPos = strFilenameAndPath.LastIndexOf("/")
            ' With no separator lPos is -1 and the whole string is returned. A trailing separator
            ' gives "".
            Return Microsoft.VisualBasic.Right(strFilenameAndPath, strFilenameAndPath.Length - (lPos + 1))
        End Function
    End Module
End Namespace
