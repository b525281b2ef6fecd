<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_InputBox
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.But_Enter = New System.Windows.Forms.Button()
        Me.But_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 12)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(342, 138)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.WordWrap = False
        '
        'But_Enter
        '
        Me.But_Enter.Location = New System.Drawing.Point(66, 156)
        Me.But_Enter.Name = "But_Enter"
        Me.But_Enter.Size = New System.Drawing.Size(100, 40)
        Me.But_Enter.TabIndex = 1
        Me.But_Enter.Text = "确定(&E)"
        Me.But_Enter.UseVisualStyleBackColor = True
        '
        'But_Cancel
        '
        Me.But_Cancel.Location = New System.Drawing.Point(196, 156)
        Me.But_Cancel.Name = "But_Cancel"
        Me.But_Cancel.Size = New System.Drawing.Size(100, 40)
        Me.But_Cancel.TabIndex = 2
        Me.But_Cancel.Text = "取消(&C)"
        Me.But_Cancel.UseVisualStyleBackColor = True
        '
        'Form_InputBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(366, 208)
        Me.Controls.Add(Me.But_Cancel)
        Me.Controls.Add(Me.But_Enter)
        Me.Controls.Add(Me.TextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form_InputBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "InputBox"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents But_Enter As System.Windows.Forms.Button
    Friend WithEvents But_Cancel As System.Windows.Forms.Button
End Class
