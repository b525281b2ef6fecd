Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml
Imports 标题生成器

''' <summary>
''' Each test builds its own form with NewFrom1 and, when it needs a file, takes a fresh path from
''' NewPath, so no two tests share a configuration.
''' </summary>
Public Class ConfigurationTests
    Private Shared Function NewPath() As String
        ' A GUID-named folder under the temp path keeps every call's file apart even though the
        ' file name is always the same.
        Dim vDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(vDir)
        Return Path.Combine(vDir, "配置.btxml")
    End Function

    <Fact>
    Sub NewGivesTheDefaults()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   ' A new configuration starts with four default formats in the format box.
                   Assert.Equal({"[型号][关键词][用途]", "[地区][关键词][用途]", "[地区][型号][关键词][后缀]", "[关键词][特性][用途]"}, Items(vForm.CmbGeshi))
                   ' Labels 1 to 5 get names, 6 to 10 fall back to 表N, and the last entry is the
                   ' custom-region label.
                   Assert.Equal({"型号", "关键词", "用途", "特性", "后缀", "表6", "表7", "表8", "表9", "表10", "自定义地区"},
                                {vForm.lbl_1, vForm.lbl_2, vForm.lbl_3, vForm.lbl_4, vForm.lbl_5, vForm.lbl_6, vForm.lbl_7, vForm.lbl_8, vForm.lbl_9, vForm.lbl_10, vForm.Lbl_DQ2}.Select(Function(x) x.Text))
                   ' The title count defaults to 2000.
                   Assert.Equal("2000", vForm.TxtNum.Text)
                   Assert.True(vForm.RbLbDq.Checked)
                   ' The radio button's Tag is an XmlNode whose text holds TRUE, so the list-mode
                   ' choice is kept in the configuration XML rather than only on the control.
                   Assert.Equal("TRUE", CType(vForm.RbLbDq.Tag, XmlNode).InnerText)
                   Assert.Empty(vForm.Lst1.Items)
                   Assert.Empty(vForm.LstDq2.Items)
               End Sub)
    End Sub

    <Fact>
    Sub NewAfterAnEditAsksToSaveThenStartsANewConfiguration()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   Dim vPath As String = NewPath()
                   ' Adding a keyword marks the configuration as changed, which is what makes New
                   ' ask about saving.
                   Answering(Sub() Raise(vForm, "ButKey_Click"), "甲")
                   ' Yes answers the save prompt, and vPath is then given as the file to save to,
                   ' because the configuration has no file yet.
                   Dim vMessages = Answering(Sub() Raise(vForm, "ButNew_Click"), DialogResult.Yes, vPath)
                   Assert.Equal({"您已经修改过了配置文件，是否保存当前配置？"}, vMessages)
                   ' List items are written joined by ^FGF^, with the separator after each item as
                   ' well.
                   Assert.Contains("甲^FGF^", File.ReadAllText(vPath))
                   Assert.Empty(vForm.Lst1.Items)
                   ' After New the path box shows the unsaved-configuration text instead of a file
                   ' path.
                   Assert.Equal("新建的配置文件，请及时保存。", vForm.Txt_FilePath.Text)
               End Sub)
    End Sub

    <Fact>
    Sub SavedConfigurationComesBackOnOpen()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   Dim vPath As String = NewPath()
                   Answering(Sub() Raise(vForm, "ButKey_Click"), "甲" & vbLf & "乙")
                   Answering(Sub() Raise(vForm, "ButDq2_Click"), "东区")
                   Answering(Sub() Raise(vForm, "But_GeShi_Click"), "[品牌][型号]")
                   ' Double-clicking label 2 opens txt_tem for renaming, and Enter commits 品牌 as
                   ' the new name.
                   Raise(vForm, "lbl_2_DoubleClick")
                   vForm.txt_tem.Text = "品牌"
                   Raise(vForm, "txt_tem_KeyDown", New KeyEventArgs(Keys.Enter))
                   vForm.TxtCpName.Text = "产品A"
                   ' The trailing newline must survive the save and open, as the assert below
                   ' checks.
                   vForm.TxtBt.Text = "标题一" & vbNewLine
                   vForm.TxtNum.Text = "15"
                   vForm.ChkRnd.Checked = True
                   vForm.Chk_Jrdjg.Checked = True
                   vForm.RbSjdq.Checked = True
                   Answering(Sub() Raise(vForm, "ButSaveTo_Click"), vPath)
                   ' New after a save-as raises no prompt, and it clears the form so that the open
                   ' below really reads from the file.
                   Raise(vForm, "ButNew_Click")
                   Answering(Sub() Raise(vForm, "ButOpen_Click"), vPath)
                   Assert.Equal({"甲", "乙"}, Items(vForm.Lst1))
                   Assert.Equal({"东区"}, Items(vForm.LstDq2))
                   ' Opening replaces the format list with the saved one and also selects it.
                   Assert.Equal({"[品牌][型号]"}, Items(vForm.CmbGeshi))
                   Assert.Equal("[品牌][型号]", vForm.CmbGeshi.Text)
                   Assert.Equal("品牌", vForm.lbl_2.Text)
                   Assert.Equal({"产品A", "标题一" & vbNewLine, "15"}, {vForm.TxtCpName.Text, vForm.TxtBt.Text, vForm.TxtNum.Text})
                   ' The expected values are ChkRnd, Chk_Jrdjg, RbSjdq and RbLbDq, so the two
                   ' region-mode buttons come back as opposites.
                   Assert.Equal({True, True, True, False}, {vForm.ChkRnd.Checked, vForm.Chk_Jrdjg.Checked, vForm.RbSjdq.Checked, vForm.RbLbDq.Checked})
                   Assert.Equal("当前文件：" & vPath, vForm.Txt_FilePath.Text)
                   ' After an open, plain Save writes to the opened file without asking for a
                   ' path.
                   Assert.Equal({"配置已经保存"}, Answering(Sub() Raise(vForm, "ButSave_Click")))
                   ' Reopening checks that the second save still kept the lists.
                   Answering(Sub() Raise(vForm, "ButOpen_Click"), vPath)
                   Assert.Equal({"甲", "乙"}, Items(vForm.Lst1))
               End Sub)
    End Sub

    <Fact>
    Sub ListsWithoutNameFallBackToTheOldItems()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   Dim vPath As String = NewPath()
                   ' An older layout whose items are mostly keyed by Name or by a list name, and
                   ' whose first Item has a Lst attribute but no text.
                   File.WriteAllText(vPath, "<Root><Group Name=""配置""><Item Lst=""Lst1"" /><Item Name=""关键词"">k1^FGF^k2^FGF^</Item><Item Name=""特性"">t^FGF^</Item>" &
                                            "<Item Name=""用途"">y^FGF^</Item><Item Name=""后缀"">h^FGF^</Item><Item Name=""Lst10"">s^FGF^</Item></Group></Root>")
                   Answering(Sub() Raise(vForm, "ButOpen_Click"), vPath)
                   ' These labels fall back to their 表N names when the file is read.
                   Assert.Equal({"表1", "表2", "表3", "表4", "表10"}, {vForm.lbl_1.Text, vForm.lbl_2.Text, vForm.lbl_3.Text, vForm.lbl_4.Text, vForm.lbl_10.Text})
                   ' Only the flattened order across the five lists is checked, not how items are
                   ' split between them.
                   Assert.Equal({"k1", "k2", "t", "y", "h", "s"}, {vForm.Lst1, vForm.Lst2, vForm.Lst3, vForm.Lst4, vForm.Lst10}.SelectMany(Function(x) Items(x)))
                   ' The layout has no titles, so the title box is empty and the count label reads
                   ' 0.
                   Assert.Equal({"", "标题数量：0"}, {vForm.TxtBt.Text, vForm.Lbl1.Text})
               End Sub)
    End Sub

    <Fact>
    Sub TitlesAppendedAfterReopenGoOnNewLines()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   Dim vPath As String = NewPath()
                   Answering(Sub() Raise(vForm, "ButDq2_Click"), "东" & vbLf & "西")
                   vForm.CmbGeshi.Text = "[地区]店"
                   vForm.Chk_Jrdjg.Checked = True
                   ' Append is on, so the two titles 东店 and 西店 go into the title box and are saved
                   ' with it.
                   Answering(Sub() Raise(vForm, "But_Shell_Click"))
                   Answering(Sub() Raise(vForm, "ButSaveTo_Click"), vPath)
                   Answering(Sub() Raise(vForm, "ButOpen_Click"), vPath)
                   ' Reopening restores the saved titles, and the count label reflects them.
                   Assert.Equal("标题数量：2", vForm.Lbl1.Text)
                   ' 西 already has a title, so with append still on only 南店 is added.
                   Answering(Sub() Raise(vForm, "ButDq2_Click"), "西" & vbLf & "南")
                   vForm.CmbGeshi.Text = "[地区]店"
                   Answering(Sub() Raise(vForm, "But_Shell_Click"))
                   ' Every title ends in vbNewLine, the last one included, so the appended title
                   ' starts on its own line.
                   Assert.Equal("东店" & vbNewLine & "西店" & vbNewLine & "南店" & vbNewLine, vForm.TxtBt.Text)
               End Sub)
    End Sub

    <Fact>
    Sub AFileThatIsNotAConfigurationShowsAnError()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   Dim vPath As String = NewPath()
                   File.WriteAllText(vPath, "not a configuration")
                   ' A file that isn't a configuration gives exactly one error message.
                   Assert.Equal({"打开标题配置文件出错。"}, Answering(Sub() Raise(vForm, "ButOpen_Click"), vPath))
               End Sub)
    End Sub

    <Fact>
    Sub SaveWritesTheOpenFileAndClosingAnEditedFileAsksToSave()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   Dim vPath As String = NewPath()
                   ' Save-as on a fresh form sets the current file, so ButSave below writes there
                   ' without a dialog.
                   Answering(Sub() Raise(vForm, "ButSaveTo_Click"), vPath)
                   Answering(Sub() Raise(vForm, "ButKey_Click"), "甲")
                   Assert.Equal({"配置已经保存"}, Answering(Sub() Raise(vForm, "ButSave_Click")))
                   Assert.Contains("甲^FGF^", File.ReadAllText(vPath))
                   ' Adding a feature marks the configuration as changed again.
                   Answering(Sub() Raise(vForm, "ButTx_Click"), "乙")
                   ' Yes on close saves straight to the current file, and no path has to be
                   ' answered.
                   Assert.Equal({"配置已经修改过了，是否保存？"}, Answering(Sub() vForm.Close(), DialogResult.Yes))
                   Assert.Contains("乙^FGF^", File.ReadAllText(vPath))
               End Sub)
    End Sub

    <Fact>
    Sub ClosingAnEditedNewConfigurationAsksToSaveItAs()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   Dim vPath As String = NewPath()
                   Answering(Sub() Raise(vForm, "ButKey_Click"), "甲")
                   ' With no current file, Yes on close leads to a save-as that takes vPath.
                   Assert.Equal({"配置已经修改过了，是否保存？"}, Answering(Sub() vForm.Close(), DialogResult.Yes, vPath))
                   Assert.Contains("甲^FGF^", File.ReadAllText(vPath))
               End Sub)
    End Sub
