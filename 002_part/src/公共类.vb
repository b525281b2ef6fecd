' Helper class for random values, string-array utilities, "name=value&..." string editing and
' regex lookup. Its constructor calls Randomize, and getRndString and both UpSetArray overloads
' all draw from getRndNumber, which uses VB's Rnd. The array helpers either return new arrays or
' rearrange the caller's array in place.
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions

Class 公共类
    Function getRndNumber(ByVal vNumber As Long) As Long
        '返回 0 到 vNumber 之间的随机整数
        getRndNumber = 0
        ' Rnd lies in [0,1), so scaling by vNumber+1 and flooring gives 0..vNumber inclusive; with
        ' vNumber 15, Rnd 0.99 gives 15.84, which floors to 15.
        getRndNumber = CLng(Int(Rnd() * (vNumber + 1)))
    End Function

    Function getRndNumber(ByVal vNumber As Integer) As Integer
        '返回 0 到 vNumber 之间的随机整数
        getRndNumber = 0
        ' Same scaling as the Long overload; with vNumber 0 the result is always 0.
        getRndNumber = CInt(Int(Rnd() * (vNumber + 1)))
    End Function
    '===
    '生成随机字符串

    '参数：
    'v数量: 一个整型值，用于指定生成随机字符的数量

    '返回值：
    '返回指定数量的随机十六进制字符组成的字符串
    Function getRndString(ByVal v数量 As Integer) As String
        getRndString = ""
        For i As Integer = 1 To v数量
            ' getRndNumber(15) gives 0..15, so each step appends exactly one hex digit 0-F. A
            ' count of zero or less returns "".
            getRndString += Hex(getRndNumber(15))
        Next
    End Function
    '===
    '删除数组中Nothing项或空字符串项

    '参数：
    'vValues: 一个一维数组

    '返回值：
    '返回一个已清除Nothing项或空字符串项的数组
    Function ClearNothingOfArray(ByRef vValues() As String) As String()
        Dim i As Integer = 0, i2 As Integer = 0
        Dim tmpArray() As String = {}
        For i = 0 To vValues.Length - 1
            ' Order is kept. The result grows one slot at a time, and an all-empty or empty input
            ' returns an empty array.
            If IsNothing(vValues(i)) = False AndAlso vValues(i) <> "" Then
                ReDim Preserve tmpArray(i2)
                tmpArray(i2) = vValues(i)
                i2 = i2 + 1
            End If
        Next
        Return tmpArray
    End Function

    '===
    '打乱数组中的原有顺序

    '参数：
    'vValues: 必须为一个一维数组

    '返回值：无
    Sub UpSetArray(ByRef vValues() As String)
        Dim i As Integer = 0
        Dim Rndnum As Integer = 0
        Dim tmpStr As String = ""
        ' Position i swaps with a random index from i to the end; for length 4 and i=1,
        ' getRndNumber(2) picks 1, 2 or 3.
        For i = 0 To vValues.Length - 1
            ' Each position swaps with itself or a later one, so every order is equally likely.
            Rndnum = i + getRndNumber(vValues.Length - 1 - i)
            tmpStr = vValues(i)
            vValues(i) = vValues(Rndnum)
            vValues(Rndnum) = tmpStr
        Next
    End Sub

    ''' <summary>
    ''' Both arrays receive the same swaps, so paired entries stay aligned; vValues1 must be at
    ''' least as long as vValues.
    ''' </summary>
    Sub UpSetArray(ByRef vValues() As String, ByRef vValues1() As Long)
        Dim i As Integer = 0
        Dim Rndnum As Integer = 0
        Dim tmpStr As String = ""
        Dim tmpStrLong As Long = 0
        For i = 0 To vValues.Length - 1
            Rndnum = i + getRndNumber(vValues.Length - 1 - i)
            tmpStr = vValues(i)
            tmpStrLong = vValues1(i)
            vValues(i) = vValues(Rndnum)
            vValues1(i) = vValues1(Rndnum)
            vValues1(Rndnum) = tmpStrLong
            vValues(Rndnum) = tmpStr
        Next
    End Sub

    '===
    '去重(将源数组中重复的项替换成空字符串，源数组的长度不变)

    '参数：
    'vValues: 必须为一个一维数组

    '返回值：去除重复项和空字符串项后的数组
    Function ArrayDelDuplicate(ByVal vValues() As String) As String()
        ' Upper bound -1 makes a zero-length array.
        Dim vOutResult(-1) As String
        Dim i As Integer = 0, i2 As Integer = 0, i3 As Integer = 0
        For i = 0 To vValues.Length - 1
            For i2 = i + 1 To vValues.Length - 1
                If vValues(i) = vValues(i2) Then
                    ' Later copies are blanked in the caller's array itself, since array elements
                    ' are shared even when passed ByVal. Nothing also counts as "" here, so
                    ' {"a","b","a",""} returns {"a","b"}.
                    vValues(i2) = ""
                End If
            Next
        Next
        For i = 0 To vValues.Length - 1
            If vValues(i) <> "" Then
                ReDim Preserve vOutResult(i3)
                vOutResult(i3) = vValues(i)
                i3 = i3 + 1
            End If
        Next
        ' With no non-empty items this is an empty array.
        Return vOutResult
    End Function

    '=================
    '修改或添加属性值
    Function SetVar(ByVal Expression, ByVal Name, ByVal cValue)
        'expression    必选的。Variant，字符串表达式，包含要改变的变量和值。
        'name    必选的。String，欲改变或添加的变量名称。
        'cValue    必选的。Variant，要赋于variable的值。
        Dim J, KValue, RValue
        '查询所给变数的位置
        If Name = "" Then
            ' An empty name leaves the expression unchanged.
            SetVar = Expression
            Exit Function
        End If
        ' Prefixing "&" lets the first pair match and stops "b" matching inside "ab=". For
        ' "a=1&b=2" and name b, J is 5, which is one past the text before the pair.
        J = InStr(1, "&" & Expression, "&" & Name & "=")
        If J = 0 Then
            '所给变数不存在
            '如果是空的 (亦即没有任何变数)，那么直接加入所给变数及数值:
            If Expression = "" Then
                ' The first pair gets no leading "&".
                SetVar = Name & "=" & cValue
            Else
                SetVar = Expression & "&" & Name & "=" & cValue
            End If
        Else
            '所给变数存在!
            '依所给变数的位置，找出其左侧及右侧
            KValue = Left(Expression, J - 1)
            ' RValue starts at the matched name; for "a=1&b=2" it is "b=2", and KValue is "a=1&".
            RValue = Right(Expression, Len(Expression) - J + 1)
            '在变数右侧找出值
            J = InStr(1, RValue, "&")
            If J = 0 Then
                '这是最后的变数，所以已完成:
                SetVar = KValue & Name & "=" & CStr(cValue)
            Else
                ' Keeps the "&" and everything after it, so "b=2&c=3" with b set to X becomes
                ' "b=X&c=3".
                RValue = Right(RValue, Len(RValue) + 1 - J)
                SetVar = KValue & Name & "=" & CStr(cValue) & RValue
            End If
        End If
    End Function
    '=================
    '取正则表达式的匹配项
    Function getStringOfRegex(ByVal vSourceString As String, vRegexPattern As String) As String
        Try
            Dim vResult() As String
            ' Collects every match, though only the first is returned.
            Dim ValueOfRegexSplit = Function(v原始文档 As String, vRegexPatternStr As String) As String()
                                        Dim vMatches As MatchCollection
                                        Dim vRegex As New Regex(vRegexPatternStr)
                                        Dim vValues() As String = {}
                                        vMatches = vRegex.Matches(v原始文档)
                                        For i As Integer = 0 To vMatches.Count - 1
                                            ReDim Preserve vValues(i)
                                            vValues(i) = vMatches(i).Value
                                        Next
                                        Return vValues
                                    End Function
            vResult = ValueOfRegexSplit(vSourceString, vRegexPattern)
            ' No match gives "", while an error such as an invalid pattern gives Nothing, so
            ' callers can tell them apart.
            If vResult.Length = 0 Then Return ""
            Return vResult(0)
        Catch
            Return Nothing
        End Try

    End Function

    Public Sub New()
        ' Reseeds Rnd from the system timer; the seed is global, so each new instance also affects
        ' Module1's random functions.
        Randomize()
    End Sub
End Class
