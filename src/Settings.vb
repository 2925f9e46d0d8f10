''' <summary>
''' Gives typed, shared access to one ApplicationSettingsBase instance that other code places in
''' SETTINGS. Each getter returns the type's default (Nothing, False or 0) while SETTINGS is
''' unassigned. Each setter writes its key straight into SETTINGS and then calls Save, so every
''' single change is persisted at once. Because setters index SETTINGS without a check, SETTINGS
''' must be assigned before any property is set. Every key used must exist in that settings class,
''' except IsWriteLog2, which falls back to DebugMode when its key cannot be read or written.
''' </summary>
Public Class Settings

    ''' <summary>
    ''' 認証Codeの保存キー
    ''' </summary>
    Public Const SETTINGS_CODE As String = "Code"

    ''' <summary>
    ''' KKTypeの保存キー
    ''' </summary>
    Private Const SETTINGS_KKTYPE As String = "KKType"

    ''' <summary>
    ''' デバッグモードを保存するキー
    ''' </summary>
    Private Const SETTINGS_DEBUG_MODE As String = "DebugMode"

    ''' <summary>
    ''' ログ出力するか否か
    ''' </summary>
    Private Const SETTINGS_IS_WRITE_LOG2 As String = "IsWriteLog2"

    ''' <summary>
    ''' エラー発生時にエラーメッセージを表示するか否かを保存するキー
    ''' </summary>
    Private Const SETTINGS_SHOW_ERROR_MESSAGE As String = "ShowErrorMessage"

    ''' <summary>
    ''' 処理終了時にメッセージを表示するか否かを保存するキー
    ''' </summary>
    Private Const SETTINGS_SHOW_PROCESS_END_MESSAGE As String = "ShowProcessEndMessage"

    ''' <summary>
    ''' クッキーを消すかどうか
    ''' </summary>
    Private Const SETTINGS_IS_DELETE_COOKIE As String = "IsDeleteCookie"

    ''' <summary>
    ''' パッシブモードを使用するか否かを保存するキー
    ''' </summary>
    Private Const SETTINGS_USE_PASSIVE As String = "UsePassive"

    ''' <summary>
    ''' タイムアウトを保存するキー
    ''' </summary>
    Private Const SETTINGS_FTP_TIMEOUT As String = "FTPTimeout"

    ''' <summary>
    ''' 再起動時に自動起動するか否かを保存するキー
    ''' </summary>
    Private Const SETTINGS_AUTO_KIDOU As String = "AutoKidou"

    ''' <summary>
    ''' プロジェクトやフォームなどからオーバーロードできるように変数化しておく
    ''' </summary>
    Protected Friend Shared SETTINGS As System.Configuration.ApplicationSettingsBase = Nothing

    ''' <summary>
    ''' 認証Codeを取得、設定する
    ''' </summary>
    Friend Shared Property Code As String
        Get
            ' SETTINGS is read at every access rather than cached, so a later reassignment takes
            ' effect immediately.
            If (SETTINGS Is Nothing) Then
                Return Nothing
            End If
            ' The indexer returns Object, and it is converted to String on return.
            Return SETTINGS(SETTINGS_CODE)
        End Get
        Set(ByVal value As String)
            ' Write first, then save: a failure in Save is logged inside Save, so the in-memory
            ' value stays changed even when the save does not persist.
            SETTINGS(SETTINGS_CODE) = value
            Save()
        End Set
    End Property

    ''' <summary>KKTypeを取得、設定する</summary>
    Friend Shared Property KKType As String
        Get
            If (SETTINGS Is Nothing) Then
                Return Nothing
            End If
            Return SETTINGS(SETTINGS_KKTYPE)
        End Get
        Set(value As String)
            SETTINGS(SETTINGS_KKTYPE) = value
            Save()
        End Set
    End Property

    ''' <summary>デバッグモードかを保存</summary>
    Public Shared Property DebugMode As Boolean
        Get
            If (SETTINGS Is Nothing) Then
                Return False
            End If
            ' The stored Object is converted to Boolean, so the settings class must declare this
            ' key with a type that converts.
            Return SETTINGS(SETTINGS_DEBUG_MODE)
        End Get
        Set(ByVal value As Boolean)
            SETTINGS(SETTINGS_DEBUG_MODE) = value
            Save()
        End Set
    End Property

    ''' <summary>ログを出力するかを保存</summary>
    Public Shared Property IsWriteLog2 As Boolean
        Get
            If (SETTINGS Is Nothing) Then
                Return False
            End If

            Dim ret As Boolean

            ' If the settings class has no IsWriteLog2 entry, the indexer throws and the value of
            ' DebugMode is used instead; for example, with that entry missing and DebugMode True,
            ' this returns True.
            Try
                ret = SETTINGS(SETTINGS_IS_WRITE_LOG2)
            Catch ex As Exception
                ret = DebugMode
            End Try

            Return ret
        End Get

        Set(ByVal value As Boolean)

            ' With the key missing, the write lands on DebugMode instead, so setting IsWriteLog2
            ' also switches debug mode and saves through DebugMode's setter.
            Try
                SETTINGS(SETTINGS_IS_WRITE_LOG2) = value
                Save()
            Catch ex As Exception
                DebugMode = value
            End Try

        End Set

    End Property

    ''' <summary>エラーメッセージを表示するかを保存</summary>
    Public Shared Property ShowErrorMessage As Boolean
        Get
            If (SETTINGS Is Nothing) Then
                Return False
            End If
            Return SETTINGS(SETTINGS_SHOW_ERROR_MESSAGE)
        End Get
        Set(ByVal value As Boolean)
            SETTINGS(SETTINGS_SHOW_ERROR_MESSAGE) = value
            Save()
        End Set
    End Property

    ''' <summary>処理終了時にメッセージを表示するかを保存</summary>
    Public Shared Property ShowProcessEndMessage As Boolean
        Get
            If (SETTINGS Is Nothing) Then
                Return False
            End If
            Return SETTINGS(SETTINGS_SHOW_PROCESS_END_MESSAGE)
        End Get
        Set(ByVal value As Boolean)
            SETTINGS(SETTINGS_SHOW_PROCESS_END_MESSAGE) = value
            Save()
        End Set
    End Property

    ''' <summary>クッキーを消すかどうか</summary>
    Public Shared Property IsDeleteCookie As Boolean
        Get
            If (SETTINGS Is Nothing) Then
                Return False
            End If
            Return SETTINGS(SETTINGS_IS_DELETE_COOKIE)
        End Get
        Set(ByVal value As Boolean)
            SETTINGS(SETTINGS_IS_DELETE_COOKIE) = value
            Save()
        End Set
    End Property

    ''' <summary>パッシブモードを使用するかを保存</summary>
    Friend Shared Property UsePassive As Boolean
        Get
            If (SETTINGS Is Nothing) Then
                Return False
            End If
            Return SETTINGS(SETTINGS_USE_PASSIVE)
        End Get
        Set(ByVal value As Boolean)
            SETTINGS(SETTINGS_USE_PASSIVE) = value
            Save()
        End Set
    End Property

    ''' <summary>FTPTimeoutを保存</summary>
    Friend Shared Property FTPTimeout As Integer
        Get
            ' A timeout of 0 is returned while no settings object is assigned.
            If (SETTINGS Is Nothing) Then
                Return 0
            End If
            Return SETTINGS(SETTINGS_FTP_TIMEOUT)
        End Get
        Set(ByVal value As Integer)
            SETTINGS(SETTINGS_FTP_TIMEOUT) = value
            Save()
        End Set
    End Property

    ''' <summary>再起動時に自動起動するかを保存</summary>
    Friend Shared Property AutoKidou As Boolean
        Get
            If (SETTINGS Is Nothing) Then
                Return False
            End If
            Return SETTINGS(SETTINGS_AUTO_KIDOU)
        End Get
        Set(ByVal value As Boolean)
            SETTINGS(SETTINGS_AUTO_KIDOU) = value
            Save()
        End Set
    End Property

    ''' <summary>
    ''' 保存
    ''' </summary>
    Public Shared Sub Save()

        ' Save itself never throws: any exception, including the one raised when SETTINGS is still
        ' Nothing, goes to DebugUtil.CatchException with False.
        Try
            SETTINGS.Save()
        Catch ex As Exception
            DebugUtil.CatchException(ex, False)
        End Try

    End Sub

End Class
