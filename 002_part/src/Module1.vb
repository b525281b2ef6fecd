Module Module1
    Public appPath As String

    Function getRndNumber(ByVal vNumber As Long) As Long
        '返回 0 到 vNumber 之间的随机整数
        getRndNumber = 0
        ' Rnd is in [0, 1), so the result runs from 0 to vNumber inclusive; 15 gives 0..15.
        getRndNumber = CLng(Int(Rnd() * (vNumber + 1)))
    End Function

    Function getRndNumber(ByVal vNumber As Integer) As Integer
        '返回 0 到 vNumber 之间的随机整数
        getRndNumber = 0
        getRndNumber = CInt(Int(Rnd() * (vNumber + 1)))
    End Function
End Module