End Class

Public Class GenerateTests
    Private Shared Function Lines(vForm As From1) As String()
        ' Empty entries are removed, so the trailing newline isn't counted as a title.
        Return vForm.TxtBt.Text.Split({vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Function Generate(vForm As From1) As List(Of String)
        ' Returns the messages raised during generation, and an empty list means none were shown.
        Return Answering(Sub() Raise(vForm, "But_Shell_Click"))
    End Function

    <Fact>
    Sub ListModeMakesOneTitlePerRegionInOrder()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   Answering(Sub() Raise(vForm, "ButKey_Click"), "A")
                   Answering(Sub() Raise(vForm, "ButTx_Click"), "B")
                   ' 直辖市 picks four regions, and titles follow the order shown in the expected
                   ' array.
                   vForm.CmbDq.SelectedIndex = vForm.CmbDq.Items.IndexOf("直辖市")
                   ' {空} becomes a space, so region 北京, type A and keyword B give 北京A B.
                   vForm.CmbGeshi.Text = "[地区][型号]{空}[关键词]"
                   Generate(vForm)
                   Assert.Equal({"北京A B", "上海A B", "天津A B", "重庆A B"}, Lines(vForm))
                   Assert.Equal({"标题数量：4", "当前生成：4"}, {vForm.Lbl1.Text, vForm.Lbl2.Text})
                   ' A format used for generation is added to the box and to its XmlNode text with
                   ' the ^FGF^ separator.
                   Assert.Contains("[地区][型号]{空}[关键词]", Items(vForm.CmbGeshi))
                   Assert.Contains("[地区][型号]{空}[关键词]^FGF^", CType(vForm.CmbGeshi.Tag, XmlNode).InnerText)
               End Sub)
    End Sub

    <Fact>
    Sub CustomRegionsComeFirstAndRepeatsAreDroppedOrAppended()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   ' 东 is given twice but yields one title, because repeats are dropped.
                   Answering(Sub() Raise(vForm, "ButDq2_Click"), "东" & vbLf & "西" & vbLf & "东")
                   vForm.CmbGeshi.Text = "[地区]店"
                   Generate(vForm)
                   Assert.Equal({"东店", "西店"}, Lines(vForm))
                   Answering(Sub() Raise(vForm, "ButDq2_Click"), "西" & vbLf & "南")
                   vForm.Chk_Jrdjg.Checked = True
                   ' With append on, earlier titles stay and the already-present 西店 is skipped, so
                   ' 当前生成 counts only 南店.
                   Generate(vForm)
                   Assert.Equal({"东店", "西店", "南店"}, Lines(vForm))
                   Assert.Equal("当前生成：1", vForm.Lbl2.Text)
               End Sub)
    End Sub

    <Fact>
    Sub CountModeMakesTitlesWithRandomRegions()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   Answering(Sub() Raise(vForm, "ButKey_Click"), "A" & vbLf & "B")
                   vForm.CmbDq.SelectedIndex = vForm.CmbDq.Items.IndexOf("直辖市")
                   ' Count mode is asked for 30 titles, but duplicates are dropped, which is why
                   ' the assert below allows any count from 2 to 30.
                   vForm.RbSjdq.Checked = True
                   vForm.TxtNum.Text = "30"
                   vForm.CmbGeshi.Text = "[地区][型号]{随机数}"
                   Generate(vForm)
                   Assert.InRange(Lines(vForm).Length, 2, 30)
                   ' {随机数} appends one or more digits after the region and type.
                   Assert.All(Lines(vForm), Sub(x) Assert.Matches("^(北京|上海|天津|重庆)[AB]\d+$", x))
                   ' No title appears twice.
                   Assert.Equal(Lines(vForm).Length, Lines(vForm).Distinct().Count())
               End Sub)
    End Sub

    <Fact>
    Sub RandomTakesASavedFormatPerTitle()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   ' Two formats are saved, the box text is then emptied and ChkRnd is set, so
                   ' each title draws one of the saved formats.
                   Answering(Sub() Raise(vForm, "But_GeShi_Click"), "[地区]1" & vbLf & "[地区]2")
                   ' The 30 custom regions give 30 titles, and both format endings are expected
                   ' among them.
                   Answering(Sub() Raise(vForm, "ButDq2_Click"), Join(Enumerable.Range(1, 30).Select(Function(x) "r" & x).ToArray(), vbLf))
                   vForm.CmbGeshi.Text = ""
                   vForm.ChkRnd.Checked = True
                   Generate(vForm)
                   Dim vTitles() As String = Lines(vForm)
                   Assert.Equal(30, vTitles.Length)
                   Assert.Contains(vTitles, Function(x) x.EndsWith("1"))
                   Assert.Contains(vTitles, Function(x) x.EndsWith("2"))
               End Sub)
    End Sub

    <Fact>
    Sub AnEmptyFormatWithoutRandomAsksForOne()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   ' A format made of only a space counts as empty, so the form prompts and
                   ' generates nothing.
                   vForm.CmbGeshi.Text = " "
                   Assert.Equal({"请输入标题格式"}, Generate(vForm))
                   Assert.Equal("", vForm.TxtBt.Text)
               End Sub)
    End Sub
