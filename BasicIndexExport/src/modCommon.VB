Module modCommon

    Function FileExists(ByVal strFileName As String) As Boolean
        ' *** Does the file exist? ***
        On Error GoTo EF

        If FileLen(strFileName) > 0 Then
            Return True
        Else
            Return False
        End If
        Exit Function

EF:
        Return False


    End Function
    Function ComputeTime(ByVal NumSeconds As Single) As String

        On Error GoTo ComputeTime_Err

        Dim Sec As Single, Hours As Single, Hour As Single, Day As Integer
        Dim Minutes As Single
        Dim Result As String

        NumSeconds = Math.Abs(NumSeconds)

        If NumSeconds >= 60 Then Minutes = CDbl(NumSeconds / 60) Else Minutes = 0
        If Minutes >= 60 Then Hours = CDbl(Minutes / 60) Else Hours = 0
        If Hours >= 24 Then Day = Int(Hours / 24) Else Day = 0

        Hours = Int(Hours - Int(Day * 24))
        Minutes = Int(Minutes - Int((Day * 24 + Hours) * 60))
        Sec = NumSeconds - (Int(Minutes * 60) + Int(Hours * 3600) + Day * 86400.0F)
        Result = ""
        If Day > 1 Then
            Result = Result & Format(Day, "#,##0") & " days "
        ElseIf Day = 1 Then
            Result = Result & Format(Day, "#,##0") & " day "
        End If
        If Hours > 1 Then
            Result = Result & Hours & " hours "
        ElseIf Hours = 1 Then
            Result = Result & Hours & " hour "
        End If
        If Minutes > 1 Then
            Result = Result & Minutes & " minutes "
        ElseIf Minutes = 1 Then
            Result = Result & Minutes & " minute "
        End If
        If Len(Result) > 2 Then
            Result = Result & Format(Sec, "#0") & " seconds."
        Else
            Result = Result & Format(Sec, "#0") & " seconds."
        End If
        ComputeTime = Result
        Exit Function
ComputeTime_Err:
        ComputeTime = "Unable to compute " & Format(NumSeconds, "#,##0") & " seconds."
    End Function
 End Module
