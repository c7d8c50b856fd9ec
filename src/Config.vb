'辅助函数
Module Config
    Dim Rand As New Random
    Public Function RandNum(ByVal min, ByVal max)
        ' Random.Next leaves out its upper bound, so RandNum(1, 3) returns 1, 2 or 3.
        Return Rand.Next(min, max + 1) '含 min 和 max
    End Function
    Public Sub ReleaseMemory()
        GC.Collect() '释放内存
        GC.WaitForPendingFinalizers()
    End Sub
    Public Function Gethtml(ByVal url, ByVal utf8)
        Try
            Using wc As New Net.WebClient
                wc.Encoding = If(utf8, System.Text.Encoding.UTF8, System.Text.Encoding.Default)
                Return wc.DownloadString(url)
            End Using
        Catch ex As Exception
            ' Any failure ends here, an HTTP error status included, so callers cannot tell a
            ' failed request from an empty page.
            Return "" '请求失败
        End Try
    End Function
    Public Sub Download_File(ByVal url, ByVal path)
        Using wc As New Net.WebClient
            wc.DownloadFile(url, path)
        End Using
    End Sub
    Public Sub Start_File(ByVal path)
        Process.Start(path)
    End Sub
    Public Sub Del_File(ByVal path)
        If IO.File.Exists(path) Then IO.File.Delete(path)
    End Sub
    Public Function GetBody(ByVal str, ByVal start, ByVal ends, ByVal keepStart, ByVal keepEnd)
        ' With s = "a</x><x>b</x>c<x>d</x>", i = 6 and the search for the end begins at 9, so the
        ' "</x>" at 2 is skipped and j = 10; dropping both markers gives i = 9 and Mid(s, 9, 1) =
        ' "b", while keeping both gives j = 14 and "<x>b</x>".
        Dim i = InStr(str, start)
        If i = 0 Then Return ""
        Dim j = InStr(i + Len(start), str, ends)
        If j = 0 Then Return ""
        If Not keepStart Then i = i + Len(start)
        If keepEnd Then j = j + Len(ends)
        Return Mid(str, i, j - i)
    End Function
    Public Function GetBody_(ByVal str, ByVal start, ByVal ends)
        Dim j = InStr(str, ends)
        If j = 0 Then Return ""
        Dim i = InStrRev(Left(str, j - 1), start) '结尾之前最后一个开头
        If i = 0 Then Return ""
        ' The result runs from that start through the end marker, both included; a start that
        ' appears only after the first end gives an empty string.
        Return Mid(str, i, j + Len(ends) - i)
    End Function
    Public Sub MySleep(ByVal n)
        Dim t = Now.AddMilliseconds(n)
        ' Window messages are processed during the wait, so other handlers, timers included, can
        ' run inside this call; the deadline is measured on the wall clock.
        Do
            Application.DoEvents() '等待时照常处理窗口消息
            Threading.Thread.Sleep(1)
        Loop While Now < t
    End Sub
    Public Function getChr(ByVal str)
        ' Only %u followed by exactly four hex digits, in either case, is replaced; a shorter run
        ' such as %u12 stays as written.
        Return Regex.Replace(str, "%u([0-9a-fA-F]{4})", Function(m As Match) ChrW(Convert.ToInt32(m.Groups(1).Value, 16)))
    End Function
    Public Function Reg_replace(ByVal str, ByVal pattern, ByVal replacement)
        Return Regex.Replace(str, pattern, replacement)
    End Function
    Public Function FormatText(ByVal html)
        ' Line breaks are added before tags are stripped, or <br> and </p> would be lost; decoding
        ' comes last so that &lt;f&gt; becomes text and is not stripped as a tag.
        Dim txt = Regex.Replace(html, "<br\s*/?>|</p>", vbCrLf, RegexOptions.IgnoreCase) '换行
        txt = Regex.Replace(txt, "<[^>]*>", "") '去掉其它标签
        Return Web.HttpUtility.HtmlDecode(txt)
    End Function
End Module
