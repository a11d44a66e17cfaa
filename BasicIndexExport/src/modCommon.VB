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

        Dim Sec As Single, Min As Single, Hour As Single, Day As Integer
        Dim nMin As Single
        Dim h As String

        NumSeconds = Math.Abs(NumSeconds)

        If NumSeconds >= 60 Then nMin = CDbl(NumSeconds / 60) Else nMin = 0
        If nMin >= 60 Then Min = CDbl(nMin / 60) Else Min = 0
        If Min >= 24 Then Day = Int(Min / 24) Else Day = 0

        Min = Int(Min - Int(Day * 24))
        nMin = Int(nMin - Int((Day * 24 + Min) * 60))
        Sec = NumSeconds - (Int(nMin * 60) + Int(Min * 3600) + Day * 86400.0F)
        h = ""
        If Day > 1 Then
            h = h & Format(Day, "#,##0") & " days "
        ElseIf Day = 1 Then
            h = h & Format(Day, "#,##0") & " day "
        End If
        If Min > 1 Then
            h = h & Min & " hours "
        ElseIf Min = 1 Then
            h = h & Min & " hour "
        End If
        If nMin > 1 Then
            h = h & nMin & " minutes "
        ElseIf nMin = 1 Then
            h = h & nMin & " minute "
        End If
        If Len(h) > 2 Then
            h = h & Format(Sec, "#0") & " seconds."
        Else
            h = h & Format(Sec, "#0") & " seconds."
        End If
        ComputeTime = h
        Exit Function
ComputeTime_Err:
        ComputeTime = "Unable to compute " & Format(NumSeconds, "#,##0") & " seconds."
    End Function
 End Module
