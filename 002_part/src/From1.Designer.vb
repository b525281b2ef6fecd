<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class From1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(From1))
        Me.But_Shell = New System.Windows.Forms.Button()
        Me.Lstdq = New System.Windows.Forms.ListBox()
        Me.Lst1 = New System.Windows.Forms.ListBox()
        Me.Lst2 = New System.Windows.Forms.ListBox()
        Me.Lst3 = New System.Windows.Forms.ListBox()
        Me.CmbDq = New System.Windows.Forms.ComboBox()
        Me.TxtBt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbl_1 = New System.Windows.Forms.Label()
        Me.lbl_2 = New System.Windows.Forms.Label()
        Me.lbl_3 = New System.Windows.Forms.Label()
        Me.lbl_4 = New System.Windows.Forms.Label()
        Me.Lst4 = New System.Windows.Forms.ListBox()
        Me.TxtNum = New System.Windows.Forms.TextBox()
        Me.ButOpen = New System.Windows.Forms.Button()
        Me.ButSaveTo = New System.Windows.Forms.Button()
        Me.ButNew = New System.Windows.Forms.Button()
        Me.ButKey = New System.Windows.Forms.Button()
        Me.ButTx = New System.Windows.Forms.Button()
        Me.ButYt = New System.Windows.Forms.Button()
        Me.ButHz = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.CmbGeshi = New System.Windows.Forms.ComboBox()
        Me.TxtCpName = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.RbLbDq = New System.Windows.Forms.RadioButton()
        Me.RbSjdq = New System.Windows.Forms.RadioButton()
        Me.ChkRnd = New System.Windows.Forms.CheckBox()
        Me.Chk_Jrdjg = New System.Windows.Forms.CheckBox()
        Me.PB1 = New System.Windows.Forms.ProgressBar()
        Me.Lbl1 = New System.Windows.Forms.Label()
        Me.Lbl2 = New System.Windows.Forms.Label()
        Me.ButSave = New System.Windows.Forms.Button()
        Me.But_GeShi = New System.Windows.Forms.Button()
        Me.But5 = New System.Windows.Forms.Button()
        Me.Lst5 = New System.Windows.Forms.ListBox()
        Me.lbl_5 = New System.Windows.Forms.Label()
        Me.Txt_FilePath = New System.Windows.Forms.TextBox()
        Me.ButCopy = New System.Windows.Forms.Button()
        Me.ButClear = New System.Windows.Forms.Button()
        Me.lbl_10 = New System.Windows.Forms.Label()
        Me.But10 = New System.Windows.Forms.Button()
        Me.Lst10 = New System.Windows.Forms.ListBox()
        Me.But9 = New System.Windows.Forms.Button()
        Me.But8 = New System.Windows.Forms.Button()
        Me.But7 = New System.Windows.Forms.Button()
        Me.But6 = New System.Windows.Forms.Button()
        Me.lbl_9 = New System.Windows.Forms.Label()
        Me.Lst9 = New System.Windows.Forms.ListBox()
        Me.lbl_8 = New System.Windows.Forms.Label()
        Me.lbl_7 = New System.Windows.Forms.Label()
        Me.lbl_6 = New System.Windows.Forms.Label()
        Me.Lbl_DQ2 = New System.Windows.Forms.Label()
        Me.Lst8 = New System.Windows.Forms.ListBox()
        Me.Lst7 = New System.Windows.Forms.ListBox()
        Me.Lst6 = New System.Windows.Forms.ListBox()
        Me.RbGs1 = New System.Windows.Forms.RadioButton()
        Me.RbGs2 = New System.Windows.Forms.RadioButton()
        Me.RbGs3 = New System.Windows.Forms.RadioButton()
        Me.ButDL = New System.Windows.Forms.Button()
        Me.LstDq2 = New System.Windows.Forms.ListBox()
        Me.ButDq2 = New System.Windows.Forms.Button()
        Me.but_help = New System.Windows.Forms.Button()
        Me.txt_tem = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'But_Shell
        '
        Me.But_Shell.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.But_Shell.Location = New System.Drawing.Point(672, 412)
        Me.But_Shell.Name = "But_Shell"
        Me.But_Shell.Size = New System.Drawing.Size(126, 52)
        Me.But_Shell.TabIndex = 0
        Me.But_Shell.Text = "生成标题"
        Me.But_Shell.UseVisualStyleBackColor = True
        '
        'Lstdq
        '
        Me.Lstdq.FormattingEnabled = True
        Me.Lstdq.ItemHeight = 12
        Me.Lstdq.Location = New System.Drawing.Point(4, 52)
        Me.Lstdq.Name = "Lstdq"
        Me.Lstdq.Size = New System.Drawing.Size(75, 112)
        Me.Lstdq.TabIndex = 1
        '
        'Lst1
        '
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.ItemHeight = 12
        Me.Lst1.Location = New System.Drawing.Point(85, 52)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(138, 112)
        Me.Lst1.TabIndex = 2
        '
        'Lst2
        '
        Me.Lst2.FormattingEnabled = True
        Me.Lst2.ItemHeight = 12
        Me.Lst2.Location = New System.Drawing.Point(229, 52)
        Me.Lst2.Name = "Lst2"
        Me.Lst2.Size = New System.Drawing.Size(138, 112)
        Me.Lst2.TabIndex = 3
        '
        'Lst3
        '
        Me.Lst3.FormattingEnabled = True
        Me.Lst3.ItemHeight = 12
        Me.Lst3.Location = New System.Drawing.Point(373, 52)
        Me.Lst3.Name = "Lst3"
        Me.Lst3.Size = New System.Drawing.Size(138, 112)
        Me.Lst3.TabIndex = 4
        '
        'CmbDq
        '
        Me.CmbDq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDq.FormattingEnabled = True
        Me.CmbDq.Items.AddRange(New Object() {"中国", "直辖市", "黑龙江", "吉林", "辽宁", "内蒙", "新疆", "青海", "西藏", "甘肃", "宁夏", "陕西", "山西", "河北", "山东", "江苏", "安徽", "河南", "湖北", "四川", "云南", "贵州", "湖南", "江西", "浙江", "福建", "广东", "广西", "海南", "一线强", "一线中", "一线弱", "二线强", "二线中", "二线弱", "三线强", "三线中", "三线弱", "一线城市", "二线城市", "三线城市", "一二三线"})
        Me.CmbDq.Location = New System.Drawing.Point(4, 167)
        Me.CmbDq.Name = "CmbDq"
        Me.CmbDq.Size = New System.Drawing.Size(75, 20)
        Me.CmbDq.TabIndex = 5
        '
        'TxtBt
        '
        Me.TxtBt.Location = New System.Drawing.Point(4, 354)
        Me.TxtBt.Multiline = True
        Me.TxtBt.Name = "TxtBt"
        Me.TxtBt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtBt.Size = New System.Drawing.Size(363, 159)
        Me.TxtBt.TabIndex = 8
        Me.TxtBt.WordWrap = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "地区"
        '
        'lbl_1
        '
        Me.lbl_1.AutoSize = True
        Me.lbl_1.Location = New System.Drawing.Point(145, 35)
        Me.lbl_1.Name = "lbl_1"
        Me.lbl_1.Size = New System.Drawing.Size(29, 12)
        Me.lbl_1.TabIndex = 10
        Me.lbl_1.Tag = "型号"
        Me.lbl_1.Text = "型号"
        Me.lbl_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_2
        '
        Me.lbl_2.AutoSize = True
        Me.lbl_2.Location = New System.Drawing.Point(287, 35)
        Me.lbl_2.Name = "lbl_2"
        Me.lbl_2.Size = New System.Drawing.Size(41, 12)
        Me.lbl_2.TabIndex = 11
        Me.lbl_2.Tag = "关键词"
        Me.lbl_2.Text = "关键词"
        Me.lbl_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_3
        '
        Me.lbl_3.AutoSize = True
        Me.lbl_3.Location = New System.Drawing.Point(430, 36)
        Me.lbl_3.Name = "lbl_3"
        Me.lbl_3.Size = New System.Drawing.Size(29, 12)
        Me.lbl_3.TabIndex = 12
        Me.lbl_3.Tag = "用途"
        Me.lbl_3.Text = "用途"
        Me.lbl_3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_4
        '
        Me.lbl_4.AutoSize = True
        Me.lbl_4.Location = New System.Drawing.Point(573, 36)
        Me.lbl_4.Name = "lbl_4"
        Me.lbl_4.Size = New System.Drawing.Size(29, 12)
        Me.lbl_4.TabIndex = 14
        Me.lbl_4.Tag = "特性"
        Me.lbl_4.Text = "特性"
        Me.lbl_4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lst4
        '
        Me.Lst4.FormattingEnabled = True
        Me.Lst4.ItemHeight = 12
        Me.Lst4.Location = New System.Drawing.Point(517, 52)
        Me.Lst4.Name = "Lst4"
        Me.Lst4.Size = New System.Drawing.Size(138, 112)
        Me.Lst4.TabIndex = 13
        '
        'TxtNum
        '
        Me.TxtNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtNum.Location = New System.Drawing.Point(621, 438)
        Me.TxtNum.Name = "TxtNum"
        Me.TxtNum.Size = New System.Drawing.Size(37, 14)
        Me.TxtNum.TabIndex = 15
        Me.TxtNum.Text = "200"
        '
        'ButOpen
        '
        Me.ButOpen.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButOpen.Location = New System.Drawing.Point(552, 356)
        Me.ButOpen.Name = "ButOpen"
        Me.ButOpen.Size = New System.Drawing.Size(48, 31)
        Me.ButOpen.TabIndex = 16
        Me.ButOpen.Text = "打开"
        Me.ButOpen.UseVisualStyleBackColor = True
        '
        'ButSaveTo
        '
        Me.ButSaveTo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButSaveTo.Location = New System.Drawing.Point(734, 356)
        Me.ButSaveTo.Name = "ButSaveTo"
        Me.ButSaveTo.Size = New System.Drawing.Size(64, 31)
        Me.ButSaveTo.TabIndex = 17
        Me.ButSaveTo.Text = "另存为"
        Me.ButSaveTo.UseVisualStyleBackColor = True
        '
        'ButNew
        '
        Me.ButNew.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButNew.Location = New System.Drawing.Point(607, 356)
        Me.ButNew.Name = "ButNew"
        Me.ButNew.Size = New System.Drawing.Size(59, 31)
        Me.ButNew.TabIndex = 18
        Me.ButNew.Text = "新建"
        Me.ButNew.UseVisualStyleBackColor = True
        '
        'ButKey
        '
        Me.ButKey.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButKey.Location = New System.Drawing.Point(85, 166)
        Me.ButKey.Name = "ButKey"
        Me.ButKey.Size = New System.Drawing.Size(137, 23)
        Me.ButKey.TabIndex = 19
        Me.ButKey.Text = "修改"
        Me.ButKey.UseVisualStyleBackColor = True
        '
        'ButTx
        '
        Me.ButTx.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButTx.Location = New System.Drawing.Point(229, 167)
        Me.ButTx.Name = "ButTx"
        Me.ButTx.Size = New System.Drawing.Size(138, 23)
        Me.ButTx.TabIndex = 20
        Me.ButTx.Text = "修改"
        Me.ButTx.UseVisualStyleBackColor = True
        '
        'ButYt
        '
        Me.ButYt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButYt.Location = New System.Drawing.Point(373, 166)
        Me.ButYt.Name = "ButYt"
        Me.ButYt.Size = New System.Drawing.Size(137, 23)
        Me.ButYt.TabIndex = 21
        Me.ButYt.Text = "修改"
        Me.ButYt.UseVisualStyleBackColor = True
        '
        'ButHz
        '
        Me.ButHz.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButHz.Location = New System.Drawing.Point(517, 165)
        Me.ButHz.Name = "ButHz"
        Me.ButHz.Size = New System.Drawing.Size(137, 23)
        Me.ButHz.TabIndex = 22
        Me.ButHz.Text = "修改"
        Me.ButHz.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'CmbGeshi
        '
        Me.CmbGeshi.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CmbGeshi.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CmbGeshi.FormattingEnabled = True
        Me.CmbGeshi.Location = New System.Drawing.Point(85, 5)
        Me.CmbGeshi.Name = "CmbGeshi"
        Me.CmbGeshi.Size = New System.Drawing.Size(394, 24)
        Me.CmbGeshi.TabIndex = 23
        '
        'TxtCpName
        '
        Me.TxtCpName.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TxtCpName.Location = New System.Drawing.Point(552, 473)
        Me.TxtCpName.Name = "TxtCpName"
        Me.TxtCpName.Size = New System.Drawing.Size(246, 23)
        Me.TxtCpName.TabIndex = 24
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(551, 459)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 12)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "产品名称："
        '
        'RbLbDq
        '
        Me.RbLbDq.AutoSize = True
        Me.RbLbDq.Checked = True
        Me.RbLbDq.Location = New System.Drawing.Point(552, 418)
        Me.RbLbDq.Name = "RbLbDq"
        Me.RbLbDq.Size = New System.Drawing.Size(71, 16)
        Me.RbLbDq.TabIndex = 26
        Me.RbLbDq.TabStop = True
        Me.RbLbDq.Text = "列表地区"
        Me.RbLbDq.UseVisualStyleBackColor = True
        '
        'RbSjdq
        '
        Me.RbSjdq.AutoSize = True
        Me.RbSjdq.Location = New System.Drawing.Point(552, 437)
        Me.RbSjdq.Name = "RbSjdq"
        Me.RbSjdq.Size = New System.Drawing.Size(71, 16)
        Me.RbSjdq.TabIndex = 27
        Me.RbSjdq.Text = "循环次数"
        Me.RbSjdq.UseVisualStyleBackColor = True
        '
        'ChkRnd
        '
        Me.ChkRnd.AutoSize = True
        Me.ChkRnd.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ChkRnd.Location = New System.Drawing.Point(485, 7)
        Me.ChkRnd.Name = "ChkRnd"
        Me.ChkRnd.Size = New System.Drawing.Size(61, 20)
        Me.ChkRnd.TabIndex = 28
        Me.ChkRnd.Text = "随机"
        Me.ChkRnd.UseVisualStyleBackColor = True
        '
        'Chk_Jrdjg
        '
        Me.Chk_Jrdjg.AutoSize = True
        Me.Chk_Jrdjg.Location = New System.Drawing.Point(553, 393)
        Me.Chk_Jrdjg.Name = "Chk_Jrdjg"
        Me.Chk_Jrdjg.Size = New System.Drawing.Size(228, 16)
        Me.Chk_Jrdjg.TabIndex = 29
        Me.Chk_Jrdjg.Text = "生成的标题加入到文本框（否则覆盖）"
        Me.Chk_Jrdjg.UseVisualStyleBackColor = True
        '
        'PB1
        '
        Me.PB1.Location = New System.Drawing.Point(3, 540)
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(795, 10)
        Me.PB1.TabIndex = 30
        '
        'Lbl1
        '
        Me.Lbl1.AutoSize = True
        Me.Lbl1.Location = New System.Drawing.Point(551, 501)
        Me.Lbl1.Name = "Lbl1"
        Me.Lbl1.Size = New System.Drawing.Size(71, 12)
        Me.Lbl1.TabIndex = 31
        Me.Lbl1.Text = "标题数量：0"
        '
        'Lbl2
        '
        Me.Lbl2.AutoSize = True
        Me.Lbl2.Location = New System.Drawing.Point(678, 501)
        Me.Lbl2.Name = "Lbl2"
        Me.Lbl2.Size = New System.Drawing.Size(71, 12)
        Me.Lbl2.TabIndex = 32
        Me.Lbl2.Text = "本地生成：0"
        '
        'ButSave
        '
        Me.ButSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButSave.Location = New System.Drawing.Point(673, 356)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(55, 31)
        Me.ButSave.TabIndex = 33
        Me.ButSave.Text = "保存"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'But_GeShi
        '
        Me.But_GeShi.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.But_GeShi.Location = New System.Drawing.Point(4, 4)
        Me.But_GeShi.Name = "But_GeShi"
        Me.But_GeShi.Size = New System.Drawing.Size(75, 25)
        Me.But_GeShi.TabIndex = 34
        Me.But_GeShi.Text = "标题格式："
        Me.But_GeShi.UseVisualStyleBackColor = True
        '
        'But5
        '
        Me.But5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.But5.Location = New System.Drawing.Point(661, 165)
        Me.But5.Name = "But5"
        Me.But5.Size = New System.Drawing.Size(137, 23)
        Me.But5.TabIndex = 36
        Me.But5.Text = "修改"
        Me.But5.UseVisualStyleBackColor = True
        '
        'Lst5
        '
        Me.Lst5.FormattingEnabled = True
        Me.Lst5.ItemHeight = 12
        Me.Lst5.Location = New System.Drawing.Point(661, 52)
        Me.Lst5.Name = "Lst5"
        Me.Lst5.Size = New System.Drawing.Size(138, 112)
        Me.Lst5.TabIndex = 35
        '
        'lbl_5
        '
        Me.lbl_5.AutoSize = True
        Me.lbl_5.Location = New System.Drawing.Point(721, 36)
        Me.lbl_5.Name = "lbl_5"
        Me.lbl_5.Size = New System.Drawing.Size(29, 12)
        Me.lbl_5.TabIndex = 37
        Me.lbl_5.Tag = "后缀"
        Me.lbl_5.Text = "后缀"
        Me.lbl_5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Txt_FilePath
        '
        Me.Txt_FilePath.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Txt_FilePath.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_FilePath.ForeColor = System.Drawing.Color.SteelBlue
        Me.Txt_FilePath.Location = New System.Drawing.Point(3, 526)
        Me.Txt_FilePath.Name = "Txt_FilePath"
        Me.Txt_FilePath.Size = New System.Drawing.Size(794, 14)
        Me.Txt_FilePath.TabIndex = 38
        '
        'ButCopy
        '
        Me.ButCopy.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButCopy.Location = New System.Drawing.Point(466, 356)
        Me.ButCopy.Name = "ButCopy"
        Me.ButCopy.Size = New System.Drawing.Size(80, 66)
        Me.ButCopy.TabIndex = 39
        Me.ButCopy.Text = "拷贝结果"
        Me.ButCopy.UseVisualStyleBackColor = True
        '
        'ButClear
        '
        Me.ButClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButClear.Location = New System.Drawing.Point(380, 428)
        Me.ButClear.Name = "ButClear"
        Me.ButClear.Size = New System.Drawing.Size(166, 76)
        Me.ButClear.TabIndex = 40
        Me.ButClear.Text = "清空结果"
        Me.ButClear.UseVisualStyleBackColor = True
        '
        'lbl_10
        '
        Me.lbl_10.AutoSize = True
        Me.lbl_10.Location = New System.Drawing.Point(717, 196)
        Me.lbl_10.Name = "lbl_10"
        Me.lbl_10.Size = New System.Drawing.Size(29, 12)
        Me.lbl_10.TabIndex = 58
        Me.lbl_10.Tag = "表10"
        Me.lbl_10.Text = "表10"
        Me.lbl_10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'But10
        '
        Me.But10.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.But10.Location = New System.Drawing.Point(661, 326)
        Me.But10.Name = "But10"
        Me.But10.Size = New System.Drawing.Size(137, 23)
        Me.But10.TabIndex = 57
        Me.But10.Text = "修改"
        Me.But10.UseVisualStyleBackColor = True
        '
        'Lst10
        '
        Me.Lst10.FormattingEnabled = True
        Me.Lst10.ItemHeight = 12
        Me.Lst10.Location = New System.Drawing.Point(661, 213)
        Me.Lst10.Name = "Lst10"
        Me.Lst10.Size = New System.Drawing.Size(138, 112)
        Me.Lst10.TabIndex = 56
        '
        'But9
        '
        Me.But9.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.But9.Location = New System.Drawing.Point(517, 326)
        Me.But9.Name = "But9"
        Me.But9.Size = New System.Drawing.Size(137, 23)
        Me.But9.TabIndex = 55
        Me.But9.Text = "修改"
        Me.But9.UseVisualStyleBackColor = True
        '
        'But8
        '
        Me.But8.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.But8.Location = New System.Drawing.Point(373, 327)
        Me.But8.Name = "But8"
        Me.But8.Size = New System.Drawing.Size(137, 23)
        Me.But8.TabIndex = 54
        Me.But8.Text = "修改"
        Me.But8.UseVisualStyleBackColor = True
        '
        'But7
        '
        Me.But7.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.But7.Location = New System.Drawing.Point(229, 328)
        Me.But7.Name = "But7"
        Me.But7.Size = New System.Drawing.Size(138, 23)
        Me.But7.TabIndex = 53
        Me.But7.Text = "修改"
        Me.But7.UseVisualStyleBackColor = True
        '
        'But6
        '
        Me.But6.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.But6.Location = New System.Drawing.Point(85, 327)
        Me.But6.Name = "But6"
        Me.But6.Size = New System.Drawing.Size(137, 23)
        Me.But6.TabIndex = 52
        Me.But6.Text = "修改"
        Me.But6.UseVisualStyleBackColor = True
        '
        'lbl_9
        '
        Me.lbl_9.AutoSize = True
        Me.lbl_9.Location = New System.Drawing.Point(571, 196)
        Me.lbl_9.Name = "lbl_9"
        Me.lbl_9.Size = New System.Drawing.Size(23, 12)
        Me.lbl_9.TabIndex = 51
        Me.lbl_9.Tag = "表9"
        Me.lbl_9.Text = "表9"
        Me.lbl_9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lst9
        '
        Me.Lst9.FormattingEnabled = True
        Me.Lst9.ItemHeight = 12
        Me.Lst9.Location = New System.Drawing.Point(517, 213)
        Me.Lst9.Name = "Lst9"
        Me.Lst9.Size = New System.Drawing.Size(138, 112)
        Me.Lst9.TabIndex = 50
        '
        'lbl_8
        '
        Me.lbl_8.AutoSize = True
        Me.lbl_8.Location = New System.Drawing.Point(430, 196)
        Me.lbl_8.Name = "lbl_8"
        Me.lbl_8.Size = New System.Drawing.Size(23, 12)
        Me.lbl_8.TabIndex = 49
        Me.lbl_8.Tag = "表8"
        Me.lbl_8.Text = "表8"
        Me.lbl_8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_7
        '
        Me.lbl_7.AutoSize = True
        Me.lbl_7.Location = New System.Drawing.Point(285, 195)
        Me.lbl_7.Name = "lbl_7"
        Me.lbl_7.Size = New System.Drawing.Size(23, 12)
        Me.lbl_7.TabIndex = 48
        Me.lbl_7.Tag = "表7"
        Me.lbl_7.Text = "表7"
        Me.lbl_7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_6
        '
        Me.lbl_6.AutoSize = True
        Me.lbl_6.Location = New System.Drawing.Point(139, 195)
        Me.lbl_6.Name = "lbl_6"
        Me.lbl_6.Size = New System.Drawing.Size(23, 12)
        Me.lbl_6.TabIndex = 47
        Me.lbl_6.Tag = "表6"
        Me.lbl_6.Text = "表6"
        Me.lbl_6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_DQ2
        '
        Me.Lbl_DQ2.AutoSize = True
        Me.Lbl_DQ2.Location = New System.Drawing.Point(12, 195)
        Me.Lbl_DQ2.Name = "Lbl_DQ2"
        Me.Lbl_DQ2.Size = New System.Drawing.Size(65, 12)
        Me.Lbl_DQ2.TabIndex = 46
        Me.Lbl_DQ2.Text = "自定义地区"
        '
        'Lst8
        '
        Me.Lst8.FormattingEnabled = True
        Me.Lst8.ItemHeight = 12
        Me.Lst8.Location = New System.Drawing.Point(373, 213)
        Me.Lst8.Name = "Lst8"
        Me.Lst8.Size = New System.Drawing.Size(138, 112)
        Me.Lst8.TabIndex = 44
        '
        'Lst7
        '
        Me.Lst7.FormattingEnabled = True
        Me.Lst7.ItemHeight = 12
        Me.Lst7.Location = New System.Drawing.Point(229, 213)
        Me.Lst7.Name = "Lst7"
        Me.Lst7.Size = New System.Drawing.Size(138, 112)
        Me.Lst7.TabIndex = 43
        '
        'Lst6
        '
        Me.Lst6.FormattingEnabled = True
        Me.Lst6.ItemHeight = 12
        Me.Lst6.Location = New System.Drawing.Point(85, 213)
        Me.Lst6.Name = "Lst6"
        Me.Lst6.Size = New System.Drawing.Size(138, 112)
        Me.Lst6.TabIndex = 42
        '
        'RbGs1
        '
        Me.RbGs1.AutoSize = True
        Me.RbGs1.Location = New System.Drawing.Point(818, 58)
        Me.RbGs1.Name = "RbGs1"
        Me.RbGs1.Size = New System.Drawing.Size(65, 16)
        Me.RbGs1.TabIndex = 59
        Me.RbGs1.TabStop = True
        Me.RbGs1.Text = "格式库1"
        Me.RbGs1.UseVisualStyleBackColor = True
        Me.RbGs1.Visible = False
        '
        'RbGs2
        '
        Me.RbGs2.AutoSize = True
        Me.RbGs2.Location = New System.Drawing.Point(818, 75)
        Me.RbGs2.Name = "RbGs2"
        Me.RbGs2.Size = New System.Drawing.Size(65, 16)
        Me.RbGs2.TabIndex = 60
        Me.RbGs2.TabStop = True
        Me.RbGs2.Text = "格式库2"
        Me.RbGs2.UseVisualStyleBackColor = True
        Me.RbGs2.Visible = False
        '
        'RbGs3
        '
        Me.RbGs3.AutoSize = True
        Me.RbGs3.Location = New System.Drawing.Point(818, 97)
        Me.RbGs3.Name = "RbGs3"
        Me.RbGs3.Size = New System.Drawing.Size(65, 16)
        Me.RbGs3.TabIndex = 61
        Me.RbGs3.TabStop = True
        Me.RbGs3.Text = "格式库3"
        Me.RbGs3.UseVisualStyleBackColor = True
        Me.RbGs3.Visible = False
        '
        'ButDL
        '
        Me.ButDL.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButDL.Location = New System.Drawing.Point(380, 356)
        Me.ButDL.Name = "ButDL"
        Me.ButDL.Size = New System.Drawing.Size(80, 66)
        Me.ButDL.TabIndex = 62
        Me.ButDL.Text = "打乱顺序"
        Me.ButDL.UseVisualStyleBackColor = True
        '
        'LstDq2
        '
        Me.LstDq2.FormattingEnabled = True
        Me.LstDq2.ItemHeight = 12
        Me.LstDq2.Location = New System.Drawing.Point(4, 213)
        Me.LstDq2.Name = "LstDq2"
        Me.LstDq2.Size = New System.Drawing.Size(75, 112)
        Me.LstDq2.TabIndex = 41
        '
        'ButDq2
        '
        Me.ButDq2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButDq2.Location = New System.Drawing.Point(4, 327)
        Me.ButDq2.Name = "ButDq2"
        Me.ButDq2.Size = New System.Drawing.Size(75, 23)
        Me.ButDq2.TabIndex = 63
        Me.ButDq2.Text = "修改"
        Me.ButDq2.UseVisualStyleBackColor = True
        '
        'but_help
        '
        Me.but_help.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.but_help.Image = CType(resources.GetObject("but_help.Image"), System.Drawing.Image)
        Me.but_help.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.but_help.Location = New System.Drawing.Point(677, 4)
        Me.but_help.Name = "but_help"
        Me.but_help.Size = New System.Drawing.Size(122, 27)
        Me.but_help.TabIndex = 64
        Me.but_help.Text = "     怎么使用？"
        Me.but_help.UseVisualStyleBackColor = True
        '
        'txt_tem
        '
        Me.txt_tem.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_tem.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txt_tem.Location = New System.Drawing.Point(394, 510)
        Me.txt_tem.MaxLength = 6
        Me.txt_tem.Name = "txt_tem"
        Me.txt_tem.Size = New System.Drawing.Size(127, 14)
        Me.txt_tem.TabIndex = 65
        Me.txt_tem.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_tem.Visible = False
        '
        'From1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(803, 554)
        Me.Controls.Add(Me.txt_tem)
        Me.Controls.Add(Me.but_help)
        Me.Controls.Add(Me.ButDq2)
        Me.Controls.Add(Me.ButDL)
        Me.Controls.Add(Me.RbGs3)
        Me.Controls.Add(Me.RbGs2)
        Me.Controls.Add(Me.RbGs1)
        Me.Controls.Add(Me.lbl_10)
        Me.Controls.Add(Me.But10)
        Me.Controls.Add(Me.Lst10)
        Me.Controls.Add(Me.But9)
        Me.Controls.Add(Me.But8)
        Me.Controls.Add(Me.But7)
        Me.Controls.Add(Me.But6)
        Me.Controls.Add(Me.lbl_9)
        Me.Controls.Add(Me.Lst9)
        Me.Controls.Add(Me.lbl_8)
        Me.Controls.Add(Me.lbl_7)
        Me.Controls.Add(Me.lbl_6)
        Me.Controls.Add(Me.Lbl_DQ2)
        Me.Controls.Add(Me.Lst8)
        Me.Controls.Add(Me.Lst7)
        Me.Controls.Add(Me.Lst6)
        Me.Controls.Add(Me.LstDq2)
        Me.Controls.Add(Me.ButClear)
        Me.Controls.Add(Me.ButCopy)
        Me.Controls.Add(Me.Txt_FilePath)
        Me.Controls.Add(Me.lbl_5)
        Me.Controls.Add(Me.But5)
        Me.Controls.Add(Me.Lst5)
        Me.Controls.Add(Me.But_GeShi)
        Me.Controls.Add(Me.ButSave)
        Me.Controls.Add(Me.TxtNum)
        Me.Controls.Add(Me.Lbl2)
        Me.Controls.Add(Me.Lbl1)
        Me.Controls.Add(Me.PB1)
        Me.Controls.Add(Me.Chk_Jrdjg)
        Me.Controls.Add(Me.ChkRnd)
        Me.Controls.Add(Me.RbSjdq)
        Me.Controls.Add(Me.RbLbDq)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TxtCpName)
        Me.Controls.Add(Me.CmbGeshi)
        Me.Controls.Add(Me.ButHz)
        Me.Controls.Add(Me.ButYt)
        Me.Controls.Add(Me.ButTx)
        Me.Controls.Add(Me.ButKey)
        Me.Controls.Add(Me.ButNew)
        Me.Controls.Add(Me.ButSaveTo)
        Me.Controls.Add(Me.ButOpen)
        Me.Controls.Add(Me.lbl_4)
        Me.Controls.Add(Me.Lst4)
        Me.Controls.Add(Me.lbl_3)
        Me.Controls.Add(Me.lbl_2)
        Me.Controls.Add(Me.lbl_1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtBt)
        Me.Controls.Add(Me.CmbDq)
        Me.Controls.Add(Me.Lst3)
        Me.Controls.Add(Me.Lst2)
        Me.Controls.Add(Me.Lst1)
        Me.Controls.Add(Me.Lstdq)
        Me.Controls.Add(Me.But_Shell)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "From1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "勤发发标题生成器 V1.2.4 (作者:ixvonix 12345678，www.quabevel.example)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents But_Shell As System.Windows.Forms.Button
    Friend WithEvents Lstdq As System.Windows.Forms.ListBox
    Friend WithEvents Lst1 As System.Windows.Forms.ListBox
    Friend WithEvents Lst2 As System.Windows.Forms.ListBox
    Friend WithEvents Lst3 As System.Windows.Forms.ListBox
    Friend WithEvents CmbDq As System.Windows.Forms.ComboBox
    Friend WithEvents TxtBt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbl_1 As System.Windows.Forms.Label
    Friend WithEvents lbl_2 As System.Windows.Forms.Label
    Friend WithEvents lbl_3 As System.Windows.Forms.Label
    Friend WithEvents lbl_4 As System.Windows.Forms.Label
    Friend WithEvents Lst4 As System.Windows.Forms.ListBox
    Friend WithEvents TxtNum As System.Windows.Forms.TextBox
    Friend WithEvents ButOpen As System.Windows.Forms.Button
    Friend WithEvents ButSaveTo As System.Windows.Forms.Button
    Friend WithEvents ButNew As System.Windows.Forms.Button
    Friend WithEvents ButKey As System.Windows.Forms.Button
    Friend WithEvents ButTx As System.Windows.Forms.Button
    Friend WithEvents ButYt As System.Windows.Forms.Button
    Friend WithEvents ButHz As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents CmbGeshi As System.Windows.Forms.ComboBox
    Friend WithEvents TxtCpName As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents RbLbDq As System.Windows.Forms.RadioButton
    Friend WithEvents RbSjdq As System.Windows.Forms.RadioButton
    Friend WithEvents ChkRnd As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Jrdjg As System.Windows.Forms.CheckBox
    Friend WithEvents PB1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Lbl1 As System.Windows.Forms.Label
    Friend WithEvents Lbl2 As System.Windows.Forms.Label
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents But_GeShi As Windows.Forms.Button
    Friend WithEvents But5 As Windows.Forms.Button
    Friend WithEvents Lst5 As Windows.Forms.ListBox
    Friend WithEvents lbl_5 As Windows.Forms.Label
    Friend WithEvents Txt_FilePath As Windows.Forms.TextBox
    Friend WithEvents ButCopy As Windows.Forms.Button
    Friend WithEvents ButClear As Windows.Forms.Button
    Friend WithEvents lbl_10 As Windows.Forms.Label
    Friend WithEvents But10 As Windows.Forms.Button
    Friend WithEvents Lst10 As Windows.Forms.ListBox
    Friend WithEvents But9 As Windows.Forms.Button
    Friend WithEvents But8 As Windows.Forms.Button
    Friend WithEvents But7 As Windows.Forms.Button
    Friend WithEvents But6 As Windows.Forms.Button
    Friend WithEvents lbl_9 As Windows.Forms.Label
    Friend WithEvents Lst9 As Windows.Forms.ListBox
    Friend WithEvents lbl_8 As Windows.Forms.Label
    Friend WithEvents lbl_7 As Windows.Forms.Label
    Friend WithEvents lbl_6 As Windows.Forms.Label
    Friend WithEvents Lbl_DQ2 As Windows.Forms.Label
    Friend WithEvents Lst8 As Windows.Forms.ListBox
    Friend WithEvents Lst7 As Windows.Forms.ListBox
    Friend WithEvents Lst6 As Windows.Forms.ListBox
    Friend WithEvents RbGs1 As Windows.Forms.RadioButton
    Friend WithEvents RbGs2 As Windows.Forms.RadioButton
    Friend WithEvents RbGs3 As Windows.Forms.RadioButton
    Friend WithEvents ButDL As Windows.Forms.Button
    Friend WithEvents LstDq2 As Windows.Forms.ListBox
    Friend WithEvents ButDq2 As Windows.Forms.Button
    Friend WithEvents but_help As Windows.Forms.Button
    Friend WithEvents txt_tem As Windows.Forms.TextBox

End Class
