''' <summary>
''' Checks CheckInteger's return value, its parsed output and how many message boxes it shows.
''' CountBoxes runs the call while a 200 ms Windows Forms timer closes every open form, and counts
''' each one it closes. A modal box keeps pumping messages, so the Tick still fires. With bounds 10
''' and 1, the text "10" passes with no box, and "abc", "11" and "0" each show exactly one.
''' </summary>
Public Class ValidateUtilTests

    ''' <summary>Runs the action while a timer closes every open form, and counts the boxes closed.</summary>
    Private Shared Function CountBoxes(ByVal action As Action) As Integer
        Dim count As Integer = 0
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           count += 1
                                           box.Close()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return count
    End Function

    <Fact>
    Public Sub NumberWithinInclusiveBounds()
        Dim value As Integer
        Assert.Equal(0, CountBoxes(Sub() Assert.True(ValidateUtil.CheckInteger("件数", "10", value, 10, 1))))
        Assert.Equal(10, value)
    End Sub

    <Theory>
    <InlineData("abc")>
    <InlineData("11")>
    <InlineData("0")>
    Public Sub EachFailureShowsOneWarning(ByVal text As String)
        Dim value As Integer
        Assert.Equal(1, CountBoxes(Sub() Assert.False(ValidateUtil.CheckInteger("件数", text, value, 10, 1))))
    End Sub

End Class
