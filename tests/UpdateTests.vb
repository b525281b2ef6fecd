Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Xml
Imports update
Imports update.函数

''' <summary>
''' An HTTP server on 127.0.0.1 for the Submit tests: each request goes to the test's handler.
''' </summary>
Class LocalServer
    Implements IDisposable
    ''' <summary>
    ''' One listener per server; Dispose closes it, which also ends the request loop.
    ''' </summary>
    Private ReadOnly vListener As New HttpListener
    ''' <summary>
    ''' The page URL handed to Submit; its path is ignored by the listener, which takes any path on
    ''' the port.
    ''' </summary>
    Public ReadOnly Url As Uri

    Sub New(vHandler As Action(Of HttpListenerContext))
        Url = New Uri("http://127.0.0.1:" & FreePort() & "/page")
        ' The prefix is the scheme, host and port plus "/", so every path on this port reaches
        ' vHandler.
        vListener.Prefixes.Add(Url.GetLeftPart(UriPartial.Authority) & "/")
        vListener.Start()
        Dim vThread As New Thread(Sub()
                                      ' GetContext blocks until a request comes; once Close runs
                                      ' it throws, the empty Catch swallows that, and IsListening
                                      ' turns False, so the loop ends.
                                      While vListener.IsListening
                                          Try
                                              Dim vContext As HttpListenerContext = vListener.GetContext()
                                              vHandler(vContext)
                                              ' The response is closed after the handler, so
                                              ' handlers only set status, headers and body; an
                                              ' exception from a handler skips this and is
                                              ' swallowed too.
                                              vContext.Response.Close()
                                          Catch
                                          End Try
                                      End While
                                  End Sub) With {.IsBackground = True}
        vThread.Start()
    End Sub

    ''' <summary>
    ''' Binding to port 0 makes the system pick an unused port; the port is released at once, so
    ''' LocalServer can take it and the refused tests get a port where nothing listens.
    ''' </summary>
    Shared Function FreePort() As Integer
        Dim vPort As New TcpListener(IPAddress.Loopback, 0)
        vPort.Start()
        FreePort = CType(vPort.LocalEndpoint, IPEndPoint).Port
        vPort.Stop()
    End Function

    Shared Sub Reply(vContext As HttpListenerContext, vContentType As String, vBody() As Byte, Optional vStatus As Integer = 200)
        ' Status and content type are set before the body is written, because HttpListener sends
        ' the headers with the first bytes of output.
        vContext.Response.StatusCode = vStatus
        vContext.Response.ContentType = vContentType
        vContext.Response.OutputStream.Write(vBody, 0, vBody.Length)
    End Sub

    Shared Function Body(vContext As HttpListenerContext) As Byte()
        Dim vStream As New MemoryStream
        ' Reads the whole request body, so handlers can compare it byte for byte.
        vContext.Request.InputStream.CopyTo(vStream)
        Return vStream.ToArray()
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        vListener.Close()
    End Sub
End Class

