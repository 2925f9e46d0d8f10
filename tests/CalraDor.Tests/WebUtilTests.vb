''' <summary>
''' Expects True for an address inside other text, and False for a spelled-out address and for
''' Nothing.
''' </summary>
Public Class WebUtilTests

    <Fact>
    Public Sub IsContainMailAddress()
        Assert.True(WebUtil.IsContainMailAddress("連絡先: Taro.Yamada@example.co.jp まで"))
        Assert.False(WebUtil.IsContainMailAddress("taro at example dot com"))
        Assert.False(WebUtil.IsContainMailAddress(Nothing))
    End Sub

End Class
