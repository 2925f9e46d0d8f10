''' <summary>
''' Holds UTF-8, the encoding the tool list file is written and read in.
''' </summary>
Public Class MainClass

    ''' <summary>
    ''' ツールリストファイルの文字コード
    ''' </summary>
    Public Shared ReadOnly TEXT_ENCODING As System.Text.Encoding = System.Text.Encoding.UTF8

End Class
