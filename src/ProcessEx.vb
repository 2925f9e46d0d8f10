''' <summary>
''' Holds a Process with its URL-list index, start time and an info string; the constructor stores
''' the four arguments unchanged in public fields.
''' </summary>
Public Class ProcessEx

    ''' <summary>プロセス</summary>
    Public process As Process

    Public UrlListCurrentIndex As Integer

    Public StartDate As DateTime

    Public ProcessInfo As String

    Public Sub New(ByVal _process As Process, ByVal _UrlListCurrentIndex As Integer, ByVal _StartDate As DateTime, ByVal _ProcessInfo As String)
        process = _process
        UrlListCurrentIndex = _UrlListCurrentIndex
        StartDate = _StartDate
        ProcessInfo = _ProcessInfo
    End Sub

End Class
