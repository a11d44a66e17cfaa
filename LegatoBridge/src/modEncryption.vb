Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic

' BelmeTec.Common: compiled into BelmeTec.dll, the one copy that BelmeTecLicensing's LicenseGenerator and LegatoBridge call.
Namespace Common
Public Module modEncryption
    Private Const RSP_SIMPLE_SERVICE As Short = 1
    Private Const RSP_UNREGISTER_SERVICE As Short = 0
    Private Declare Function GetCurrentProcessId Lib "kernel32" () As Integer
    Private Declare Function RegisterServiceProcess Lib "kernel32" (ByVal dwProcessID As Integer, ByVal dwType As Integer) As Integer
    Private Declare Function GetCurrentProcess Lib "kernel32" () As Integer

    Public Function EncryptString(ByVal InString As String, ByVal PassKey As String) As String
        If InString Is Nothing Then
            Return ""
        End If
        Return StrToHex(StrXOR(InString, PassKey))
    End Function
    Public Function DecryptString(ByVal CryptedString As String, ByVal PassKey As String) As String
        Return StrXOR(HexToStr(CryptedString.TrimEnd), PassKey)
    End Function

    Public Sub HideApp(ByRef lbValue As Boolean)
        Dim lnPID As Integer
        Dim ret As Integer
        Dim lnProcess As Integer
        On Error Resume Next
        lnPID = GetCurrentProcessId()
        If lbValue = True Then
            ret = RegisterServiceProcess(lnProcess, RSP_SIMPLE_SERVICE)
        Else
            ret = RegisterServiceProcess(lnProcess, RSP_UNREGISTER_SERVICE)
        End If
    End Sub
    Public Function XOR_Translate(ByVal datastring As String, ByVal Code As String) As String

        Dim i, x As Short
        Dim out As String
        out = ""
        If Code = "" Then
            Code = "slifjlskdajfl"
        End If
        For i = 1 To Len(datastring)
            x = (((i Mod Len(Code)) + 1))
            out = out & Chr(Asc(Mid$(datastring, i, 1)) Xor Asc(Mid$(Code, x, 1)))
        Next i

        Return out
    End Function
    Public Function Numeric_Translate(ByVal datastring As String, Optional ByRef ShouldDecrypt As Boolean = False) As String
        Dim i As Integer
        Dim p As Integer
        Dim out As String
        out = ""
        i = 1

        If ShouldDecrypt Then
            Do While i < Len(datastring)
                p = Val(Mid(datastring, i, 3))
                out = out & Chr(p)
                i = i + 3
            Loop
        Else
            For i = 1 To Len(datastring)
                p = Asc(Mid$(datastring, i, 1))
                out = out + Format(p, "000")
            Next i
        End If

        Return out
    End Function
    Public Function CreateKey(Optional ByRef Length As Short = 5, Optional ByRef KeyType As Short = 0, Optional ByRef KeyFormat As String = "") As String
        Dim strTemp As String
        Dim i As Integer
        Dim tmp As String
        Randomize(Now.ToOADate)
        Dim x As Short
        If KeyFormat = "" Then
            If KeyType = 0 Then
                strTemp = ""
                For i = 1 To Length
                    x = Int(Rnd(1) * 36) - 1
                    If x >= 0 And x < 10 Then
                        strTemp = strTemp & Format(x, "0")
                    ElseIf x < 37 Then
                        strTemp = strTemp & Chr(55 + x)
                    End If
                Next i
                Return strTemp
            End If
        Else
            KeyFormat = UCase(KeyFormat)
            strTemp = ""
            For i = 1 To Len(KeyFormat)
                tmp = Mid(KeyFormat, i, 1)
                If tmp = "N" Then
                    x = Int(Rnd(1) * 10) - 1
                    If x >= 0 And x < 10 Then
                        strTemp = strTemp & Format(x, "0")
                    End If
                ElseIf tmp = "A" Then
                    x = Int(Rnd(1) * 27) - 1
                    If x >= 0 And x < 27 Then
                        strTemp = strTemp & Chr(65 + x)
                    End If
                ElseIf tmp = "?" Then
                    x = Int(Rnd(1) * 36) - 1
                    If x >= 0 And x < 10 Then
                        strTemp = strTemp & Format(x, "0")
                    ElseIf x < 37 Then
                        strTemp = strTemp & Chr(55 + x)
                    End If
                ElseIf tmp = "^" Then
                    ' a randomly generated extended.
                    ' ascii character
                    x = Int(Rnd(1) * 127) + 127
                    strTemp = strTemp & Chr(x)

                Else
                    strTemp = strTemp & tmp
                End If
            Next i
            Return strTemp
        End If

        Return ""
    End Function

    Public Function ReverseString(ByVal OrigString As String) As String
        Dim i As Short
        Dim strTemp As String
        strTemp = ""
        For i = Len(OrigString) To 1 Step -1
            strTemp = strTemp & Mid(OrigString, i, 1)
        Next i
        Return strTemp
    End Function

    Public Function VerifyMod10CheckSum(ByVal ItemData As String, ByVal CheckSum As Short) As Boolean
        Dim i As Short
        Dim total As Short
        Dim t As Short
        For i = 0 To (Len(ItemData) - 1) Step 2
            t = Val(Mid(ItemData, i, 1)) * 2
            If t > 10 Then
                total = total + ((10 - t) * 2) + 1
            Else
                total = total + (t * 2)
            End If
        Next i
        For i = 1 To (Len(ItemData) - 2) Step 2
            t = Val(Mid(ItemData, i, 1))
            total = total + t
        Next i
        If total <> CheckSum Then
            Return False
        End If
        Return True
    End Function
    Public Function Translate(ByVal InText As String, ByRef xlatTable As String) As String
        Dim outtext As String
        Dim i As Integer
        outtext = Space(Len(InText))
        For i = 1 To Len(InText)
            Mid(outtext, i, 1) = Mid(xlatTable, Asc(Mid(InText, i, 1)) + 1, 1)
        Next i
        Return outtext
    End Function
    Public Function ASCII_To_EBCDIC_Table() As String
        Dim xTable As String
        xTable = Hex2Str("00010203372D2E2F1605250B0C0D0E0F101112133C3D322618193F271C1D1E1F" & _
                            "405A7F7B5B6C507D4D5D5C4E6B604B61F0F1F2F3F4F5F6F7F8F97A5E4C7E6E6F" & _
                            "7CC1C2C3C4C5C6C7C8C9D1D2D3D4D5D6D7D8D9E2E3E4E5E6E7E8E9ADE0BD5F6D" & _
                            "79818283848586878889919293949596979899A2A3A4A5A6A7A8A9C04FD0A107" & _
                            "202122232415061728292A2B2C090A1B30311A333435360838393A3B04143EE1" & _
                            "4142434445464748495152535455565758596263646566676869707172737475" & _
                            "767778808A8B8C8D8E8F909A9B9C9D9E9FA0AAABAC4AAEAFB0B1B2B3B4B5B6B7" & _
                            "B8B9BABBBC6ABEBFCACBCCCDCECFDADBDCDDDEDFEAEBECEDEEEFFAFBFCFDFEFF")
        Return xTable
    End Function
    Public Function EBCDIC_To_ASCII_Table() As String
        Dim xTable As String
        xTable = Hex2Str("000102039C09867F978D8E0B0C0D0E0F101112139D8508871819928F1C1D1E1F" & _
                            "80818283840A171B88898A8B8C050607909116939495960498999A9B14159E1A" & _
                            "20A0A1A2A3A4A5A6A7A8D52E3C282B7C26A9AAABACADAEAFB0B121242A293B5E" & _
                            "2D2FB2B3B4B5B6B7B8B9E52C255F3E3FBABBBCBDBEBFC0C1C2603A2340273D22" & _
                            "C3616263646566676869C4C5C6C7C8C9CA6A6B6C6D6E6F707172CBCCCDCECFD0" & _
                            "D17E737475767778797AD2D3D45BD6D7D8D9DADBDCDDDEDFE0E1E2E3E45DE6E7" & _
                            "7B414243444546474849E8E9EAEBECED7D4A4B4C4D4E4F505152EEEFF0F1F2F3" & _
                            "5C9F535455565758595AF4F5F6F7F8F930313233343536373839FAFBFCFDFEFF")

        Return xTable
    End Function
    Public Function Hex2Str(ByVal HexStr As String) As String
        Dim strtemp As String
        Dim i As Integer
        strtemp = Space(Len(HexStr) \ 2)
        For i = 1 To Len(HexStr) \ 2
            Mid(strtemp, i, 1) = Chr(Val("&H" & Mid(HexStr, (i * 2) - 1, 2)))
        Next i
        Return strtemp
    End Function
    Public Function Decimal2Binary(ByVal LNGNO As String, ByRef SETNO As Short) As String
        Dim tmpstr As String
        If SETNO = 0 Then
            tmpstr = Hex(CInt(LNGNO))
            tmpstr = Hex2Binary(tmpstr)
            ' Remove Padding...
            Do While Left(tmpstr, 1) = "0"
                tmpstr = Mid(tmpstr, 2)
            Loop
            Return tmpstr
        Else
            Return ""
        End If
    End Function
    Public Function Str2Hex(ByVal strHex As String) As String
        Dim i As Integer
        Dim tmpstr As String
        tmpstr = ""
        For i = 1 To Len(strHex)
            tmpstr = tmpstr & Hex(Asc(Mid(strHex, i, 1)))
        Next i
        Return tmpstr
    End Function
    Public Function Binary2Hex(ByVal s As String) As String
        Dim i As Short, tmpstr As String
        tmpstr = ""
        For i = 1 To Len(s)
            tmpstr = tmpstr & Right("00" & Hex(Asc(Mid(s, i, 1))), 2)
        Next i
        Return tmpstr
    End Function
    Public Function Hex2Binary(ByVal s As String) As String
        Dim i As Short, tmpstr As String
        tmpstr = ""
        For i = 1 To Len(s) Step 2
            tmpstr = tmpstr & Chr(Val("&H" & Mid(s, i, 2)))
        Next i
        Return tmpstr
    End Function
    Public Function HexToStr(ByRef Incoming As String) As String
        'Converts a Hex value into its numeric Ascii equivilent

        Dim i, x As Short
        Dim tmp As String
        Dim current As Char
        Dim returnStr As String = ""

        x = Len(Incoming)
        If x = 0 Then
            Return ""
        End If

        For i = 1 To x Step 2
            tmp = Mid(Incoming, i, 2)
            current = Chr(Val("&H" & tmp))
            returnStr &= CStr(current)
        Next i

        Return returnStr

    End Function
    Public Function StrToHex(ByRef Incoming As String) As String
        'Converts each character in a string to its Hexidecimal Value

        Dim y As Short = Len(Incoming)
        Dim i As Short
        Dim tmp As String
        Dim current As Char
        Dim returnStr As String

        If y = 0 Then
            Return ""
        End If

        For i = 1 To y
            current = CChar(Mid(Incoming, i, 1))

            tmp = Hex(Asc(current))
            If Len(tmp) = 1 Then
                tmp = "0" & tmp
            End If

            returnStr &= tmp

        Next i

        Return returnStr
    End Function
    Public Function StrXOR(ByRef StrValue As String, ByRef StrKey As String) As String
        Dim i As Short

        StrKey = MakeXorKey(StrKey, StrValue.Length)

        Dim OutStr As String
        OutStr = Space(Len(StrValue))
        For i = 1 To Len(StrValue)
            Mid(OutStr, i, 1) = CStr(Chr(Asc(Mid(StrValue, i, 1)) Xor Asc(Mid(StrKey, i, 1))))
        Next i
        Return OutStr
    End Function
    Public Function MakeXorKey(ByVal strRoot As String, ByVal intLength As Integer) As String
        Dim Result As String = ""

        Do While Len(Result) < intLength
            Result &= strRoot
        Loop

        If Len(Result) > intLength Then
            Result = Result.Substring(0, intLength)
        End If

        Return Result
    End Function

End Module
End Namespace
