' Keeps a shared text file in which each line is an executable path, and adds or removes this
' program's path in it. The file's location is read from a per-user registry value. When that
' value is absent or empty, nothing is written.
Imports System.IO

Public Class ToolListUtil

    Public Shared Sub WriteToolListFilePath(ByVal flg As Boolean)

        Try

            Dim toolListFilePath As String = GetToolListFilePath()
            If (Not String.IsNullOrEmpty(toolListFilePath)) Then

                Dim strText As String = ""
                If (File.Exists(toolListFilePath)) Then
                    ' Trim followed by appending CrLf makes the last line end in CrLf as well, so
                    ' the Contains and Replace below also match when this path is the final line.
                    strText = File.ReadAllText(toolListFilePath, MainClass.TEXT_ENCODING).Trim() & ControlChars.CrLf
                End If

                If (strText.Contains(Application.ExecutablePath & ControlChars.CrLf)) Then
                    ' Replace removes every exact occurrence, so duplicates are cleared and the
                    ' path appears at most once after the call.
                    strText = strText.Replace(Application.ExecutablePath & ControlChars.CrLf, "")
                End If

                ' When flg is True, the path is re-added at the end, so the entry moves to the
                ' last line. For example, "A, exe, B" becomes "A, B, exe". When flg is False and
                ' the file does not exist, an empty file is still created.
                If (flg) Then
                    strText = strText & Application.ExecutablePath
                    strText = strText.Trim() & ControlChars.CrLf
                End If

                File.WriteAllText(toolListFilePath, strText, MainClass.TEXT_ENCODING)

            End If

        Catch ex As Exception
            DebugUtil.CatchException(ex, False)
        End Try

    End Sub

    Private Shared Function GetToolListFilePath() As String

        Try
            Dim toolListFilePath As Object
            Dim r_key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.
                                CreateSubKey("Software\PriroRel\")
            ' CreateSubKey opens the key, or creates it if it is missing. The default "" makes a
            ' missing value come back as an empty path.
            toolListFilePath = r_key.GetValue("ToolListFilePath", "")
            r_key.Close()

            Return toolListFilePath.ToString()
        Catch ex As Exception
            DebugUtil.CatchException(ex, False)
            Return ""
        End Try

    End Function

End Class
