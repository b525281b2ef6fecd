' Edits a title-generation config held in one XmlDocument and generates titles from it. Each input
' control's Tag holds the XML node it mirrors, and each caption label's Tag holds a Name
' attribute, so change handlers write straight into the document. The v允许 flag mutes those
' handlers while NewBtXml or OpenBtXml fill the controls, and v已经编辑过 tracks unsaved changes for
' the save prompts. Keyword and format lists are stored as one text with ^FGF^ after each entry.
' Generation fills the [caption] and [地区] placeholders of a format from random list entries and
' collects unique titles, one per line, in TxtBt. Load only continues when the command line
' matches an MD5 derived from the current time.
Imports System.Xml

Public Class From1

    Private Sub From1_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' An edited config is saved in place, or through 另存为 when it has no file yet. A
            ' failed save is shown; closing is never blocked.
            If v已经编辑过 = True Then
                If MsgBox("配置已经修改过了，是否保存？", vbYesNo + MsgBoxStyle.Information, "系统提示：") = vbYes Then
                    If vFilePath = "" Then ButSaveTo_Click(sender, e) Else vXml.Save(vFilePath)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "保存标题配置文件出错提示：")
        End Try
    End Sub

    ''' <summary>
    ''' Regaining focus commits any caption rename still open in txt_tem, as Enter, leaving the
    ''' editor or clicking the form also do.
    ''' </summary>
    Private Sub From1_GotFocus(sender As Object, e As System.EventArgs) Handles MyBase.GotFocus
        txt_tem_LostFocus(sender, e)
    End Sub

    Public Declare Function SetForegroundWindow Lib "User32.dll" Alias "SetForegroundWindow" (ByVal hWnd As IntPtr) As Boolean
    Private Sub From1_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Any runtime error in Load is skipped, so each later step still runs when an earlier one
        ' raises.
        On Error Resume Next
        Dim cmd As New cmd5

        Dim strcmd5_1, strcmd5_2 As String

        ' The expected argument is the uppercased MD5 result from cmd5 of Year + Month + Day +
        ' Minute as text. The four integers are added, not concatenated, so the hashed string is
        ' one decimal number. It depends on the current minute, so whatever starts the program
        ' must compute it at nearly the same time.
        strcmd5_2 = cmd.MD5((Now.Year + Now.Month + Now.Day + Now.Minute).ToString()).ToUpper

        strcmd5_1 = Command().Trim().ToUpper

        ' Command() is the whole argument string, trimmed and uppercased here, so the match
        ' ignores case. A missing or different value ends the process with End before any control
        ' is set up.
        If strcmd5_1 <> strcmd5_2 Then
            End

        End If

        ' Seeds VB's random-number generator once per run.
        Randomize()

        ' Kept with a trailing backslash so file names can be appended directly.
        appPath = Application.StartupPath & "\"

        ' Selecting the first region group raises CmbDq_SelectedIndexChanged when the index
        ' actually changes, which fills Lstdq before generation reads it.
        CmbDq.SelectedIndex = 0


        ' Starts with a fresh in-memory config. Nothing is marked edited yet, so ButNew_Click goes
        ' straight to NewBtXml without asking to save.
        Me.ButNew_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Holds the whole config. Controls keep references to its nodes in their Tag, so whenever its
    ''' content is replaced by LoadXml or Load every Tag must be rebound, which NewBtXml and
    ''' OpenBtXml do.
    ''' </summary>
    Private vXml As New XmlDocument

    ''' <summary>
    ''' Replaces the config with the built-in template, rebinds every control and label to the new
    ''' nodes, resets the controls to the template values and clears the current file path.
    ''' </summary>
    Private Sub NewBtXml()
        ' Turned off first so the control resets below don't fire the handlers that write into the
        ' XML and set v已经编辑过. It is turned back on at the end.
        v允许 = False

        ' The template has one Group named 配置 holding the product name, the title text and the
        ' option values. Its defaults (FALSE, 2000, TRUE) match the control states set further
        ' down.
        vXml.LoadXml("<?xml version=""1.0"" encoding=""utf-8""?><Root><Group Name=""配置""><Item Name=""产品名称"" Remark=""""></Item><Item Name=""标题"" Remark=""""></Item><Item Name=""ChkRnd"" Remark="""">FALSE</Item><Item Name=""TxtNum"" Remark="""">2000</Item><Item Name=""Chk_Jrdjg"" Remark="""">FALSE</Item><Item Name=""RbLbDq"" Remark="""">TRUE</Item><Item Name=""RbSjdq"" Remark="""">FALSE</Item></Group></Root>")

        CmbGeshi.Items.Clear()
        CmbGeshi.Text = ""

        Lst1.Items.Clear()
        Lst2.Items.Clear()
        Lst3.Items.Clear()
        Lst4.Items.Clear()
        Lst5.Items.Clear()

        Lst6.Items.Clear()
        Lst7.Items.Clear()
        Lst8.Items.Clear()
        Lst9.Items.Clear()
        Lst10.Items.Clear()

        LstDq2.Items.Clear()

        TxtCpName.Text = ""
        Txt_FilePath.Text = ""

        Dim vRoot_Group, vNode_Lst1, vNode_Lst2, vNode_Lst3, vNode_Lst4, vNode_Lst5, vNode_Lst6 As XmlNode
        Dim vNode_Lst7, vNode_Lst8, vNode_Lst9, vNode_Lst10 As XmlNode


        Dim vNode_LstDq2 As XmlNode

        vRoot_Group = vXml.DocumentElement
        ' All later lookups are scoped to the 配置 group returned by getXmlNode.
        vRoot_Group = getXmlNode(vRoot_Group, "Group", "Name", "配置")

        TxtCpName.Tag = getXmlNode(vRoot_Group, "Item", "Name", "产品名称")

        ' List items are found by their Lst attribute (Lst1 to Lst10, LstDQ2), not by Name. A
        ' caption rename changes only the Name attribute, so each list stays linked to its own
        ' item.
        vNode_Lst1 = getXmlNode(vRoot_Group, "Item", "Lst", "Lst1")
        vNode_Lst2 = getXmlNode(vRoot_Group, "Item", "Lst", "Lst2")
        vNode_Lst3 = getXmlNode(vRoot_Group, "Item", "Lst", "Lst3")
        vNode_Lst4 = getXmlNode(vRoot_Group, "Item", "Lst", "Lst4")
        vNode_Lst5 = getXmlNode(vRoot_Group, "Item", "Lst", "Lst5")
        vNode_Lst6 = getXmlNode(vRoot_Group, "Item", "Lst", "Lst6")
        vNode_Lst7 = getXmlNode(vRoot_Group, "Item", "Lst", "Lst7")
        vNode_Lst8 = getXmlNode(vRoot_Group, "Item", "Lst", "Lst8")
        vNode_Lst9 = getXmlNode(vRoot_Group, "Item", "Lst", "Lst9")
        vNode_Lst10 = getXmlNode(vRoot_Group, "Item", "Lst", "Lst10")
        vNode_LstDq2 = getXmlNode(vRoot_Group, "Item", "Lst", "LstDQ2")


        ' The attribute returned by setXmlNodeAttribute supplies the label text and is kept in the
        ' label's Tag, so txt_tem_LostFocus can write a rename straight into the XML. These
        ' captions are also the placeholder names that But_Shell_Click fills, for example [型号]
        ' from Lst1.
        lbl_1.Tag = setXmlNodeAttribute(vNode_Lst1, "Name", "型号")
        lbl_1.Text = CType(lbl_1.Tag, XmlAttribute).Value

        lbl_2.Tag = setXmlNodeAttribute(vNode_Lst2, "Name", "关键词")
        lbl_2.Text = CType(lbl_2.Tag, XmlAttribute).Value

        lbl_3.Tag = setXmlNodeAttribute(vNode_Lst3, "Name", "用途")
        lbl_3.Text = CType(lbl_3.Tag, XmlAttribute).Value

        lbl_4.Tag = setXmlNodeAttribute(vNode_Lst4, "Name", "特性")
        lbl_4.Text = CType(lbl_4.Tag, XmlAttribute).Value


        lbl_5.Tag = setXmlNodeAttribute(vNode_Lst5, "Name", "后缀")
        lbl_5.Text = CType(lbl_5.Tag, XmlAttribute).Value


        lbl_6.Tag = setXmlNodeAttribute(vNode_Lst6, "Name", "表6")
        lbl_6.Text = CType(lbl_6.Tag, XmlAttribute).Value

        lbl_7.Tag = setXmlNodeAttribute(vNode_Lst7, "Name", "表7")
        lbl_7.Text = CType(lbl_7.Tag, XmlAttribute).Value

        lbl_8.Tag = setXmlNodeAttribute(vNode_Lst8, "Name", "表8")
        lbl_8.Text = CType(lbl_8.Tag, XmlAttribute).Value

        lbl_9.Tag = setXmlNodeAttribute(vNode_Lst9, "Name", "表9")
        lbl_9.Text = CType(lbl_9.Tag, XmlAttribute).Value

        lbl_10.Tag = setXmlNodeAttribute(vNode_Lst10, "Name", "表10")
        lbl_10.Text = CType(lbl_10.Tag, XmlAttribute).Value


        ' The custom-region caption is not kept in a Tag, so it has no double-click rename.
        Lbl_DQ2.Text = setXmlNodeAttribute(vNode_LstDq2, "Name", "自定义地区").Value


        ' Each list's Tag holds its XML item. EditLstKey and 载入关键词到列表 write the list content back
        ' through it.
        Lst1.Tag = vNode_Lst1
        Lst2.Tag = vNode_Lst2
        Lst3.Tag = vNode_Lst3
        Lst4.Tag = vNode_Lst4
        Lst5.Tag = vNode_Lst5

        Lst6.Tag = vNode_Lst6
        Lst7.Tag = vNode_Lst7
        Lst8.Tag = vNode_Lst8
        Lst9.Tag = vNode_Lst9
        Lst10.Tag = vNode_Lst10

        LstDq2.Tag = vNode_LstDq2


        ' The 格式 item stores the format list shown in CmbGeshi.
        CmbGeshi.Tag = getXmlNode(vRoot_Group, "Item", "Name", "格式")

        ' Default formats. Each bracketed word must equal a label caption, or 地区, for generation
        ' to substitute it.
        CmbGeshi.Items.Add("[型号][关键词][用途]")
        CmbGeshi.Items.Add("[地区][关键词][用途]")
        CmbGeshi.Items.Add("[地区][型号][关键词][后缀]")
        CmbGeshi.Items.Add("[关键词][特性][用途]")

        Dim vStr As String = ""
        Dim i, j As Integer
        j = CmbGeshi.Items.Count
        i = 0

        ' Serializes the formats as each entry followed by ^FGF^. For example, formats A and B
        ' become "A^FGF^B^FGF^", which 载入关键词到列表 splits back.
        For i = 0 To j - 1
            vStr = vStr & CmbGeshi.Items(i).ToString & "^FGF^"
        Next
        CType(CmbGeshi.Tag, XmlNode).InnerText = vStr

        ' The remaining option items are bound to their controls, so the change handlers know
        ' which node to write.
        TxtBt.Tag = getXmlNode(vRoot_Group, "Item", "Name", "标题")
        ChkRnd.Tag = getXmlNode(vRoot_Group, "Item", "Name", "ChkRnd")
        TxtNum.Tag = getXmlNode(vRoot_Group, "Item", "Name", "TxtNum")
        Chk_Jrdjg.Tag = getXmlNode(vRoot_Group, "Item", "Name", "Chk_Jrdjg")
        RbLbDq.Tag = getXmlNode(vRoot_Group, "Item", "Name", "RbLbDq")
        RbSjdq.Tag = getXmlNode(vRoot_Group, "Item", "Name", "RbSjdq")

        ' Control defaults mirror the template values. With v允许 off, these assignments are not
        ' written back.
        TxtBt.Text = ""
        ChkRnd.Checked = False
        TxtNum.Text = "2000"
        Chk_Jrdjg.Checked = False
        RbLbDq.Checked = True
        RbSjdq.Checked = False

        ' An empty OpenFileDialog1.Tag and an empty vFilePath mark a config with no file, which
        ' makes ButSave hand over to ButSaveTo.
        OpenFileDialog1.Tag = ""
        vFilePath = ""
        Txt_FilePath.Text = "新建的配置文件，请及时保存。"
        v已经编辑过 = False

        v允许 = True

    End Sub

#Region "设置attribute"

    ''' <summary>
    ''' Binds the control to the Item whose Name attribute equals the trimmed name, searched under
    ''' any Group. If there is none, an empty Item with that Name is appended to the first Group, so
    ''' a file lacking a key still gives the control a node to write to.
    ''' </summary>
    Private Sub 设置配置(ByRef vTextBox As TextBox, vName As String)
        If IsNothing(vXml) = False Then
            Dim vNode As XmlNode
            vNode = vXml.DocumentElement.SelectSingleNode("//Group/Item[attribute::Name=""" & vName.Trim & """]")
            If IsNothing(vNode) = True Then
                Dim vNewNode As XmlNode
                Dim vAttr As XmlAttribute

                vNewNode = vXml.CreateNode(XmlNodeType.Element, "Item", "")

                vAttr = vXml.CreateAttribute("Name")
                vAttr.Value = vName.Trim
                vNewNode.Attributes.Append(vAttr)

                vXml.DocumentElement.SelectSingleNode("//Group").AppendChild(vNewNode)

                vTextBox.Tag = vNewNode

            Else
                vTextBox.Tag = vNode
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lookup and creation as the TextBox overload, binding a ComboBox.
    ''' </summary>
    Private Sub 设置配置(ByRef vComboBox As ComboBox, vName As String)
        If IsNothing(vXml) = False Then
            Dim vNode As XmlNode
            vNode = vXml.DocumentElement.SelectSingleNode("//Group/Item[attribute::Name=""" & vName.Trim & """]")
            If IsNothing(vNode) = True Then
                Dim vNewNode As XmlNode
                Dim vAttr As XmlAttribute

                vNewNode = vXml.CreateNode(XmlNodeType.Element, "Item", "")

                vAttr = vXml.CreateAttribute("Name")
                vAttr.Value = vName.Trim
                vNewNode.Attributes.Append(vAttr)

                vXml.DocumentElement.SelectSingleNode("//Group").AppendChild(vNewNode)

                vComboBox.Tag = vNewNode
            Else
                vComboBox.Tag = vNode
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lookup and creation as the TextBox overload, binding a RadioButton.
    ''' </summary>
    Private Sub 设置配置(ByRef vRadioButton As RadioButton, vName As String)
        If IsNothing(vXml) = False Then
            Dim vNode As XmlNode
            vNode = vXml.DocumentElement.SelectSingleNode("//Group/Item[attribute::Name=""" & vName.Trim & """]")
            If IsNothing(vNode) = True Then
                Dim vNewNode As XmlNode
                Dim vAttr As XmlAttribute

                vNewNode = vXml.CreateNode(XmlNodeType.Element, "Item", "")

                vAttr = vXml.CreateAttribute("Name")
                vAttr.Value = vName.Trim
                vNewNode.Attributes.Append(vAttr)

                vXml.DocumentElement.SelectSingleNode("//Group").AppendChild(vNewNode)

                vRadioButton.Tag = vNewNode
            Else
                vRadioButton.Tag = vNode
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lookup and creation as the TextBox overload, binding a CheckBox.
    ''' </summary>
    Private Sub 设置配置(ByRef vCheckBox As CheckBox, vName As String)
        If IsNothing(vXml) = False Then
            Dim vNode As XmlNode
            vNode = vXml.DocumentElement.SelectSingleNode("//Group/Item[attribute::Name=""" & vName.Trim & """]")
            If IsNothing(vNode) = True Then
                Dim vNewNode As XmlNode
                Dim vAttr As XmlAttribute

                vNewNode = vXml.CreateNode(XmlNodeType.Element, "Item", "")

                vAttr = vXml.CreateAttribute("Name")
                vAttr.Value = vName.Trim
                vNewNode.Attributes.Append(vAttr)

                vXml.DocumentElement.SelectSingleNode("//Group").AppendChild(vNewNode)

                vCheckBox.Tag = vNewNode
            Else
                vCheckBox.Tag = vNode
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like 设置配置, but it matches and creates items by the Lst attribute. A newly created item
    ''' carries only that attribute.
    ''' </summary>
    Private Sub 设置配置Lst(ByRef vListBox As ListBox, vLstName As String)
        If IsNothing(vXml) = False Then
            Dim vNode As XmlNode
            vNode = vXml.DocumentElement.SelectSingleNode("//Group/Item[attribute::Lst=""" & vLstName.Trim & """]")
            If IsNothing(vNode) = True Then
                Dim vNewNode As XmlNode
                Dim vAttr As XmlAttribute

                vNewNode = vXml.CreateNode(XmlNodeType.Element, "Item", "")

                vAttr = vXml.CreateAttribute("Lst")
                vAttr.Value = vLstName.Trim
                vNewNode.Attributes.Append(vAttr)

                vXml.DocumentElement.SelectSingleNode("//Group").AppendChild(vNewNode)

                vListBox.Tag = vNewNode
            Else
                vListBox.Tag = vNode
            End If
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Loads a file into vXml, rebinds every control to the loaded nodes and fills the controls
    ''' from them. Returns False when any step throws, and restores v允许 in both cases.
    ''' </summary>
    Private Function OpenBtXml(btXmlPath As String) As Boolean
        Dim ok As Boolean = False
        ' As in NewBtXml, the change handlers stay quiet while controls are filled, so loading is
        ' not counted as an edit.
        v允许 = False

        Dim vRoot_Group As XmlNode
        Dim vStr1 As String
        Dim vStr2 As String
        Dim vStr3 As String
        Dim vStr4 As String
        Dim vStr5 As String

        Dim vStr6 As String
        Dim vStr7 As String
        Dim vStr8 As String
        Dim vStr9 As String
        Dim vStr10 As String

        Try
            ' Load replaces the whole document, which detaches every node bound earlier. That is
            ' why each control is rebound below before it is read.
            vXml.Load(btXmlPath)
            vRoot_Group = vXml.DocumentElement
            vRoot_Group = getXmlNode(vRoot_Group, "Group", "Name", "配置")

#Region "设置Tag为对应的产品名称或地名关键词等"

            设置配置(TxtCpName, "产品名称")
            TxtCpName.Text = TxtCpName.Tag.InnerText

            设置配置Lst(Lst1, "Lst1")

            ' The caption is the list item's Name attribute. When it is empty, the caption 表1 is
            ' written back and the list is filled from the group's Name-keyed item 关键词 instead of
            ' its own item.
            lbl_1.Tag = getXmlNodeAttribute(CType(Lst1.Tag, XmlNode), "Name")
            lbl_1.Text = CType(lbl_1.Tag, XmlAttribute).Value
            If lbl_1.Text = "" Then
                lbl_1.Text = "表1"
                CType(lbl_1.Tag, XmlAttribute).Value = lbl_1.Text

                vStr1 = getXmlNode(vRoot_Group, "Item", "Name", "关键词").InnerText
                载入关键词到列表(vStr1, Lst1)
            Else
                载入关键词到列表(CType(Lst1.Tag, XmlNode).InnerText, Lst1)
            End If

            设置配置Lst(Lst2, "Lst2")
            ' Same pattern for Lst2, whose fallback source is the item named 特性.
            lbl_2.Tag = getXmlNodeAttribute(CType(Lst2.Tag, XmlNode), "Name")
            lbl_2.Text = CType(lbl_2.Tag, XmlAttribute).Value
            If lbl_2.Text = "" Then
                lbl_2.Text = "表2"
                CType(lbl_2.Tag, XmlAttribute).Value = lbl_2.Text

                vStr2 = getXmlNode(vRoot_Group, "Item", "Name", "特性").InnerText
                载入关键词到列表(vStr2, Lst2)
            Else
                载入关键词到列表(CType(Lst2.Tag, XmlNode).InnerText, Lst2)
            End If

            设置配置Lst(Lst3, "Lst3")
            ' Same pattern for Lst3, whose fallback source is the item named 用途.
            lbl_3.Tag = getXmlNodeAttribute(CType(Lst3.Tag, XmlNode), "Name")
            lbl_3.Text = CType(lbl_3.Tag, XmlAttribute).Value
            If lbl_3.Text = "" Then
                lbl_3.Text = "表3"
                CType(lbl_3.Tag, XmlAttribute).Value = lbl_3.Text

                vStr3 = getXmlNode(vRoot_Group, "Item", "Name", "用途").InnerText
                载入关键词到列表(vStr3, Lst3)
            Else
                载入关键词到列表(CType(Lst3.Tag, XmlNode).InnerText, Lst3)
            End If

            设置配置Lst(Lst4, "Lst4")
            ' Same pattern for Lst4, whose fallback source is the item named 后缀.
            lbl_4.Tag = getXmlNodeAttribute(CType(Lst4.Tag, XmlNode), "Name")
            lbl_4.Text = CType(lbl_4.Tag, XmlAttribute).Value
            If lbl_4.Text = "" Then
                lbl_4.Text = "表4"
                CType(lbl_4.Tag, XmlAttribute).Value = lbl_4.Text

                vStr4 = getXmlNode(vRoot_Group, "Item", "Name", "后缀").InnerText
                载入关键词到列表(vStr4, Lst4)
            Else
                载入关键词到列表(CType(Lst4.Tag, XmlNode).InnerText, Lst4)
            End If

            设置配置Lst(Lst5, "Lst5")
            lbl_5.Tag = getXmlNodeAttribute(CType(Lst5.Tag, XmlNode), "Name")
            lbl_5.Text = CType(lbl_5.Tag, XmlAttribute).Value
            If lbl_5.Text = "" Then
                lbl_5.Text = "表5"
                CType(lbl_5.Tag, XmlAttribute).Value = lbl_5.Text

                ' From Lst5 onward, the fallback item's Name is the list name itself, such as
                ' Lst5.
                vStr5 = getXmlNode(vRoot_Group, "Item", "Name", "Lst5").InnerText
                载入关键词到列表(vStr5, Lst5)
            Else
                载入关键词到列表(CType(Lst5.Tag, XmlNode).InnerText, Lst5)
            End If

            设置配置Lst(Lst6, "Lst6")
            lbl_6.Tag = getXmlNodeAttribute(CType(Lst6.Tag, XmlNode), "Name")
            lbl_6.Text = CType(lbl_6.Tag, XmlAttribute).Value
            If lbl_6.Text = "" Then
                lbl_6.Text = "表6"
                CType(lbl_6.Tag, XmlAttribute).Value = lbl_6.Text

                vStr6 = getXmlNode(vRoot_Group, "Item", "Name", "Lst6").InnerText
                载入关键词到列表(vStr6, Lst6)
            Else
                载入关键词到列表(CType(Lst6.Tag, XmlNode).InnerText, Lst6)
            End If


            设置配置Lst(Lst7, "Lst7")
            lbl_7.Tag = getXmlNodeAttribute(CType(Lst7.Tag, XmlNode), "Name")
            lbl_7.Text = CType(lbl_7.Tag, XmlAttribute).Value
            If lbl_7.Text = "" Then
                lbl_7.Text = "表7"
                CType(lbl_7.Tag, XmlAttribute).Value = lbl_7.Text

                vStr7 = getXmlNode(vRoot_Group, "Item", "Name", "Lst7").InnerText
                载入关键词到列表(vStr7, Lst7)
            Else
                载入关键词到列表(CType(Lst7.Tag, XmlNode).InnerText, Lst7)
            End If

            设置配置Lst(Lst8, "Lst8")
            lbl_8.Tag = getXmlNodeAttribute(CType(Lst8.Tag, XmlNode), "Name")
            lbl_8.Text = CType(lbl_8.Tag, XmlAttribute).Value
            If lbl_8.Text = "" Then
                lbl_8.Text = "表8"
                CType(lbl_8.Tag, XmlAttribute).Value = lbl_8.Text

                vStr8 = getXmlNode(vRoot_Group, "Item", "Name", "Lst8").InnerText
                载入关键词到列表(vStr8, Lst8)
            Else
                载入关键词到列表(CType(Lst8.Tag, XmlNode).InnerText, Lst8)
            End If

            设置配置Lst(Lst9, "Lst9")
            lbl_9.Tag = getXmlNodeAttribute(CType(Lst9.Tag, XmlNode), "Name")
            lbl_9.Text = CType(lbl_9.Tag, XmlAttribute).Value
            If lbl_9.Text = "" Then
                lbl_9.Text = "表9"
                CType(lbl_9.Tag, XmlAttribute).Value = lbl_9.Text

                vStr9 = getXmlNode(vRoot_Group, "Item", "Name", "Lst9").InnerText
                载入关键词到列表(vStr9, Lst9)
            Else
                载入关键词到列表(CType(Lst9.Tag, XmlNode).InnerText, Lst9)
            End If

            设置配置Lst(Lst10, "Lst10")
            lbl_10.Tag = getXmlNodeAttribute(CType(Lst10.Tag, XmlNode), "Name")
            lbl_10.Text = CType(lbl_10.Tag, XmlAttribute).Value
            If lbl_10.Text = "" Then
                lbl_10.Text = "表10"
                CType(lbl_10.Tag, XmlAttribute).Value = lbl_10.Text

                vStr10 = getXmlNode(vRoot_Group, "Item", "Name", "Lst10").InnerText
                载入关键词到列表(vStr10, Lst10)
            Else
                载入关键词到列表(CType(Lst10.Tag, XmlNode).InnerText, Lst10)
            End If

            设置配置Lst(LstDq2, "LstDQ2")
            载入关键词到列表(LstDq2.Tag.InnerText, LstDq2)


            '标题格式列表框不设置Lst，设置Name属性为：格式
            设置配置(CmbGeshi, "格式")
            载入关键词到列表(CmbGeshi.Tag.InnerText, CmbGeshi)

            ' Setting SelectedIndex to 0 on an empty ComboBox would throw, hence the count check.
            If CmbGeshi.Items.Count > 0 Then
                CmbGeshi.SelectedIndex = 0 '重置为第一行
            End If

            设置配置(TxtBt, "标题")
            TxtBt.Text = TxtBt.Tag.InnerText.Trim
            ' The stored titles are trimmed. Generated titles each end in vbNewLine, and appending
            ' and the title count rely on that, so a reopened list gets its last line break back.
            If TxtBt.Text <> "" Then TxtBt.Text &= vbNewLine

            设置配置(TxtNum, "TxtNum")
            ' Read as stored text. It is parsed with Val only at generation time.
            TxtNum.Text = TxtNum.Tag.InnerText.Trim

            设置配置(ChkRnd, "ChkRnd")
            ' Flags are stored as text. Any case of TRUE, with or without surrounding spaces,
            ' checks the box; anything else, including the empty text of a newly created node,
            ' unchecks it.
            If ChkRnd.Tag.InnerText.ToString.Trim.ToUpper = "TRUE" Then
                ChkRnd.Checked = True
            Else
                ChkRnd.Checked = False
            End If

            设置配置(Chk_Jrdjg, "Chk_Jrdjg")
            If Chk_Jrdjg.Tag.InnerText.ToString.Trim.ToUpper = "TRUE" Then
                Chk_Jrdjg.Checked = True
            Else
                Chk_Jrdjg.Checked = False
            End If

            设置配置(RbLbDq, "RbLbDq")
            ' Each radio button is restored from its own item.
            If RbLbDq.Tag.InnerText.ToString.Trim.ToUpper = "TRUE" Then
                RbLbDq.Checked = True
            Else
                RbLbDq.Checked = False
            End If

            设置配置(RbSjdq, "RbSjdq")
            If RbSjdq.Tag.InnerText.ToString.Trim.ToUpper = "TRUE" Then
                RbSjdq.Checked = True
            Else
                RbSjdq.Checked = False
            End If

#End Region

            ok = True
        Catch ex As Exception
            ok = False
        End Try
        ' Re-enabled after a failure too, so later edits are tracked again.
        v允许 = True
        Return ok
    End Function


    ''' <summary>
    ''' Splits the stored text on ^FGF^ into the list, skipping blank entries but keeping the others
    ''' untrimmed. Example: "a^FGF^ b^FGF^" splits into "a", " b" and an empty tail, so the list
    ''' shows a and " b". The text with the separators converted is then written to the list's Tag
    ''' node.
    ''' </summary>
    Private Sub 载入关键词到列表(vKeyWord As String, ByRef vLstBox As ListBox)
        vKeyWord = vKeyWord.Replace("^FGF^", vbNullChar)
        Dim cnt As Integer
        Dim vStr() As String
        vStr = Split(vKeyWord, vbNullChar)
        cnt = 0
        vLstBox.Items.Clear()
        For cnt = 0 To UBound(vStr)
            If vStr(cnt).Trim <> "" Then
                vLstBox.Items.Add(vStr(cnt))
            End If
        Next
        CType(vLstBox.Tag, XmlNode).InnerText = vKeyWord
    End Sub

    ''' <summary>
    ''' Same split as the ListBox overload, but the Tag node is left unchanged.
    ''' </summary>
    Private Sub 载入关键词到列表(vKeyWord As String, ByRef vCmbBox As ComboBox)
        vKeyWord = vKeyWord.Replace("^FGF^", vbNullChar)
        Dim cnt As Integer
        Dim vStr() As String
        vStr = Split(vKeyWord, vbNullChar)
        cnt = 0
        vCmbBox.Items.Clear()
        For cnt = 0 To UBound(vStr)
            If vStr(cnt).Trim <> "" Then
                vCmbBox.Items.Add(vStr(cnt))
            End If
        Next
    End Sub


    ''' <summary>
    ''' Set by the handlers that change the XML, and cleared by a successful save, open or new
    ''' config. New, Open and closing the form offer to save while it is set.
    ''' </summary>
    Private v已经编辑过 As Boolean = False
    ''' <summary>
    ''' Path of the current file, or empty for a new config. It is set together with
    ''' OpenFileDialog1.Tag, which is the path ButSave writes to.
    ''' </summary>
    Private vFilePath As String

    Private Sub ButNew_Click(sender As Object, e As System.EventArgs) Handles ButNew.Click
        If v已经编辑过 = True Then
            ' Yes saves the current config through ButSave first; either way a new one follows.
            If MsgBox("您已经修改过了配置文件，是否保存当前配置？", MsgBoxStyle.YesNo, "是否保存？") = MsgBoxResult.Yes Then
                Me.ButSave.PerformClick()
            End If
        End If
        ' The template is loaded whether or not the save was made.
        Me.NewBtXml()
    End Sub

    ''' <summary>
    ''' Offers to save, then asks for a .btxml file. Clearing FileName first means a cancelled
    ''' dialog returns an empty path.
    ''' </summary>
    Private Sub ButOpen_Click(sender As Object, e As System.EventArgs) Handles ButOpen.Click
        If v已经编辑过 = True Then
            If MsgBox("您已经修改过了配置文件，是否保存当前配置？", MsgBoxStyle.YesNo, "是否保存？") = MsgBoxResult.Yes Then
                Me.ButSave.PerformClick()
            End If
        End If
        Dim vPath As String

        vPath = ""
        Me.OpenFileDialog1.FileName = ""
        Me.OpenFileDialog1.Filter = "标题配置文件(*.btxml)|*.btxml"
        Me.OpenFileDialog1.InitialDirectory = Application.StartupPath
        Me.OpenFileDialog1.ShowDialog(Me)

        vPath = Me.OpenFileDialog1.FileName


        ' A result equal to the startup folder itself counts as no selection, as does an empty
        ' one.
        If vPath = Application.StartupPath Then
            vPath = ""
        End If
        If vPath <> "" Then
            ' The lists and texts are emptied before OpenBtXml refills them.
            CmbGeshi.Items.Clear()
            CmbGeshi.Text = ""

            Lst1.Items.Clear()
            Lst2.Items.Clear()
            Lst3.Items.Clear()
            Lst4.Items.Clear()
            Lst5.Items.Clear()

            Lst6.Items.Clear()
            Lst7.Items.Clear()
            Lst8.Items.Clear()
            Lst9.Items.Clear()
            Lst10.Items.Clear()

            TxtCpName.Text = ""
            Txt_FilePath.Text = ""
            LstDq2.Items.Clear()

            ' The file becomes current, and the edited flag is cleared, only when loading
            ' succeeds. On failure the path values are left as they were.
            If OpenBtXml(vPath) = False Then
                MsgBox("打开标题配置文件出错。")
            Else
                v已经编辑过 = False
                Me.OpenFileDialog1.Tag = vPath
                vFilePath = vPath
                Me.Txt_FilePath.Text = "当前文件：" & vPath
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each editing button opens EditLstKey on one list: ButKey on Lst1, ButTx on Lst2, ButYt on
    ''' Lst3, ButHz on Lst4, But5 to But10 on Lst5 to Lst10, and ButDq2 on the custom regions.
    ''' </summary>
    Private Sub ButKey_Click(sender As Object, e As System.EventArgs) Handles ButKey.Click
        EditLstKey(Lst1)

    End Sub

    ''' <summary>
    ''' Shows the list one entry per line in 函数.InputBox, then rebuilds it from the returned text.
    ''' Blank lines are dropped; entries are shown trimmed but stored untrimmed, each followed by
    ''' ^FGF^. Example: "a", an empty line, then " b" gives the items a and b and stores "a^FGF^
    ''' b^FGF^".
    ''' </summary>
    Private Sub EditLstKey(ByRef vLstBox As ListBox)
        Dim cnt As Integer
        Dim vStr As String
        Dim vStr数组() As String
        vStr = ""
        For cnt = 0 To vLstBox.Items.Count - 1
            vStr = vStr & vLstBox.Items(cnt).ToString & vbNewLine
        Next

        vStr = 函数.InputBox(vStr, "请输入要修改的内容", Me)
        ' VB's Split uses the whole vbNewLine string as the delimiter, so a lone line feed stays
        ' inside an entry.
        vStr数组 = Split(vStr, vbNewLine)
        vStr = ""
        vLstBox.Items.Clear()
        For cnt = 0 To UBound(vStr数组)
            If vStr数组(cnt).Trim <> "" Then
                vLstBox.Items.Add(vStr数组(cnt).Trim)
                vStr = vStr & vStr数组(cnt) & "^FGF^"
            End If
        Next
        ' A list without a bound node is updated on screen but is neither stored nor marked
        ' edited.
        If IsNothing(vLstBox.Tag) = False Then
            vLstBox.Tag.InnerText = vStr
            v已经编辑过 = True
        End If
    End Sub


    Private Sub ButTx_Click(sender As Object, e As System.EventArgs) Handles ButTx.Click
        EditLstKey(Lst2)
    End Sub

    Private Sub ButYt_Click(sender As Object, e As System.EventArgs) Handles ButYt.Click
        EditLstKey(Lst3)
    End Sub

    Private Sub ButHz_Click(sender As Object, e As System.EventArgs) Handles ButHz.Click
        EditLstKey(Lst4)
    End Sub

    ''' <summary>
    ''' Asks for a path and writes vXml there. On success that path becomes the current file for
    ''' later ButSave calls and the edited flag is cleared; on failure the exception message is
    ''' shown and nothing changes.
    ''' </summary>
    Private Sub ButSaveTo_Click(sender As Object, e As System.EventArgs) Handles ButSaveTo.Click
        Dim vPath As String

        vPath = ""
        Me.SaveFileDialog1.FileName = ""
        Me.SaveFileDialog1.Filter = "标题配置文件(*.btxml)|*.btxml"
        Me.SaveFileDialog1.InitialDirectory = Application.StartupPath
        Me.SaveFileDialog1.ShowDialog(Me)

        vPath = Me.SaveFileDialog1.FileName


        If vPath = Application.StartupPath Then
            vPath = ""
        End If
        If vPath <> "" Then
            Try
                vXml.Save(vPath)
                Me.OpenFileDialog1.Tag = vPath
                vFilePath = vPath
                Me.Txt_FilePath.Text = "当前文件：" & vPath
                v已经编辑过 = False
            Catch ex As Exception
                MsgBox(ex.Message, , "保存标题配置文件出错提示：")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Shared by three text boxes. Writes the sender's trimmed text into the node in its Tag
    ''' through late binding, and nothing is written while v允许 is off. TxtBt also raises
    ''' TxtBt_TextChanged, which updates the count.
    ''' </summary>
    Private Sub TxtCpName_TextChanged(sender As Object, e As System.EventArgs) Handles TxtCpName.TextChanged, TxtBt.TextChanged, TxtNum.TextChanged
        If Me.v允许 = True Then
            sender.tag.innerText = sender.text.ToString.Trim
            v已经编辑过 = True
        End If
    End Sub

    Private Sub But_Shell_Click(sender As Object, e As System.EventArgs) Handles But_Shell.Click
        ' A format is required unless random-format mode picks one from the stored list.
        If CmbGeshi.Text.Trim = "" AndAlso (ChkRnd.Checked = False) Then
            MsgBox("请输入标题格式")
        Else
            ' The button stays disabled during the run. The random branch pumps messages with
            ' DoEvents, so this keeps a second click from starting another run.
            But_Shell.Enabled = False
            Dim cnt As Integer = 0
            Dim vSrcLstBox As ListBox
            Dim vStrDq As String
            Dim vStr As String
            Dim b As Boolean

            ' A typed format not yet among the items is added. Items are compared trimmed, the
            ' text as typed. The whole list is then re-serialized into the 格式 node so the format
            ' is saved with the config.
            If CmbGeshi.Text <> "" Then
                b = False

                For cnt = 0 To CmbGeshi.Items.Count - 1
                    If CmbGeshi.Items(cnt).ToString.Trim = CmbGeshi.Text Then
                        b = True
                        Exit For
                    End If
                Next

                If b = False Then
                    CmbGeshi.Items.Add(CmbGeshi.Text)

                    Dim vNewStr As String = ""

                    For cnt = 0 To CmbGeshi.Items.Count - 1
                        vNewStr = vNewStr & CmbGeshi.Items(cnt) & "^FGF^"
                    Next

                    CmbGeshi.Tag.InnerText = vNewStr

                    v已经编辑过 = True
                End If
            End If

            vStrDq = ""
            ' Regions come from the custom list LstDq2 when it has entries, otherwise from Lstdq
            ' as filled through CmbDq.
            vSrcLstBox = Lstdq
            If LstDq2.Items.Count > 0 Then
                vSrcLstBox = LstDq2
            End If
            ' List mode makes one candidate title per region, in list order. The progress bar's
            ' maximum is the region count.
            If RbLbDq.Checked = True Then
                PB1.Maximum = vSrcLstBox.Items.Count
                PB1.Minimum = 0
                For cnt = 0 To vSrcLstBox.Items.Count - 1
                    vStr = Me.CmbGeshi.Text

                    ' In random-format mode each title takes a format from CmbGeshi's items at a
                    ' random index, with the last valid index passed as the bound.
                    If ChkRnd.Checked = True Then
                        vStr = CmbGeshi.Items.Item(getRndNumber(CmbGeshi.Items.Count - 1))
                    End If

                    ' Each Replace fills every occurrence of one placeholder with the same value,
                    ' since a key is fetched once per placeholder per title. Example: format
                    ' [地区][型号], region 北京 and a Lst1 entry A1 under caption 型号 give 北京A1.
                    vStr = vStr.Replace("[地区]", vSrcLstBox.Items(cnt).ToString)

                    ' The token is "[" plus the label caption plus "]", so renaming a caption
                    ' changes which token its list fills. An empty list replaces its token with an
                    ' empty string.
                    vStr = vStr.Replace("[" & lbl_1.Text & "]", getRndKeyFromListBox(Lst1))

                    vStr = vStr.Replace("[" & lbl_2.Text & "]", getRndKeyFromListBox(Lst2))

                    vStr = vStr.Replace("[" & lbl_3.Text & "]", getRndKeyFromListBox(Lst3))

                    vStr = vStr.Replace("[" & lbl_4.Text & "]", getRndKeyFromListBox(Lst4))

                    vStr = vStr.Replace("[" & lbl_5.Text & "]", getRndKeyFromListBox(Lst5))

                    vStr = vStr.Replace("[" & lbl_6.Text & "]", getRndKeyFromListBox(Lst6))

                    vStr = vStr.Replace("[" & lbl_7.Text & "]", getRndKeyFromListBox(Lst7))

                    vStr = vStr.Replace("[" & lbl_8.Text & "]", getRndKeyFromListBox(Lst8))

                    vStr = vStr.Replace("[" & lbl_9.Text & "]", getRndKeyFromListBox(Lst9))

                    vStr = vStr.Replace("[" & lbl_10.Text & "]", getRndKeyFromListBox(Lst10))


                    ' {随机数} gets a random number with bound 999 here and 9999 in the random
                    ' branch. {空} becomes one space.
                    vStr = vStr.Replace("{随机数}", getRndNumber(999))
                    vStr = vStr.Replace("{空}", " ")

                    If Chk_Jrdjg.Checked = True Then
                        ' When appending (Chk_Jrdjg), a title is skipped if it plus a line break
                        ' already occurs in the existing TxtBt text or in this run; otherwise only
                        ' this run is checked. The test is a substring search, so a title that
                        ' ends an earlier line also counts as present.
                        If (TxtBt.Text & vStrDq).IndexOf(vStr & vbNewLine) = -1 Then
                            vStrDq = vStrDq & vStr & vbNewLine
                        End If
                    Else
                        If vStrDq.IndexOf(vStr & vbNewLine) = -1 Then
                            vStrDq = vStrDq & vStr & vbNewLine
                        End If
                    End If


                    PB1.Value = cnt + 1
                Next
            Else
                ' Random mode makes TxtNum attempts, parsed with Val, so non-numeric text gives 0
                ' and no loop. Duplicates are dropped, so fewer titles than TxtNum can result.
                PB1.Maximum = Val(Me.TxtNum.Text)
                PB1.Minimum = 0
                For cnt = 1 To Val(Me.TxtNum.Text)
                    ' Lets the progress bar repaint and the window respond during long runs.
                    Application.DoEvents()
                    vStr = Me.CmbGeshi.Text

                    If ChkRnd.Checked = True Then
                        vStr = CmbGeshi.Items.Item(getRndNumber(CmbGeshi.Items.Count - 1))
                    End If

                    ' Here the region is a random entry rather than each one in turn.
                    vStr = vStr.Replace("[地区]", getRndKeyFromListBox(vSrcLstBox))

                    vStr = vStr.Replace("[" & lbl_1.Text & "]", getRndKeyFromListBox(Lst1))

                    vStr = vStr.Replace("[" & lbl_2.Text & "]", getRndKeyFromListBox(Lst2))

                    vStr = vStr.Replace("[" & lbl_3.Text & "]", getRndKeyFromListBox(Lst3))

                    vStr = vStr.Replace("[" & lbl_4.Text & "]", getRndKeyFromListBox(Lst4))

                    vStr = vStr.Replace("[" & lbl_5.Text & "]", getRndKeyFromListBox(Lst5))

                    vStr = vStr.Replace("[" & lbl_6.Text & "]", getRndKeyFromListBox(Lst6))

                    vStr = vStr.Replace("[" & lbl_7.Text & "]", getRndKeyFromListBox(Lst7))

                    vStr = vStr.Replace("[" & lbl_8.Text & "]", getRndKeyFromListBox(Lst8))

                    vStr = vStr.Replace("[" & lbl_9.Text & "]", getRndKeyFromListBox(Lst9))

                    vStr = vStr.Replace("[" & lbl_10.Text & "]", getRndKeyFromListBox(Lst10))

                    vStr = vStr.Replace("{随机数}", getRndNumber(9999))
                    vStr = vStr.Replace("{空}", " ")

                    If Chk_Jrdjg.Checked = True Then
                        If (TxtBt.Text & vStrDq).IndexOf(vStr & vbNewLine) = -1 Then
                            vStrDq = vStrDq & vStr & vbNewLine
                        End If
                    Else
                        If vStrDq.IndexOf(vStr & vbNewLine) = -1 Then
                            vStrDq = vStrDq & vStr & vbNewLine
                        End If
                    End If

                    PB1.Value = cnt
                Next
            End If
            ' Appending keeps the existing titles; otherwise this run replaces them. Either way
            ' TxtBt's TextChanged writes the result into the 标题 node.
            If Chk_Jrdjg.Checked = True Then
                TxtBt.Text = TxtBt.Text & vStrDq
            Else
                TxtBt.Text = vStrDq
            End If

            ' The count is the number of pieces after splitting on the line break, minus one,
            ' which relies on every title ending in vbNewLine. Example: "a", CRLF, "b", CRLF gives
            ' three pieces and shows 2.
            Me.Lbl2.Text = "当前生成：" & vStrDq.Split(vbNewLine).Length - 1
            Me.But_Shell.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns a random entry, passing the last valid index as the bound, or an empty string when
    ''' the list is empty.
    ''' </summary>
    Private Function getRndKeyFromListBox(ByRef vLstBox As ListBox) As String
        If vLstBox.Items.Count > 0 Then
            Return vLstBox.Items(getRndNumber(vLstBox.Items.Count - 1))
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Refills Lstdq from c地区 for the chosen entry. 中国 takes all cities, names containing 线 pick
    ''' city tiers, and any other name goes to getDiQuA.
    ''' </summary>
    Private Sub CmbDq_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CmbDq.SelectedIndexChanged
        Dim 地区 As New c地区
        Dim i As Integer

        Dim vStr As String
        vStr = ""
        Lstdq.Items.Clear()
        If Me.CmbDq.Text = "中国" Then
            vStr = 地区.getAllCitys()
        ElseIf CmbDq.Text.IndexOf("线") > 0 Then
            Select Case CmbDq.Text
                Case "一线强"
                    vStr = 地区.getLavelCitys(eCityLevel.e1A)
                Case "一线中"
                    vStr = 地区.getLavelCitys(eCityLevel.e1B)
                Case "一线弱"
                    vStr = 地区.getLavelCitys(eCityLevel.e1C)
                Case "二线强"
                    vStr = 地区.getLavelCitys(eCityLevel.e2A)
                Case "二线中"
                    vStr = 地区.getLavelCitys(eCityLevel.e2B)
                Case "二线弱"
                    vStr = 地区.getLavelCitys(eCityLevel.e2C)
                Case "三线强"
                    vStr = 地区.getLavelCitys(eCityLevel.e3A)
                Case "三线中"
                    vStr = 地区.getLavelCitys(eCityLevel.e3B)
                Case "三线弱"
                    vStr = 地区.getLavelCitys(eCityLevel.e3C)
                Case "一线城市"
                    ' Combined tiers join their levels with spaces, which is the separator split
                    ' on below.
                    vStr = 地区.getLavelCitys(eCityLevel.e1A) & " " & 地区.getLavelCitys(eCityLevel.e1B) & " " & 地区.getLavelCitys(eCityLevel.e1C)
                Case "二线城市"
                    vStr = 地区.getLavelCitys(eCityLevel.e2A) & " " & 地区.getLavelCitys(eCityLevel.e2B) & " " & 地区.getLavelCitys(eCityLevel.e2C)
                Case "三线城市"
                    vStr = 地区.getLavelCitys(eCityLevel.e3A) & " " & 地区.getLavelCitys(eCityLevel.e3B) & " " & 地区.getLavelCitys(eCityLevel.e3C)
                Case "一二三线"
                    vStr = 地区.getLavelCitys(eCityLevel.e1A) & " " & 地区.getLavelCitys(eCityLevel.e1B) & " " & 地区.getLavelCitys(eCityLevel.e1C) & " " & _
                            地区.getLavelCitys(eCityLevel.e2A) & " " & 地区.getLavelCitys(eCityLevel.e2B) & " " & 地区.getLavelCitys(eCityLevel.e2C) & " " & _
                            地区.getLavelCitys(eCityLevel.e3A) & " " & 地区.getLavelCitys(eCityLevel.e3B) & " " & 地区.getLavelCitys(eCityLevel.e3C)
            End Select
        Else
            vStr = 地区.getDiQuA(Me.CmbDq.Text)
        End If
        ' | and spaces both act as separators, and 直辖市 is removed. Example: "A|B 直辖市" becomes "A B
        ' ", which yields A and B; the empty tail is skipped.
        vStr = vStr.Replace("|", " ").Replace("直辖市", "")
        Dim vStrDq() As String
        vStrDq = Split(vStr, " ")
        i = 0
        For i = 0 To UBound(vStrDq)
            If vStrDq(i).Trim <> "" Then
                Lstdq.Items.Add(vStrDq(i))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same counting rule as after generation: pieces minus one, which is correct when the text
    ''' ends in a line break.
    ''' </summary>
    Private Sub TxtBt_TextChanged(sender As Object, e As System.EventArgs) Handles TxtBt.TextChanged
        Dim vStr() As String
        vStr = TxtBt.Text.Split(vbNewLine)
        Me.Lbl1.Text = "标题数量：" & vStr.Length - 1
    End Sub

    ''' <summary>
    ''' Saves to the path in OpenFileDialog1.Tag when there is one; a config without a file goes
    ''' through ButSaveTo instead. ButNew and ButOpen also call this through PerformClick.
    ''' </summary>
    Private Sub ButSave_Click(sender As Object, e As System.EventArgs) Handles ButSave.Click
        If IsNothing(OpenFileDialog1.Tag) = False AndAlso OpenFileDialog1.Tag <> "" Then
            Dim vPath As String = CType(OpenFileDialog1.Tag, String)

            Try
                vXml.Save(vPath)
                OpenFileDialog1.Tag = vPath
                v已经编辑过 = False
                MsgBox("配置已经保存", , "提示：")
            Catch ex As Exception
                MsgBox(ex.Message, , "保存标题配置文件出错提示：")
            End Try

        ElseIf vFilePath = "" Then
            Me.ButSaveTo.PerformClick()
        End If

    End Sub

    Private Sub But5_Click(sender As Object, e As System.EventArgs) Handles But5.Click
        EditLstKey(Lst5)

    End Sub

    ''' <summary>
    ''' Edits the format list the way EditLstKey edits keyword lists, then shows the first format.
    ''' Unlike EditLstKey it writes the 格式 node and marks the config edited unconditionally.
    ''' </summary>
    Private Sub But_GeShi_Click(sender As Object, e As System.EventArgs) Handles But_GeShi.Click
        Dim cnt As Integer
        Dim vStr As String
        Dim vStr数组() As String
        vStr = ""
        For cnt = 0 To CmbGeshi.Items.Count - 1
            vStr = vStr & CmbGeshi.Items(cnt).ToString & vbNewLine
        Next

        vStr = 函数.InputBox(vStr, "请输入要修改的内容", Me)
        ' Line breaks become vbNullChar before Split, so entries are separated only by a full
        ' CRLF.
        vStr = vStr.Replace(vbNewLine, vbNullChar)
        vStr数组 = Split(vStr, vbNullChar)
        vStr = ""
        CmbGeshi.Items.Clear()
        For cnt = 0 To UBound(vStr数组)
            If vStr数组(cnt).Trim <> "" Then
                CmbGeshi.Items.Add(vStr数组(cnt).Trim)
                vStr = vStr & vStr数组(cnt) & "^FGF^"
            End If
        Next
        If CmbGeshi.Items.Count > 0 Then
            ' Putting the first item in the box's text makes it the format used by the next
            ' generation.
            CmbGeshi.Text = CmbGeshi.Items(0)
        End If
        CmbGeshi.Tag.InnerText = vStr

        v已经编辑过 = True
    End Sub

    ''' <summary>
    ''' Stores Boolean.ToString, True or False. OpenBtXml compares it against TRUE ignoring case, so
    ''' it reads back correctly. Skipped while v允许 is off.
    ''' </summary>
    Private Sub ChkRnd_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkRnd.CheckedChanged, Chk_Jrdjg.CheckedChanged
        If v允许 = True Then

            sender.tag.innerText = sender.Checked.ToString.Trim
            v已经编辑过 = True
        End If

    End Sub

    ''' <summary>
    ''' Same for the two radio buttons. Switching between them raises this for each one whose state
    ''' changes, so both items are updated.
    ''' </summary>
    Private Sub RbSjdq_CheckedChanged(sender As Object, e As System.EventArgs) Handles RbSjdq.CheckedChanged, RbLbDq.CheckedChanged
        If Me.v允许 = True Then

            sender.tag.innerText = sender.Checked.ToString.Trim
            v已经编辑过 = True
        End If

    End Sub

    ''' <summary>
    ''' Copies the trimmed title text; an empty box does nothing.
    ''' </summary>
    Private Sub ButCopy_Click(sender As Object, e As System.EventArgs) Handles ButCopy.Click
        If TxtBt.Text.Trim <> "" Then
            Clipboard.SetText(TxtBt.Text.Trim)
            MsgBox("OK")
        End If

    End Sub

    Private Sub ButClear_Click(sender As Object, e As System.EventArgs) Handles ButClear.Click
        ' Clearing raises TextChanged, which empties the 标题 node and marks the config edited.
        Me.TxtBt.Text = ""

    End Sub

    Private Sub But6_Click(sender As Object, e As System.EventArgs) Handles But6.Click
        EditLstKey(Lst6)

    End Sub

    Private Sub But7_Click(sender As Object, e As System.EventArgs) Handles But7.Click
        EditLstKey(Lst7)

    End Sub

    Private Sub But8_Click(sender As Object, e As System.EventArgs) Handles But8.Click
        EditLstKey(Lst8)

    End Sub

    Private Sub But9_Click(sender As Object, e As System.EventArgs) Handles But9.Click
        EditLstKey(Lst9)

    End Sub

    Private Sub But10_Click(sender As Object, e As System.EventArgs) Handles But10.Click
        EditLstKey(Lst10)

    End Sub

    Private Sub CmbGeshi_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CmbGeshi.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Instance of 公共类, used by ButDL_Click.
    ''' </summary>
    Private Fun As New 公共类


    ''' <summary>
    ''' Splits the titles into lines and passes the array to Fun.UpSetArray twice. The text is then
    ''' rebuilt from the non-blank lines, each trimmed and ending in vbNewLine, which keeps the
    ''' count rule valid.
    ''' </summary>
    Private Sub ButDL_Click(sender As Object, e As System.EventArgs) Handles ButDL.Click
        If TxtBt.Text.Trim <> "" Then
            Dim vBt() As String
            vBt = TxtBt.Text.Split(vbNewLine)
            Fun.UpSetArray(vBt)
            Fun.UpSetArray(vBt)

            Dim cnt As Integer = 0
            Dim vStr As String = ""

            For cnt = 0 To vBt.Length - 1
                If vBt(cnt).Trim <> "" Then
                    vStr = vStr & vBt(cnt).Trim & vbNewLine
                End If
            Next

            TxtBt.Text = vStr
        End If
    End Sub

    Private Sub ButDq2_Click(sender As Object, e As System.EventArgs) Handles ButDq2.Click
        EditLstKey(Me.LstDq2)

    End Sub

    Private Sub RbGs1_CheckedChanged(sender As Object, e As System.EventArgs) Handles RbGs1.CheckedChanged

    End Sub

    ''' <summary>
    ''' Off while NewBtXml or OpenBtXml fill the controls, so those updates neither rewrite the XML
    ''' nor count as edits. It starts False and is first turned on by the NewBtXml call in Load.
    ''' </summary>
    Private v允许 As Boolean = False

    ''' <summary>
    ''' Opens the help page through the shell; if launching fails, a message points to the site
    ''' instead.
    ''' </summary>
    Private Sub but_help_Click(sender As Object, e As System.EventArgs) Handles but_help.Click
        Try
            Process.Start("http://www.quabevel.example/?p=315")
        Catch ex As Exception
            MsgBox("请进入勤发发官网 www.quabevel.example 查看教程")
        End Try
    End Sub

#Region "双击lbl，弹出可修改文本框"

    ''' <summary>
    ''' Opens the shared editor txt_tem over the label, centred on it: x = label.Left - (editor
    ''' width - label width) / 2. For example, a 40-wide label at 100 with an 80-wide editor puts
    ''' the editor at 80. The editor's Tag keeps the label so the commit knows which caption to
    ''' change.
    ''' </summary>
    Private Sub lbl_1_DoubleClick(sender As Object, e As EventArgs) Handles lbl_1.DoubleClick
        Me.txt_tem.Text = lbl_1.Text
        Me.txt_tem.Tag = lbl_1
        Me.txt_tem.Location = New Point(lbl_1.Left - (txt_tem.Width - lbl_1.Width) / 2, lbl_1.Top)
        Me.txt_tem.Visible = True
        Me.txt_tem.Focus()


    End Sub

    ''' <summary>
    ''' Same as lbl_1 for the second caption; the handlers for captions 3 to 10 below follow the
    ''' same pattern.
    ''' </summary>
    Private Sub lbl_2_DoubleClick(sender As Object, e As EventArgs) Handles lbl_2.DoubleClick
        Me.txt_tem.Text = lbl_2.Text
        Me.txt_tem.Tag = lbl_2
        Me.txt_tem.Location = New Point(lbl_2.Left - (txt_tem.Width - lbl_2.Width) / 2, lbl_2.Top)

        Me.txt_tem.Visible = True
        Me.txt_tem.Focus()
    End Sub

    Private Sub lbl_3_DoubleClick(sender As Object, e As EventArgs) Handles lbl_3.DoubleClick

        Me.txt_tem.Text = lbl_3.Text
        Me.txt_tem.Tag = lbl_3
        Me.txt_tem.Location = New Point(lbl_3.Left - (txt_tem.Width - lbl_3.Width) / 2, lbl_3.Top)
        Me.txt_tem.Visible = True
        Me.txt_tem.Focus()
    End Sub

    Private Sub lbl_4_DoubleClick(sender As Object, e As EventArgs) Handles lbl_4.DoubleClick
        Me.txt_tem.Text = lbl_4.Text
        Me.txt_tem.Tag = lbl_4
        Me.txt_tem.Location = New Point(lbl_4.Left - (txt_tem.Width - lbl_4.Width) / 2, lbl_4.Top)
        Me.txt_tem.Visible = True
        Me.txt_tem.Focus()

    End Sub

    Private Sub lbl_5_DoubleClick(sender As Object, e As EventArgs) Handles lbl_5.DoubleClick
        Me.txt_tem.Text = lbl_5.Text
        Me.txt_tem.Tag = lbl_5
        Me.txt_tem.Location = New Point(lbl_5.Left - (txt_tem.Width - lbl_5.Width) / 2, lbl_5.Top)
        Me.txt_tem.Visible = True
        Me.txt_tem.Focus()
    End Sub

    Private Sub lbl_6_DoubleClick(sender As Object, e As EventArgs) Handles lbl_6.DoubleClick
        Me.txt_tem.Text = lbl_6.Text
        Me.txt_tem.Tag = lbl_6
        Me.txt_tem.Location = New Point(lbl_6.Left - (txt_tem.Width - lbl_6.Width) / 2, lbl_6.Top)
        Me.txt_tem.Visible = True
        Me.txt_tem.Focus()
    End Sub

    Private Sub lbl_7_DoubleClick(sender As Object, e As EventArgs) Handles lbl_7.DoubleClick
        Me.txt_tem.Text = lbl_7.Text
        Me.txt_tem.Tag = lbl_7
        Me.txt_tem.Location = New Point(lbl_7.Left - (txt_tem.Width - lbl_7.Width) / 2, lbl_7.Top)
        Me.txt_tem.Visible = True
        Me.txt_tem.Focus()

    End Sub

    Private Sub lbl_8_DoubleClick(sender As Object, e As EventArgs) Handles lbl_8.DoubleClick
        Me.txt_tem.Text = lbl_8.Text
        Me.txt_tem.Tag = lbl_8
        Me.txt_tem.Location = New Point(lbl_8.Left - (txt_tem.Width - lbl_8.Width) / 2, lbl_8.Top)
        Me.txt_tem.Visible = True
        Me.txt_tem.Focus()
    End Sub

    Private Sub lbl_9_DoubleClick(sender As Object, e As EventArgs) Handles lbl_9.DoubleClick
        Me.txt_tem.Text = lbl_9.Text
        Me.txt_tem.Tag = lbl_9
        Me.txt_tem.Location = New Point(lbl_9.Left - (txt_tem.Width - lbl_9.Width) / 2, lbl_9.Top)
        Me.txt_tem.Visible = True
        Me.txt_tem.Focus()
    End Sub

    Private Sub lbl_10_DoubleClick(sender As Object, e As EventArgs) Handles lbl_10.DoubleClick
        Me.txt_tem.Text = lbl_10.Text
        Me.txt_tem.Tag = lbl_10
        Me.txt_tem.Location = New Point(lbl_10.Left - (txt_tem.Width - lbl_10.Width) / 2, lbl_10.Top)
        Me.txt_tem.Visible = True
        Me.txt_tem.Focus()
    End Sub

#End Region

    Private Sub txt_tem_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_tem.KeyDown
        ' Enter commits the rename; other keys just edit the text.
        If e.KeyCode = Keys.Enter Then
            txt_tem_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Commits a caption rename into the XmlAttribute held in the label's Tag, shows it on the
    ''' label and marks the config edited. Besides the editor losing focus, it is also called from
    ''' Enter, form focus and form mouse-down, so it has to handle being called when no edit is
    ''' open.
    ''' </summary>
    Private Sub txt_tem_LostFocus(sender As Object, e As System.EventArgs) Handles txt_tem.LostFocus
        Dim lbl As Label
        ' Empty input only hides the editor, so a label can never get a blank name and its
        ' placeholder stays valid. A hidden editor holds no pending rename.
        If txt_tem.Text.Trim.Length = 0 OrElse txt_tem.Visible = False Then
            txt_tem.Visible = False
            Return
        End If

        If IsNothing(txt_tem.Tag) = False Then
            lbl = CType(txt_tem.Tag, Label)

            If IsNothing(lbl.Tag) = False Then
                Dim xattr As XmlAttribute
                xattr = CType(lbl.Tag, XmlAttribute)
                xattr.Value = txt_tem.Text
                lbl.Text = txt_tem.Text
                v已经编辑过 = True

                ' Re-centres the renamed label over its list: x = list.Left + (list.Width -
                ' label.Width) / 2. For example, a list at 10 that is 120 wide with a 40-wide
                ' label gives 50.
                Select Case lbl.Name
                    Case "lbl_1"
                        lbl.Location = New Point(Lst1.Left + (Lst1.Width - lbl.Width) / 2, lbl.Top)
                    Case "lbl_2"
                        lbl.Location = New Point(Lst2.Left + (Lst2.Width - lbl.Width) / 2, lbl.Top)
                    Case "lbl_3"
                        lbl.Location = New Point(Lst3.Left + (Lst3.Width - lbl.Width) / 2, lbl.Top)
                    Case "lbl_4"
                        lbl.Location = New Point(Lst4.Left + (Lst4.Width - lbl.Width) / 2, lbl.Top)
                    Case "lbl_5"
                        lbl.Location = New Point(Lst5.Left + (Lst5.Width - lbl.Width) / 2, lbl.Top)
                    Case "lbl_6"
                        lbl.Location = New Point(Lst6.Left + (Lst6.Width - lbl.Width) / 2, lbl.Top)
                    Case "lbl_7"
                        lbl.Location = New Point(Lst7.Left + (Lst7.Width - lbl.Width) / 2, lbl.Top)
                    Case "lbl_8"
                        lbl.Location = New Point(Lst8.Left + (Lst8.Width - lbl.Width) / 2, lbl.Top)
                    Case "lbl_9"
                        lbl.Location = New Point(Lst9.Left + (Lst9.Width - lbl.Width) / 2, lbl.Top)
                    Case "lbl_10"
                        lbl.Location = New Point(Lst10.Left + (Lst10.Width - lbl.Width) / 2, lbl.Top)
                End Select
            End If
        End If

        ' Hidden after the commit, so a later call returns at the check above.
        txt_tem.Visible = False
    End Sub

    Private Sub txt_tem_TextChanged(sender As Object, e As EventArgs) Handles txt_tem.TextChanged
    End Sub

    Private Sub From1_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        ' Clicking the form background commits any open rename.
        txt_tem_LostFocus(sender, e)
    End Sub

    Private Sub lbl_10_Click(sender As Object, e As EventArgs) Handles lbl_10.Click

    End Sub

    Private Sub lbl_1_Click(sender As Object, e As EventArgs) Handles lbl_1.Click

    End Sub

    Private Sub lbl_3_Click(sender As Object, e As EventArgs) Handles lbl_3.Click

    End Sub
End Class