End Class

Public Class ResultTests
    <Fact>
    Sub ShuffleKeepsTheTitlesAndDropsBlankLines()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   ' The input holds three titles and one blank line.
                   vForm.TxtBt.Text = "a" & vbNewLine & "b" & vbNewLine & vbNewLine & "c" & vbNewLine
                   Raise(vForm, "ButDL_Click")
                   Assert.Equal({"a", "b", "c"}, vForm.TxtBt.Text.Split({vbNewLine}, StringSplitOptions.None).Where(Function(x) x <> "").OrderBy(Function(x) x))
                   ' Three separators remain, one after each title, so the blank line is gone and
                   ' the last title still ends in a newline.
                   Assert.Equal(3, vForm.TxtBt.Text.Split({vbNewLine}, StringSplitOptions.None).Length - 1)
               End Sub)
    End Sub

    <Fact>
    Sub CopyTakesTheTrimmedTitlesAndClearEmptiesThem()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   vForm.TxtBt.Text = " a" & vbNewLine & "b" & vbNewLine
                   ' The single message is OK.
                   Assert.Equal({"OK"}, Answering(Sub() Raise(vForm, "ButCopy_Click")))
                   ' The clipboard gets the text without the leading space and without the
                   ' trailing newline.
                   Assert.Equal("a" & vbNewLine & "b", Clipboard.GetText())
                   Raise(vForm, "ButClear_Click")
                   Assert.Equal("", vForm.TxtBt.Text)
               End Sub)
    End Sub

    <Fact>
    Sub RenamingALabelRenamesItsPlaceholder()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   Answering(Sub() Raise(vForm, "ButKey_Click"), "A")
                   Raise(vForm, "lbl_1_DoubleClick")
                   ' Double-click fills txt_tem with the label's current name.
                   Assert.Equal("型号", vForm.txt_tem.Text)
                   vForm.txt_tem.Text = "品牌"
                   Raise(vForm, "txt_tem_KeyDown", New KeyEventArgs(Keys.Enter))
                   Assert.Equal("品牌", vForm.lbl_1.Text)
                   ' The new name is stored in the Name attribute of the list's XmlNode, so it is
                   ' saved with the configuration.
                   Assert.Equal("品牌", CType(vForm.Lst1.Tag, XmlNode).Attributes("Name").Value)
                   Assert.False(vForm.txt_tem.Visible)
                   vForm.CmbGeshi.Text = "[品牌][型号]"
                   vForm.CmbDq.SelectedIndex = vForm.CmbDq.Items.IndexOf("一线强")
                   Raise(vForm, "But_Shell_Click")
                   ' [品牌] now takes list 1's item, while the old [型号] is left as literal text.
                   Assert.Equal("A[型号]" & vbNewLine, vForm.TxtBt.Text)
                   ' No discards the change and starts a new configuration.
                   Answering(Sub() Raise(vForm, "ButNew_Click"), DialogResult.No)
                   ' A left click on the form ends any edit, and after New label 1 is back to 型号.
                   Raise(vForm, "From1_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   Assert.Equal("型号", vForm.lbl_1.Text)
                   Raise(vForm, "lbl_2_DoubleClick")
                   vForm.txt_tem.Text = " "
                   Raise(vForm, "txt_tem_KeyDown", New KeyEventArgs(Keys.Enter))
                   ' A blank name is refused, so label 2 keeps 关键词.
                   Assert.Equal("关键词", vForm.lbl_2.Text)
               End Sub)
    End Sub

    <Fact>
    Sub HelpOpensTheTutorialOrSaysWhereItIs()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   Dim vMessages = Answering(Sub() Raise(vForm, "but_help_Click"))
                   ' Every message must name the tutorial site, whether or not the site could be
                   ' opened.
                   Assert.All(vMessages, Sub(x) Assert.Contains("www.quabevel.example", x))
               End Sub)
    End Sub
End Class
