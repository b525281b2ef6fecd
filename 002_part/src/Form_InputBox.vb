' Input dialog that records its outcome in its own Tag (True for Enter, False for Cancel) and
' hides rather than closes. Every exit path, including a real close, hands focus back to From1's
' window through SetForegroundWindow.
Imports System.Runtime.InteropServices

Public Class Form_InputBox
    <DllImport("User32.dll")> _
    Public Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean

    End Function

    Private Sub But_Enter_Click(sender As Object, e As EventArgs) Handles But_Enter.Click
        ' Tag holds the choice, and hiding keeps the instance and its controls alive to be read or
        ' shown again.
        Tag = True
        Me.Hide()
        SetForegroundWindow(From1.Handle)
    End Sub

    Private Sub But_Cancel_Click(sender As Object, e As EventArgs) Handles But_Cancel.Click
        Tag = False
        Me.Hide()
        SetForegroundWindow(From1.Handle)
    End Sub

    Private Sub Form_InputBox_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        SetForegroundWindow(From1.Handle)
    End Sub

    Private Sub Form_InputBox_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close is turned into a Cancel click unless the Cancel button's own Tag is True. The
        ' dialog then ends hidden, with Tag False.
        If Me.But_Cancel.Tag <> True Then
            '必须用 Hide 隐藏，Close 会导致NullReferenceException
            e.Cancel = True
            Me.But_Cancel.PerformClick()
        End If
    End Sub

    Private Sub Form_InputBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
End Class
