Module modCommon

    ''' <summary>
    ''' FileLen raises an error for a missing file, which jumps to DoesNotExist. An empty file also
    ''' counts as absent.
    ''' </summary>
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
    ''' Splits a seconds count into days, hours, minutes and seconds. varMinutes ends up holding
    ''' hours and varWork minutes. For 3725 seconds the result is "1 hour 2 minutes 5 seconds."
    ''' </summary>
    Public Function ComputeTime(ByVal NumSeconds As Single) As String

        On Error GoTo Failed

        Dim varDays As Integer
        Dim varSeconds As Single
        Dim varMinutes As Single
        Dim varWork As Single

        ' Negative durations are shown as positive.
        NumSeconds = Math.Abs(NumSeconds)

        If NumSeconds >= 60 Then
            varWork = NumSeconds / 60
        Else
            varWork = 0
        End If

        If varWork >= 60 Then
            varMinutes = varWork / 60
        Else
            varMinutes = 0
        End If

        If varMinutes >= 24 Then
            varDays = Int(varMinutes / 24)
        Else
            varDays = 0
        End If

        varMinutes = Int(varMinutes - (Int(varDays * 24)))
        varWork = Int(varWork - (Int((varDays * 24 + varMinutes) * 60)))
        varSeconds = NumSeconds - ((Int(varWork * 60)) + (Int((varDays * 24 + varMinutes) * 3600)))

        Dim strReturn As String = ""

        If varDays > 1 Then
            strReturn = strReturn & Format(varDays, "#,##0") & " days "
        ElseIf varDays = 1 Then
            strReturn = strReturn & Format(varDays, "#,##0") & " day "
        End If

        If varMinutes > 1 Then
            strReturn = strReturn & varMinutes & " hours "
        ElseIf varMinutes = 1 Then
            strReturn = strReturn & varMinutes & " hour "
        End If

        If varWork > 1 Then
            strReturn = strReturn & varWork & " minutes "
        ElseIf varWork = 1 Then
            strReturn = strReturn & varWork & " minute "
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
