Imports 标题生成器

Public Class StartTests
    ''' <summary>
    ''' Path of the assembly that holds From1; the start tests launch it as its own process under
    ''' mono, quoting the path so a space in it stays inside one argument.
    ''' </summary>
    Private Shared ReadOnly vPart As String = GetType(From1).Assembly.Location

    <Fact>
    Sub WithoutTheLaunchersTokenThePartEndsByItself()
        ' Started with no argument, the process has to end within 30 seconds; WaitForExit returns
        ' False if it is still running then.
        Dim vProcess As Process = Process.Start(New ProcessStartInfo("mono", """" & vPart & """") With {.UseShellExecute = False})
        Assert.True(vProcess.WaitForExit(30000))
    End Sub

    <Fact>
    Sub WithTheLaunchersTokenTheMainWindowStaysOpen()
        ' Past second 45 the test sleeps into the next minute: at second 50 it waits 11 s and
        ' resumes near second 1, so the minute hashed below stays current for the seconds the new
        ' process needs.
        If Now.Second > 45 Then Threading.Thread.Sleep((61 - Now.Second) * 1000)
        ' The four date parts are added as integers before ToString, so the hashed text is a
        ' single number, not the parts joined.
        Dim vToken As String = New cmd5().MD5((Now.Year + Now.Month + Now.Day + Now.Minute).ToString())
        Dim vProcess As Process = Process.Start(New ProcessStartInfo("mono", """" & vPart & """ " & vToken) With {.UseShellExecute = False})
        Try
            ' With the token the process must still be running after 10 seconds; Finally kills it
            ' either way, so no window outlives the test.
            Assert.False(vProcess.WaitForExit(10000))
        Finally
            vProcess.Kill()
        End Try
    End Sub
End Class

Public Class RegionTests
    <Theory>
    <InlineData("中国", "北京", "黑龙江")>
    <InlineData("广东", "广东", "深圳")>
    <InlineData("直辖市", "北京", "重庆")>
    <InlineData("一线强", "北京", "上海")>
    <InlineData("二线城市", "杭州", "无锡")>
    Sub ChoosingARegionFillsTheRegionList(vRegion As String, vFirst As String, vOther As String)
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   ' IndexOf finds the region by its text, and changing the selection is what
                   ' refills Lstdq.
                   vForm.CmbDq.SelectedIndex = vForm.CmbDq.Items.IndexOf(vRegion)
                   Dim vCities() As String = Items(vForm.Lstdq)
                   Assert.Equal(vFirst, vCities(0))
                   Assert.Contains(vOther, vCities)
                   ' The list must hold only cities: neither the 直辖市 heading nor blank entries.
                   Assert.DoesNotContain("直辖市", vCities)
                   Assert.DoesNotContain(vCities, Function(x) x.Trim() = "")
               End Sub)
    End Sub

    <Fact>
    Sub EveryRegionInTheListHasCities()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   For i As Integer = 0 To vForm.CmbDq.Items.Count - 1
                       vForm.CmbDq.SelectedIndex = i
                       ' Each region has to give more than one entry; the region's text becomes
                       ' the failure message.
                       Assert.True(vForm.Lstdq.Items.Count > 1, vForm.CmbDq.Text)
                   Next
               End Sub)
    End Sub
End Class

Public Class InputDialogTests
    <Fact>
    Sub EditingAListTakesTheTypedLines()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   ' The typed lines are split on vbLf: list entries are trimmed and the empty
                   ' line is dropped, while the Tag node keeps " def " untrimmed, with ^FGF^ after
                   ' every line.
                   Answering(Sub() Raise(vForm, "ButKey_Click"), "abc" & vbLf & " def " & vbLf & vbLf & "ghi")
                   Assert.Equal({"abc", "def", "ghi"}, Items(vForm.Lst1))
                   Assert.Equal("abc^FGF^ def ^FGF^ghi^FGF^", CType(vForm.Lst1.Tag, Xml.XmlNode).InnerText)
                   Assert.True(vForm.Enabled)
                   ' A Nothing answer clicks 取消, which must leave the list as it was.
                   Answering(Sub() Raise(vForm, "ButKey_Click"), New Object() {Nothing})
                   Assert.Equal({"abc", "def", "ghi"}, Items(vForm.Lst1))
               End Sub)
    End Sub

    <Fact>
    Sub EditingTheFormatsReplacesThemAndTakesTheFirst()
        RunSta(Sub()
                   Dim vForm As From1 = NewFrom1()
                   ' The typed formats replace the old ones, and the first becomes the combo's
                   ' text.
                   Answering(Sub() Raise(vForm, "But_GeShi_Click"), "[型号][后缀]" & vbLf & "[地区][型号]")
                   Assert.Equal({"[型号][后缀]", "[地区][型号]"}, Items(vForm.CmbGeshi))
                   Assert.Equal("[型号][后缀]", vForm.CmbGeshi.Text)
               End Sub)
    End Sub
End Class

Public Class TextHelperTests
    <Fact>
    Sub PairsAreCountedCutAndDeletedAtTheirMarkers()
        ' The text "a" "b" holds two spans between a pair of quote marks.
        Assert.Equal(2, 判断有多少之间的文本("""a"" ""b""", """", """", T区分大小写.区分大小写))
        Assert.Equal("", 取跳间文本("[a][b]", "[", "]", 0, 0, 3, T区分大小写.区分大小写))
        ' Deleting between the first [ and ] takes the markers too, leaving b.
        Assert.Equal("b", 删除指定之间的文本("[a]b", "[", "]", 2, 0, True, False, T区分大小写.区分大小写))
    End Sub

    <Fact>
    Sub NamesAndSeparatorsAreMatchedWhole()
        ' Separators and names match whole: :: as one separator, and b but not the b inside ab.
        Assert.Equal("b", GetRightStr("a::b", "::"))
        Assert.Equal("ab=1&b=9", 函数.SetVar("ab=1&b=2", "b", "9"))
        Assert.Equal("ab=1&b=9", New 公共类().SetVar("ab=1&b=2", "b", "9"))
    End Sub
End Class
