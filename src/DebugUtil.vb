''' <summary>
''' Reports exceptions to the trace log and shows message boxes for the other helpers.
''' </summary>
Public Class DebugUtil

    ''' <summary>
    ''' 例外を処理する: writes the exception to the trace log, and only when isShowMessage is True
    ''' also shows its message in an error box.
    ''' </summary>
    Public Shared Sub CatchException(ByVal ex As Exception, ByVal isShowMessage As Boolean)

        Trace.TraceError(ex.ToString())

        If (isShowMessage) Then
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' 警告メッセージを表示
    ''' </summary>
    Public Shared Sub ShowMessageWarning(ByVal message As String)

        MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)

    End Sub

End Class
