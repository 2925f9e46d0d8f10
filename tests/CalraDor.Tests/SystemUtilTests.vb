Imports System.Net.NetworkInformation
Imports Microsoft.Win32

Public Class SystemUtilTests

    <Fact>
    Public Sub SetRegWritesBrowserEmulation()
        ' SetReg is expected to report success by returning True.
        Assert.True(SystemUtil.SetReg())

        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
            ' The value is named after the executable, as a Windows path ends.
            Assert.Equal(11000, key.GetValue(Application.ExecutablePath.Split("\"c).Last()))
        End Using
    End Sub

    <Fact>
    Public Sub IsDevelopmentPC()
        ' The first two names are expected to match and the third, differing by a single digit,
        ' not.
        Assert.True(SystemUtil.IsDevelopmentPC("devpc01.example"))
        Assert.True(SystemUtil.IsDevelopmentPC("devpc02.example"))
        Assert.False(SystemUtil.IsDevelopmentPC("devpc03.example"))
        ' The overload without parameters must agree with passing the current user's domain name.
        Assert.Equal(SystemUtil.IsDevelopmentPC(Environment.UserDomainName), SystemUtil.IsDevelopmentPC())
    End Sub

    <Fact>
    Public Sub GetMacAddressGivesEthernetAdapters()
        ' Expected: only Ethernet interfaces, in enumeration order, each as bare hex from
        ' PhysicalAddress.ToString.
        Dim expected = NetworkInterface.GetAllNetworkInterfaces().
            Where(Function(nic) nic.NetworkInterfaceType = NetworkInterfaceType.Ethernet).
            Select(Function(nic) nic.GetPhysicalAddress().ToString())

        Dim macAddress As String = SystemUtil.GetMacAddress()

        ' Upper-case hex pairs joined by colons, one address per adapter, separated by single
        ' spaces.
        Assert.Matches("^([0-9A-F]{2}:){5}[0-9A-F]{2}( ([0-9A-F]{2}:){5}[0-9A-F]{2})*$", macAddress)
        ' Without colons, the result must equal the expected addresses in the same order.
        Assert.Equal(String.Join(" ", expected), macAddress.Replace(":", ""))
    End Sub

End Class
