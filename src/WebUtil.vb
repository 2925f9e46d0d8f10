' Text and embedded-browser helpers. The e-mail check uses a regular expression. User-agent
' changes go through urlmon's session option, which applies to the current process's URL requests.
' Iframes are cleared through the MSHTML document of a WebBrowser control. The Boolean
' SetUserAgent overload only chooses a string and passes it to the String overload.
Imports System.Text.RegularExpressions

Imports System.Runtime.InteropServices

Imports mshtml

Public Class WebUtil

    ''' <summary>
    ''' 文字列にメールアドレスが含まれているか
    ''' </summary>
    Public Shared Function IsContainMailAddress(ByVal strValue As String)

        Try
            ' The match is case-insensitive, and the last label must be 2 to 4 letters followed by
            ' a word boundary, so a final label of five letters does not match. A Nothing input
            ' makes Match throw, which ends in False.
            Dim mailRegex = New Regex("\b[A-Z0-9._%+-]+@[A-Z0-9.-]+\.[A-Z]{2,4}\b", RegexOptions.IgnoreCase)
            Dim m As Match = mailRegex.Match(strValue)

            Return m.Success
        Catch ex As Exception
            DebugUtil.CatchException(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' UserAgentを設定
    ''' </summary>
    Public Shared Sub SetUserAgent(ByVal isChangeUA As Boolean)

        Try

            Dim strUA As String

            ' True selects the mobile-style string, and False selects the desktop-style one.
            If (isChangeUA) Then
                strUA = "Mozilla/5.0 (iPhone; U; CPU iPhone OS 2_0 like Mac OS X; ja-jp) AppleWebKit/525.18.1 (KHTML, like Gecko) Version/3.1.1 Mobile/5A345 Safari/525.20"
            Else
                strUA = "Mozilla/4.0 (compatible; MSIE 8.0; Windows NT 5.1; Trident/4.0; .NET CLR 2.0.50727; .NET CLR 3.0.04506.30; .NET CLR 3.0.04506.648)"
            End If

            SetUserAgent(strUA)
        Catch ex As Exception
            DebugUtil.CatchException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' UserAgentを設定
    ''' </summary>
    Public Shared Sub SetUserAgent(ByVal strUserAgent As String)

        Try
            Const URLMON_OPTION_USERAGENT As Integer = &H10000001
            ' The option constant is passed with the string's character count and a reserved 0.
            ' The native return code is ignored, and a Nothing string throws on Length and is only
            ' logged.
            UrlMkSetSessionOption(URLMON_OPTION_USERAGENT, strUserAgent, strUserAgent.Length, 0)

        Catch ex As Exception
            DebugUtil.CatchException(ex, False)
        End Try

    End Sub
    ''' <summary>
    ''' UrlMkSetSessionOptionを呼ぶ
    ''' </summary>
    <DllImport("urlmon.dll", CharSet:=CharSet.Ansi)>
    Private Shared Function UrlMkSetSessionOption(ByVal dwOption As Int32, ByVal str As String,
        ByVal nLength As Int32, ByVal dwReserved As Int32) As Int32
    End Function

    ''' <summary>
    ''' iframe削除
    ''' </summary>
    Public Shared Sub SetWebBrowserIFrameNothing(ByVal WebBrowser1 As WebBrowser)

        Try

            Dim htmlDoc As HTMLDocument = Nothing
            Dim iframeCol As IHTMLElementCollection = Nothing
            Dim iframe As HTMLIFrame

            htmlDoc = DirectCast(WebBrowser1.Document.DomDocument, mshtml.HTMLDocument)
            Application.DoEvents()

            ' Only iframes with a non-empty src are reset, and messages are pumped after each
            ' change.
            iframeCol = htmlDoc.getElementsByTagName("iframe")
            For Each iframe In iframeCol
                If (iframe.src <> "") Then
                    iframe.src = ""
                    Application.DoEvents()
                End If
            Next

            Exit Sub

        Catch ex As Exception
            ' A control with no loaded document fails at DomDocument, and that failure only
            ' reaches this log call.
            DebugUtil.CatchException(ex, False)
        End Try

    End Sub

End Class