Public Class SubmitTests
    Private Shared ReadOnly GBK As Encoding = Encoding.GetEncoding("gbk")

    <Fact>
    Sub UrlEnCodeEscapesAllButLettersAndDigits()
        Dim vSubmit As New Submit
        ' Everything but letters and digits is escaped as uppercase hex of its UTF-8 bytes: space
        ' gives %20, - gives %2D, 中 gives three escapes.
        Assert.Equal("aZ9%E4%B8%AD%20%E6%96%87%2D", vSubmit.UrlEnCode("aZ9中 文-", , "utf-8"))
        ' With True as the second argument the text comes back unchanged.
        Assert.Equal("中 文", vSubmit.UrlEnCode("中 文", True))
        ' Without an encoding name the bytes come from Encoding.Default, which the expected value
        ' builds the same way.
        Assert.Equal("a" & String.Concat(Encoding.Default.GetBytes("中").Select(Function(x) "%" & x.ToString("X2"))), vSubmit.UrlEnCode("a中"))
    End Sub

    <Fact>
    Sub UrlDecodeTurnsEscapesBackIntoText()
        Dim vSubmit As New Submit
        ' + becomes a space, %3D and %41 become = and A, and the three escapes form 中 in UTF-8.
        Assert.Equal("a b=A中", vSubmit.UrlDecode("a+b%3D%41%E4%B8%AD", "UTF-8"))
        ' An incomplete UTF-8 escape sequence is kept as it was.
        Assert.Equal("a%E4%B8", vSubmit.UrlDecode("a%E4%B8", "UTF-8"))
    End Sub

    <Fact>
    Sub PostModelSendsTheFormAndKeepsTheCookies()
        Dim vRequests As New List(Of String)
        Using vServer As New LocalServer(Sub(c)
                                             ' Each request is recorded as content type, Referer,
                                             ' Cookie and UTF-8 body joined by |, so one assertion
                                             ' checks both calls.
                                             vRequests.Add(c.Request.ContentType & "|" & c.Request.Headers("Referer") & "|" & c.Request.Headers("Cookie") & "|" & Encoding.UTF8.GetString(LocalServer.Body(c)))
                                             c.Response.Headers.Add("Set-Cookie", "sid=42; path=/")
                                             LocalServer.Reply(c, "text/html; charset=gbk", GBK.GetBytes("好"))
                                         End Sub)
            Dim vSubmit As New Submit
            ' The reply is decoded by the charset its content type names, gbk here, although the
            ' form was sent in UTF-8.
            Assert.Equal("好", vSubmit.PostModel("a=1&b=中", vServer.Url, Encoding.UTF8))
            ' This call names its own Referer and must send back the sid cookie set by the first
            ' reply.
            Assert.Equal("好", vSubmit.PostModel("c=3", vServer.Url, Encoding.UTF8, "http://127.0.0.1/from"))
            ' With no Referer given, PostModel sends the target URL itself; the body goes out as
            ' given, 中 unescaped.
            Assert.Equal({"application/x-www-form-urlencoded|" & vServer.Url.ToString() & "||a=1&b=中",
                          "application/x-www-form-urlencoded|http://127.0.0.1/from|sid=42|c=3"}, vRequests)
        End Using
    End Sub

    <Fact>
    Sub PostModelReturnsTheBodyOfAnErrorAndNothingWhenRefused()
        Using vServer As New LocalServer(Sub(c) LocalServer.Reply(c, "text/plain", Encoding.UTF8.GetBytes("坏"), 500))
            Dim vSubmit As New Submit
            ' A 500 reply still returns its body, while ErrText reports the error.
            Assert.Equal("坏", vSubmit.PostModel("a=1", vServer.Url, Encoding.UTF8))
            Assert.NotEqual("", vSubmit.ErrText)
        End Using
        Dim vRefused As New Submit
        ' A port with nothing listening returns Nothing and sets ErrText.
        Assert.Null(vRefused.PostModel("a=1", New Uri("http://127.0.0.1:" & LocalServer.FreePort() & "/"), Encoding.UTF8))
        Assert.NotEqual("", vRefused.ErrText)
    End Sub

    <Fact>
    Sub PostModelSendsAMultipartBodyAsItIs()
        ' A ready multipart body with boundary XyZ, ending in --XyZ--.
        Dim vBody() As Byte = Encoding.UTF8.GetBytes("--XyZ" & vbCrLf & "Content-Disposition: form-data; name=""a""" & vbCrLf & vbCrLf & "中" & vbCrLf & "--XyZ--" & vbCrLf)
        Dim vGot() As Byte = Nothing, vType As String = ""
        Using vServer As New LocalServer(Sub(c)
                                             vType = c.Request.ContentType
                                             vGot = LocalServer.Body(c)
                                             LocalServer.Reply(c, "text/plain", Encoding.UTF8.GetBytes("收到"))
                                         End Sub)
            ' Given bytes and a boundary, PostModel posts the bytes untouched and builds the
            ' content type from the boundary.
            Assert.Equal("收到", New Submit().PostModel(vBody, vServer.Url, "XyZ"))
        End Using
        Assert.Equal("multipart/form-data; boundary=XyZ", vType)
        Assert.Equal(vBody, vGot)
    End Sub

    <Fact>
    Sub GetModelDecodesTheReplyAndGetModelStramGivesItsBytes()
        Dim vContentType As String = "text/html; charset=gbk"
        ' The handler reads vContentType at each request, so changing the variable changes later
        ' replies.
        Using vServer As New LocalServer(Sub(c) LocalServer.Reply(c, vContentType, GBK.GetBytes("中文页")))
            Dim vSubmit As New Submit
            Assert.Equal("中文页", vSubmit.GetModel(vServer.Url))
            vContentType = "text/html"
            ' Once the reply names no charset, the third argument supplies gbk.
            Assert.Equal("中文页", vSubmit.GetModel(vServer.Url, , "gbk"))
            Dim vStream As New MemoryStream
            ' GetModelStram returns the raw reply bytes, with no decoding.
            vSubmit.GetModelStram(vServer.Url).CopyTo(vStream)
            Assert.Equal(GBK.GetBytes("中文页"), vStream.ToArray())
        End Using
        Dim vRefused As New Submit
        ' With nothing listening GetModelStram returns Nothing and sets ErrText.
        Assert.Null(vRefused.GetModelStram(New Uri("http://127.0.0.1:" & LocalServer.FreePort() & "/")))
        Assert.NotEqual("", vRefused.ErrText)
    End Sub

    <Fact>
    Sub GetUrlEncodingNameGivesTheCharsetThatTheReplyNames()
        Dim vContentType As String = "text/html; charset=gbk"
        Using vServer As New LocalServer(Sub(c) LocalServer.Reply(c, vContentType, GBK.GetBytes("页")))
            Dim vSubmit As New Submit
            Assert.Equal("gbk", vSubmit.getUrlEncodingName(vServer.Url))
            vContentType = "text/html"
            ' A reply without a charset gives an empty name.
            Assert.Equal("", vSubmit.getUrlEncodingName(vServer.Url))
        End Using
    End Sub
