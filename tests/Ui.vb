Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports 标题生成器

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the title generator as Program.Main joins it, without its start check.
''' </summary>
Module Ui
    ''' <summary>
    ''' Runs a test body on a new STA thread, as WinForms wants; My.Forms gives each thread its own
    ''' default instances, so every test starts with a new From1.
    ''' </summary>
    Sub RunSta(vBody As Action)
        Dim vError As ExceptionDispatchInfo = Nothing
        Dim vThread As New Thread(Sub()
                                      Try
                                          vBody()
                                      Catch ex As Exception
                                          vError = ExceptionDispatchInfo.Capture(ex)
                                      End Try
                                      For Each vForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                          vForm.Dispose()
                                      Next
                                  End Sub)
        vThread.SetApartmentState(ApartmentState.STA)
        vThread.Start()
        vThread.Join()
        If vError IsNot Nothing Then vError.Throw()
    End Sub

    ''' <summary>
    ''' The main window as Program.Main takes it, shown; its Load, which ends the process without the
    ''' launcher's token, is taken off, and what Load does after that check is done here.
    ''' </summary>
    Function NewFrom1() As From1
        Dim vForm As From1 = 标题生成器.My.MyProject.Forms.From1
        RemoveHandler vForm.Load, CType([Delegate].CreateDelegate(GetType(EventHandler), vForm, "From1_Load"), EventHandler)
        vForm.Show()
        Randomize()
        vForm.CmbDq.SelectedIndex = 0
        Raise(vForm, "ButNew_Click")
        Return vForm
    End Function

    ''' <summary>
    ''' Calls one of From1's private handlers, as its control's event would.
    ''' </summary>
    Sub Raise(vForm As Form, vHandler As String, Optional vArgs As EventArgs = Nothing)
        vForm.GetType().GetMethod(vHandler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(vForm, New Object() {vForm, If(vArgs, EventArgs.Empty)})
    End Sub

    Function Field(vObject As Object, vName As String) As Object
        Dim vType As Type = vObject.GetType()
        While vType.GetField(vName, BindingFlags.Instance Or BindingFlags.NonPublic) Is Nothing
            vType = vType.BaseType
        End While
        Return vType.GetField(vName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(vObject)
    End Function

    ''' <summary>
    ''' Runs vBody while a Timer answers the dialogs it opens, in turn from vAnswers: a message box
    ''' takes a DialogResult; the input dialog takes its text and clicks 确定, or clicks 取消 for
    ''' Nothing; a file dialog takes a path. Returns the texts of the message boxes.
    ''' </summary>
    Function Answering(vBody As Action, ParamArray vAnswers() As Object) As List(Of String)
        Dim vMessages As New List(Of String)
        Dim vQueue As New Queue(Of Object)(vAnswers)
        Dim vTimer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler vTimer.Tick, Sub()
                                    For Each vForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If Not vForm.Visible Then Continue For
                                        Dim vAnswer As Object = If(vQueue.Count > 0, vQueue.Peek(), Nothing)
                                        If vForm.GetType().Name = "MessageBoxForm" Then
                                            vMessages.Add(Field(vForm, "msgbox_text"))
                                            vForm.DialogResult = If(TypeOf vAnswer Is DialogResult, vQueue.Dequeue(), DialogResult.OK)
                                        ElseIf TypeOf vForm Is Form_InputBox Then
                                            Dim vInput As Form_InputBox = vForm
                                            If vQueue.Count > 0 Then vQueue.Dequeue()
                                            If vAnswer Is Nothing Then
                                                vInput.But_Cancel.PerformClick()
                                            Else
                                                vInput.TextBox1.Text = vAnswer
                                                vInput.But_Enter.PerformClick()
                                            End If
                                        ElseIf vForm.GetType().Name = "DialogForm" Then
                                            Dim vDialog As Object = Field(vForm, "owner")
                                            CType(Field(vDialog, "fileNameComboBox"), ComboBox).Text = vQueue.Dequeue()
                                            CType(Field(vDialog, "openSaveButton"), Button).PerformClick()
                                        End If
                                    Next
                                End Sub
        vTimer.Start()
        Try
            vBody()
        Finally
            vTimer.Stop()
        End Try
        Return vMessages
    End Function

    Function Items(vList As ListControl) As String()
        If TypeOf vList Is ListBox Then Return CType(vList, ListBox).Items.Cast(Of Object).Select(Function(x) x.ToString()).ToArray()
        Return CType(vList, ComboBox).Items.Cast(Of Object).Select(Function(x) x.ToString()).ToArray()
    End Function
End Module
