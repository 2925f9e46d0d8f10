' Downloads a URL to a local file, optionally with a 10-second timeout, and can return that file's
' text. The text variant uses a fixed file in the startup folder and deletes it after reading.
Imports System.IO
Imports System.Net

Public Class WebFileUtil

    Public Shared Function GetDownloadFileText(ByVal strWebUrl As String, ByVal isTimeout As Boolean) As String

        Return GetDownloadFileText(strWebUrl, System.Windows.Forms.Application.StartupPath & "\prirorel.txt", isTimeout)

    End Function

    Private Shared Function GetDownloadFileText(ByVal strWebUrl As String, ByVal strLocalFilePath As String, ByVal isTimeout As Boolean) As String

        Try
            ' On WebException, the download is tried once more through the non-timeout branch.
            If (False = WebFileUtil.DownloadFile(strWebUrl, strLocalFilePath, isTimeout)) Then
                Return Nothing
            End If
        Catch ex1 As WebException

            '本当にタイムアウトしちゃっている場合の例外キャッチ用
            If (False = WebFileUtil.DownloadFile(strWebUrl, strLocalFilePath, False)) Then
                Return Nothing
            End If

        End Try

        Dim strText As String = File.ReadAllText(strLocalFilePath)
        Try
            Return strText
        Catch ex As Exception
            Return Nothing
        Finally
            ' The temporary file is deleted after it is read, so the fixed path is free for the
            ' next call.
            File.Delete(strLocalFilePath)
        End Try

    End Function

    Public Shared Function DownloadFile(strWebUrl As String, strLocalFilePath As String, isTimeout As Boolean) As Boolean

        Try
            ' The old file is removed first, so a failed download cannot leave stale content that
            ' looks like a success.
            File.Delete(strLocalFilePath)
            System.Windows.Forms.Application.DoEvents()

            If (False = isTimeout) Then
                ' Clearing DefaultWebProxy is process-wide and affects every later WebRequest, not
                ' just this download.
                System.Net.WebRequest.DefaultWebProxy = Nothing
                System.Windows.Forms.Application.DoEvents()

                Using wc As New System.Net.WebClient()
                    System.Windows.Forms.Application.DoEvents()

                    wc.Proxy = Nothing
                    System.Windows.Forms.Application.DoEvents()

                    wc.DownloadFile(strWebUrl, strLocalFilePath)
                    System.Windows.Forms.Application.DoEvents()

                End Using
            Else
                ' Empty credentials, no progress UI, a 10000 ms timeout and overwrite enabled.
                My.Computer.Network.DownloadFile(strWebUrl, strLocalFilePath, "", "", False, 10000, True)
            End If

            System.Windows.Forms.Application.DoEvents()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
