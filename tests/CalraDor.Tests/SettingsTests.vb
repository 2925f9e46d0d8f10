Imports System.Configuration

' The library's classes share static state (Settings.SETTINGS, the registry, message boxes).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The host's settings, as a Windows Forms tool declares them.</summary>
Public Class HostSettings
    Inherits ApplicationSettingsBase

    ''' <summary>
    ''' User-scoped, so saving writes the value to the user's config file, where a fresh instance
    ''' can read it back.
    ''' </summary>
    <UserScopedSetting()>
    Public Property Code As String
        Get
            Return Me("Code")
        End Get
        Set(value As String)
            Me("Code") = value
        End Set
    End Property

    ''' <summary>
    ''' The default of 0 is what the timeout reads before any value has been saved.
    ''' </summary>
    <UserScopedSetting(), DefaultSettingValue("0")>
    Public Property FTPTimeout As Integer
        Get
            Return Me("FTPTimeout")
        End Get
        Set(value As Integer)
            Me("FTPTimeout") = value
        End Set
    End Property

End Class

''' <summary>A host that has DebugMode but no IsWriteLog2 entry.</summary>
Public Class HostSettingsWithoutLog
    Inherits ApplicationSettingsBase

    ''' <summary>
    ''' Only DebugMode is declared, so IsWriteLog2 has no entry of its own on this host.
    ''' </summary>
    <UserScopedSetting(), DefaultSettingValue("False")>
    Public Property DebugMode As Boolean
        Get
            Return Me("DebugMode")
        End Get
        Set(value As Boolean)
            Me("DebugMode") = value
        End Set
    End Property

End Class

''' <summary>
''' Each test assigns its own object to the shared Settings.SETTINGS field, which is why the
''' assembly attribute turns off parallel runs.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub SetSavesAtOnce()
        Settings.SETTINGS = New HostSettings()
        Dim code As String = Guid.NewGuid().ToString()

        Settings.Code = code
        Settings.FTPTimeout = 30

        ' A new instance reloads from the user config, so matching values show the setters saved
        ' without any explicit Save call.
        Dim fresh As New HostSettings()
        Assert.Equal(code, fresh.Code)
        Assert.Equal(30, fresh.FTPTimeout)
    End Sub

    <Fact>
    Public Sub DefaultsWhileNoSettingsAreHandedIn()
        ' With no host settings, each getter is expected to return its type's default, and Save
        ' must not throw.
        Settings.SETTINGS = Nothing

        Assert.Null(Settings.Code)
        Assert.False(Settings.DebugMode)
        Assert.False(Settings.IsWriteLog2)
        Assert.Equal(0, Settings.FTPTimeout)
        Settings.Save()
    End Sub

    <Fact>
    Public Sub IsWriteLog2FallsBackOnDebugMode()
        Settings.SETTINGS = New HostSettingsWithoutLog()

        Settings.DebugMode = True
        ' With no IsWriteLog2 entry, the value is expected to be read from DebugMode.
        Assert.True(Settings.IsWriteLog2)

        Settings.IsWriteLog2 = False
        ' Setting IsWriteLog2 is expected to write through to DebugMode, and the next line shows
        ' that the change was saved too.
        Assert.False(Settings.DebugMode)
        Assert.False(New HostSettingsWithoutLog().DebugMode)
    End Sub

End Class
