''' <summary>
''' Provides two helpers with no shared state. FileExists gets the file length through FileLen and
''' returns True only when it is above zero, so a missing file, a bad path and an empty file all
''' give False; Connect uses it to decide whether to ask about overwriting. ComputeTime takes the
''' absolute value of its seconds, derives whole days, hours and minutes with Int, and leaves the
''' remainder as seconds, rounded by the "#0" format. Days, hours and minutes are left out at zero
''' and take the singular word at exactly one, and days get thousands separators. Any runtime error
''' yields an "Unable to compute" text.
''' </summary>
Module modCommon

    Public Function FileExists(ByVal strFileName As String) As Boolean
        On Error GoTo DoesNotExist
        If FileLen(strFileName) > 0 Then
            Return True
        Else
            Return False
        End If
        Exit Function
DoesNotExist:
        Return False
    End Function

    ''' <summary>
    ''' Splits a seconds count into days, hours, minutes and seconds. For 3725 seconds the result
    ''' is "1 hour 2 minutes 5 seconds."
    ''' </summary>
    Public Function ComputeTime(ByVal NumSeconds As Single) As String

        On Error GoTo Failed

        Dim varDays As Integer
        Dim varSeconds As Single
        Dim varHours As Single
        Dim varMinutes As Single

        NumSeconds = Math.Abs(NumSeconds)

        If NumSeconds >= 60 Then
            varMinutes = NumSeconds / 60
        Else
            varMinutes = 0
        End If

        If varMinutes >= 60 Then
            varHours = varMinutes / 60
        Else
            varHours = 0
        End If

        If varHours >= 24 Then
            varDays = Int(varHours / 24)
        Else
            varDays = 0
        End If

        varHours = Int(varHours - (Int(varDays * 24)))
        varMinutes = Int(varMinutes - (Int((varDays * 24 + varHours) * 60)))
        varSeconds = NumSeconds - ((Int(varMinutes * 60)) + (Int((varDays * 24 + varHours) * 3600)))

        Dim strReturn As String = ""

        If varDays > 1 Then
            strReturn = strReturn & Format(varDays, "#,##0") & " days "
        ElseIf varDays = 1 Then
            strReturn = strReturn & Format(varDays, "#,##0") & " day "
        End If

        If varHours > 1 Then
            strReturn = strReturn & varHours & " hours "
        ElseIf varHours = 1 Then
            strReturn = strReturn & varHours & " hour "
        End If

        If varMinutes > 1 Then
            strReturn = strReturn & varMinutes & " minutes "
        ElseIf varMinutes = 1 Then
            strReturn = strReturn & varMinutes & " minute "
        End If


        If Len(strReturn) > 2 Then
            strReturn = strReturn & Format(varSeconds, "#0") & " seconds."
        Else
            strReturn = strReturn & Format(varSeconds, "#0") & " seconds."
        End If

        Return strReturn

Failed:
        Return "Unable to compute " & Format(NumSeconds, "#,##0") & " seconds."
    End Function

End Module