End Class

Public Class UtilitiesTests
    <Fact>
    Sub DelayWaitsAtLeastTheGivenMilliseconds()
        Dim vWatch As Stopwatch = Stopwatch.StartNew()
        Utilities.Delay(300)
        ' The upper bound only guards against a hang; the lower bound is the rule.
        Assert.InRange(vWatch.ElapsedMilliseconds, 300, 5000)
    End Sub

    <Fact>
    Sub RandomValuesStayInTheirRange()
        ' 500 draws from getRndNumber(3) must give exactly 0 to 3, so 3 is included and nothing
        ' falls outside.
        Dim vNumbers = Enumerable.Range(1, 500).Select(Function(x) Utilities.getRndNumber(3)).Distinct().OrderBy(Function(x) x)
        Assert.Equal({0, 1, 2, 3}, vNumbers)
        Assert.Matches("^[0-9A-F]{12}$", Utilities.getRndString(12))
        ' The default alphabet is letters plus + - = ! @ #; a second argument replaces it.
        Assert.Matches("^[a-zA-Z+\-=!@#]{40}$", Utilities.getRndString2(40))
        Assert.Matches("^[xy]{40}$", Utilities.getRndString2(40, "xy"))
    End Sub

    <Fact>
    Sub ArrayHelpersKeepTheItems()
        ' Both Nothing and empty strings are removed, and the order of what is left is kept.
        Assert.Equal({"a", "b"}, Utilities.ClearNothingOfArray({"a", Nothing, "", "b"}))
        Assert.Empty(Utilities.ClearNothingOfArray({"", Nothing}))
        ' Duplicates and empty strings go, and each item stays where it first appeared.
        Assert.Equal({"a", "b", "c"}, New Utilities().ArrayDelDuplicate({"a", "b", "", "a", "c", "b"}))
        Dim vItems() As String = {"a", "b", "c", "d"}
        Dim vPairs() As Long = {1, 2, 3, 4}
        ' The items are shuffled and vPairs moves with them: each number stays beside its item, a
        ' with 1, c with 3.
        Utilities.UpSetArray(vItems, vPairs)
        Assert.Equal({"a", "b", "c", "d"}, vItems.OrderBy(Function(x) x))
        Assert.Equal(vItems.Select(Function(x) CLng(Asc(x) - Asc("a") + 1)), vPairs)
        ' Without a second array only the items are shuffled, and none is lost.
        Utilities.UpSetArray(vItems)
        Assert.Equal({"a", "b", "c", "d"}, vItems.OrderBy(Function(x) x))
    End Sub

    <Fact>
    Sub GetVarAndSetVarReadAndWriteNameValuePairs()
        Assert.Equal("2", Utilities.GetVar("a=1&b=2", "b"))
        Assert.Equal("1", Utilities.GetVar("a=1&b=2", "a"))
        Assert.Equal("", Utilities.GetVar("a=1", "c"))
        ' Names match whole: b finds b=2, not the end of ab.
        Assert.Equal("2", Utilities.GetVar("ab=1&b=2", "b"))
        Dim vUtilities As New Utilities
        Assert.Equal("a=9&b=2", vUtilities.SetVar("a=1&b=2", "a", "9"))
        Assert.Equal("a=1&b=9", vUtilities.SetVar("a=1&b=2", "b", "9"))
        ' A missing name is appended after &; on empty text it is written without a leading &.
        Assert.Equal("a=1&c=3", vUtilities.SetVar("a=1", "c", "3"))
        Assert.Equal("c=3", vUtilities.SetVar("", "c", "3"))
        Assert.Equal("ab=1&b=9", vUtilities.SetVar("ab=1&b=2", "b", "9"))
    End Sub

    <Fact>
    Sub RegexHelpersFindTheMatches()
        Assert.Equal("12", Utilities.getStringOfRegexOnly("ab12cd34", "\d+"))
        Assert.Equal("", Utilities.getStringOfRegexOnly("abcd", "\d+"))
        ' An invalid pattern gives Nothing, while no match gives an empty string.
        Assert.Null(Utilities.getStringOfRegexOnly("ab12", "("))
        Assert.Equal({"12", "34"}, Utilities.getStringOfRegexAll("ab12cd34", "\d+"))
        ' getStringOfRegexAll gives an empty result for an invalid pattern.
        Assert.Empty(Utilities.getStringOfRegexAll("ab12", "("))
    End Sub

    <Fact>
    Sub TextHelpersFindCharactersAndStripTags()
        ' True when any one character of the second text occurs in the first; 文 is enough here.
        Assert.True(Utilities.判断是否存在某个字符("中文abc", "xy文"))
        Assert.False(Utilities.判断是否存在某个字符("中文abc", "xyz"))
        ' A Nothing text gives False.
        Assert.False(Utilities.判断是否存在某个字符(Nothing, "a"))
        ' Tags are removed, &nbsp; becomes a space, and the result has one line break before each
        ' of 甲, 乙 and 丁.
        Assert.Equal(vbNewLine & "甲" & vbNewLine & "乙 丙" & vbNewLine & "丁", Utilities.HtmlToString("<p class=""x"">甲</p><br/>乙&nbsp;丙<div>" & vbNewLine & "丁</div>"))
    End Sub

    <Fact>
    Sub SaveStringToFileWritesTheText()
        Dim vPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        Utilities.SaveStringToFile("中文", vPath)
        ' The file holds the Encoding.Default bytes of the text, with no byte order mark.
        Assert.Equal(Encoding.Default.GetBytes("中文"), File.ReadAllBytes(vPath))
        ' Writing below a path that is a file throws an IOException to the caller.
        Assert.ThrowsAny(Of IOException)(Sub() Utilities.SaveStringToFile("中文", Path.Combine(vPath, "a.txt")))
    End Sub

    <Fact>
    Sub XmlHelpersCreateWhatIsMissingAndUpdateWhatIsThere()
        Dim vXml As New XmlDocument
        vXml.LoadXml("<Root><Item Name=""a""> 1 </Item></Root>")
        Dim vRoot As XmlNode = vXml.DocumentElement
        ' The node whose attribute matches is returned as it is, not copied.
        Assert.Same(vRoot.FirstChild, Utilities.getXmlNode(vRoot, "Item", "Name", "a"))
        ' When no node matches, a new Item with Name b is appended, giving Root two children.
        Dim vNew As XmlNode = Utilities.getXmlNode(vRoot, "Item", "Name", "b")
        Assert.Equal("b", vNew.Attributes("Name").Value)
        Assert.Equal(2, vRoot.ChildNodes.Count)
        ' The first Item's text comes back trimmed; " 1 " gives 1, and a missing node gives an
        ' empty string.
        Assert.Equal("1", Utilities.getXmlNodeInnerText(vRoot, "Item"))
        Assert.Equal("", Utilities.getXmlNodeInnerText(vRoot, "None"))
        Utilities.setXmlNode(vRoot, "Item", "2", "Name", "a")
        Utilities.setXmlNode(vRoot, "Other", "3")
        ' addXmlNode appends a second Other where setXmlNode only updated or created one.
        Utilities.addXmlNode(vRoot, "Other", "4")
        Utilities.setXmlNodeAttribute(vNew, "Name", "c")
        ' Asking for a missing attribute creates it empty on the node, which is why Lst="" appears
        ' below.
        Assert.Equal("", Utilities.getXmlNodeAttribute(vNew, "Lst").Value)
        ' Item a now holds 2, the new Item has Name c and the empty Lst, and the two Other nodes
        ' follow in order.
        Assert.Equal("<Root><Item Name=""a"">2</Item><Item Name=""c"" Lst=""""></Item><Other>3</Other><Other>4</Other></Root>", vRoot.OuterXml)
    End Sub
End Class
