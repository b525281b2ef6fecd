' Sends HTTP GET and POST requests and returns their responses as text or as a rewound in-memory
' stream, with helpers that percent-encode and decode form values as UTF-8 or as the system ANSI
' code page. The request methods share one cookie container, so cookies stored from one response
' go out with later requests made through the same instance. Each request method builds an
' HttpWebRequest, defaults the Referer to the target address, and for https addresses installs a
' certificate callback before sending. After a response arrives, the Set-Cookie header is stored,
' the charset named after the first semicolon of Content-Type chooses the decoding, and the body
' is read. Failures that the methods catch leave their message in ErrText and make the method
' return Nothing or an empty string.
Option Explicit On
Imports System
Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Threading
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Windows.Forms

Public Class Submit

    ''' <summary>
    ''' Used by both PostModel overloads, GetModelStram, GetModel and getUrlEncodingName, so a
    ''' cookie received by one call is sent by the next; OpenReadWithHttps gives each request its
    ''' own empty container instead.
    ''' </summary>
    Private myCookies As New CookieContainer
    Private vErrorDescription As String = "" 'web返回的错误描述
    ''' <summary>
    ''' No request method clears this value, so after a successful call it may still hold the
    ''' message from an earlier failure; callers should clear it before a call if they need to know
    ''' whether that call failed.
    ''' </summary>
    Public Property ErrText() As String
        Get
            Return vErrorDescription
        End Get
        Set(ByVal value As String)
            vErrorDescription = value
        End Set
    End Property

    Sub New()
        ' Raised from the framework default of 4096 so that large cookies added by SetCookies are
        ' not rejected.
        myCookies.MaxCookieSize = 65535
    End Sub
