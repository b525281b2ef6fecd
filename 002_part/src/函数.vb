' Text slicing helpers that return or remove text before, after or between start and end markers,
' plus a modal input dialog, timing helpers, a WebBrowser script call, a compressed file size
' query, XML get-or-create helpers and an "&"-joined name=value setter. The text functions work on
' 1-based InStr/InStrRev positions cut with Left and Right, and many take extra character counts
' that widen the slice past a marker. The XML helpers build on each other: getXmlNode and
' setXmlNode call setXmlNodeAttribute when they create a node. All InputBox overloads share the
' single default instance My.Forms.Form_InputBox and read its Tag after ShowDialog to tell confirm
' from cancel.
Imports System.Runtime.InteropServices
Imports System.Xml

Module 函数

    ''' <summary>
    ''' The values 0 and 1 match CompareMethod.Binary and CompareMethod.Text, so a member can be
    ''' passed straight into the compare argument of Split, Replace, InStr and InStrRev.
    ''' </summary>
    Enum T区分大小写
        区分大小写 = 0
        不区分大小写 = 1
    End Enum

#Region "返回文本左边Str"
    ''' <summary>
    ''' 返回文本左边Str
    ''' </summary>
    Public Function GetLeftStr(ByVal tStr As String, ByVal tValue As String, Optional ByVal isRev As Boolean = False, Optional ByVal DefaultStr As String = "") As String
        On Error Resume Next
        Dim PosValue As Long
        ' isRev picks the last occurrence instead of the first. For example, GetLeftStr("a.b.c",
        ' ".") gives "a" and with isRev gives "a.b". When there is no match, the result is
        ' DefaultStr.
        PosValue = IIf(isRev, InStrRev(tStr, tValue), InStr(tStr, tValue))
        If PosValue = 0 Then
            Return DefaultStr
        Else
            ' Left with PosValue - 1 drops the match and everything after it, so a match at
            ' position 1 gives "".
            Return Left(tStr, PosValue - 1)
        End If
    End Function
#End Region

#Region "删除指定文本"
    ''' <summary>
    ''' 删除指定文本
    ''' </summary>
    Public Function BatchReplace(ByVal vValue As String, ByVal vZiDian As String, Optional ByVal vReplace As String = "", Optional ByVal Delimiter As String = "", Optional ByVal compare As T区分大小写 = T区分大小写.不区分大小写) As String
        Dim xDelimiter As String
        If Delimiter = "" Then xDelimiter = "," Else xDelimiter = Delimiter
        ' Each non-empty entry in the list is replaced in turn, so earlier replacements are seen
        ' by later entries. For example, BatchReplace("a-b-c", "-,b") first gives "abc" and then
        ' "ac". The default comparison ignores case.
        Dim vArr() As String = Split(vZiDian, xDelimiter, , compare)
        Dim i As Long
        BatchReplace = vValue
        For i = 0 To UBound(vArr)
            If vArr(i) <> "" Then BatchReplace = Replace(BatchReplace, vArr(i), vReplace, , , compare)
        Next
    End Function
#End Region

