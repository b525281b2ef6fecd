' Gathers shared helpers: random numbers and strings built on VBMath.Rnd, array filtering and
' in-place shuffling, reading and rewriting "name=value&name=value" strings, regex extraction,
' rough HTML-to-text conversion, file writing, find-or-create access to XML child elements and
' attributes, and a message-pumping wait. The random string and shuffle routines all draw from
' getRndNumber, so they share Rnd's one global sequence, which only the constructor's Randomize
' seeds. The XML helpers create missing nodes through the parent's OwnerDocument and call
' setXmlNodeAttribute for any attribute filter. Most members are Shared; ArrayDelDuplicate and
' SetVar need an instance.
Imports System.Runtime.InteropServices
Namespace 函数
Public Class Utilities

    '声明计时函数
    Private Declare Function timeGetTime Lib "winmm.dll" () As Integer

    ''' <summary>
    ''' Rnd returns a value in [0, 1), so scaling by vNumber + 1 and truncating gives an integer
    ''' from 0 to vNumber inclusive; for vNumber = 15, Rnd = 0.99 yields Int(15.84) = 15.
    ''' </summary>
    Public Shared Function getRndNumber(ByVal vNumber As Long) As Long
        Dim VMyRan As Long = 0
        VMyRan = Int(VBMath.Rnd() * (vNumber + 1))
        Return VMyRan
    End Function
    ''' <summary>
    ''' Same range rule as the Long overload; getRndString, getRndString2 and UpSetArray pass
    ''' Integer arguments and land here.
    ''' </summary>
    Public Shared Function getRndNumber(ByVal vNumber As Integer) As Integer
        Dim VMyRan = 0
        VMyRan = Int(VBMath.Rnd() * (vNumber + 1))
        Return VMyRan
    End Function

    ''' <summary>
    ''' Builds v数量 characters, each the Hex form of a value from 0 to 15, so the result is an
    ''' uppercase hexadecimal string such as "3F0A" for a count of 4; zero or a negative count gives
    ''' an empty string.
    ''' </summary>
    Public Shared Function getRndString(ByVal v数量 As Integer) As String
        Dim i = 0
        Dim t As String = ""
        For i = 1 To v数量
            t = t & Hex(getRndNumber(15))
        Next
        Return t.ToUpper
    End Function
    ''' <summary>
    ''' An empty 字符 falls back to the built-in set of 58 letters and symbols, so the caller cannot
    ''' ask for an empty character set.
    ''' </summary>
    Public Shared Function getRndString2(ByVal v数量 As Integer, Optional 字符 As String = "") As String
        Dim 可选字符 As String = 字符
        If 可选字符 = "" Then
            可选字符 = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ+-=!@#"
        End If
        Dim t As String = ""
        Dim i = 0, u = 0
        For i = 1 To v数量
            ' Mid is 1-based, so the 0-based random value is shifted up: with the 58-character
            ' default, getRndNumber(57) gives 0 to 57 and u lands on 1 to 58, reaching every
            ' character.
            u = getRndNumber(可选字符.Count - 1) + 1
            t = t & Mid(可选字符, u, 1)
        Next
        Return t
    End Function

    '清空数组中为空的元素
    Public Shared Function ClearNothingOfArray(ByRef vValues() As String) As String()
        ' Copies, in their original order, only the entries that are neither Nothing nor empty;
        ' the passed array is not modified, and an input with no such entries yields a zero-length
        ' array, not Nothing.
        Dim i = 0
        Dim ix = 0
        Dim vNewValues = New String() {}
        For i = 0 To vValues.Length - 1
            If Not IsNothing(vValues(i)) AndAlso vValues(i) <> "" Then
                ReDim Preserve vNewValues(ix)
                vNewValues(ix) = vValues(i)
                ix = ix + 1
            End If
        Next

        Return vNewValues
    End Function

    '打散数组
    Public Shared Sub UpSetArray(ByRef vValues() As String)
        Dim i = 0
        Dim vTempStr = ""
        Dim vTempValue = 0
        For i = 0 To vValues.Length - 1
            ' Every position is swapped with itself or a later one, so every order is equally
            ' likely. An empty array skips the loop.
            vTempValue = i + getRndNumber(vValues.Length - 1 - i)
            vTempStr = vValues(i)

            vValues(i) = vValues(vTempValue)
            vValues(vTempValue) = vTempStr

        Next
    End Sub
    '打散数组
    Public Shared Sub UpSetArray(ByRef vValues() As String, ByRef vValues1() As Long)
        ' Applies the same swap sequence to both arrays, so each string and the Long at its index
        ' in vValues1 stay paired after shuffling; vValues1 must be at least as long as vValues.
        Dim i = 0
        Dim vTempStr = ""
        Dim vTempValue = 0
        Dim vTempLong As Long = 0
        For i = 0 To vValues.Length - 1
            vTempValue = i + getRndNumber(vValues.Length - 1 - i)
            vTempStr = vValues(i)
            vTempLong = vValues1(i)

            vValues(i) = vValues(vTempValue)
            vValues1(i) = vValues1(vTempValue)

            vValues1(vTempValue) = vTempLong
            vValues(vTempValue) = vTempStr

        Next
    End Sub

    '数组去重
    Public Function ArrayDelDuplicate(ByVal vValues() As String) As String()
        ' Blanks every later repeat of a value, then keeps the non-empty entries, so the first
        ' occurrence of each value survives in order: {"a","b","a",""} becomes {"a","b"}. Because
        ' an array is a reference, the caller's array also gets its repeats blanked even though it
        ' is passed ByVal. Empty and Nothing entries are dropped.
        Dim i, j, ix As Integer
        ' Starts empty, so if every value ends up empty the result has length 0.
        Dim vNewArray(-1) As String
        i = 0
        j = 0
        ix = 0
        For i = 0 To vValues.Length - 1
            For j = i + 1 To vValues.Length - 1
                If vValues(i) = vValues(j) Then
                    vValues(j) = ""
                End If
            Next
        Next
        For i = 0 To vValues.Length - 1
            If vValues(i) <> "" Then
                ReDim Preserve vNewArray(ix)
                vNewArray(ix) = vValues(i)
                ix = ix + 1
            End If
        Next

        Return vNewArray
    End Function

    ''' <summary>
    ''' Reads the value of Name from a string such as "a=1&amp;bb=22". For Name "bb" the match is at
    ''' 5, and Right keeps the last 9 - 5 - 2 = 2 characters, "22". A missing name and a pair like
    ''' "a=" both return "". A value ends at the next "&amp;", with no escaping.
    ''' </summary>
    Shared Function GetVar(ByVal Expression As Object, ByVal Name As Object) As String
        Dim Position As Object
        Dim StartPos As Object
        ' Case-sensitive search for the first pair named Name: "&" marks where a name starts.
        Position = InStr(1, "&" & Expression, "&" & Name & "=", CompareMethod.Binary)
        If Position = 0 Then
            GetVar = ""
            Exit Function
        End If
        'find the start pos
        StartPos = Right(Expression, Len(Expression) - Position - Len(Name))
        'then at that point, find the and (only if there is one...)
        Position = InStr(1, StartPos, "&", CompareMethod.Binary)
        ' With no later "&" the pair is the last one, and the whole remaining tail is its value.
        If Position = 0 Then
            GetVar = StartPos
        Else
            GetVar = Left(StartPos, Position - 1)
        End If
    End Function
    ''' <summary>
    ''' Replaces the value of the first pair named vName, or appends "vName=vValue", with a leading
    ''' "&amp;" only when Expression is non-empty. For "a=1&amp;b=2&amp;c=3" and b = 9: the match is
    ''' at 5, so Start = "a=1&amp;" with the separator kept. The remainder "b=2&amp;c=3" has its
    ''' next "&amp;" at 4, so its last 4 characters "&amp;c=3" are kept, giving
    ''' "a=1&amp;b=9&amp;c=3". An empty vName returns Expression unchanged.
    ''' </summary>
    Function SetVar(ByVal Expression As String, ByVal vName As String, ByVal vValue As String) As String
        Dim Position As Object
        Dim Start As Object
        If vName = "" Then
            SetVar = Expression
            Exit Function
        End If
        'Find the apropriate name/value in the string
        Position = InStr(1, "&" & Expression, "&" & vName & "=", CompareMethod.Binary)
        If Position = 0 Then  'not there
            If Expression = "" Then
                SetVar = vName & "=" & vValue
            Else
                SetVar = Expression & "&" & vName & "=" & vValue
            End If
            Exit Function
        End If
        Start = Left(Expression, Position - 1) 'before the '&'
        Expression = Right(Expression, Len(Expression) - (Position - 1)) 'after the '&'
        'make sure that it contains the '&' character
        Position = InStr(1, Expression, "&", CompareMethod.Binary)
        If Position = 0 Then
            SetVar = Start & vName & "=" & vValue
        Else
            Expression = Right(Expression, Len(Expression) + 1 - Position)
            SetVar = Start & vName & "=" & vValue & Expression
        End If
    End Function

    ''' <summary>
    ''' 使用正则从字符串中提取符合模式的第一个组结果
    ''' </summary>
    ''' <param name="vSourceString">原始操作字符串</param>
    ''' <param name="vRegexPattern">匹配模式</param>
    ''' <returns>匹配模式第一组结果</returns>
    Public Shared Function getStringOfRegexOnly(ByVal vSourceString As String, ByVal vRegexPattern As String) As String
        ' Returns the whole text of the first match, not a capture group. It returns "" when
        ' nothing matches, and Nothing when the pattern is invalid or the source is Nothing, since
        ' those throw inside the Try.
        Try
            Dim r As New System.Text.RegularExpressions.Regex(vRegexPattern)

            Dim v结果 As String = ""
            Dim mc As System.Text.RegularExpressions.MatchCollection
            mc = r.Matches(vSourceString)
            If mc.Count > 0 Then
                v结果 = mc(0).Value
            End If
            Return v结果
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 使用正则表达式用一个模式去一个字符串中匹配全部符合条件的
    ''' </summary>
    ''' <param name="vSourceString">需要查找的字符串</param>
    ''' <param name="vRegexPattern">正则表达式 模式</param>
    ''' <returns>返回 一个字符串数组</returns>
    Public Shared Function getStringOfRegexAll(ByVal vSourceString As String, ByVal vRegexPattern As String) As String()
        ' Collects the full text of every match, left to right, through an immediately invoked
        ' lambda. No match, a bad pattern and a Nothing source all give a zero-length array, so
        ' callers never receive Nothing.
        Try

            Dim v结果 As String() = (Function(v原始文档 As String, vRegexPatternStr As String) As String()
                                       Dim Myregex As New System.Text.RegularExpressions.Regex(vRegexPatternStr)
                                       Dim h As String() = {}                                      '初始化数组
                                       Dim myMatches As System.Text.RegularExpressions.MatchCollection '初始化对象组
                                       myMatches = Myregex.Matches(v原始文档)
                                       For ix = 0 To myMatches.Count - 1
                                           ReDim Preserve h(ix)
                                           h(ix) = myMatches(ix).Value
                                       Next
                                       Return h
                                   End Function)(vSourceString, vRegexPattern)
            If v结果.Length = 0 Then
                Return New String() {}
            End If
            Return v结果
        Catch ex As Exception
            Return New String() {}
        End Try
    End Function
    ''' <summary>
    ''' 判断一个字符串中是否存在某个字符或者其中的任意几个
    ''' </summary>
    ''' <param name="vSourceString">原始需要判断的字符串</param>
    ''' <param name="vKw">被判断的key值</param>
    Public Shared Function 判断是否存在某个字符(
        ByVal vSourceString As String, ByVal vKw As String) As Boolean
        ' Returns True as soon as any single character of vKw occurs in vSourceString, so
        ' ("hello", "xl") is True because of "l"; an empty vKw or an empty or Nothing source gives
        ' False.
        If IsNothing(vSourceString) Then
            Return False
        End If
        If IsDBNull(vSourceString) Then
            Return False
        End If
        If vSourceString = "" Then
            Return False
        End If
        For ix = 1 To vKw.Length      '从1遍历到被检测的字符串长度
            If vSourceString.IndexOf(Mid(vKw, ix, 1)) <> -1 Then
                Return True
            End If
        Next
        Return False     '全部没找到
    End Function


    ''' <summary>
    ''' Turns values that may be missing, such as database fields, into strings: Nothing and DBNull
    ''' become "", and anything else uses its ToString.
    ''' </summary>
    Public Shared Function S(ByVal Expression As Object) As String
        If Expression Is Nothing OrElse IsDBNull(Expression) Then
            Return ""
        End If
        Return Expression.ToString
    End Function
    '将HTML页面中的文本提取出来 包含格式化为文本
    Public Shared Function HtmlToString(ByVal vSourceHTML As String) As String
        ' Only CRLF pairs are removed here, so line breaks in the result come from the block tags
        ' below, while a lone LF stays in the text.
        Dim 结果字符串 = vSourceHTML.Replace(vbNewLine, "")
        Dim vTags = (Function(v原始文档 As String)
                         ' The lazy pattern matches each tag up to its first '>'.
                         Dim TrRegex As New System.Text.RegularExpressions.Regex("<.*?>")
                         Dim h As String() = {}
                         Dim myMatches As System.Text.RegularExpressions.MatchCollection '初始化对象组
                         myMatches = TrRegex.Matches(v原始文档)
                         For ix = 0 To myMatches.Count - 1
                             ReDim Preserve h(ix)
                             h(ix) = myMatches(ix).Value
                         Next
                         Return h
                     End Function)(结果字符串)

        ' Each tag is replaced everywhere it occurs: by a line break when it starts with BR, P,
        ' DIV or LI in any case, otherwise by nothing. Closing tags begin with "</", so they are
        ' removed. A repeated tag is cleared on its first pass, so later passes find nothing to
        ' replace. "<p>Hi<br/>there</p>" becomes a line break, "Hi", a line break, "there". The
        ' "<P" test also matches longer tag names that begin with P.
        For i = 0 To vTags.Length - 1
            Dim tStr = vTags(i)
            Dim sStr = ""
            If Mid(tStr, 1, 3).ToUpper = "<BR" Then
                sStr = vbNewLine
            ElseIf Mid(tStr, 1, 2).ToUpper = "<P" Then
                sStr = vbNewLine
            ElseIf Mid(tStr, 1, 4).ToUpper = "<DIV" Then
                sStr = vbNewLine
            ElseIf Mid(tStr, 1, 3).ToUpper = "<LI" Then
                sStr = vbNewLine
            End If
            结果字符串 = Replace(结果字符串, tStr, sStr, 1, -1, CompareMethod.Binary)
        Next
        结果字符串 = Replace(结果字符串, "&nbsp;", " ", 1, -1, CompareMethod.Text)
        ' Only &nbsp; was converted, in any letter case, to a space; other character entities are
        ' left encoded.
        Return 结果字符串
    End Function

    ''' <summary>
    ''' File.Create creates FileName or truncates an existing file. The text is encoded with
    ''' Encoding.Default, so the bytes depend on the platform's default encoding, and no byte-order
    ''' mark is written. An empty FileName returns without writing anything.
    ''' </summary>
    Public Shared Sub SaveStringToFile(ByRef Conten As String, ByVal FileName As String)
        If FileName = "" Then
            Exit Sub
        End If
        ' Any error reaches the caller, and the file is closed either way.
        Dim FS As System.IO.FileStream = Nothing
        Try
            FS = IO.File.Create(FileName)
            Dim Bytes As Byte() = System.Text.Encoding.Default.GetBytes(Conten.ToCharArray)
            FS.Write(Bytes, 0, Bytes.Length)
            FS.Close()
            ' Clearing FS after the explicit Close keeps the Finally block from closing the stream
            ' a second time.
            FS = Nothing
        Catch Ex As Exception
            Throw
        Finally
            If Not IsNothing(FS) Then FS.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Looks only at direct children through the XPath "./name" and returns the first match's
    ''' trimmed text, or "" when there is none. The name is placed into the expression as is, so it
    ''' must be a valid XPath step.
    ''' </summary>
    Public Shared Function getXmlNodeInnerText(ByRef vXmlNode As Xml.XmlNode, ByVal vNodeTagName As String) As String
        Dim tNode As Xml.XmlNode = vXmlNode.SelectSingleNode("./" & vNodeTagName)
        If IsNothing(tNode) Then
            Return ""
        Else
            Return tNode.InnerText.Trim
        End If
    End Function
    ''' <summary>
    ''' 获取指定节点中的子节点 如不存在则创建
    ''' </summary>
    ''' <param name="vXmlNode">父节点</param>
    ''' <param name="vNodeTagName">子节点名称</param>
    ''' <param name="vAttributeName">检索属性名</param>
    ''' <param name="vAttributeValue">检索属性值</param>
    Public Shared Function getXmlNode(ByRef vXmlNode As Xml.XmlNode, ByVal vNodeTagName As String, Optional ByVal vAttributeName As String = "", Optional ByVal vAttributeValue As String = "") As Xml.XmlNode
        ' Find-or-create. The optional attribute filter becomes an XPath predicate with the value
        ' in double quotes, so the value must not contain a double quote. A missing element is
        ' created with no namespace and given the filter attribute, so an identical later call
        ' finds it. It is then appended as the parent's last child.
        Dim tTargetNode As Xml.XmlNode = Nothing
        If vAttributeName.Trim = "" Then
            tTargetNode = vXmlNode.SelectSingleNode("./" & vNodeTagName)
        Else
            tTargetNode = vXmlNode.SelectSingleNode("./" & vNodeTagName & "[attribute::" & vAttributeName & "=""" & vAttributeValue & """]")
        End If
        If IsNothing(tTargetNode) Then   '不存在 则创建
            Dim 配置文件 As Xml.XmlDocument = vXmlNode.OwnerDocument  '获取当前模板配置文件文档集模型
            tTargetNode = 配置文件.CreateNode(Xml.XmlNodeType.Element, vNodeTagName, "")
            tTargetNode.InnerText = ""
            If vAttributeName.Trim() <> "" Then
                setXmlNodeAttribute(tTargetNode, vAttributeName, vAttributeValue)
            End If
            vXmlNode.AppendChild(tTargetNode)
        End If
        Return tTargetNode
    End Function

    ''' <summary>
    ''' 设置XML节点的文本值 不存在则创建 存在则更新
    ''' </summary>
    ''' <param name="vXmlNode">父节点</param>
    ''' <param name="vNodeTagName">子节点名称</param>
    ''' <param name="vInnerText">文本值</param>
    ''' <param name="vAttributeName">检索属性名</param>
    ''' <param name="vAttributeValue">检索属性值</param>
    Public Shared Function setXmlNode(ByRef vXmlNode As Xml.XmlNode, ByVal vNodeTagName As String, ByVal vInnerText As String, Optional ByVal vAttributeName As String = "", Optional ByVal vAttributeValue As String = "") As Xml.XmlNode
        ' Same lookup and creation as getXmlNode, but InnerText is assigned in both cases. Any
        ' existing content, child elements included, is therefore replaced by vInnerText.
        Dim tTargetNode As Xml.XmlNode = Nothing
        If vAttributeName.Trim = "" Then
            tTargetNode = vXmlNode.SelectSingleNode("./" & vNodeTagName)
        Else
            tTargetNode = vXmlNode.SelectSingleNode("./" & vNodeTagName & "[attribute::" & vAttributeName & "=""" & vAttributeValue & """]")
        End If
        If IsNothing(tTargetNode) Then   '不存在 则创建
            Dim 配置文件 As Xml.XmlDocument = vXmlNode.OwnerDocument  '获取当前模板配置文件文档集模型
            tTargetNode = 配置文件.CreateNode(Xml.XmlNodeType.Element, vNodeTagName, "")
            If vAttributeName.Trim() <> "" Then
                setXmlNodeAttribute(tTargetNode, vAttributeName, vAttributeValue)
            End If
            vXmlNode.AppendChild(tTargetNode)
        End If
        tTargetNode.InnerText = vInnerText
        Return tTargetNode
    End Function

    ''' <summary>
    ''' 增加节点
    ''' </summary>
    ''' <param name="vXmlNode">父节点</param>
    ''' <param name="vNodeTagName">子节点名称</param>
    ''' <param name="vInnerText">文本值</param>
    Public Shared Function addXmlNode(ByRef vXmlNode As Xml.XmlNode, ByVal vNodeTagName As String, Optional ByVal vInnerText As String = "") As Xml.XmlNode
        ' Always appends a new element, even when one with the same name already exists, so
        ' repeated calls produce siblings rather than updating one node.
        Dim 配置文件 As Xml.XmlDocument = vXmlNode.OwnerDocument  '获取当前模板配置文件文档集模型
        Dim vNode As Xml.XmlNode = 配置文件.CreateNode(Xml.XmlNodeType.Element, vNodeTagName, "")
        vXmlNode.AppendChild(vNode)
        vNode.InnerText = vInnerText
        Return vNode
    End Function

    ''' <summary>
    ''' 为指定节点添加或更新特定的属性
    ''' </summary>
    ''' <param name="vXmlNode">父节点</param>
    ''' <param name="vName">属性名</param>
    ''' <param name="vValue">属性值</param>
    Public Shared Function setXmlNodeAttribute(ByRef vXmlNode As Xml.XmlNode, ByVal vName As String, ByVal vValue As String) As Xml.XmlAttribute
        ' Looks the attribute up by name, and creates and appends it through the owner document if
        ' it is missing. The value is then set either way, so two calls leave one attribute
        ' holding the last value.
        Dim tAttr As Xml.XmlAttribute = vXmlNode.Attributes(vName)
        If IsNothing(tAttr) Then
            Dim 配置文件 As Xml.XmlDocument = vXmlNode.OwnerDocument  '获取当前模板配置文件文档集模型
            tAttr = 配置文件.CreateAttribute(vName)
            vXmlNode.Attributes.Append(tAttr)
        End If
        tAttr.Value = vValue
        Return tAttr
    End Function
    Public Shared Function getXmlNodeAttribute(ByRef vXmlNode As Xml.XmlNode, ByVal vName As String) As Xml.XmlAttribute
        ' A missing attribute is created and appended with an empty value, so even reading changes
        ' the document, and the returned attribute is never Nothing.
        Dim tAttr As Xml.XmlAttribute = vXmlNode.Attributes(vName)
        If IsNothing(tAttr) Then
            Dim 配置文件 As Xml.XmlDocument = vXmlNode.OwnerDocument  '获取当前模板配置文件文档集模型
            tAttr = 配置文件.CreateAttribute(vName)
            vXmlNode.Attributes.Append(tAttr)
        End If
        Return tAttr
    End Function


    ''' <summary>
    ''' 延时函数
    ''' </summary>
    ''' <param name="mSec">延时时间</param>
    Public Shared Sub Delay(ByVal mSec As Long)
        ' Busy-waits on the winmm millisecond counter and calls Application.DoEvents on each pass,
        ' so the window keeps handling messages and other event handlers can run during the wait.
        ' The test is strictly greater, so mSec = 100 returns after at least 101 counted
        ' milliseconds; zero waits for the counter to advance, and a negative value returns at
        ' once.
        Dim mCurTime As Long
        mCurTime = timeGetTime
        Do While (True)
            If timeGetTime - mCurTime > mSec Then
                Exit Do
            Else
                Application.DoEvents()
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Randomize seeds Rnd from the system timer. It runs only when an instance is constructed, so
    ''' the shared random helpers follow Rnd's default sequence unless some instance has been
    ''' created first.
    ''' </summary>
    Sub New()
        Randomize()
    End Sub
End Class
End Namespace
