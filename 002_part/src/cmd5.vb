''' <summary>
''' MD5 摘要：返回文本（UTF-8）的 MD5 十六进制字符串
''' </summary>
Class cmd5
    Function MD5(ByVal vText As String) As String
        ' Hashes the UTF-8 bytes, and stripping hyphens leaves 32 uppercase hex characters.
        Dim vHash() As Byte = System.Security.Cryptography.MD5.Create().ComputeHash(System.Text.Encoding.UTF8.GetBytes(vText))
        Return BitConverter.ToString(vHash).Replace("-", "")
    End Function
End Class
