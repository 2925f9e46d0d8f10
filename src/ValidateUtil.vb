''' <summary>
''' Validates text as an Integer within an inclusive range, showing a Japanese warning and returning
''' False on the first check that fails. The parsed number is returned through intValue.
''' </summary>
Public Class ValidateUtil

    ''' <summary>
    ''' INTチェック
    ''' </summary>
    Public Shared Function CheckInteger(ByVal strLabel As String, ByVal strValue As String, ByRef intValue As Integer,
                                        Optional ByVal maxValue As Integer = Integer.MaxValue,
                                        Optional ByVal minValue As Integer = 1) As Boolean

        Dim ret As Boolean = Integer.TryParse(strValue, intValue)

        If (Not ret) Then
            DebugUtil.ShowMessageWarning(strLabel & "は数字で入力してください")
            Return False
        End If

        If (intValue > maxValue) Then
            DebugUtil.ShowMessageWarning(strLabel & "は" & maxValue & "以下の値を入力してください")
            Return False
        End If

        ' Because minValue defaults to 1, "0" parses successfully but is rejected here unless the
        ' caller passes a lower bound.
        If (intValue < minValue) Then
            DebugUtil.ShowMessageWarning(strLabel & "は" & minValue & "以上の値を入力してください")
            Return False
        End If

        Return ret

    End Function

End Class