#Region "GET,POST 相关"

    ''' <summary>
    ''' ASCII letters and digits are kept as they are; every other character becomes the %XX escapes
    ''' of its bytes in Encoding.Default, whatever name is passed, unless that name is UTF-8. With
    ''' isFull set, every character is kept and nothing is escaped. Example: "a b" gives "a%20b".
    ''' </summary>
    Function UrlEnCode(ByVal Strs As String, Optional ByVal isFull As Boolean = False, Optional ByVal vEncodeName As String = "GB2312") As String
        Dim strTemp As String, asc As Integer, iCounter As Integer
        If Strs = "" Then Return ""
        ' The comparison ignores case, and isFull has no effect on this path.
        If vEncodeName.ToUpper = "UTF-8" Then Return UTF8Encode(Strs)
        ' Turns each byte into "%" plus two uppercase hex digits; Hex gives one digit for values
        ' below 16, so a zero is added in front, e.g. byte 10 becomes "%0A".
        Dim Ansi2Iso As Func(Of String, String) = Function(tStrs As String)
                                                      Dim tRes As String = ""
                                                      Dim bytBuf As Byte() = System.Text.Encoding.Default.GetBytes(tStrs), tStr As String
                                                      Dim indx As Long
                                                      For indx = 0 To UBound(bytBuf)
                                                          tStr = Hex(bytBuf(indx))
                                                          tStr = StrDup(2 - tStr.Length, "0") & tStr
                                                          tRes = tRes & "%" & tStr
                                                      Next
                                                      Return tRes
                                                  End Function
        UrlEnCode = ""
        For iCounter = 1 To Strs.Length
            strTemp = Mid$(Strs, iCounter, 1)
            ' Asc gives the code in the ANSI code page, so any non-ASCII character lands outside
            ' the three ranges and is escaped.
            asc = Microsoft.VisualBasic.Asc(strTemp)
            If (asc >= 48 And asc <= 57) Or (asc >= 65 And asc <= 90) Or (asc >= 97 And asc <= 122) Or isFull Then
                UrlEnCode = UrlEnCode & strTemp
            Else
                UrlEnCode = UrlEnCode & Ansi2Iso.Invoke(strTemp)
            End If
        Next
    End Function
    ''' <summary>
    ''' Letters and digits stay literal, other ASCII bytes become padded %XX (e.g. "-" gives "%2D"),
    ''' and any byte of 0x80 or more is written as sChar plus two hex digits built from its high and
    ''' low nibbles.
    ''' </summary>
    Private Function UTF8Encode(ByVal sInPut As String, Optional sChar As String = "%") As String
        Dim sOutPut As String = ""
        Dim iCounter As Integer
        Dim abyBuf As Byte() = System.Text.Encoding.UTF8.GetBytes(sInPut)
        For iCounter = 0 To abyBuf.Length - 1
            If abyBuf(iCounter) <= &H7F Then
                If (abyBuf(iCounter) >= 48 And abyBuf(iCounter) <= 57) Or (abyBuf(iCounter) >= 65 And abyBuf(iCounter) <= 90) Or (abyBuf(iCounter) >= 97 And abyBuf(iCounter) <= 122) Then
                    sOutPut = sOutPut & Chr(abyBuf(iCounter))
                Else
                    sOutPut = sOutPut & sChar & StrDup(2 - Hex(abyBuf(iCounter)).Length, "0") & Hex(abyBuf(iCounter))
                End If
            ElseIf abyBuf.Length - iCounter >= 3 Then
                sOutPut = sOutPut & sChar & Hex(abyBuf(iCounter) \ 16) & Hex(abyBuf(iCounter) Mod 16)
                iCounter = iCounter + 1
                sOutPut = sOutPut & sChar & Hex(abyBuf(iCounter) \ 16) & Hex(abyBuf(iCounter) Mod 16)
                iCounter = iCounter + 1
                sOutPut = sOutPut & sChar & Hex(abyBuf(iCounter) \ 16) & Hex(abyBuf(iCounter) Mod 16)
            Else
                sOutPut = sOutPut & sChar & Hex(abyBuf(iCounter) \ 16) & Hex(abyBuf(iCounter) Mod 16)
            End If
        Next
        Return sOutPut
    End Function

    ''' <summary>
    ''' "+" becomes a space and %XX below 0x80 becomes that character. Higher escapes decode
    ''' differently: in UTF-8 mode a group of three escapes becomes one character, and in any other
    ''' mode two escapes are joined into one double-byte code for Chr.
    ''' </summary>
    Function UrlDecode(ByVal strUrl As String, Optional ByVal vEncodeName As String = "GB2312") As String
        Dim char1 As String, i As Integer, varAscii As Long, bcdStr As String, wBCDstr As String

        Dim decodefunction As Func(Of String, String) = Function(sInPut As String) As String                                          'UTF-8
                                                            ' Expects exactly nine characters shaped "%XX%XX%XX"
                                                            ' and reads the hex pairs at offsets 1, 4 and 7 as
                                                            ' the three bytes of one UTF-8 character.
                                                            Return System.Text.Encoding.UTF8.GetString(New Byte() {CType("&H" & sInPut.Substring(1, 2), Byte), CType("&H" & sInPut.Substring(4, 2), Byte), CType("&H" & sInPut.Substring(7, 2), Byte)})
                                                        End Function

        Dim strhzok As String

        UrlDecode = ""
        For i = 1 To Len(strUrl)
            char1 = Mid(strUrl, i, 1)
            Select Case char1
                Case "+"
                    UrlDecode = UrlDecode + " "
                Case "%"
                    bcdStr = Mid(strUrl, i + 1, 2)
                    ' Val reads the two characters after "%" as hex; for "%41" this gives 65, and
                    ' Chr yields "A".
                    varAscii = Val("&H" + bcdStr)
                    If varAscii < 128 Then
                        strhzok = Chr(varAscii)
                        ' The For loop adds one more, so i moves past all three characters of
                        ' "%XX".
                        i = i + 2
                    Else
                        If vEncodeName.ToUpper = "UTF-8" Then
                            ' A first hex digit of E marks a byte from 0xE0 to 0xEF, which is how
                            ' a three-byte UTF-8 sequence starts.
                            If Mid(Hex("&H" + bcdStr), 1, 1) = "E" Then
                                ' At least eight characters must follow this "%" for the two
                                ' remaining escapes; otherwise the text decoded so far is returned
                                ' with the rest of the input appended undecoded.
                                If strUrl.Length - i >= 8 Then
                                    wBCDstr = "%" & bcdStr & Mid(strUrl, i + 3, 6)
                                    strhzok = decodefunction.Invoke(wBCDstr)
                                    ' Together with the loop step, this moves past the nine
                                    ' characters just decoded.
                                    i = i + 8
                                Else
                                    Return UrlDecode & Mid(strUrl, i)
                                End If
                            Else
                                If strUrl.Length - i >= 2 Then
                                    ' Other high bytes in UTF-8 mode are copied as the literal
                                    ' three-character escape rather than decoded.
                                    strhzok = Mid(strUrl, i, 3)
                                    i = i + 2
                                Else
                                    Return UrlDecode & Mid(strUrl, i)
                                End If
                            End If
                        Else
                            ' Skips the second "%" by reading from i+4, so "%C4%E3" yields "C4E3"
                            ' and Chr receives &HC4E3; the input must be two adjacent escapes of
                            ' this shape.
                            bcdStr += Mid(strUrl, i + 4, 2)
                            strhzok = Chr(Val("&H" + bcdStr))
                            ' Five plus the loop step covers the six characters of "%HH%LL".
                            i = i + 5
                        End If
                    End If
                    UrlDecode = UrlDecode + strhzok
                Case Else
                    UrlDecode = UrlDecode & char1

            End Select
        Next
    End Function

    ''' <summary>
    ''' Accepts a server certificate only when the chain and name checks reported no policy error.
    ''' </summary>
    Private Function CheckValidationResult(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal errors As SslPolicyErrors) As Boolean
        Return errors = SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Posts form data with a client certificate loaded from a file beside the executable and a
    ''' fresh cookie container for each call. The body is encoded with Encoding.Default and the
    ''' reply decoded with the strEncoding name. No exception is caught here, so network,
    ''' certificate-file and encoding errors reach the caller.
    ''' </summary>
    Private Function OpenReadWithHttps(ByVal URL As String, ByVal strPostdata As String, ByVal strEncoding As String) As String
        ' ServerCertificateValidationCallback is a static setting of ServicePointManager, so this
        ' assignment, like the same one in the other methods, applies to every request the process
        ' makes afterwards.
        System.Net.ServicePointManager.ServerCertificateValidationCallback = _
        New System.Net.Security.RemoteCertificateValidationCallback(AddressOf CheckValidationResult)

        Dim wReq As HttpWebRequest, wResp As HttpWebResponse, wStream As StreamReader
        Dim tEncoding As Encoding = Encoding.[Default]
        Dim byPostdata As Byte()
        Dim cert As X509Certificate

        wReq = DirectCast(HttpWebRequest.Create(URL), HttpWebRequest)
        cert = New X509Certificate(Application.StartupPath & "\123.cer")
        wReq.ClientCertificates.Add(cert)
        wReq.CookieContainer = New CookieContainer()
        wReq.Method = "post"
        wReq.Accept = "text/html, application/xhtml+xml, */*"
        wReq.ContentType = "application/x-www-form-urlencoded"
        byPostdata = tEncoding.GetBytes(strPostdata)
        ' ContentLength is set before the request stream is opened and must equal the number of
        ' bytes written to it.
        wReq.ContentLength = byPostdata.Length
        Dim newStream As Stream = wReq.GetRequestStream()
        newStream.Write(byPostdata, 0, byPostdata.Length)
        newStream.Close()
        wResp = DirectCast(wReq.GetResponse(), HttpWebResponse)
        wStream = New StreamReader(wResp.GetResponseStream(), Encoding.GetEncoding(strEncoding))
        OpenReadWithHttps = wStream.ReadToEnd()
        wStream.Close()
        wResp.Close()
    End Function

    ''' <summary>
    ''' Sends vPostString as an already-encoded form body and returns the decoded reply. A failure
    ''' while sending returns Nothing with ErrText set. An HTTP error status still returns the body
    ''' of the error page, because the response kept from WebException is read like a normal one.
    ''' </summary>
    Public Function PostModel(ByVal vPostString As String, ByVal vUri As System.Uri, ByVal vEncode As Encoding, Optional ByVal vReferer As String = "", Optional ByVal vTimeout As Integer = 0, Optional ByVal vProxy As System.Net.IWebProxy = Nothing) As String
        System.GC.Collect()
        Dim tReq As HttpWebRequest, tRsp As HttpWebResponse, tStrRsp As String = ""
        If UCase(Mid(vUri.AbsoluteUri, 1, 5)) = "HTTPS" Then
            System.Net.ServicePointManager.ServerCertificateValidationCallback = _
            New System.Net.Security.RemoteCertificateValidationCallback(AddressOf CheckValidationResult)
        End If
        tReq = HttpWebRequest.Create(vUri)
        tReq.AutomaticDecompression = DecompressionMethods.Deflate Or DecompressionMethods.GZip
        Dim byPostdata As Byte()
        byPostdata = vEncode.GetBytes(vPostString)
        tReq.Method = "POST"
        tReq.KeepAlive = True
        ' Timeout is in milliseconds; passing 0 selects 15000.
        If vTimeout = 0 Then tReq.Timeout = 1000 * 15 Else tReq.Timeout = vTimeout '默认15秒超时
        ' A blank or whitespace-only referer makes the request name its own address.
        If vReferer.Trim = "" Then
            tReq.Referer = vUri.ToString
        Else
            tReq.Referer = vReferer.Trim
        End If
        tReq.Headers.Add("DNT", "1")
        tReq.Accept = "text/html, application/xhtml+xml, */*"
        tReq.ContentType = "application/x-www-form-urlencoded"
        tReq.CookieContainer = myCookies
        tReq.UserAgent = "Mozilla/5.0 (compatible; MSIE 9.0; Windows NT 6.1; WOW64; Trident/5.0)"
        tReq.ContentLength = byPostdata.Length
        tReq.Proxy = vProxy
        Try
            Dim newStream As Stream = tReq.GetRequestStream()
            newStream.Write(byPostdata, 0, byPostdata.Length)
            newStream.Close()
            Try
                tRsp = tReq.GetResponse()
            Catch Exp As WebException
                vErrorDescription = Exp.Message
                ' WebException.Response is Nothing when no reply arrived, such as on a timeout or
                ' a failed connection; in that case the method returns Nothing.
                tRsp = Exp.Response
                tStrRsp = Nothing
            End Try

        Catch Exp As Exception
            If Not IsNothing(tReq) Then tReq.Abort()
            vErrorDescription = Exp.Message
            Return Nothing
        End Try
        Dim tConType As String
        Dim sEncode As System.Text.Encoding
        Try
            If IsNothing(tRsp) Then Return tStrRsp
            Dim tStr As String = tRsp.Headers.Get("Set-Cookie")
            If Not IsNothing(tStr) Then
                myCookies.SetCookies(vUri, tStr)
            End If
        Catch Exp As Exception
            tStrRsp = Exp.Message
        End Try
        ' The charset is the text after "=" in the second ";"-separated part, so "text/html;
        ' charset=gbk" gives "gbk". With no semicolon, or a semicolon at position 0, it stays
        ' empty and the caller's vEncode is used.
        tConType = Utilities.S(tRsp.Headers("Content-Type")).Trim
        If Not IsNothing(tConType) And tConType <> "" Then
            If tConType.IndexOf(";") > 0 Then
                tConType = tConType.Split(";")(1).Trim
                If tConType <> "" Then tConType = tConType.Split("=")(1).Trim Else tConType = ""
            Else
                tConType = ""
            End If
        Else
            tConType = ""
        End If
        sEncode = vEncode
        If tConType.Trim <> "" Then
            ' Encoding.GetEncoding throws on a charset name it does not know, and this step is
            ' outside any Try, so that exception reaches the caller.
            sEncode = Encoding.GetEncoding(tConType.Trim)
        End If
        Dim resStream As Stream = tRsp.GetResponseStream
        If IsNothing(resStream) Then
            vErrorDescription = "可能是 tRsp.GetResponseStream 有问题"
            tRsp.Close()
            Return Nothing
        End If
        Try
            Dim sr As StreamReader = New StreamReader(resStream, sEncode)
            tStrRsp = sr.ReadToEnd
        Catch Exp As Exception
            vErrorDescription = Exp.Message
            tRsp.Close()
            Return Nothing
        End Try
        If Not IsNothing(tReq) Then tReq.Abort()
        tRsp.Close()
        Return tStrRsp
    End Function
#Region "GET模拟请求"
    ''' <summary>
    ''' Sends vArray, an already built multipart body, whose part separators must use the same
    ''' vBoundary that goes into the Content-Type header. The whole method is wrapped in one Try, so
    ''' any exception returns Nothing with ErrText set.
    ''' </summary>
    Public Function PostModel(ByRef vArray() As Byte, ByVal vUri As System.Uri, ByVal vBoundary As String, Optional ByVal vEncodeName As String = "UTF-8", Optional ByVal vReferer As String = "", Optional ByVal vTimeout As Integer = 0, Optional ByVal vProxy As System.Net.IWebProxy = Nothing) As String
        Try
            System.GC.Collect()
            Dim tStrRsp As String = ""
            If UCase(Mid(vUri.AbsoluteUri, 1, 5)) = "HTTPS" Then
                System.Net.ServicePointManager.ServerCertificateValidationCallback = _
                      New System.Net.Security.RemoteCertificateValidationCallback(AddressOf CheckValidationResult)
            End If
            Dim tReq As HttpWebRequest = HttpWebRequest.Create(vUri), tRsp As HttpWebResponse
            tReq.AutomaticDecompression = DecompressionMethods.Deflate Or DecompressionMethods.GZip
            tReq.Method = "POST"
            ' Defaults to 10000 ms, shorter than the 15-second default of the other request
            ' methods.
            If vTimeout = 0 Then tReq.Timeout = 10000 Else tReq.Timeout = vTimeout '默认10秒超时
            If vReferer.Trim = "" Then
                tReq.Referer = vUri.ToString
            Else
                tReq.Referer = vReferer.Trim
            End If
            tReq.ContentType = "multipart/form-data; boundary=" & vBoundary
            tReq.Accept = "text/html, application/xhtml+xml, */*"
            tReq.CookieContainer = myCookies
            tReq.UserAgent = "Mozilla/5.0 (compatible; MSIE 9.0; Windows NT 6.1; WOW64; Trident/5.0)"
            tReq.ContentLength = vArray.Length
            tReq.KeepAlive = True
            tReq.Proxy = vProxy

            Dim newStream As Stream = tReq.GetRequestStream()
            newStream.Write(vArray, 0, vArray.Length)
            newStream.Close()
            Try
                tRsp = tReq.GetResponse()
            Catch Exp As WebException
                vErrorDescription = Exp.Message
                tRsp = Exp.Response
                tStrRsp = Nothing
            End Try

            ' tStrRsp is Nothing here, set when WebException carried no response.
            If IsNothing(tRsp) Then Return tStrRsp
            Try
                Dim tStr As String = tRsp.Headers.Get("Set-Cookie")
                If Not IsNothing(tStr) Then
                    myCookies.SetCookies(vUri, tStr)
                End If
            Catch Exp As Exception
                vErrorDescription = Exp.Message
                tStrRsp = Nothing
            End Try

            Dim tConType As String = Utilities.S(tRsp.Headers("Content-Type")).Trim
            If tConType <> "" Then
                If tConType.IndexOf(";") > 0 Then
                    tConType = tConType.Split(";")(1).Trim
                    If tConType <> "" Then tConType = tConType.Split("=")(1).Trim Else tConType = ""
                Else
                    tConType = ""
                End If
            Else
                tConType = ""
            End If
            ' The default decoding comes from vEncodeName, which is UTF-8 unless given; the same
            ' header charset rule as the text POST then overrides it.
            Dim sEncode As Encoding = Encoding.GetEncoding(vEncodeName)
            If tConType.Trim <> "" Then sEncode = Encoding.GetEncoding(tConType.Trim)
            Dim resStream As Stream = tRsp.GetResponseStream
            ' If the stream is missing or reading fails, the value already in tStrRsp is returned:
            ' an empty string after a normal status, or Nothing after an error status.
            If IsNothing(resStream) Then
                vErrorDescription = "出错：可能是 tRsp.GetResponseStream 有问题"
            Else
                Try
                    Dim sr As StreamReader = New StreamReader(resStream, sEncode)
                    tStrRsp = sr.ReadToEnd
                Catch Exp As Exception
                    vErrorDescription = Exp.Message
                End Try
            End If
            tReq.Abort()
            tRsp.Close()
            Return tStrRsp
        Catch Exp As Exception
            vErrorDescription = Exp.Message
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' 返回指定URL源
    ''' </summary>
    ''' <param name="vReferer">为了应对用查户网防止在请求时对提交源是否为自己网站，此地址传空则自动采用URL</param>
    ''' <param name="vTimeout">请求超时时间</param>
    Public Function GetModelStram(ByVal vUri As System.Uri, Optional ByVal vReferer As String = "", Optional ByVal vTimeout As Integer = 0, Optional ByVal vProxy As System.Net.IWebProxy = Nothing) As Stream
        ' Buffers the whole reply body in memory so the caller can read it after the connection is
        ' closed. It returns Nothing only when no response arrived. Cookie-header failures are
        ' ignored, but a failure while copying the body is not caught.
        Dim vRetStream As Stream = Nothing
        System.GC.Collect()
        If UCase(Mid(vUri.AbsoluteUri, 1, 5)) = "HTTPS" Then
            System.Net.ServicePointManager.ServerCertificateValidationCallback = _
            New System.Net.Security.RemoteCertificateValidationCallback(AddressOf CheckValidationResult)
        End If

        Dim tReq As HttpWebRequest = HttpWebRequest.Create(vUri)
        tReq.AutomaticDecompression = DecompressionMethods.Deflate Or DecompressionMethods.GZip
        If vTimeout = 0 Then tReq.Timeout = 15000 Else tReq.Timeout = vTimeout '默认15秒超时
        tReq.CookieContainer = myCookies
        tReq.Method = "GET"

        ' Only an exactly empty string falls back to the address; unlike PostModel, the value is
        ' not trimmed.
        If vReferer = "" Then '没有传的情况
            tReq.Referer = vUri.ToString
        Else
            tReq.Referer = vReferer
        End If
        tReq.Accept = "image/gif, image/x-xbitmap, image/jpeg, image/pjpeg, application/x-shockwave-flash, application/vnd.ms-excel, application/vnd.ms-powerpoint, application/msword,text/html, application/xhtml+xml, */*"
        tReq.UserAgent = "Mozilla/5.0 (compatible; MSIE 9.0; Windows NT 6.1; WOW64; Trident/5.0)"
        tReq.Proxy = vProxy
        Dim tRsp As HttpWebResponse
        Try
            tRsp = tReq.GetResponse()
        Catch Ex As WebException
            vErrorDescription = Ex.Message
            tRsp = Ex.Response
        End Try
        ' A timeout or a failed connection leaves no response: Nothing, with the message in ErrText.
        If IsNothing(tRsp) Then Return vRetStream
        Try
            Dim tStr As String = tRsp.Headers.Get("Set-Cookie")
            If Not IsNothing(tStr) Then
                myCookies.SetCookies(vUri, tStr)
            End If
        Catch Ex As Exception '能打开网页，尽情返回
        End Try
        vRetStream = New MemoryStream()
        ' The bodies of error pages are copied too, because the response kept from WebException is
        ' used like a normal one.
        tRsp.GetResponseStream.CopyTo(vRetStream)
        ' Rewinds the stream so the caller starts reading at the first byte instead of at the end
        ' left by CopyTo.
        vRetStream.Position = 0
        tReq.Abort()
        tRsp.Close()
        If IsDBNull(vRetStream) Then
            vRetStream = Nothing
        End If
        Return vRetStream
    End Function

    ''' <summary>
    ''' Returns the reply body as text, decoded with the header charset if there is one and with
    ''' vEncodeName otherwise.
    ''' </summary>
    Public Function GetModel(ByVal vUri As System.Uri, Optional ByVal vReferer As String = "", Optional ByVal vEncodeName As String = "UTF-8", Optional ByVal vTimeout As Integer = 0, Optional ByVal vProxy As System.Net.IWebProxy = Nothing) As String
        System.GC.Collect()
        Dim tStrRsp As String = ""

        If UCase(Mid(vUri.AbsoluteUri, 1, 5)) = "HTTPS" Then
            System.Net.ServicePointManager.ServerCertificateValidationCallback = _
             New System.Net.Security.RemoteCertificateValidationCallback(AddressOf CheckValidationResult)
        End If

        Dim tReq As HttpWebRequest = HttpWebRequest.Create(vUri)
        tReq.AutomaticDecompression = DecompressionMethods.Deflate Or DecompressionMethods.GZip
        tReq.Referer = vUri.ToString
        If vTimeout = 0 Then tReq.Timeout = 15000 Else tReq.Timeout = vTimeout '默认15秒超时
        tReq.CookieContainer = myCookies
        tReq.Method = "GET"
        tReq.ContentType = "text/xml"
        If vReferer = "" Then '没有传的情况
            tReq.Referer = vUri.ToString
        Else
            tReq.Referer = vReferer
        End If
        tReq.Accept = "text/html, application/xhtml+xml, */*"
        tReq.UserAgent = "Mozilla/5.0 (compatible; MSIE 9.0; Windows NT 6.1; WOW64; Trident/5.0)"
        tReq.Proxy = vProxy
        Dim tRsp As HttpWebResponse
        Try
            tRsp = tReq.GetResponse
        Catch Ex As WebException
            tRsp = Ex.Response
            ' Unlike the other request methods, this one keeps the WebException message in the
            ' return value instead of ErrText; it is replaced by the error page body when that
            ' body can be read.
            tStrRsp = Ex.Message
        End Try
        ' Without any response, an empty string is returned and the failure message is discarded.
        If IsNothing(tRsp) Then Return ""
        Try
            Dim tStr As String = tRsp.Headers.Get("Set-Cookie")
            If Not IsNothing(tStr) Then
                myCookies.SetCookies(vUri, tStr)
            End If
        Catch Ex As Exception
            tStrRsp = Ex.Message
        End Try
        Dim tConType As String
        tConType = Utilities.S(tRsp.Headers("Content-Type")).Trim
        If tConType <> "" Then
            If tConType.IndexOf(";") > 0 Then
                tConType = tConType.Split(";")(1).Trim
                If tConType <> "" Then tConType = tConType.Split("=")(1).Trim Else tConType = ""
            Else
                tConType = ""
            End If
        Else
            tConType = ""
        End If
        Dim sEncode As Encoding = Encoding.GetEncoding(vEncodeName)
        If tConType.Trim <> "" Then sEncode = Encoding.GetEncoding(tConType.Trim)
        Dim resStream As Stream = tRsp.GetResponseStream
        If IsNothing(resStream) Then
            vErrorDescription = "出错：可能是 tRsp.GetResponseStream 有问题"
        Else
            Try
                Dim sr As StreamReader = New StreamReader(resStream, sEncode)
                tStrRsp = sr.ReadToEnd
                sr.Close()
            Catch Exp As Exception
                vErrorDescription = Exp.Message
            End Try
        End If
        tReq.Abort()
        tRsp.Close()
        Return tStrRsp
    End Function
#End Region

    ''' <summary>
    ''' Makes a GET only to read the charset from the Content-Type header, using the same split rule
    ''' as PostModel; the body is never read. "text/html; charset=utf-8" returns "utf-8". An empty
    ''' string means the header gave no charset or the request failed, and ErrText tells these two
    ''' cases apart.
    ''' </summary>
    Public Function getUrlEncodingName(ByVal vUri As System.Uri, Optional ByVal vTimeout As Integer = 0, Optional ByVal vProxy As System.Net.IWebProxy = Nothing) As String
        If UCase(Mid(vUri.AbsoluteUri, 1, 5)) = "HTTPS" Then
            System.Net.ServicePointManager.ServerCertificateValidationCallback = _
             New System.Net.Security.RemoteCertificateValidationCallback(AddressOf CheckValidationResult)
        End If
        Dim tReq As HttpWebRequest = HttpWebRequest.Create(vUri)
        ' For https addresses a client certificate is loaded from a file beside the executable;
        ' the constructor throws if that file cannot be read, and nothing here catches it.
        If UCase(Mid(vUri.AbsoluteUri, 1, 5)) = "HTTPS" Then
            Dim cert As X509Certificate
            cert = New X509Certificate(Application.StartupPath & "\123.cer")
            tReq.ClientCertificates.Add(cert)
        End If
        If vTimeout = 0 Then tReq.Timeout = 15000 Else tReq.Timeout = vTimeout '默认15秒超时
        tReq.CookieContainer = myCookies
        tReq.Method = "GET"
        tReq.Proxy = vProxy
        tReq.Accept = "image/gif, image/x-xbitmap, image/jpeg, image/pjpeg, application/x-shockwave-flash, application/vnd.ms-excel, application/vnd.ms-powerpoint, application/msword, */*"
        tReq.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1; Maxthon; .NET CLR 1.1.4322)"
        Dim tRsp As HttpWebResponse
        Try
            tRsp = tReq.GetResponse
        Catch Ex As WebException
            vErrorDescription = Ex.Message
            tRsp = Ex.Response
            ' An error response, if any, is closed before returning so its connection is released.
            If Not IsNothing(tRsp) Then tRsp.Close()
            Return ""
        End Try
        Dim tEncodeName As String
        tEncodeName = Utilities.S(tRsp.Headers("Content-Type")).Trim
        If tEncodeName <> "" Then
            If tEncodeName.IndexOf(";") > 0 Then
                tEncodeName = tEncodeName.Split(";")(1).Trim
                If tEncodeName <> "" Then
                    tEncodeName = tEncodeName.Split("=")(1).Trim
                Else
                    tEncodeName = ""
                End If
            Else
                tEncodeName = ""
            End If
        Else
            tEncodeName = ""
        End If
        tReq.Abort()
        Return tEncodeName
    End Function
#End Region
End Class
