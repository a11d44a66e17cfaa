' Collects appended strings in an array that grows by growthRate slots when full; ToString joins
' the array with no separator.
Option Strict Off
Option Explicit On
Friend Class StringBuilder

    Protected arr() As String
    Protected growthRate As Integer = 50
    Protected itemCount As Integer = 0


    Private Sub New()
        ' constructor
        ReDim arr(growthRate)
    End Sub

    Public Sub Clear()
        growthRate = 50
        itemCount = 0
        ReDim arr(growthRate)
    End Sub

    Public Sub Append(ByVal strValue As String)

        ' itemCount is the next free index, and once it passes the last slot the array grows with
        ' its items kept.
        If itemCount > UBound(arr) Then
            ReDim Preserve arr(UBound(arr) + growthRate)
        End If
        arr(itemCount) = strValue
        itemCount = itemCount + 1

    End Sub

    Public Overrides Function ToString() As String
        Return Join(arr, "")
    End Function

End Class
