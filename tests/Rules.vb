'Config 中各工作所依赖的规则
Public Class Rules
    <Fact> Sub GetBody_KeepsOrDropsMarkers()
        Dim s = "a</x><x>b</x>c<x>d</x>"
        ' The first "</x>", at position 2, lies before the start marker and is ignored; a missing
        ' start or end marker gives an empty string.
        Assert.Equal("b", 读书搜.Config.GetBody(s, "<x>", "</x>", False, False))
        Assert.Equal("<x>b</x>", 读书搜.Config.GetBody(s, "<x>", "</x>", True, True))
        Assert.Equal("<x>b", 读书搜.Config.GetBody(s, "<x>", "</x>", True, False))
        Assert.Equal("", 读书搜.Config.GetBody("a<x>b", "<x>", "</x>", False, False))
        Assert.Equal("", 读书搜.Config.GetBody("ab</x>", "<x>", "</x>", False, False))
    End Sub
    <Fact> Sub GetBody_FromBack_TakesLastStartBeforeFirstEnd()
        Dim pager = "<option value=""1"" >1</option><option value=""12"" >12</option></select><p>"" >x"
        ' The last " > before the first "</option></select>" is the one just before 12, so the
        ' result starts there; a " > after the end is never considered.
        Assert.Equal(""" >12</option></select>", 读书搜.Config.GetBody_(pager, """ >", "</option></select>"))
        Assert.Equal("", 读书搜.Config.GetBody_("</option></select>"" >", """ >", "</option></select>"))
        Assert.Equal("", 读书搜.Config.GetBody_(""" >12", """ >", "</option></select>"))
    End Sub
    <Fact> Sub Reg_replace_ChapterListPattern()
        Dim list = "<p><div class='indexList' onclick=""pub_jump('bid=1&chapterid=1&')"" >一</div><div class='indexList' onclick=""pub_jump('bid=1&chapterid=2&')"" >二</div>"
        ' All groups are lazy and the third matches nothing, so each match drops the text before
        ' its div and leaves only "$2|*|<pribetix>" plus CRLF; only the title after the last
        ' match, 二</div>, survives.
        Assert.Equal("('bid=1&chapterid=1&')|*|<pribetix>" & vbCrLf & "('bid=1&chapterid=2&')|*|<pribetix>" & vbCrLf & "二</div>",
                     读书搜.Config.Reg_replace(list, "([\s\S]*?)<div class='indexList' onclick=""pub_jump([\s\S]*?)"" >([\s\S]*?)", "$2|*|<pribetix>" & vbCrLf))
    End Sub
    <Fact> Sub getChr_TurnsEscapesIntoCharacters()
        ' 4E00 shows that hex case does not matter; %u12 has only two digits and stays.
        Assert.Equal("第一章 %u12", 读书搜.Config.getChr("%u7b2c%u4E00%u7ae0 %u12"))
    End Sub
    <Fact> Sub FormatText_BreaksLinesDecodesAndDropsTags()
        ' IgnoreCase lets <BR> match, while <p> and <b> are dropped as ordinary tags.
        Assert.Equal("a" & vbCrLf & "b" & vbCrLf & "c" & vbCrLf & "d" & vbCrLf & "e & <f>",
                     读书搜.Config.FormatText("a<br/>b<BR>c<br />d</p><p><b>e</b> &amp; &lt;f&gt;"))
    End Sub
    <Fact> Sub Gethtml_EmptyForRefusedRequest()
        UseSite()
        ' UseSite routes the request to the stub, whose 404 for an unknown path ends in Gethtml's
        ' empty string.
        Assert.Equal("", 读书搜.Config.Gethtml("http://c0.pp.cn/none.php", True))
    End Sub
End Class
