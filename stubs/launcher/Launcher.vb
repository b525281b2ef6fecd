''' <summary>
''' Stand-in for the launcher program that starts the title generator. It does the launcher's part
''' only: at start it builds the token that From1_Load checks, the MD5 (hex) of year + month + day +
''' minute as a decimal number, and starts part.exe under Mono with the token as its command line.
''' </summary>
Module Launcher
    Function Main() As Integer
        Dim vPart As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "part.exe")
        Dim vHash() As Byte = Security.Cryptography.MD5.Create().ComputeHash(Text.Encoding.UTF8.GetBytes((Now.Year + Now.Month + Now.Day + Now.Minute).ToString()))
        Dim vToken As String = BitConverter.ToString(vHash).Replace("-", "")
        Dim vProcess As Process = Process.Start("mono", """" & vPart & """ " & vToken)
        vProcess.WaitForExit()
        Return vProcess.ExitCode
    End Function
End Module
