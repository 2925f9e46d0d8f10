Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' Each test points the tool list registry value at its own path, and Dispose puts the user's value
''' back, because xUnit disposes the class instance after each test.
''' </summary>
Public Class ToolListUtilTests
    Implements IDisposable

    ''' <summary>
    ''' Read when the instance is built, before the test changes it.
    ''' </summary>
    Private ReadOnly original As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\PriroRel", "ToolListFilePath", "")

    ''' <summary>Gives the user's tool list value back.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        SetToolListFilePath(original)
    End Sub

    Private Shared Sub SetToolListFilePath(ByVal path As Object)
        ' CreateSubKey opens the key or creates it, so the value can be set even where it never
        ' existed.
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\PriroRel\")
            key.SetValue("ToolListFilePath", path)
        End Using
    End Sub

    <Fact>
    Public Sub AddsOnceAndRemoves()
        Dim listFile As String = Path.GetTempFileName()
        File.WriteAllText(listFile, "C:\Tools\Other.exe" & vbCrLf, MainClass.TEXT_ENCODING)
        SetToolListFilePath(listFile)

        ToolListUtil.WriteToolListFilePath(True)
        ' A second call checks that the executable path is added only once.
        ToolListUtil.WriteToolListFilePath(True)
        ' The existing line stays first, and the executable path is appended after it.
        Assert.Equal({"C:\Tools\Other.exe", Application.ExecutablePath}, File.ReadAllLines(listFile, MainClass.TEXT_ENCODING))

        ' False removes the executable path and keeps the other lines.
        ToolListUtil.WriteToolListFilePath(False)
        Assert.Equal({"C:\Tools\Other.exe"}, File.ReadAllLines(listFile, MainClass.TEXT_ENCODING))
    End Sub

    <Fact>
    Public Sub UnwritableListIsReportedNotThrown()
        ' A directory cannot be written as a file, so the write fails inside the helper.
        SetToolListFilePath(Path.GetTempPath())
        Dim log As New StringWriter()
        Dim listener As New TextWriterTraceListener(log)
        Trace.Listeners.Add(listener)
        Try
            ToolListUtil.WriteToolListFilePath(True)
        Finally
            ' Removed in Finally so that a throwing call does not leave the listener attached for
            ' later tests.
            Trace.Listeners.Remove(listener)
        End Try
        ' The failure must show up as exception text in the trace rather than be thrown.
        Assert.Contains("Exception", log.ToString())
    End Sub

End Class
