' Per-standard tallies and a per-question result state. clsStandard turns right and case counts
' into a whole-number percentage. In clsResult a miss is sticky: once it is Miss, later right
' answers leave it unchanged until Clear.
#Region "クラス_clsStandard"

Public Class clsStandard
    Public No As Integer = 0
    Public Title As String = ""
    Public CaseCount As Integer = 0
    Public RightCount As Integer = 0

    Public Function GetRightRate() As Integer
        Dim result As Integer = 0
        ' With zero cases the rate stays 0, so there is no division by zero.
        If CaseCount > 0 Then
            ' For 2 right of 3, 66.66… is passed to ToHalfAdjust with 0 digits before conversion
            ' to Integer.
            result = CInt(clsCommon.ToHalfAdjust(RightCount * 100 / CaseCount, 0))
        End If
        Return result
    End Function

End Class

#End Region


#Region "クラス_clsResult"

Public Class clsResult

    Private _Result As ResultTypes

    Public Shared Function CResult(ByVal result As Boolean) As ResultTypes
        If result Then
            CResult = ResultTypes.Right
        Else
            CResult = ResultTypes.Miss
        End If
    End Function

    Public ReadOnly Property IsRight() As Boolean
        Get
            If _Result = ResultTypes.Right Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Function Clear() As ResultTypes
        _Result = ResultTypes.None
        Return _Result
    End Function

    Public Function AddResult(ByVal result As Boolean) As ResultTypes
        ' True moves the state only from None to Right, and False always sets Miss. The sequence
        ' True, False, True gives Right, Miss, Miss.
        If result And _Result = ResultTypes.None Then
            '結果を設定変更
            _Result = ResultTypes.Right

        ElseIf Not result Then '何度でもＯＫ

            _Result = ResultTypes.Miss

        End If
        Return _Result
    End Function

    Public Enum ResultTypes As Short

        None = 0
        Right = 1
        Miss = 2
    End Enum
End Class

#End Region
