''' <summary>
''' A caller's part: checks a number, looks for a mail address in a text, prints a URL's text, adds
''' itself to the shared tool list and sets the IE emulation value.
''' Usage: CalraDor.Example.exe number text url
''' </summary>
Module Program

    Sub Main(ByVal args As String())

        Dim number As Integer
        Console.WriteLine("CheckInteger: " & ValidateUtil.CheckInteger("number", args(0), number))
        Console.WriteLine("IsContainMailAddress: " & WebUtil.IsContainMailAddress(args(1)))
        Console.WriteLine("GetDownloadFileText: " & WebFileUtil.GetDownloadFileText(args(2), True))

        ToolListUtil.WriteToolListFilePath(True)
        Console.WriteLine("SetReg: " & SystemUtil.SetReg())

    End Sub

End Module
