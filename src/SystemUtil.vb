' Reads machine facts through WMI and the environment, and writes a per-user registry value that
' is keyed by this executable's file name. SetReg calls IsDevelopmentPC to decide whether to also
' register a second executable name. All methods catch their own failures and report them through
' a return value.
Imports System.Management

Public Class SystemUtil

    ''' <summary>
    ''' Macアドレスを取得
    ''' </summary>
    Friend Shared Function GetMacAddress() As String

        Dim macAddress As String
        Try
            ' A ManagementScope built with no arguments connects to the local default WMI
            ' namespace.
            Dim scope As New ManagementScope()
            scope.Connect()

            Dim query As New ObjectQuery("select MACAddress from Win32_NetworkAdapter where AdapterTypeID=0")
            Dim search As New ManagementObjectSearcher(scope, query)
            Dim mo As ManagementObject
            Dim query_result As ManagementObjectCollection = search.Get()
            Dim stb As New System.Text.StringBuilder
            ' Each adapter's value is followed by one space, and Trim removes only the final one,
            ' so two adapters give "A B". When no adapter matches, the result is an empty string,
            ' and when anything fails it is Nothing.
            For Each mo In query_result
                stb.Append(mo.GetPropertyValue("MACAddress")).Append(" ")
            Next

            macAddress = stb.ToString.Trim
        Catch ex As Exception
            macAddress = Nothing
        End Try

        Return macAddress

    End Function

    Friend Shared Function IsDevelopmentPC() As Boolean

        ' The check uses the user's domain name, not the machine name.
        Dim ninsyouPCName As String = System.Environment.UserDomainName
        Return IsDevelopmentPC(ninsyouPCName)

    End Function

    Friend Shared Function IsDevelopmentPC(ninsyouPCName As String) As Boolean

        If ninsyouPCName = "devpc01.example" OrElse ninsyouPCName = "devpc02.example" Then
            Return True
        End If

        Return False

    End Function

    Public Shared Function SetReg(Optional ByVal value As Integer = 11000) As Boolean

        Try
            Dim reg As String = "Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION\"
            'レジストリエディタ
            Dim r_key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.
                                CreateSubKey(reg)

            ' The value name is only the file name after the last backslash, so the full path does
            ' not matter.
            Dim v_app As String = Application.ExecutablePath '実行ファイル名取得

            Dim pos As Integer = v_app.LastIndexOf("\")
            v_app = v_app.Substring(pos + 1)

            'Internet Explorerのバージョン設定(ie10=10000,ie11=11000)
            r_key.SetValue(v_app, value)

            If IsDevelopmentPC() Then

                ' ".EXE" is first normalised to ".exe" so that both cases get the suffix. For
                ' example, "Tool.EXE" becomes "Tool.vshost.exe".
                v_app = v_app.Replace(".EXE", ".exe").Replace(".exe", ".vshost.exe")

                r_key.SetValue(v_app, value)

            End If

            ' A failure before this point skips Close and returns False after logging.
            r_key.Close()
            Application.DoEvents()

            Return True

        Catch ex As Exception
            DebugUtil.CatchException(ex, False)
            Return False
        End Try

    End Function

End Class
