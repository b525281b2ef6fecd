''' <summary>
''' 用法：example.exe URL —— 取网页的编码，按该编码取回网页，输出编码和网页的文本
''' </summary>
Module Example
    ''' <summary>
    ''' Usage: example.exe URL, and the URL must be absolute, because new Uri throws on a relative
    ''' one.
    ''' </summary>
    Sub Main(ByVal vArgs() As String)
        Dim vSubmit As New Submit
        Dim vUri As New Uri(vArgs(0))
        ' The encoding is read first so that GetModel can decode the page with it.
        Dim vEncodeName As String = vSubmit.getUrlEncodingName(vUri)
        Console.WriteLine("编码：" & vEncodeName)
        ' An empty encoding name falls back to UTF-8.
        Console.WriteLine(Utilities.HtmlToString(vSubmit.GetModel(vUri, , If(vEncodeName = "", "UTF-8", vEncodeName))))
    End Sub
End Module