#Region "返回文本右边Str"
    ''' <summary>
    ''' 返回文本右边Str
    ''' </summary>
    Public Function GetRightStr(ByVal tStr As String, ByVal tValue As String, Optional ByVal isRev As Boolean = False, Optional ByVal DefaultStr As String = "") As String
        On Error Resume Next
        Dim PosValue As Long
        PosValue = IIf(isRev, InStrRev(tStr, tValue), InStr(tStr, tValue))
        If PosValue = 0 Then
            ' When the delimiter is missing, the whole input comes back.
            Return tStr
        Else
            ' The length counts the characters after the match. For GetRightStr("a/b/c.txt", "/",
            ' True), InStrRev gives 4, so 9 - 4 - 1 + 1 = 5 and the result is "c.txt".
            Return Right(tStr, Len(tStr) - PosValue - Len(tValue) + 1)
        End If
    End Function
#End Region

#Region "取得指定URL_或_路徑 文件名"
    ''' <summary>
    ''' 取得指定URL 或 路徑 文件名
    ''' </summary>
    Public Function GetFileStrName(ByVal tStr As String, ByVal isURL As Boolean, Optional ByVal isFullName As Boolean = False, Optional ByVal DefaultStr As String = "")
        Dim Xstr As String
        Dim xName As String, xStr2 As String
        Xstr = IIf(isURL, "/", "\")
        ' This keeps the text after the last "/" for URLs, or after the last "\" otherwise. Unless
        ' isFullName is set, it then cuts at the last dot. "C:\x\file.tar.gz" gives "file.tar"; a
        ' name with no dot is kept whole because GetLeftStr falls back to its input.
        xStr2 = GetRightStr(tStr, Xstr, True)
        xName = IIf(isFullName, xStr2, GetLeftStr(xStr2, ".", True, xStr2))
        Return IIf(xName = "", DefaultStr, xName)
    End Function
#End Region


    ''' <summary>
    ''' This returns a millisecond clock from winmm. Delay uses only differences between two
    ''' readings.
    ''' </summary>
    Private Declare Function timeGetTime Lib "winmm.dll" () As Integer

    ''' <summary>
    ''' This blocks the calling thread and pumps no messages, unlike Delay.
    ''' </summary>
    Public Sub Sleep(ByVal cTimers As Integer)
        System.Threading.Thread.Sleep(cTimers)
    End Sub

    ''' <summary>
    ''' Delay busy-waits until more than mSec milliseconds have passed. It calls
    ''' Application.DoEvents on every pass so the UI keeps handling messages. The clock is read only
    ''' once every 999 passes (count runs from 2 up to 1000), so the wait can run past mSec.
    ''' </summary>
    Public Sub Delay(ByVal mSec As Long)
        Dim Start As Long
        Dim count As Integer = 1, Current As Long
        Start = timeGetTime()
        Do
            count = count + 1
            If count >= 1000 Then
                Current = timeGetTime()
                If Current - Start > mSec Then Exit Do
                count = 1
            End If
            Application.DoEvents()
        Loop
    End Sub

    Public Function InputBox() As String
        Dim xText As String = ""
        My.Forms.Form_InputBox.Text = "请在输入框输入内容："
        My.Forms.Form_InputBox.TextBox1.Text = ""
        My.Forms.Form_InputBox.ShowDialog()
        ' The text is taken only when the dialog's Tag equals True; otherwise the result is the
        ' empty string.
        If My.Forms.Form_InputBox.Tag = True Then
            xText = My.Forms.Form_InputBox.TextBox1.Text
        End If
        My.Forms.Form_InputBox.Close()
        Return xText
    End Function

    Public Function InputBox(ByRef vForm As Form) As String
        Dim xText As String = ""
        My.Forms.Form_InputBox.Text = "请在输入框输入内容："
        My.Forms.Form_InputBox.TextBox1.Text = ""
        ' The owner's TopMost is copied so the modal dialog sits at the same level as its owner.
        My.Forms.Form_InputBox.TopMost = vForm.TopMost
        My.Forms.Form_InputBox.ShowDialog(vForm)
        If My.Forms.Form_InputBox.Tag = True Then
            xText = My.Forms.Form_InputBox.TextBox1.Text
        End If
        My.Forms.Form_InputBox.Close()
        Return xText
    End Function

    Public Function InputBox(ByVal vDefaultText As String, ByVal vTitle As String, ByRef vForm As Form) As String
        ' The result starts as vDefaultText, so a cancelled dialog returns the default instead of
        ' "".
        Dim xText As String = vDefaultText
        My.Forms.Form_InputBox.Text = vTitle
        My.Forms.Form_InputBox.TextBox1.Text = vDefaultText
        My.Forms.Form_InputBox.TopMost = vForm.TopMost
        My.Forms.Form_InputBox.ShowDialog(vForm)
        ' Mono leaves the owner disabled when the dialog hides itself, so it is enabled again.
        vForm.Enabled = True
        If My.Forms.Form_InputBox.Tag = True Then
            ' Lines joined with vbNewLine: a line typed under Mono ends in LF alone, and callers
            ' split on vbNewLine.
            xText = Join(My.Forms.Form_InputBox.TextBox1.Lines, vbNewLine)
        End If
        My.Forms.Form_InputBox.Close()
        Return xText
    End Function

    ''' <summary>
    ''' The result is True on success or the caught exception on failure, so callers must check its
    ''' type. The call goes late-bound through DomDocument.parentWindow.execScript.
    ''' </summary>
    Public Function WebExeScript(ByRef vWebControl As WebBrowser, ByVal vValueScript As String, Optional ByVal sLanguage As String = "JavaScript") As Object
        Try
            vWebControl.Document.DomDocument.parentWindow.execScript(vValueScript, sLanguage)
            WebExeScript = True
        Catch ex As Exception
            WebExeScript = ex
        End Try
    End Function

    ''' <summary>
    ''' The "A" (ANSI) entry point is used. The low 32 bits come back as the result and the high 32
    ''' bits through lpFileSizeHigh.
    ''' </summary>
    Private Declare Function GetCompressedFileSize Lib "kernel32" Alias "GetCompressedFileSizeA" (ByVal lpFileName As String, ByRef lpFileSizeHigh As Integer) As Integer

    Private Declare Function lcreat Lib "kernel32" Alias "_lcreat" (ByVal lpPathName As String, ByVal iAttribute As Integer) As Integer

    Public Function 取指定文件大小(ByVal 指定的文件 As String) As Long
        Dim 高位 As Integer
        Dim 低位 As Integer = GetCompressedFileSize(指定的文件, 高位)
        ' A low part of -1 is taken as failure, and the size is reported as 0.
        If 低位 = -1 Then
            Return 0
        Else
            ' Masking with &HFFFFFFFFL stops a negative low Integer from sign-extending. For
            ' example, high 1 and low 16 give 4294967312, and a low of -2147483648 adds
            ' 2147483648.
            Return (CLng(高位) << 32) Or (低位 And &HFFFFFFFFL)
        End If
    End Function


#Region "获取之间文本"

    '功能：模仿置入点开始搜寻文字， 符合条件的字符将被提取

    Public Function 取之间字符(ByVal 被搜寻的文本 As String, ByVal 字符开始端 As String, ByVal 字符结束端 As String, ByVal 字符开始端增加数 As Integer, ByVal 字符结束端增加数 As Integer, ByVal 从尾部往头部搜 As Boolean, ByVal 区分大小写 As T区分大小写) As String

        ' The forward pass cuts the text so it starts at the start marker, less 字符开始端增加数 extra
        ' characters before it. It appends everything up to the end marker plus 字符结束端增加数
        ' characters, then goes on after the end marker. For "x[a]y[b]" with "[" and "]" and
        ' counts of 0, the result is "[a][b]", markers included. The reverse pass walks from the
        ' end and prepends each piece, so the output keeps text order.
        On Error Resume Next

        Dim 寻找起点 As Long, 寻找终点 As Long
        Dim I As Long, 临时变量 As String

        Dim 含有字符 As Long

        临时变量 = ""

        If 从尾部往头部搜 = False Then

            寻找起点 = InStr(1, 被搜寻的文本, 字符开始端, 区分大小写)

            ' With no start marker, the result is "" and not the input.
            If 寻找起点 = 0 Then 取之间字符 = "" : Exit Function

            Do Until 寻找起点 = 0

                寻找起点 = InStr(1, 被搜寻的文本, 字符开始端, 区分大小写)

                If 寻找起点 = 0 Then Exit Do

                被搜寻的文本 = Right(被搜寻的文本, Len(被搜寻的文本) - 寻找起点 + 1 + 字符开始端增加数)

                寻找终点 = InStr(1, 被搜寻的文本, 字符结束端, 区分大小写)

                ' A start marker with no end after it stops the loop. Pieces already collected are
                ' kept.
                If 寻找终点 = 0 Then Exit Do

                临时变量 = 临时变量 + Left(被搜寻的文本, 寻找终点 + Len(字符结束端) + 字符结束端增加数 - 1)

                被搜寻的文本 = Right(被搜寻的文本, Len(被搜寻的文本) - 寻找终点 - Len(字符结束端) + 1)

                含有字符 = 含有字符 + 1

            Loop

            取之间字符 = 临时变量

        Else

            寻找终点 = InStrRev(被搜寻的文本, 字符结束端, , 区分大小写)

            ' With no end marker, the reverse search also returns "".
            If 寻找终点 = 0 Then 取之间字符 = "" : Exit Function

            Do Until 寻找终点 = 0

                寻找终点 = InStrRev(被搜寻的文本, 字符结束端, , 区分大小写)

                If 寻找终点 = 0 Then Exit Do

                被搜寻的文本 = Left(被搜寻的文本, 寻找终点 + Len(字符结束端) - 1 + 字符结束端增加数)

                寻找起点 = InStrRev(被搜寻的文本, 字符开始端, , 区分大小写)

                If 寻找起点 = 0 Then Exit Do

                临时变量 = Right(被搜寻的文本, Len(被搜寻的文本) - 寻找起点 + 1 + 字符开始端增加数) + 临时变量

                被搜寻的文本 = Left(被搜寻的文本, 寻找起点 - 1 - 字符开始端增加数)

                含有字符 = 含有字符 + 1

            Loop

            取之间字符 = 临时变量

        End If

    End Function

    ''' <summary>
    ''' This returns the widest span, from the first start marker to the last end marker after it,
    ''' markers included. For "a&lt;b&gt;c&lt;d&gt;e" with "&lt;" and "&gt;", the result is
    ''' "&lt;b&gt;c&lt;d&gt;". If either marker is missing, the input comes back unchanged.
    ''' </summary>
    Public Function 取两端关键字符之间的文本(ByVal 被搜寻的文本 As String, ByVal 字符开始端 As String, ByVal 字符结束端 As String, ByVal 字符开始端增加数 As Integer, ByVal 字符结束端增加数 As Integer, ByVal 区分大小写 As T区分大小写) As String
        Dim 位置 As Long = InStr(1, 被搜寻的文本, 字符开始端, 区分大小写)
        Dim 右边文本 As String
        If 位置 = 0 Then
            Return 被搜寻的文本
        Else
            右边文本 = Right(被搜寻的文本, Len(被搜寻的文本) - 位置 + 1 + 字符开始端增加数)
            位置 = InStrRev(右边文本, 字符结束端, , 区分大小写)
            If 位置 = 0 Then
                Return 被搜寻的文本
            Else
                Return Left(右边文本, 位置 + Len(字符结束端) - 1 + 字符结束端增加数)
            End If
        End If
    End Function

    ''' <summary>
    ''' This counts start…end pairs that do not overlap, scanning from left to right. Each end
    ''' search begins after its start marker, and a start with no later end is not counted.
    ''' "[a][b][" gives 2.
    ''' </summary>
    Public Function 判断有多少之间的文本(ByVal 被搜寻的文本 As String, ByVal 字符开始端 As String, ByVal 字符结束端 As String, ByVal 区分大小写 As T区分大小写) As Long
        Dim 数量 As Long
        Dim 位置 As Long = 1
        Do
            位置 = InStr(位置, 被搜寻的文本, 字符开始端, 区分大小写)
            If 位置 = 0 Then Exit Do
            位置 = InStr(位置 + Len(字符开始端), 被搜寻的文本, 字符结束端, 区分大小写)
            If 位置 = 0 Then Exit Do
            位置 = 位置 + Len(字符结束端)
            数量 = 数量 + 1
        Loop
        Return 数量
    End Function

    Public Function 取跳间文本(ByVal 被搜寻的文本 As String, ByVal 字符开始端 As String, ByVal 字符结束端 As String, ByVal 字符开始端增加数 As Integer, ByVal 字符结束端增加数 As Integer, ByVal 从几开始跳 As Integer, ByVal 区分大小写 As T区分大小写) As String
        Dim I As Long
        Dim 位置 As Long = InStr(1, 被搜寻的文本, 字符开始端, 区分大小写)
        Dim 临时变量 As String
        ' With no start marker anywhere, the result is "" right away.
        If 位置 = 0 Then Return ""
        位置 = 1
        ' 从几开始跳 is 1-based. Values of 0 or less return "". The loop skips the first N-1 pairs the
        ' same way 判断有多少之间的文本 counts them. For "[a][b][c]" with N = 2, the result is "[b]".
        If 从几开始跳 > 0 Then
            If 从几开始跳 > 1 Then
                For I = 1 To 从几开始跳 - 1
                    位置 = InStr(位置, 被搜寻的文本, 字符开始端, 区分大小写)
                    If 位置 = 0 Then Return ""
                    位置 = 位置 + Len(字符开始端)
                    位置 = InStr(位置, 被搜寻的文本, 字符结束端, 区分大小写)
                    If 位置 = 0 Then Return ""
                    位置 = 位置 + Len(字符结束端)
                Next
            End If
            位置 = InStr(位置, 被搜寻的文本, 字符开始端, 区分大小写)
            If 位置 = 0 Then Return ""
            临时变量 = Right(被搜寻的文本, Len(被搜寻的文本) - 位置 + 1 + 字符开始端增加数)
            ' When the slice begins with extra characters before the start marker, the end search
            ' skips them, so an end marker among them is not matched.
            If 字符开始端增加数 > 0 Then
                位置 = InStr(1 + 字符开始端增加数, 临时变量, 字符结束端, 区分大小写)
            Else
                位置 = InStr(1, 临时变量, 字符结束端, 区分大小写)
            End If
            临时变量 = Left(临时变量, 位置 + Len(字符结束端) - 1 + 字符结束端增加数)
            Return 临时变量
        Else
            Return ""
        End If
    End Function

#End Region


#Region "删除两端指定文本"

    ''' <summary>
    ''' This removes marked segments in one of three modes: every pair, only the first pair, or only
    ''' the last pair. 字符开始端增加数 and 字符结束端增加数 widen each removal before the start marker and after
    ''' the end marker. When both markers are empty, the input is returned unchanged.
    ''' </summary>
    Public Function 删除指定之间的文本(ByVal 被搜寻的文本 As String, ByVal 字符开始端 As String, ByVal 字符结束端 As String, ByVal 字符开始端增加数 As Integer, ByVal 字符结束端增加数 As Integer, ByVal 只删除两端的文本 As Boolean, ByVal 删除最后间的文本 As Boolean, ByVal 区分大小写 As T区分大小写) As String
        Dim 寻找起点 As Long, 寻找终点 As Long
        Dim 含有字符 As Long
        Dim 剩余文本 As String
        Dim 临时变量 As String = ""
        剩余文本 = 被搜寻的文本
        寻找终点 = 1
        If 字符结束端 = "" And 字符开始端 = "" Then
            Return 被搜寻的文本
        ElseIf 只删除两端的文本 = False Then
            ' This mode removes every pair. For "a[x]b[y]c" with "[" and "]", the result is "abc".
            Do
                寻找起点 = InStr(1, 剩余文本, 字符开始端, 区分大小写)
                If 寻找起点 = 0 Then
                    临时变量 = 临时变量 + 剩余文本
                    Exit Do
                End If
                ' The widened cut is used only when it leaves at least one character before the
                ' marker. Otherwise the text before the marker is kept whole.
                If 寻找起点 - 1 - 字符开始端增加数 > 0 And 寻找起点 - 1 - 字符开始端增加数 <= Len(剩余文本) Then
                    临时变量 = 临时变量 + Left(剩余文本, 寻找起点 - 1 - 字符开始端增加数)
                Else
                    临时变量 = 临时变量 + Left(剩余文本, 寻找起点 - 1)
                End If
                剩余文本 = Right(剩余文本, Len(剩余文本) - 寻找起点 + 1 - Len(字符开始端))
                寻找终点 = InStr(1, 剩余文本, 字符结束端, 区分大小写)
                If 寻找终点 = 0 Then
                    临时变量 = 临时变量 + 剩余文本
                    Exit Do
                End If
                ' The same check applies after the end marker. If the widened cut does not fit,
                ' only the marker is removed.
                If Len(剩余文本) - 寻找终点 - 1 + Len(字符结束端) - 字符结束端增加数 > 0 And 寻找终点 - 1 + Len(字符结束端) - 字符结束端增加数 <= Len(剩余文本) Then
                    剩余文本 = Right(剩余文本, Len(剩余文本) - 寻找终点 + 1 - Len(字符结束端) - 字符结束端增加数)
                Else
                    剩余文本 = Right(剩余文本, Len(剩余文本) - 寻找终点 + 1 - Len(字符结束端))
                End If
                含有字符 = 含有字符 + 1
            Loop
            Return 临时变量
        ElseIf 删除最后间的文本 = False Then
            寻找起点 = InStr(1, 剩余文本, 字符开始端, 区分大小写)
            ' This mode removes only the first start marker and the first end marker after it. A
            ' start with no end returns the original input.
            If 寻找起点 = 0 Then
                Return 剩余文本
            Else
                临时变量 = 临时变量 + Left(剩余文本, Math.Max(寻找起点 - 字符开始端增加数 - 1, 0))
                剩余文本 = Right(剩余文本, Len(剩余文本) - 寻找起点 + 1 + 字符开始端增加数)
                寻找起点 = InStr(1, 剩余文本, 字符结束端, 区分大小写)
                If 寻找起点 = 0 Then
                    Return 被搜寻的文本
                Else
                    剩余文本 = Right(剩余文本, Len(剩余文本) - 寻找起点 - 字符结束端增加数 + 1 - Len(字符结束端))
                    Return 临时变量 + 剩余文本
                End If
            End If
        Else
            寻找起点 = InStrRev(剩余文本, 字符结束端, , 区分大小写)
            ' This mode takes the last end marker and the nearest start marker before it as the
            ' bounds. Math.Max keeps the left cut at zero or more characters.
            If 寻找起点 = 0 Then
                Return 剩余文本
            Else
                临时变量 = Right(剩余文本, Len(剩余文本) - 寻找起点 + 1 - 字符结束端增加数 - Len(字符结束端))
                剩余文本 = Left(剩余文本, 寻找起点 - 1)
                寻找起点 = InStrRev(剩余文本, 字符开始端, , 区分大小写)
                If 寻找起点 = 0 Then
                    Return 被搜寻的文本
                Else
                    Return Left(剩余文本, Math.Max(寻找起点 - 1 - 字符开始端增加数, 0)) + 临时变量
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' This removes everything from the first start marker to the last end marker in the whole
    ''' input. For "a&lt;b&gt;c&lt;d&gt;e", the result is "ae". A missing marker returns the input
    ''' unchanged.
    ''' </summary>
    Public Function 删除两端关键字之间的文本(ByVal 被搜寻的文本 As String, ByVal 字符开始端 As String, ByVal 字符结束端 As String, ByVal 字符开始端增加数 As Integer, ByVal 字符结束端增加数 As Integer, ByVal 区分大小写 As T区分大小写) As String
        Dim 位置 As Long = InStr(1, 被搜寻的文本, 字符开始端, 区分大小写)
        Dim 左边文本 As String
        If 位置 = 0 Then
            Return 被搜寻的文本
        Else
            左边文本 = Left(被搜寻的文本, Math.Max(位置 - 1 - 字符开始端增加数, 0))
            位置 = InStrRev(被搜寻的文本, 字符结束端, , 区分大小写)
            If 位置 = 0 Then
                Return 被搜寻的文本
            Else
                Return 左边文本 + Right(被搜寻的文本, Len(被搜寻的文本) - 位置 + 1 - Len(字符结束端) - 字符结束端增加数)
            End If
        End If
    End Function

    ''' <summary>
    ''' This removes the Nth pair (1-based) using the same skipping as 取跳间文本. For "[a][c]"-style
    ''' input "[a][b][c]" with N = 2, the result is "[a][c]". Any step that finds no marker returns
    ''' the input unchanged.
    ''' </summary>
    Public Function 删除跳间文本(ByVal 被搜寻的文本 As String, ByVal 字符开始端 As String, ByVal 字符结束端 As String, ByVal 字符开始端增加数 As Integer, ByVal 字符结束端增加数 As Integer, ByVal 跳间 As Integer, ByVal 区分大小写 As T区分大小写) As Object
        Dim I As Integer
        Dim 位置 As Long = InStr(1, 被搜寻的文本, 字符开始端, 区分大小写)
        Dim 文本 As String, 左边文本 As String
        If 位置 = 0 Then Return 被搜寻的文本
        If 跳间 > 0 Then
            文本 = 被搜寻的文本
            位置 = 1
            If 跳间 > 1 Then
                For I = 1 To 跳间 - 1
                    位置 = InStr(位置, 文本, 字符开始端, 区分大小写)
                    If 位置 = 0 Then Return 被搜寻的文本
                    位置 = 位置 + Len(字符开始端)
                    位置 = InStr(位置, 文本, 字符结束端, 区分大小写)
                    If 位置 = 0 Then Return 被搜寻的文本
                    位置 = 位置 + Len(字符结束端)
                Next
            End If
            位置 = InStr(位置, 文本, 字符开始端, 区分大小写)
            If 位置 <> 0 Then
                ' The start widening is applied only when more than 字符开始端增加数 characters come
                ' before the marker.
                If 位置 - 1 > 字符开始端增加数 Then
                    左边文本 = Left(文本, 位置 - 1 - 字符开始端增加数)
                    位置 = InStr(位置 + Len(字符开始端), 文本, 字符结束端, 区分大小写)
                Else
                    左边文本 = Left(文本, 位置 - 1)
                    位置 = InStr(位置 + Len(字符开始端), 文本, 字符结束端, 区分大小写)
                End If
                If 位置 <> 0 Then
                    ' When the end widening would need a negative length, only the end marker
                    ' itself is removed.
                    If Len(文本) + 1 - Len(字符结束端) - 字符结束端增加数 - 位置 >= 0 Then
                        Return 左边文本 + Right(文本, Len(文本) + 1 - Len(字符结束端) - 字符结束端增加数 - 位置)
                    Else
                        Return 左边文本 + Right(文本, Len(文本) + 1 - Len(字符结束端) - 位置)
                    End If
                End If
            End If
        End If
        Return 被搜寻的文本
    End Function

#End Region

    Public Function getXmlNodeInnerText(ByRef vXmlNode As XmlNode, ByVal vNodeTagName As String) As String
        ' The tag name goes into the XPath as is, so it must be a valid child step. A missing
        ' child gives "", and a found child gives its trimmed text.
        Dim NewXmlNode As XmlNode = vXmlNode.SelectSingleNode("./" + vNodeTagName)
        If IsNothing(NewXmlNode) Then Return ""
        Return NewXmlNode.InnerText.Trim()
    End Function
    ''' <summary>
    ''' This gets the first matching child or creates one. With an attribute name, a child matches
    ''' only when that attribute equals vAttributeValue. A new element has no namespace, gets the
    ''' attribute and is appended last. An existing node is returned as it is.
    ''' </summary>
    Public Function getXmlNode(ByRef vXmlNode As XmlNode, ByVal vNodeTagName As String, Optional ByVal vAttributeName As String = "", Optional ByVal vAttributeValue As String = "") As XmlNode
        Dim NewXmlNode As XmlNode = Nothing
        If vAttributeName.Trim() = "" Then
            NewXmlNode = vXmlNode.SelectSingleNode("./" + vNodeTagName)
        Else
            NewXmlNode = vXmlNode.SelectSingleNode("./" + vNodeTagName + "[attribute::" + vAttributeName + "=""" + vAttributeValue + """]")
        End If
        If IsNothing(NewXmlNode) Then
            Dim OwnerDocument As XmlDocument = vXmlNode.OwnerDocument
            NewXmlNode = OwnerDocument.CreateNode(XmlNodeType.Element, vNodeTagName, "")
            NewXmlNode.InnerText = ""
            If vAttributeName.Trim() <> "" Then setXmlNodeAttribute(NewXmlNode, vAttributeName, vAttributeValue)
            vXmlNode.AppendChild(NewXmlNode)
        End If
        Return NewXmlNode
    End Function

    ''' <summary>
    ''' The lookup and creation work as in getXmlNode, but InnerText is always overwritten, which
    ''' replaces any child nodes of a found element.
    ''' </summary>
    Public Function setXmlNode(ByRef vXmlNode As XmlNode, ByVal vNodeTagName As String, ByVal vInnerText As String, Optional ByVal vAttributeName As String = "", Optional ByVal vAttributeValue As String = "") As XmlNode
        Dim NewXmlNode As XmlNode = Nothing
        If vAttributeName.Trim() = "" Then
            NewXmlNode = vXmlNode.SelectSingleNode("./" + vNodeTagName)
        Else
            NewXmlNode = vXmlNode.SelectSingleNode("./" + vNodeTagName + "[attribute::" + vAttributeName + "=""" + vAttributeValue + """]")
        End If
        If IsNothing(NewXmlNode) Then
            Dim OwnerDocument As XmlDocument = vXmlNode.OwnerDocument
            NewXmlNode = OwnerDocument.CreateNode(XmlNodeType.Element, vNodeTagName, "")
            If vAttributeName.Trim() <> "" Then setXmlNodeAttribute(NewXmlNode, vAttributeName, vAttributeValue)
            vXmlNode.AppendChild(NewXmlNode)
        End If
        NewXmlNode.InnerText = vInnerText
        Return NewXmlNode
    End Function

    ''' <summary>
    ''' This always appends a new element, even when a child with the same name already exists.
    ''' </summary>
    Public Function addXmlNode(ByRef vXmlNode As XmlNode, ByVal vNodeTagName As String, Optional ByVal vInnerText As String = "") As XmlNode
        Dim OwnerDocument As XmlDocument = vXmlNode.OwnerDocument
        Dim NewXmlNode As XmlNode = OwnerDocument.CreateNode(XmlNodeType.Element, vNodeTagName, "")
        vXmlNode.AppendChild(NewXmlNode)
        NewXmlNode.InnerText = vInnerText
        Return NewXmlNode
    End Function


    Public Function setXmlNodeAttribute(ByRef vXmlNode As XmlNode, ByVal vName As String, ByVal vValue As String) As XmlAttribute
        Dim XmlNodeAttribute As XmlAttribute = vXmlNode.Attributes(vName)
        If IsNothing(XmlNodeAttribute) Then
            Dim XmlDocument As XmlDocument = vXmlNode.OwnerDocument
            XmlNodeAttribute = XmlDocument.CreateAttribute(vName)
            vXmlNode.Attributes.Append(XmlNodeAttribute)
        End If
        XmlNodeAttribute.Value = vValue
        Return XmlNodeAttribute
    End Function

    ''' <summary>
    ''' A missing attribute is created and appended with an empty value, so reading through this
    ''' helper changes the document.
    ''' </summary>
    Public Function getXmlNodeAttribute(ByRef vXmlNode As XmlNode, ByVal vName As String) As XmlAttribute
        Dim XmlNodeAttribute As XmlAttribute = vXmlNode.Attributes(vName)
        If IsNothing(XmlNodeAttribute) Then
            Dim XmlDocument As XmlDocument = vXmlNode.OwnerDocument
            XmlNodeAttribute = XmlDocument.CreateAttribute(vName)
            vXmlNode.Attributes.Append(XmlNodeAttribute)
        End If
        Return XmlNodeAttribute
    End Function

    Public Function SetVar(ByVal Expression, ByVal Name, ByVal cValue)
        If Name = "" Then
            SetVar = Expression
        Else
            Dim i
            ' Name= is found only at the start of a pair, not at the end of a longer name. For
            ' example, SetVar("a=1&b=2","a","9") gives "a=9&b=2". cValue is inserted as given, with
            ' no encoding.
            i = InStr("&" & Expression, "&" & Name & "=")
            ' When the name is not present, the pair is appended, with "&" only when Expression is
            ' not empty.
            If i = 0 Then
                If Expression = "" Then
                    SetVar = Name & "=" & cValue
                Else
                    SetVar = Expression & "&" & Name & "=" & cValue
                End If
            Else
                Dim sLeft, sRight
                ' The "&" prefix shifts positions by one, so i - 1 characters of Expression come
                ' before the pair. For "a=1&b=2" and name b, i = 5, sLeft = "a=1&" and sRight =
                ' "b=2".
                sLeft = Left(Expression, i - 1)
                sRight = Right(Expression, Len(Expression) - i + 1)
                ' Only the old value up to the next "&" is replaced. That "&" and everything after
                ' it are kept.
                i = InStr(sRight, "&")
                If i = 0 Then
                    SetVar = sLeft & Name & "=" & CStr(cValue)
                Else
                    sRight = Right(sRight, Len(sRight) + 1 - i)
                    SetVar = sLeft & Name & "=" & CStr(cValue) & sRight
                End If
            End If
        End If
    End Function

End Module
