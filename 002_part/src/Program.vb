' Entry point that allows a single instance. Main checks for another process running the same
' executable. If none is found it runs From1 as the main form; otherwise it restores and activates
' that process's window and returns, so this copy exits without showing a form.
Imports System.Runtime.InteropServices
NotInheritable Class Program
    ''' <summary>
    ''' Passed to ShowWindow so that a minimized or maximized window of the running copy returns to
    ''' its normal placement before it is activated.
    ''' </summary>
    Private Const SW_RESTORE As Integer = 9
    Private Const WS_SHOWNORMAL As Integer = 1
    Private Const WS_SHOWMAX As Integer = 3 ''以最大化形式显示窗口。

    ''' <summary>
    ''' 应用程序的主入口点。
    ''' </summary>
    <STAThread()> _
    Shared Sub Main()
        ' 开启应用程序的可视化效果  
        ' 以允许使用 Windows XP 视觉效果进行控件的呈现。
        Application.EnableVisualStyles()

        ' Must run before any window is created, which is why it sits ahead of the instance check
        ' and Application.Run.
        Application.SetCompatibleTextRenderingDefault(False)

        Dim instance As Process = Program.RunningInstance

        If instance Is Nothing Then
            ' No other instance was found, run as usual.
            Application.Run(My.Forms.From1)
        Else
            ' No message loop is started on this branch, so this process ends when Main returns.
            Program.HandleRunningInstance(instance)
        End If

    End Sub
    ''' <summary>
    ''' Only shared members are used, so the private constructor keeps the class from being
    ''' instantiated.
    ''' </summary>
    Private Sub New()

    End Sub
    ''' <summary>
    ''' 如果已有同名进程在运行，返回 False；否则返回 True。
    ''' </summary>
    Public Shared Function ChkOverlapStart() As Boolean
        Try

            ' The count includes the current process, so more than one means another copy exists.
            ' An exception also yields False.
            If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then

                Return False


            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    '--------
    '只允许运行一个实例程序
    Public Shared Function RunningInstance() As System.Diagnostics.Process
        Dim LcSysP As System.Diagnostics.Process
        Dim ThisP As System.Diagnostics.Process
        ' Candidates must share the process name, have a different Id, and load the same
        ' executable file. The assembly path has "/" replaced by "\" for that comparison, so a
        ' different program with the same name is not matched.
        ThisP = System.Diagnostics.Process.GetCurrentProcess()
        '返回当前进程
        For Each LcSysP In System.Diagnostics.Process.GetProcessesByName(ThisP.ProcessName)
            '返回与当前进程名称相同的进程
            If (LcSysP.Id <> ThisP.Id) AndAlso System.Reflection.Assembly.GetExecutingAssembly().Location.Replace("/", "\") = LcSysP.MainModule.FileName Then
                '如果进程名称相同而ID不同则表示当前程序已有一个副本正在运行
                Return LcSysP
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 处理已有实例。此实现只是简单地激活已有实例。
    ''' </summary>
    Public Shared Sub HandleRunningInstance(ByVal instance As Process)
        ' SetForegroundWindow alone does not un-minimize a window, so the window is restored
        ' first.
        Program.ShowWindow(instance.MainWindowHandle, Program.SW_RESTORE)
        SetForegroundWindow(instance.MainWindowHandle)
    End Sub
    Private Declare Function ShowWindowAsync Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal cmdShow As Integer) As Boolean

    <DllImport("User32.dll")> _
    Public Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean

    End Function
    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function ShowWindow(ByVal hwnd As IntPtr, ByVal nCmdShow As Int32) As Int32

    End Function

End Class
